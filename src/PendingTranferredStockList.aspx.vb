' Lists stock transfers whose destination store is the session's store counter, filtered by a date
' and an optional supplier, and saves a chosen pending transfer through the pharmacy store
' business layer. Page_Load checks the session and fills the repeater on the first request, and
' the search button refills it from the posted date and supplier fields. The LoadAjax web method
' builds the supplier suggestion list as HTML for client script. The save handler checks for a
' purchase tax code and a matching supplier before calling the save, then passes the returned key
' to client script, and btnShow fills a popup with a transfer's requested items. Failures are
' logged through GenFunction, and most of them reach the user as client-side warnings.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Web.Services

Imports Microsoft.VisualBasic
Imports System.Linq
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Globalization


Partial Class PharmacyStore_PendingTranferredStockList
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' One helper instance serves the whole page request for session checks, date parsing and
    ''' script registration.
    ''' </summary>
    Dim _genFn As New GenFunction
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            If Not IsPostBack Then
                _genFn.CheckSession()
                FillRepeater("")
                ' Set on the first load only, after the first fill: the initial list has no date
                ' bound, and a postback keeps the date that the user picked for the search.
                txtFrmDate.Value = System.DateTime.Now.Date.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
            End If

            _genFn.CheckSession()
            ' CheckSession's redirect ends the response with a ThreadAbortException: no failure to log.
        Catch ex As Exception When Not TypeOf ex Is System.Threading.ThreadAbortException
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
        ' These run after the Try block, so the date picker and the list height are set on every
        ' load, even after a failure has been logged.
        _genFn.RunScript(Me, "FrDate();", True)
        ' Sizes the list container to the window height minus the bottom bar, the top section and
        ' 6 pixels, so that only the list scrolls.
        _genFn.RunScript(Me, "$('#dvRepeaterGRNSearch').css('height', $(window).height() - 6 - ($('.bottombar').height() + $('#DivTop').height()));", True)
    End Sub
    Protected Sub GRNsearchBtn_ServerClick(sender As Object, e As System.EventArgs) Handles GRNsearchBtn.ServerClick
        Try
            FillRepeater("")
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub

    Protected Sub btngrnconversion_ServerClick(sender As Object, e As System.EventArgs) Handles btngrnconversion.ServerClick
        Try

            Dim ResultStr As String


            Dim dtpurchasetax As DataTable
            dtpurchasetax = New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL().GetPurchasetax()
            If dtpurchasetax.Rows.Count > 0 Then


                ' OrElse skips the string comparison when the value is DBNull, so the blank check
                ' runs only on a real value.
                If IsDBNull(dtpurchasetax.Rows(0)("tx_code")) OrElse dtpurchasetax.Rows(0)("tx_code") = "" Then
                    _genFn.RunScript(Me, "ShowError('Warning','Zero % purchase tax not set in Tax master');", True)
                    Exit Sub
                End If
            Else
                _genFn.RunScript(Me, "ShowError('Warning','Zero % purchase tax not set in Tax master');", True)
                Exit Sub
            End If

            ' The supplier code comes from a hidden field filled on the client, so an empty value
            ' means no supplier is tied to the chosen transfer.
            If hdnsucode.Value.Length > 0 Then
                Dim dtSucount As DataTable
                dtSucount = New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL().GetSupplierCount(hdnsucode.Value)
                If dtSucount.Rows.Count > 0 Then


                    If IsDBNull(dtSucount.Rows(0)("sucount")) Or dtSucount.Rows(0)("sucount") = 0 Then
                        _genFn.RunScript(Me, "ShowError('Warning','No matching Supplier');", True)
                        Exit Sub
                    End If
                Else
                    _genFn.RunScript(Me, "ShowError('Warning','No matching Supplier');", True)
                    Exit Sub
                End If
            Else
                _genFn.RunScript(Me, "ShowError('Warning','Supplier Not Found');", True)
                Exit Sub
            End If


            ' The first tax row supplies the code passed to the save, matching the row checked
            ' above.
            Dim Txcode As Object = dtpurchasetax.Rows(0)("tx_code")


            ' The hidden fields identify the transfer picked on the client, and the trimmed
            ' session values record the store and user making the save.
            ResultStr = New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL().SavePendingTranferredStock(hdnsicslno.Value, hdnhocode.Value, Trim(Session("StoreCounter")), Trim(Session("UserCode")), Txcode)

            ' Result codes are "T" for success, "F" for failure (thrown, logged and shown to the
            ' user), and "I" for item not found. Any other value ends the handler silently.
            If Len(ResultStr) > 0 AndAlso Left(ResultStr, 1) = "T" Then
                ' On success the last ten characters of the result are taken as the key passed to
                ' the client's loadGrn call.
                Dim Key As String = Right(ResultStr, 10)
                _genFn.RunScript(Me, "loadGrn('" & Key & "')", True)

            ElseIf ResultStr = "F" Then
                ' Thrown into this method's own Catch, which logs the failure and shows the
                ' not-saved error.
                Throw New Exception("Failed")

            ElseIf ResultStr = "I" Then
                _genFn.RunScript(Me, "ShowError('Warning','Item not found');", True)
                Exit Sub
            End If


        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            _genFn.RunScript(Me, "ShowError('Error','Transferred stock not saved');", True)
        End Try
    End Sub
    ''' <summary>
    ''' The grno parameter is never read, so every call filters only by date, store and supplier.
    ''' </summary>
    Sub FillRepeater(Optional ByVal grno As String = "")
        Try

            Dim dtAdmSearch As New DataTable
            Dim ObjBL As New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL

            Dim dtFrdate As New Date
            Dim dtTodate As New Date
            Dim supcode As String

            Dim sfilter As String

            ' An empty date box leaves dtFrdate at its default Date value, and the search still
            ' runs.
            If txtFrmDate.Value.Trim().Length > 0 Then
                If _genFn.ConvertToDate(txtFrmDate.Value.Trim(), dtFrdate, "dd/MM/yyyy") = False Then
                    _genFn.RunScript(Me, "ShowError('Warning','Invalid  Date ');", True)
                    txtFrmDate.Focus()
                    Exit Sub
                End If
            End If

            If txtFrmDate.Value.Trim().Length > 0 Then
                If _genFn.ConvertToDate(txtFrmDate.Value.Trim(), dtTodate, "dd/MM/yyyy") = False Then
                    _genFn.RunScript(Me, "ShowError('Warning','Invalid  Date ');", True)
                    txtFrmDate.Focus()
                    Exit Sub
                End If
            End If


            ' Quotes in each value are doubled so it stays inside its SQL string literal; for
            ' example, ab'c becomes ab''c.
            supcode = ""

            sfilter = ""


            sfilter = sfilter & " AND  stc_DestiStore        ='" & Replace(CStr(Session("StoreCounter")), "'", "''") & "'"

            ' The supplier filter applies only while the name box has text, using the code held in
            ' the hidden field.
            If txtSupplierName.Value.Length > 0 Then
                supcode = hidSupplierCode.Value
                sfilter = sfilter & " AND  STOCKTRANSFER.SU_CODE        ='" & Replace(supcode, "'", "''") & "'"
            End If

            dtAdmSearch = ObjBL.PendingTransferredStockList(dtFrdate, dtTodate, sfilter)

            If dtAdmSearch.Rows.Count > 0 Then
                rpttransferredstocklist.DataSource = dtAdmSearch
                rpttransferredstocklist.DataBind()
            Else
                ' An empty table is bound so that rows from an earlier search are cleared.
                rpttransferredstocklist.DataSource = New DataTable
                rpttransferredstocklist.DataBind()
            End If

            ' The fixed key registers the paging and table setup script at most once for this page
            ' type per request.
            ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, "getscript", "setPageNation();setDatatable();", True)
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
        ' Placed outside the Try so the list height is reset even when the fill fails.
        _genFn.RunScript(Me, "$('#dvRepeaterGRNSearch').css('height', $(window).height() - 6 - ($('.bottombar').height() + $('#DivTop').height()));", True)
    End Sub

    ''' <summary>
    ''' EnableSession is needed because the shared method reads the user code and store counter from
    ''' the session.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Shared Function LoadAjax(paramData As Dictionary(Of String, String)) As String

        Dim ReportTypeDt As New DataTable
        Dim strResult As New StringBuilder
        strResult.Append("")
        Dim objType As String
        objType = ""

        Try
            ' Len returns 0 for Nothing, so a missing user code is treated the same as an empty
            ' one.
            If Len(HttpContext.Current.Session("UserCode")) <= 0 Then
                strResult.AppendLine("<Ul>")
                strResult.AppendLine("<li><a><span style='color:red'>Session Expired</span></a><li>")
                strResult.AppendLine("</Ul>")
                Return (strResult.ToString())
            End If

            ' A missing Type key throws and ends in the Catch, which returns Initializing Error;
            ' an unknown type falls through and returns an empty string.
            objType = paramData("Type")
            Select Case objType

                Case "Supplier"
                    ReportTypeDt = New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL().GetSupplier(Trim(HttpContext.Current.Session("StoreCounter")), paramData("sFilter"), "")
                    If ReportTypeDt.Rows.Count > 0 Then
                        strResult.AppendLine("<Ul style='white-space: nowrap;'>")
                        Dim i As Integer = 0
                        For Each dRow As DataRow In ReportTypeDt.Rows()
                            ' The check runs before i is incremented, so the loop stops on the
                            ' 52nd row and the list holds at most 51 suppliers.
                            If i > 50 Then
                                Exit For
                            End If
                            Dim sName As String = StrConv(Convert.ToString(dRow("SUC_NAME")), VbStrConv.ProperCase)
                            Dim sCode As String = Convert.ToString(dRow("SU_CODE"))
                            Dim sFilterText As String = paramData("sFilter")
                            Dim sHighlight As String = "<span style='color:red'>" & HttpUtility.HtmlEncode(sFilterText) & "</span>"
                            ' The typed filter is HTML-encoded and escaped so it matches as
                            ' literal text, ignoring case. The evaluator inserts the highlight as
                            ' it stands; for example, filter ab on Abc Store gives a red ab
                            ' followed by c Store, in the filter's casing.
                            Dim sDisplay As String = Regex.Replace(HttpUtility.HtmlEncode(sName), Regex.Escape(HttpUtility.HtmlEncode(sFilterText)), Function(m As Match) sHighlight, RegexOptions.IgnoreCase)
                            ' The name and code are escaped first for a JavaScript string and then
                            ' for the HTML attribute, because the onclick call is inside an
                            ' attribute value.
                            strResult.AppendLine("<li><a href='javascript:void(0)' onclick=""javascript:InsertSupplier('" + HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(sName)) & "','" & HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(sCode)) & "');"">" & sDisplay & "</a></li>")
                            i = i + 1
                        Next

                        strResult.AppendLine("</Ul>")
                        Return (strResult.ToString())
                    Else
                        strResult.AppendLine("<Ul>")
                        strResult.AppendLine("<li><a><span style='color:red'>No Data Found</span></a><li>")
                        strResult.AppendLine("</Ul>")
                        Return (strResult.ToString())
                    End If

            End Select
            Return (strResult.ToString())
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return ("Initializing Error")
        End Try
    End Function
    Protected Sub btnShow_ServerClick(sender As Object, e As System.EventArgs) Handles btnShow.ServerClick
        Try
            Dim dtrequest As New DataTable
            Dim obj As New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL
            ' The popup hidden fields carry the transfer's keys, which are set on the client
            ' before this button posts back.
            dtrequest = obj.GetReqItems(hdnPOPSicSlNo.Value, hdnPOPhocode.Value)
            If dtrequest.Rows.Count > 0 Then
                rptPopupContainer.DataSource = dtrequest
                rptPopupContainer.DataBind()
            Else
                rptPopupContainer.DataSource = New DataTable
                rptPopupContainer.DataBind()
            End If
            ' The popup opens even when no rows are found, and then shows an empty list.
            _genFn.RunScript(Me, "DisplayPopUP();", True)
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

End Class
