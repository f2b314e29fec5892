Imports System.Net.Http
Imports Xunit

' The page's jobs, end to end through the started site and its sample data.
Public Class PageTests

    <Fact>
    Public Sub OpenListShowsTheStoresPendingTransfersOnly()
        ' A user signed in at store OP sees only that store's pending transfers, while a user at
        ' MS sees just SI/2001. The list page also shows the source store name taken from the
        ' join.
        Dim site As New SiteSession("U01", "OP")
        Assert.Contains("SI/1002", site.ListedTransfers())
        Assert.Contains("SI/1003", site.ListedTransfers())
        Assert.DoesNotContain("SI/2001", site.ListedTransfers())
        Assert.Contains("03/12/2026", site.Html)
        Assert.Contains("Main Store", site.Html)
        Assert.Equal(New String() {"SI/2001"}, New SiteSession("U02", "MS").ListedTransfers())
    End Sub

    <Fact>
    Public Sub OpenListWithoutSignInGoesToSignIn()
        ' Redirects are not followed, so the 302 and its Location header can be checked. With no
        ' cookie there is no session.
        Dim client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.BaseAddress = New Uri(SiteSession.BaseUrl)}
        Dim reply As HttpResponseMessage = client.GetAsync(SiteSession.PageUrl).Result
        Assert.Equal(Net.HttpStatusCode.Found, reply.StatusCode)
        Assert.Equal("/Login.aspx", reply.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub SearchFiltersByDateAndSupplier()
        Dim site As New SiteSession()
        ' A search with a from date and no supplier lists that day's two transfers. The entered
        ' date is echoed back into the text box.
        site.PostBack("GRNsearchBtn", "txtFrmDate", "03/12/2026", "txtSupplierName", "", "hidSupplierCode", "")
        Assert.Equal(New String() {"SI/1002", "SI/1003"}, site.ListedTransfers())
        Assert.Contains("value=""03/12/2026""", site.Html)
        ' PostBack resends the inputs of the previous reply, so the date filter carries over and
        ' the supplier filter narrows the list to one transfer.
        site.PostBack("GRNsearchBtn", "txtSupplierName", "Mediline Distributors", "hidSupplierCode", "S002")
        Assert.Equal(New String() {"SI/1002"}, site.ListedTransfers())
    End Sub

    <Fact>
    Public Sub SearchWithAnInvalidDateWarns()
        Dim site As New SiteSession()
        ' A day that does not exist fails exact parsing, and the page replies with a warning
        ' script.
        site.PostBack("GRNsearchBtn", "txtFrmDate", "31/02/2026")
        Assert.Contains("ShowError('Warning','Invalid  Date ');", site.Html)
    End Sub

    <Fact>
    Public Sub SupplierLookUpListsMatchesToPick()
        ' The look-up reply holds one InsertSupplier call for each match. The matched text is
        ' highlighted in its original case even though the filter was typed in capitals.
        Dim reply As String = New SiteSession().LoadAjax("{""paramData"":{""Type"":""Supplier"",""sFilter"":""PHA""}}")
        Assert.Contains("InsertSupplier('Abc Pharma','S001');", reply)
        Assert.Contains("Abc <span style='color:red'>PHA</span>rma", reply)
        Assert.DoesNotContain("S002", reply)
    End Sub

    <Fact>
    Public Sub SupplierLookUpAnswersItsErrors()
        ' The look-up answers three error cases: a filter with no match, a session with no
        ' sign-in, and a body with no Type, which gets the bare error text as the whole reply.
        Assert.Contains("No Data Found", New SiteSession().LoadAjax("{""paramData"":{""Type"":""Supplier"",""sFilter"":""zzz""}}"))
        Assert.Contains("Session Expired", New SiteSession("").LoadAjax("{""paramData"":{""Type"":""Supplier"",""sFilter"":""a""}}"))
        Assert.Equal("Initializing Error", New SiteSession().LoadAjax("{""paramData"":{""sFilter"":""a""}}"))
    End Sub

    <Fact>
    Public Sub EyeIconShowsTheTransfersItems()
        Dim site As New SiteSession()
        ' btnShow reads the serial and the HO code from the hidden fields. It renders the
        ' transfer's items with their expiry dates and the script that opens the popup.
        site.PostBack("btnShow", "hdnPOPSicSlNo", "1002", "hdnPOPhocode", "HO1")
        Assert.Contains("NORMAL SALINE 500ML", site.Html)
        Assert.Contains("31/01/2028", site.Html)
        Assert.Contains("DisplayPopUP();", site.Html)
    End Sub

    <Fact>
    Public Sub RowClickConvertsTheTransferIntoAGrn()
        Dim site As New SiteSession()
        ' A successful conversion replies with a loadGrn call carrying the new key, and a fresh
        ' session no longer lists the transfer. Converting the same transfer again fails, because
        ' it has already been received.
        site.PostBack("btngrnconversion", "hdnsicslno", "1001", "hdnhocode", "HO1", "hdnsucode", "S001")
        Assert.Matches("loadGrn\('GR\d{8}'\)", site.Html)
        Assert.DoesNotContain("SI/1001", New SiteSession().ListedTransfers())
        site.PostBack("btngrnconversion", "hdnsicslno", "1001", "hdnhocode", "HO1", "hdnsucode", "S001")
        Assert.Contains("ShowError('Error','Transferred stock not saved');", site.Html)
    End Sub

    <Fact>
    Public Sub ConversionWarnsOfItsChecks()
        Dim site As New SiteSession()
        ' Transfer 1002 has an item that is not in the item master. S005 gives a supplier count of
        ' zero, and an empty code counts as no supplier; none of these attempts writes anything,
        ' so 1002 stays listed.
        site.PostBack("btngrnconversion", "hdnsicslno", "1002", "hdnhocode", "HO1", "hdnsucode", "S002")
        Assert.Contains("ShowError('Warning','Item not found');", site.Html)
        site.PostBack("btngrnconversion", "hdnsicslno", "1003", "hdnhocode", "HO1", "hdnsucode", "S005")
        Assert.Contains("ShowError('Warning','No matching Supplier');", site.Html)
        site.PostBack("btngrnconversion", "hdnsicslno", "1003", "hdnhocode", "HO1", "hdnsucode", "")
        Assert.Contains("ShowError('Warning','Supplier Not Found');", site.Html)
        Assert.Contains("SI/1002", New SiteSession().ListedTransfers())
    End Sub

End Class
