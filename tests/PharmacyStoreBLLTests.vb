Imports System.Configuration
Imports System.IO
Imports Cylaza.Mediware.CAS.Domain
Imports Mono.Data.Sqlite
Imports Xunit

' The business class's rules, each test on a fresh database of the schema and the sample data.
Public Class PharmacyStoreBLLTests
    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test also gets its own business object.
    ''' </summary>
    Private ReadOnly bll As New PharmacyStoreBLL

    Public Sub New()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        ' Points DataDirectory at a new temporary folder, so each test gets its own database file.
        AppDomain.CurrentDomain.SetData("DataDirectory", folder)
        ' The schema and the sample data run as one batch through Scalar.
        Scalar(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql")) &
            File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample-data.sql")))
    End Sub

    Private Shared Function Scalar(ByVal sql As String) As Object
        ' Opens its own connection from the same connection string and returns the first column of
        ' the first row. The constructor relies on it running a whole multi-statement script.
        Using con As New SqliteConnection(ConfigurationManager.ConnectionStrings("PharmacyStore").ConnectionString), cmd As SqliteCommand = con.CreateCommand()
            con.Open()
            cmd.CommandText = sql
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Function Listed(ByVal fromDate As Date, ByVal toDate As Date, Optional ByVal sFilter As String = "") As String()
        ' Gives the SI numbers in the order the query lists them.
        Return bll.PendingTransferredStockList(fromDate, toDate, sFilter).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("SI_NO"))).ToArray()
    End Function

    <Fact>
    Public Sub DateBoundsAreWholeDaysAndMinValueIsNoBound()
        ' Both bounds at MinValue list all five pending transfers. A single day as both bounds
        ' keeps only that day's transfers, and each open-ended bound is also checked.
        Assert.Equal(5, Listed(Date.MinValue, Date.MinValue).Length)
        Assert.Equal(New String() {"SI/1002", "SI/1003"}, Listed(#12/3/2026#, #12/3/2026#))
        Assert.Equal(New String() {"SI/2001", "SI/1002", "SI/1003", "SI/1004"}, Listed(#12/2/2026#, Date.MinValue))
        Assert.Equal(New String() {"SI/1001"}, Listed(Date.MinValue, #12/1/2026#))
    End Sub

    <Fact>
    Public Sub FiltersAreAppliedAndReceivedTransfersLeftOut()
        ' The filter text starts with " AND" because it is appended to the WHERE clause. It limits
        ' the list to destination store OP, and the added supplier condition narrows it to one
        ' transfer.
        Assert.Equal(New String() {"SI/1001", "SI/1002", "SI/1003", "SI/1004"}, Listed(Date.MinValue, Date.MinValue, " AND  stc_DestiStore        ='OP'"))
        Assert.Equal(New String() {"SI/1002"}, Listed(Date.MinValue, Date.MinValue, " AND  stc_DestiStore        ='OP' AND  STOCKTRANSFER.SU_CODE        ='S002'"))
        ' Once the transfer is marked received, it disappears even though the supplier filter
        ' still matches it.
        Scalar("UPDATE STOCKTRANSFER SET SIC_RECEIVED = 1 WHERE SIC_SLNO = '1002'")
        Assert.Empty(Listed(Date.MinValue, Date.MinValue, " AND  STOCKTRANSFER.SU_CODE        ='S002'"))
    End Sub

    <Fact>
    Public Sub ConversionWritesTheGrnAndMarksTheTransferReceived()
        ' The first conversion on an empty GRN table gets key GR00000001. Its header takes the
        ' store and user from the call and the supplier from the transfer, and its two item lines
        ' carry the given tax code.
        Assert.Equal("TGR00000001", bll.SavePendingTranferredStock("1001", "HO1", "OP", "U01", "TP0"))
        Assert.Equal("OP|S001|1001|U01", Scalar("SELECT STC_CODE || '|' || SU_CODE || '|' || SIC_SLNO || '|' || GRN_USER FROM GRN WHERE GRN_KEY = 'GR00000001'"))
        Assert.Equal(2L, Scalar("SELECT COUNT(*) FROM GRNITEM WHERE GRN_KEY = 'GR00000001' AND TX_CODE = 'TP0'"))
        Assert.Equal(30L, Scalar("SELECT SUM(GRI_QTY) FROM GRNITEM"))
        Assert.DoesNotContain("SI/1001", Listed(Date.MinValue, Date.MinValue))
        ' The second attempt finds nothing left to receive. The next key is GR00000002 because one
        ' GRN row now exists, and transfer 2001 adds one more item line.
        Assert.Equal("F", bll.SavePendingTranferredStock("1001", "HO1", "OP", "U01", "TP0"))
        Assert.Equal("TGR00000002", bll.SavePendingTranferredStock("2001", "HO1", "MS", "U02", "TP0"))
        Assert.Equal(3L, Scalar("SELECT COUNT(*) FROM GRNITEM"))
    End Sub

    <Fact>
    Public Sub ConversionWithAnItemMissingFromTheItemMasterWritesNothing()
        ' Returns "I", writes no GRN or GRNITEM rows, and leaves the transfer pending.
        Assert.Equal("I", bll.SavePendingTranferredStock("1002", "HO1", "OP", "U01", "TP0"))
        Assert.Equal(0L, Scalar("SELECT (SELECT COUNT(*) FROM GRN) + (SELECT COUNT(*) FROM GRNITEM)"))
        Assert.Contains("SI/1002", Listed(Date.MinValue, Date.MinValue))
    End Sub

    <Fact>
    Public Sub LookUpsFindSuppliersAndTheZeroPercentPurchaseTax()
        ' A mixed-case filter finds one supplier and an empty filter finds all three. Counts are 0
        ' for an unknown code and 1 for a known one.
        Assert.Equal("S001", bll.GetSupplier("OP", "pHA", "").Rows.Cast(Of DataRow)().Single()("SU_CODE"))
        Assert.Equal(3, bll.GetSupplier("OP", "", "").Rows.Count)
        Assert.Equal(0L, bll.GetSupplierCount("S005").Rows(0)("sucount"))
        Assert.Equal(1L, bll.GetSupplierCount("S001").Rows(0)("sucount"))
        Assert.Equal("TP0", bll.GetPurchasetax().Rows(0)("tx_code"))
        ' A zero-percent row of another type does not count, so the purchase-tax look-up comes
        ' back empty.
        Scalar("DELETE FROM TAXMASTER WHERE TX_CODE = 'TP0'; INSERT INTO TAXMASTER VALUES ('TS0', 'S', 0)")
        Assert.Equal(0, bll.GetPurchasetax().Rows.Count)
    End Sub

End Class
