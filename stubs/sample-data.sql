-- Stand-in: sample rows that the rest of the pharmacy-store system would have written, for trying
-- the page. Two stores, suppliers, the tax master, the item master and transfers with their items.
INSERT INTO STORE VALUES ('MS', 'MAIN STORE'), ('OP', 'OP PHARMACY');
INSERT INTO SUPPLIER VALUES ('S001', 'ABC PHARMA'), ('S002', 'MEDILINE DISTRIBUTORS'), ('S003', 'CARE SURGICALS');
INSERT INTO TAXMASTER VALUES ('TP0', 'P', 0), ('TP5', 'P', 5), ('TS12', 'S', 12);
INSERT INTO ITEMMASTER VALUES ('IT001', 'PARACETAMOL 500MG TAB', 'STRIP'), ('IT002', 'AMOXICILLIN 250MG CAP', 'STRIP'),
    ('IT003', 'NORMAL SALINE 500ML', 'BOTTLE'), ('IT004', 'SURGICAL GLOVES 7.5', 'PAIR');
INSERT INTO STOCKTRANSFER (SIC_SLNO, SUC_TRANSFEREDHOCODE, SI_NO, SID_DATE, STC_SOURCESTORE, STC_DESTISTORE, SU_CODE, SIC_ISSUEDBY) VALUES
    ('1001', 'HO1', 'SI/1001', '2026-12-01 10:15:00', 'MS', 'OP', 'S001', 'ANITA'),
    ('1002', 'HO1', 'SI/1002', '2026-12-03 11:40:00', 'MS', 'OP', 'S002', 'RAVI'),
    ('1003', 'HO1', 'SI/1003', '2026-12-03 16:05:00', 'MS', 'OP', 'S005', 'RAVI'),
    ('1004', 'HO1', 'SI/1004', '2026-12-04 12:00:00', 'MS', 'OP', 'S003', 'ANITA'),
    ('2001', 'HO1', 'SI/2001', '2026-12-02 09:30:00', 'OP', 'MS', 'S003', 'JOHN');
INSERT INTO STOCKTRANSFERITEM VALUES
    ('1001', 'HO1', 'IT001', 20, '2027-06-30', 12.5, 18),
    ('1001', 'HO1', 'IT002', 10, '2027-03-31', 45, 60),
    ('1002', 'HO1', 'IT003', 24, '2028-01-31', 22, 30),
    ('1002', 'HO1', 'IT009', 5, '2027-09-30', 8, 11),
    ('1003', 'HO1', 'IT004', 50, '2029-12-31', 9, 14),
    ('1004', 'HO1', 'IT004', 100, '2029-06-30', 9, 14),
    ('2001', 'HO1', 'IT001', 15, '2027-06-30', 12.5, 18);
