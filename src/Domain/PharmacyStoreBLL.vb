Imports System.Configuration
Imports Mono.Data.Sqlite

Namespace Cylaza.Mediware.CAS.Domain

    ' Business class of the pharmacy store: stock transfers, suppliers, tax and GRNs, on the
    ' SQLite database of the connection string "PharmacyStore".
    Public Class PharmacyStoreBLL

        ' Pending transfers; a Date.MinValue bound means no bound. sFilter is SQL text appended to
        ' the WHERE clause.
        Public Function PendingTransferredStockList(ByVal fromDate As Date, ByVal toDate As Date, ByVal sFilter As String) As DataTable
            ' Lists transfers not yet received, with left joins so that a transfer whose source
            ' store or supplier has no master row still appears with a null name. date() drops the
            ' time of day and gives yyyy-MM-dd text, which DayOrNull also produces, so text
            ' comparison follows calendar order and both bounds take whole days. Passing the same
            ' day as both bounds lists every transfer of that day whatever its time. sFilter goes
            ' between the date conditions and ORDER BY, so it must start with " AND"; an empty
            ' string adds nothing.
            Return GetDataTable("SELECT STOCKTRANSFER.SI_NO, STOCKTRANSFER.SIC_SLNO, STOCKTRANSFER.SUC_TRANSFEREDHOCODE, STOCKTRANSFER.SU_CODE, " &
                "STOCKTRANSFER.SID_DATE, STORE.STC_NAME AS TRANSFEREDFROM, STOCKTRANSFER.SIC_ISSUEDBY, SUPPLIER.SUC_NAME " &
                "FROM STOCKTRANSFER LEFT JOIN STORE ON STORE.STC_CODE = STOCKTRANSFER.STC_SOURCESTORE " &
                "LEFT JOIN SUPPLIER ON SUPPLIER.SU_CODE = STOCKTRANSFER.SU_CODE " &
                "WHERE STOCKTRANSFER.SIC_RECEIVED = 0 " &
                "AND (@FromDate IS NULL OR date(STOCKTRANSFER.SID_DATE) >= @FromDate) " &
                "AND (@ToDate IS NULL OR date(STOCKTRANSFER.SID_DATE) <= @ToDate) " & sFilter &
                " ORDER BY STOCKTRANSFER.SID_DATE, STOCKTRANSFER.SI_NO",
                "@FromDate", DayOrNull(fromDate), "@ToDate", DayOrNull(toDate))
        End Function

        ' Suppliers whose name contains sFilter.
        Public Function GetSupplier(ByVal storeCode As String, ByVal sFilter As String, ByVal suCode As String) As DataTable
            ' Lowering both sides makes instr a case-insensitive substring test, so a filter of
            ' "pHA" matches a name containing "Pha". In SQLite, instr with an empty needle returns
            ' 1, so an empty filter lists every supplier.
            Return GetDataTable("SELECT SU_CODE, SUC_NAME FROM SUPPLIER WHERE instr(lower(SUC_NAME), lower(@Filter)) > 0 ORDER BY SUC_NAME", "@Filter", sFilter)
        End Function

        Public Function GetSupplierCount(ByVal suCode As String) As DataTable
            ' Gives a one-row table whose sucount column holds the count as a 64-bit integer. A
            ' count of 0 means the code is not in SUPPLIER.
            Return GetDataTable("SELECT COUNT(*) AS sucount FROM SUPPLIER WHERE SU_CODE = @SuCode", "@SuCode", suCode)
        End Function

        ' The zero % purchase tax of the tax master.
        Public Function GetPurchasetax() As DataTable
            ' Gives an empty table when there is no purchase-type ("P") row at zero percent. There
            ' is no ORDER BY, so if several rows match, SQLite decides which one comes first.
            Return GetDataTable("SELECT TX_CODE AS tx_code FROM TAXMASTER WHERE TX_TYPE = @Type AND TX_PERCENT = 0", "@Type", "P")
        End Function

        ' The items of one transfer.
        Public Function GetReqItems(ByVal sicSlNo As String, ByVal hoCode As String) As DataTable
            ' A transfer is identified by its serial number and its HO code together. The left
            ' join keeps items that are missing from the item master, with a null description, and
            ' ROWID order lists them in the order they were inserted.
            Return GetDataTable("SELECT STOCKTRANSFERITEM.SIC_SLNO, ITEMMASTER.ITC_DESC, STOCKTRANSFERITEM.SIN_QTY, ITEMMASTER.ITC_PURTYPE, " &
                "STOCKTRANSFERITEM.ITD_EXPDATE, STOCKTRANSFERITEM.ITN_PRATE AS itn_prate, STOCKTRANSFERITEM.ITN_MRP " &
                "FROM STOCKTRANSFERITEM LEFT JOIN ITEMMASTER ON ITEMMASTER.ITC_CODE = STOCKTRANSFERITEM.ITC_CODE " &
                "WHERE STOCKTRANSFERITEM.SIC_SLNO = @SicSlNo AND STOCKTRANSFERITEM.SUC_TRANSFEREDHOCODE = @HoCode " &
                "ORDER BY STOCKTRANSFERITEM.ROWID", "@SicSlNo", sicSlNo, "@HoCode", hoCode)
        End Function

        ' Turns a pending transfer into a GRN in one transaction: "T" & the 10-character GRN key,
        ' "I" when an item of the transfer is not in the item master, "F" on failure.
        Public Function SavePendingTranferredStock(ByVal sicSlNo As String, ByVal hoCode As String, ByVal storeCode As String, ByVal userCode As String, ByVal txCode As Object) As String
            ' The Using block disposes the connection on every return path. Every command below
            ' runs on this one connection inside trans, so the whole conversion either commits or
            ' is rolled back.
            Using con As SqliteConnection = OpenConnection()
                Dim trans As SqliteTransaction = con.BeginTransaction()
                Try
                    Dim keys As Object() = {"@SicSlNo", sicSlNo, "@HoCode", hoCode}
                    ' The missing-item check runs before anything is written, so a transfer with
                    ' such an item is left pending with no GRN rows, and "I" is returned.
                    If CLng(NewCommand(con, "SELECT COUNT(*) FROM STOCKTRANSFERITEM LEFT JOIN ITEMMASTER ON ITEMMASTER.ITC_CODE = STOCKTRANSFERITEM.ITC_CODE " &
                            "WHERE SIC_SLNO = @SicSlNo AND SUC_TRANSFEREDHOCODE = @HoCode AND ITEMMASTER.ITC_CODE IS NULL", keys).ExecuteScalar()) > 0 Then
                        trans.Rollback()
                        Return "I"
                    End If
                    ' The SIC_RECEIVED = 0 guard makes this update act as the claim on the
                    ' transfer. It changes zero rows when the transfer does not exist or has
                    ' already been received, for example on a second conversion of the same
                    ' transfer. Because it runs inside the transaction, a failure in a later step
                    ' also undoes the received flag.
                    If NewCommand(con, "UPDATE STOCKTRANSFER SET SIC_RECEIVED = 1 WHERE SIC_SLNO = @SicSlNo AND SUC_TRANSFEREDHOCODE = @HoCode AND SIC_RECEIVED = 0", keys).ExecuteNonQuery() = 0 Then
                        trans.Rollback()
                        Return "F"
                    End If
                    ' The key is the current number of GRN rows plus one, written as eight digits
                    ' after "GR". With no GRN rows it is GR00000001, which is 10 characters long.
                    Dim grnKey As String = "GR" & (CLng(NewCommand(con, "SELECT COUNT(*) FROM GRN", {}).ExecuteScalar()) + 1).ToString("00000000")
                    ' One name/value array serves both inserts. Now becomes the GRN date.
                    Dim values As Object() = {"@SicSlNo", sicSlNo, "@HoCode", hoCode, "@GrnKey", grnKey, "@GrnDate", Now, "@Store", storeCode, "@User", userCode, "@TxCode", txCode}
                    ' Copies the supplier, serial and HO code from the transfer row. The store and
                    ' the user come from the caller.
                    NewCommand(con, "INSERT INTO GRN (GRN_KEY, GRN_DATE, STC_CODE, SU_CODE, SIC_SLNO, SUC_TRANSFEREDHOCODE, GRN_USER) " &
                        "SELECT @GrnKey, @GrnDate, @Store, SU_CODE, SIC_SLNO, SUC_TRANSFEREDHOCODE, @User FROM STOCKTRANSFER " &
                        "WHERE SIC_SLNO = @SicSlNo AND SUC_TRANSFEREDHOCODE = @HoCode", values).ExecuteNonQuery()
                    ' Writes one GRNITEM row for each transfer item and carries SIN_QTY into
                    ' GRI_QTY. Every line gets the single txCode that was passed in.
                    NewCommand(con, "INSERT INTO GRNITEM (GRN_KEY, ITC_CODE, GRI_QTY, ITD_EXPDATE, ITN_PRATE, ITN_MRP, TX_CODE) " &
                        "SELECT @GrnKey, ITC_CODE, SIN_QTY, ITD_EXPDATE, ITN_PRATE, ITN_MRP, @TxCode FROM STOCKTRANSFERITEM " &
                        "WHERE SIC_SLNO = @SicSlNo AND SUC_TRANSFEREDHOCODE = @HoCode", values).ExecuteNonQuery()
                    trans.Commit()
                    ' Returns, for example, "TGR00000001"; the key starts at the second character.
                    Return "T" & grnKey
                Catch ex As Exception
                    ' Any exception undoes every step, including the received flag, and is logged.
                    ' The caller then gets "F", the same result as for a transfer that was already
                    ' received.
                    trans.Rollback()
                    Call New GenFunction().AddToLogFile("Method : SavePendingTranferredStock , Exception: " & ex.Message, ex, "", "")
                    Return "F"
                End Try
            End Using
        End Function

        Private Shared Function DayOrNull(ByVal value As Date) As Object
            ' Date.MinValue becomes DBNull, which makes the query's "@X IS NULL" branch true, so
            ' that bound is dropped.
            If value = Date.MinValue Then Return DBNull.Value
            ' Uses the invariant culture so that the text is yyyy-MM-dd on any server culture. The
            ' time of day is discarded.
            Return value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        End Function

        Private Shared Function OpenConnection() As SqliteConnection
            ' The caller owns the opened connection and must dispose it.
            Dim con As New SqliteConnection(ConfigurationManager.ConnectionStrings("PharmacyStore").ConnectionString)
            con.Open()
            Return con
        End Function

        ' A command with its parameters given as name, value pairs.
        Private Shared Function NewCommand(ByVal con As SqliteConnection, ByVal sql As String, ByVal params As Object()) As SqliteCommand
            Dim cmd As SqliteCommand = con.CreateCommand()
            cmd.CommandText = sql
            ' Reads the params in pairs: the name is at the even index and the value at the next
            ' one. An empty array adds no parameters; an odd-length array fails when it reads
            ' params(i + 1).
            For i As Integer = 0 To params.Length - 1 Step 2
                cmd.Parameters.AddWithValue(CStr(params(i)), params(i + 1))
            Next
            Return cmd
        End Function

        Private Shared Function GetDataTable(ByVal sql As String, ByVal ParamArray params As Object()) As DataTable
            Dim dt As New DataTable
            ' Each call opens its own connection, outside any transaction, and disposes it
            ' together with the adapter once the table is filled.
            Using con As SqliteConnection = OpenConnection(), adapter As New SqliteDataAdapter(NewCommand(con, sql, params))
                adapter.Fill(dt)
            End Using
            Return dt
        End Function

    End Class

End Namespace
