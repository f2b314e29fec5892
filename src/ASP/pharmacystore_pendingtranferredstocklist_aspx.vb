Imports System.Globalization
Imports System.Runtime.CompilerServices
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' Builds the whole control tree of the pending transferred stock list page in code. The head
    ''' holds a title and style links, and a form holds a script manager, a processing message and
    ''' an update panel. The panel contains the search inputs, a repeater of stock rows and a second
    ''' repeater for a per-row popup. The class inherits the code-behind type, so every field it
    ''' assigns (Head1, form1, txtFrmDate and the rest) is declared there, and the session state
    ''' marker interface gives each request access to session.
    ''' </summary>
    <CompilerGlobalScope()>
    Public Class pharmacystore_pendingtranferredstocklist_aspx
        Inherits Global.PharmacyStore_PendingTranferredStockList
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Set once the shared resource and dependency values are filled. Because these fields are
        ''' Shared, the block guarded by this flag runs only for the first instance in the
        ''' application domain, and later instances reuse its results.
        ''' </summary>
        Private Shared initialized As Boolean
        ''' <summary>
        ''' Holds the page's string resource. FrameworkInitialize hands it to
        ''' SetStringResourcePointer so that CreateResourceBasedLiteralControl can cut markup slices
        ''' out of it by offset and length.
        ''' </summary>
        Private Shared stringResource As Object
        ''' <summary>
        ''' Wrapped list of the files the page is built from. It is added to each instance in
        ''' FrameworkInitialize so that a change to either file invalidates the built page.
        ''' </summary>
        Private Shared fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' The virtual path is assigned on every instance, outside the once-only block, because
            ' it is per-instance state.
            Me.AppRelativeVirtualPath = "~/PharmacyStore/PendingTranferredStockList.aspx"
            If Not initialized Then
                stringResource = Me.ReadStringResource()
                ' New String(1) in Visual Basic has upper bound 1, giving two slots: the markup
                ' file and its code-behind.
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/PharmacyStore/PendingTranferredStockList.aspx"
                dependencies(1) = "~/PharmacyStore/PendingTranferredStockList.aspx.vb"
                fileDependencies = GetWrappedFileDependencies(dependencies)
                initialized = True
            End If
            ' ScriptTimeout is in seconds and is assigned on each construction, so every request
            ' to this page runs under this limit, not only the first.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off name-based wiring of Page_Load and similar handlers, so the
        ''' code-behind must attach its page events explicitly (for example with Handles) or they
        ''' never fire.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function BuildControlTitle() As HtmlTitle
            Dim title As New HtmlTitle()
            Dim parser As IParserAccessor = title
            ' The title text is added as a parsed child literal, the same way every other
            ' container here receives its content.
            parser.AddParsedSubObject(New LiteralControl("Pending Transferred Stock List"))
            Return title
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlEmrStyleLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/EMRStyle.css"
            ' rel and type are set through IAttributeAccessor because HtmlLink exposes only Href
            ' as a property; attributes set this way are written out exactly as given.
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlPatientRecordLink() As HtmlLink
            Dim link As New HtmlLink()
            ' This sheet is linked after EMRStyle.css, so where both define rules of equal
            ' specificity, the rules here win.
            link.Href = "../CSS/EMRPatientRecord.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlJqueryUiLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlPaginationLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/jquery-DT-pagination.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlHead1() As HtmlHead
            ' Storing the instance in Head1 gives the code-behind a handle on the server-side
            ' head, so it can add or change header content from code.
            Dim head As New HtmlHead("head")
            Head1 = head
            head.ID = "Head1"
            ' Children are added in render order: title, EMRStyle link, patient record link, a
            ' resource slice, the jQuery UI link, a second slice, the pagination link, and a third
            ' slice.
            Dim title As HtmlTitle = BuildControlTitle()
            Dim emrStyleLink, patientRecordLink, jqueryUiLink, paginationLink As HtmlLink
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(title)
            emrStyleLink = BuildControlEmrStyleLink()
            parser.AddParsedSubObject(emrStyleLink)
            patientRecordLink = BuildControlPatientRecordLink()
            parser.AddParsedSubObject(patientRecordLink)
            ' The three head slices are contiguous: 0 to 349, 349 to 632, and 632 to 15744. Each
            ' one sits between links so the rendered order follows the markup.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 349, True))
            jqueryUiLink = BuildControlJqueryUiLink()
            parser.AddParsedSubObject(jqueryUiLink)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(349, 283, True))
            paginationLink = BuildControlPaginationLink()
            parser.AddParsedSubObject(paginationLink)
            ' This slice ends at 15744, exactly where the stock list header slice begins, so the
            ' resource is read in document order across the whole page.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(632, 15112, True))
            Return head
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlScriptManager2() As ScriptManager
            Dim manager As New ScriptManager()
            ' BuildControlform1 adds this manager to the form ahead of the UpdateProgress and
            ' UpdatePanel, both of which need a script manager on the page.
            ScriptManager2 = manager
            manager.ID = "ScriptManager2"
            Return manager
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildProgressTemplate(container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <div class=""divNormalMessage"" style=""margin-top: 7%; position: absolute; width: 87%; margin-left: 6%;"">" & vbCrLf & "                        Processing.. Please Wait..." & vbCrLf & "                    </div>" & vbCrLf & "                "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildControldivLoadMessage() As UpdateProgress
            ' No AssociatedUpdatePanelID is set, so the processing message shows for any
            ' asynchronous postback on the page, not only those from UpdatePanel1.
            Dim progress As New UpdateProgress()
            divLoadMessage = progress
            ' The template is a compiled builder that calls BuildProgressTemplate when the
            ' UpdateProgress instantiates it.
            progress.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildProgressTemplate))
            progress.ID = "divLoadMessage"
            Return progress
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlhdnhocode() As HtmlInputHidden
            ' hdnhocode, hdnsicslno and hdnsucode sit at page level inside the update panel. They
            ' post back with the form, so a value written into them in the browser is readable on
            ' the server through Value. They are separate from the per-row hidden inputs with
            ' similar names in the repeater.
            Dim hidden As New HtmlInputHidden()
            hdnhocode = hidden
            ' Setting TemplateControl to this page makes relative paths and bindings of the
            ' control resolve against the page.
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnhocode"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlhdnsicslno() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnsicslno = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnsicslno"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlhdnsucode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnsucode = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnsucode"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlbtngrnconversion() As HtmlInputButton
            Dim button As New HtmlInputButton()
            ' Rendered as a plain type button with display:none, this control is hidden from view
            ' and cannot be clicked by the user directly.
            btngrnconversion = button
            button.TemplateControl = Me
            CType(button, IAttributeAccessor).SetAttribute("type", "button")
            CType(button, IAttributeAccessor).SetAttribute("style", "display: none;")
            button.ID = "btngrnconversion"
            button.Value = "Search"
            CType(button, IAttributeAccessor).SetAttribute("class", "NewButton")
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControltxtFrmDate() As HtmlInputText
            Dim input As New HtmlInputText()
            ' Stored in txtFrmDate so the code-behind can read the posted date filter through
            ' Value.
            txtFrmDate = input
            input.TemplateControl = Me
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 95%;")
            input.ID = "txtFrmDate"
            ' readonly blocks typing, but the value still posts back, so the box only ever holds
            ' what script or server code puts in it.
            CType(input, IAttributeAccessor).SetAttribute("readonly", "readonly")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControltxtToDate() As HtmlInputText
            Dim input As New HtmlInputText()
            txtToDate = input
            input.TemplateControl = Me
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            ' Both this box and its "To" label cell are hidden, so only the from date is visible
            ' in the filter row; txtToDate still posts its value with the form.
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 95%; display: none;")
            input.ID = "txtToDate"
            CType(input, IAttributeAccessor).SetAttribute("readonly", "readonly")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControltxtSupplierName() As HtmlInputText
            Dim input As New HtmlInputText()
            txtSupplierName = input
            input.TemplateControl = Me
            input.ID = "txtSupplierName"
            ' autocomplete Off stops the browser offering its own saved entries. The two hidden
            ' inputs built next sit in the same cell and post with the supplier text.
            CType(input, IAttributeAccessor).SetAttribute("autocomplete", "Off")
            CType(input, IAttributeAccessor).SetAttribute("class", "divDicEnable")
            CType(input, IAttributeAccessor).SetAttribute("style", "width:95%;")
            CType(input, IAttributeAccessor).SetAttribute("placeholder", "Supplier")
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlhidSupplierName() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            ' Hidden companion of the supplier box, posted together with hidSupplierCode.
            hidSupplierName = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidSupplierName"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlhidSupplierCode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidSupplierCode = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidSupplierCode"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlbtnSearch() As HtmlButton
            Dim button As New HtmlButton()
            btnSearch = button
            button.TemplateControl = Me
            ' A submit-type button posts the form. Because it sits inside the UpdatePanel, that
            ' post becomes asynchronous: only the panel content is refreshed and the processing
            ' message appears meanwhile.
            CType(button, IAttributeAccessor).SetAttribute("type", "submit")
            button.ID = "btnSearch"
            ' autofocus with an empty value still works as a boolean attribute, so this button
            ' takes focus on load; accesskey R matches the "Alt+R" in its caption.
            CType(button, IAttributeAccessor).SetAttribute("autofocus", "")
            CType(button, IAttributeAccessor).SetAttribute("accesskey", "R")
            CType(button, IAttributeAccessor).SetAttribute("title", "Click to search")
            CType(button, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(button, IAttributeAccessor).SetAttribute("style", "width: 100px;height:30px;margin-top:1px;" & vbCrLf & "                                          margin-bottom:1px;")
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        Search [Alt+R]"))
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlbtnClear() As HtmlButton
            Dim button As New HtmlButton()
            btnClear = button
            button.TemplateControl = Me
            ' Same submit behaviour as btnSearch; accesskey C matches the "Alt+C" caption, and the
            ' title text is written out exactly as given.
            CType(button, IAttributeAccessor).SetAttribute("type", "submit")
            button.ID = "btnClear"
            CType(button, IAttributeAccessor).SetAttribute("accesskey", "C")
            CType(button, IAttributeAccessor).SetAttribute("title", "Click to Clera")
            CType(button, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(button, IAttributeAccessor).SetAttribute("style", "width: 100px;height:30px;margin-top:1px;" & vbCrLf & "                                          margin-bottom:1px;")
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        Clear [Alt+C]"))
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlGRNsearchBtn() As HtmlInputButton
            Dim button As New HtmlInputButton()
            GRNsearchBtn = button
            button.TemplateControl = Me
            CType(button, IAttributeAccessor).SetAttribute("type", "button")
            ' Like btngrnconversion, this is a hidden type button, so the user cannot click it on
            ' screen.
            CType(button, IAttributeAccessor).SetAttribute("style", "display:none;")
            button.ID = "GRNsearchBtn"
            button.Value = "Search"
            CType(button, IAttributeAccessor).SetAttribute("class", "NewButton")
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildStockListHeader(container As Control)
            Dim parser As IParserAccessor = container
            ' The stock list header is a single resource slice starting at 15744 and 1412
            ' characters long. It ends at 17156, where the popup header slice starts.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(15744, 1412, True))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildControlStockItemLiteral() As DataBoundLiteralControl
            ' DataBoundLiteralControl(3, 2) holds three fixed strings and two bound strings,
            ' rendered interleaved as static 0, bound 0, static 1, bound 1, static 2. Here that
            ' opens the clickable row and its first cell, writes the row number, opens the second
            ' cell and writes SI_NO. The cell is left open so the hidden inputs built next land
            ' inside it.
            Dim literal As New DataBoundLiteralControl(3, 2)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                                        <body>" & vbCrLf & "                                            <tr onclick=""Grnconversion(this);"" style=""cursor: pointer;"">" & vbCrLf & "                                                <td style=""width: 2%;"">" & vbCrLf & "                                                    ")
            literal.SetStaticString(1, vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 5%;"">" & vbCrLf & "                                                    ")
            literal.SetStaticString(2, vbCrLf & "                                                    ")
            ' The bound strings are filled only when DataBinding fires, which happens as the
            ' repeater binds its data; before that they render empty.
            AddHandler literal.DataBinding, AddressOf DataBindStockItemLiteral
            Return literal
        End Function

        Public Sub DataBindStockItemLiteral(sender As Object, e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' The binding container is the RepeaterItem of the current row, and its DataItem is
            ' that row's record. The cast fails if this handler is attached to a literal outside a
            ' repeater item.
            Dim item As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            ' ItemIndex is zero-based, so adding 1 gives a display count: the first record shows 1
            ' and the fifth shows 5.
            literal.SetDataBoundString(0, Convert.ToString(item.ItemIndex + 1, CultureInfo.CurrentCulture))
            ' DataItem is typed Object, so the ("SI_NO") lookup is late bound and needs a record
            ' that can be indexed by column name, such as a DataRowView. Convert.ToString turns a
            ' DBNull value into an empty string.
            literal.SetDataBoundString(1, Convert.ToString(item.DataItem("SI_NO"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildControlhidslno() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidslno"
            AddHandler hidden.DataBinding, AddressOf DataBindinghidslno
            Return hidden
        End Function

        Public Sub DataBindinghidslno(sender As Object, e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim item As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' Copies the record's sic_slno into this row's hidden input, so it posts back together
            ' with the row's ho code and su code.
            hidden.Value = Convert.ToString(item.DataItem("sic_slno"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildControlhidhocode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidhocode"
            AddHandler hidden.DataBinding, AddressOf DataBindinghidhocode
            Return hidden
        End Function

        Public Sub DataBindinghidhocode(sender As Object, e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim item As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' Copies SUC_TRANSFEREDHOCODE into the row's hidden input; DBNull becomes an empty
            ' value.
            hidden.Value = Convert.ToString(item.DataItem("SUC_TRANSFEREDHOCODE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildControlhidsucode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidsucode"
            AddHandler hidden.DataBinding, AddressOf DataBindinghidsucode
            Return hidden
        End Function

        Public Sub DataBindinghidsucode(sender As Object, e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim item As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' Copies SU_CODE into the row's hidden input; DBNull becomes an empty value.
            hidden.Value = Convert.ToString(item.DataItem("SU_CODE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildControlStockDetailsLiteral() As DataBoundLiteralControl
            ' With 6 static and 5 bound strings, this literal renders the cells after the hidden
            ' inputs: date, transferred from, issued by, then a cell whose title attribute and
            ' inner div both carry SUC_NAME. It finishes by opening the last cell, whose onclick
            ' calls ShowPopUp with that cell, ready for the image added next.
            Dim literal As New DataBoundLiteralControl(6, 5)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 5%;"">" & vbCrLf & "                                                    " & vbCrLf & "                                                    ")
            literal.SetStaticString(1, vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 10%;"">" & vbCrLf & "                                                    ")
            literal.SetStaticString(2, vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 10%;"">" & vbCrLf & "                                                    ")
            ' Static 3 ends inside an opening title attribute and static 4 begins by closing it,
            ' so bound string 3 becomes the attribute value.
            literal.SetStaticString(3, vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 10%;"" title=""")
            literal.SetStaticString(4, """>" & vbCrLf & "                                                    <div class=""Trimchar"">" & vbCrLf & "                                                        ")
            literal.SetStaticString(5, vbCrLf & "                                                    </div>" & vbCrLf & "                                                </td>" & vbCrLf & "                                                <td onclick=""ShowPopUp(this);"" style=""width: 1%;"">" & vbCrLf & "                                                    ")
            AddHandler literal.DataBinding, AddressOf DataBindStockDetailsLiteral
            Return literal
        End Function

        Public Sub DataBindStockDetailsLiteral(sender As Object, e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim item As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            ' A DBNull date gives an empty cell. Otherwise the value goes through CDate and
            ' GenFunction.GetDateString with the pattern dd/MM/yyyy, and a new GenFunction is
            ' created for each row.
            literal.SetDataBoundString(0, Convert.ToString(If(IsDBNull(item.DataItem("SID_DATE")) = False, (New GenFunction).GetDateString(CDate(item.DataItem("SID_DATE")), "dd/MM/yyyy"), ""), CultureInfo.CurrentCulture))
            ' StrConv with ProperCase capitalises the first letter of each word and lowers the
            ' rest, so "MAIN STORE" shows as "Main Store". The DBNull test keeps a null value away
            ' from CStr and yields an empty string instead.
            literal.SetDataBoundString(1, Convert.ToString(If(IsDBNull(item.DataItem("TRANSFEREDFROM")) = False, StrConv(CStr(item.DataItem("TRANSFEREDFROM")), VbStrConv.ProperCase), ""), CultureInfo.CurrentCulture))
            literal.SetDataBoundString(2, Convert.ToString(If(IsDBNull(item.DataItem("SIC_ISSUEDBY")) = False, StrConv(CStr(item.DataItem("SIC_ISSUEDBY")), VbStrConv.ProperCase), ""), CultureInfo.CurrentCulture))
            ' SUC_NAME is written twice, once as the cell's tooltip and once as the visible text
            ' inside the Trimchar div, so the full name stays available on hover.
            literal.SetDataBoundString(3, Convert.ToString(item.DataItem("SUC_NAME"), CultureInfo.CurrentCulture))
            literal.SetDataBoundString(4, Convert.ToString(item.DataItem("SUC_NAME"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildControlimgAdd() As HtmlImage
            ' The image sits in the cell the details literal opened with the ShowPopUp onclick;
            ' the image itself has no click handler.
            Dim image As New HtmlImage()
            image.TemplateControl = Me
            image.Src = "../Img/Eye16.png"
            CType(image, IAttributeAccessor).SetAttribute("style", "padding: 0px; margin:1px;")
            CType(image, IAttributeAccessor).SetAttribute("class", "NewButton")
            image.Alt = ""
            image.ID = "imgAdd"
            CType(image, IAttributeAccessor).SetAttribute("title", "Add Item")
            Return image
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildStockListItem(container As Control)
            ' Builds one row in the order the markup needs: opening literal, three hidden inputs
            ' with whitespace literals between them, the details literal, the image, then a
            ' closing literal. Reordering these AddParsedSubObject calls changes the rendered HTML
            ' and breaks the row's cell structure.
            Dim itemLiteral As DataBoundLiteralControl = BuildControlStockItemLiteral()
            Dim slnoHidden, hocodeHidden, sucodeHidden As HtmlInputHidden
            Dim detailsLiteral As DataBoundLiteralControl
            Dim addImage As HtmlImage
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(itemLiteral)
            slnoHidden = BuildControlhidslno()
            parser.AddParsedSubObject(slnoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            hocodeHidden = BuildControlhidhocode()
            parser.AddParsedSubObject(hocodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            sucodeHidden = BuildControlhidsucode()
            parser.AddParsedSubObject(sucodeHidden)
            detailsLiteral = BuildControlStockDetailsLiteral()
            parser.AddParsedSubObject(detailsLiteral)
            addImage = BuildControlimgAdd()
            parser.AddParsedSubObject(addImage)
            ' Closes the image cell, the row and the body element that the item literal opened.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                                                </td>" & vbCrLf & vbCrLf & vbCrLf & "                                            </tr>" & vbCrLf & "                                        </body>" & vbCrLf & "                                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildStockListFooter(container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </table>" & vbCrLf & "                                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildControlrpttransferredstocklist() As Repeater
            ' Assigning rpttransferredstocklist lets the code-behind set its DataSource and call
            ' DataBind. At binding time the item template is instantiated once per record, between
            ' the header and the footer.
            Dim list As New Repeater()
            rpttransferredstocklist = list
            list.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildStockListHeader))
            list.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildStockListItem))
            list.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildStockListFooter))
            list.ID = "rpttransferredstocklist"
            Return list
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlDivGRN() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            DivGRN = div
            div.TemplateControl = Me
            div.ID = "DivGRN"
            ' height 100% with overflow-y auto makes the list scroll inside this div instead of
            ' stretching the page.
            CType(div, IAttributeAccessor).SetAttribute("style", "height: 100%; overflow-y: auto;margin-top:1px;")
            Dim list As Repeater
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                                <div class=""spacerdiv"">" & vbCrLf & "                                </div>" & vbCrLf & "                                "))
            list = BuildControlrpttransferredstocklist()
            parser.AddParsedSubObject(list)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                            "))
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildPopupHeader(container As Control)
            Dim parser As IParserAccessor = container
            ' The popup header slice starts at 17156 and is 1260 characters long, ending at 18416,
            ' where the first update panel slice begins.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(17156, 1260, True))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildControlPopupItemLiteral() As DataBoundLiteralControl
            ' With 8 static and 7 bound strings, this single literal renders a whole popup row:
            ' SIC_SLNO, ITC_DESC, then quantity and purchase type in one cell, then expiry date,
            ' itn_prate and ITN_MRP. Unlike a stock list row, it has no click handler and no
            ' server controls.
            Dim literal As New DataBoundLiteralControl(8, 7)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                                        <body>" & vbCrLf & "                                            <tr style=""cursor: pointer;"">" & vbCrLf & "                                                " & vbCrLf & "                                                <td style=""width: 5%;"">" & vbCrLf & "                                                    ")
            literal.SetStaticString(1, vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 5%;"">" & vbCrLf & "                                                    ")
            literal.SetStaticString(2, vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 10%;"">" & vbCrLf & "                                                    ")
            ' Static 3 falls between bound 2 and bound 3, so quantity and purchase type share a
            ' cell, separated by two non-breaking spaces.
            literal.SetStaticString(3, "&nbsp;&nbsp;" & vbCrLf & "                                                    ")
            literal.SetStaticString(4, vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 10%;"">" & vbCrLf & "                                                    ")
            literal.SetStaticString(5, vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 10%;"">" & vbCrLf & "                                                    ")
            literal.SetStaticString(6, vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 10%;"">" & vbCrLf & "                                                        ")
            ' The last static string closes the final cell, the row and the body element opened by
            ' static string 0.
            literal.SetStaticString(7, "                                                    " & vbCrLf & "                                                </td>" & vbCrLf & "                                            </tr>" & vbCrLf & "                                        </body>" & vbCrLf & "                                    ")
            AddHandler literal.DataBinding, AddressOf DataBindPopupItemLiteral
            Return literal
        End Function

        Public Sub DataBindPopupItemLiteral(sender As Object, e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim item As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            literal.SetDataBoundString(0, Convert.ToString(item.DataItem("SIC_SLNO"), CultureInfo.CurrentCulture))
            literal.SetDataBoundString(1, Convert.ToString(item.DataItem("ITC_DESC"), CultureInfo.CurrentCulture))
            literal.SetDataBoundString(2, Convert.ToString(item.DataItem("SIN_QTY"), CultureInfo.CurrentCulture))
            literal.SetDataBoundString(3, Convert.ToString(item.DataItem("ITC_PURTYPE"), CultureInfo.CurrentCulture))
            ' There is no DBNull test here, so ITD_EXPDATE must hold a date on every record passed
            ' to CDate. The invariant culture keeps the slashes literal, giving two-digit day and
            ' month and a four-digit year whatever the current culture is.
            literal.SetDataBoundString(4, Convert.ToString(CDate(item.DataItem("ITD_EXPDATE")).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture), CultureInfo.CurrentCulture))
            literal.SetDataBoundString(5, Convert.ToString(item.DataItem("itn_prate"), CultureInfo.CurrentCulture))
            literal.SetDataBoundString(6, Convert.ToString(item.DataItem("ITN_MRP"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildPopupItem(container As Control)
            ' The item template holds only this literal, so every popup row is plain text with
            ' nothing that posts back.
            Dim itemLiteral As DataBoundLiteralControl = BuildControlPopupItemLiteral()
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(itemLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildPopupFooter(container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </table>" & vbCrLf & "                                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildControlrptPopupContainer() As Repeater
            Dim list As New Repeater()
            ' Stored in rptPopupContainer so the code-behind can bind it independently of the
            ' stock list repeater.
            rptPopupContainer = list
            list.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildPopupHeader))
            list.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildPopupItem))
            list.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildPopupFooter))
            list.ID = "rptPopupContainer"
            Return list
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControldivPopupContainer() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divPopupContainer = div
            div.TemplateControl = Me
            div.ID = "divPopupContainer"
            ' Same scrolling style as DivGRN, without the top margin.
            CType(div, IAttributeAccessor).SetAttribute("style", "height: 100%; overflow-y: auto;")
            Dim list As Repeater
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                " & vbCrLf & "                                "))
            list = BuildControlrptPopupContainer()
            parser.AddParsedSubObject(list)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                            "))
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlhdnPOP() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            ' hdnPOP, hdnPOPSicSlNo and hdnPOPhocode sit outside both repeaters but inside the
            ' update panel. Their values post with every partial postback and are read on the
            ' server through these fields.
            hdnPOP = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnPOP"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlhdnPOPSicSlNo() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnPOPSicSlNo = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnPOPSicSlNo"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlhdnPOPhocode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnPOPhocode = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnPOPhocode"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlbtnShow() As HtmlInputButton
            Dim button As New HtmlInputButton()
            btnShow = button
            button.TemplateControl = Me
            CType(button, IAttributeAccessor).SetAttribute("type", "button")
            button.ID = "btnShow"
            ' btnShow is a hidden type button, so the user cannot click it on screen.
            CType(button, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildUpdatePanelContent(container As Control)
            Dim hocodeHidden As HtmlInputHidden
            Dim searchButton, clearButton As HtmlButton
            Dim grnSearchButton As HtmlInputButton
            Dim grnDiv, popupDiv As HtmlGenericControl
            Dim popHidden, popSicSlNoHidden, popHocodeHidden As HtmlInputHidden
            Dim showButton As HtmlInputButton
            Dim sicslnoHidden, sucodeHidden As HtmlInputHidden
            Dim grnConversionButton As HtmlInputButton
            Dim fromDateText, toDateText, supplierNameText As HtmlInputText
            Dim supplierNameHidden, supplierCodeHidden As HtmlInputHidden
            ' Render order here: the page-level hidden fields and hidden button, the filter row
            ' (from date, to date, supplier inputs, Search and Clear), GRNsearchBtn, the stock
            ' list div, the popup div, and finally the popup hidden fields with btnShow.
            Dim parser As IParserAccessor = container
            ' The resource slices in this method run 18416 to 19079, 19079 to 19486, 19486 to
            ' 20439, and 20439 to 21298, continuing from the popup header slice. Each sits between
            ' controls so the static markup keeps its position.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(18416, 663, True))
            hocodeHidden = BuildControlhdnhocode()
            parser.AddParsedSubObject(hocodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            sicslnoHidden = BuildControlhdnsicslno()
            parser.AddParsedSubObject(sicslnoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            sucodeHidden = BuildControlhdnsucode()
            parser.AddParsedSubObject(sucodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            grnConversionButton = BuildControlbtngrnconversion()
            parser.AddParsedSubObject(grnConversionButton)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(19079, 407, True))
            fromDateText = BuildControltxtFrmDate()
            parser.AddParsedSubObject(fromDateText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                           </td>" & vbCrLf & "                           <td style=""display:none;"">" & vbCrLf & "                             To" & vbCrLf & "                             </td>" & vbCrLf & "                             <td>" & vbCrLf & "                               "))
            toDateText = BuildControltxtToDate()
            parser.AddParsedSubObject(toDateText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                               </td>" & vbCrLf & "                               <td>" & vbCrLf & "                               Supplier" & vbCrLf & "                               </td>" & vbCrLf & "                               <td>" & vbCrLf & "                                 "))
            supplierNameText = BuildControltxtSupplierName()
            parser.AddParsedSubObject(supplierNameText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            supplierNameHidden = BuildControlhidSupplierName()
            parser.AddParsedSubObject(supplierNameHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            supplierCodeHidden = BuildControlhidSupplierCode()
            parser.AddParsedSubObject(supplierCodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                               </td>" & vbCrLf & "                               <td style=""text-align:right;"">" & vbCrLf & "                                "))
            searchButton = BuildControlbtnSearch()
            parser.AddParsedSubObject(searchButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                               </td>" & vbCrLf & "                               <td>" & vbCrLf & "                                "))
            clearButton = BuildControlbtnClear()
            parser.AddParsedSubObject(clearButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                           </tr>" & vbCrLf & vbCrLf & vbCrLf & "                           </table>" & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & "                                "))
            grnSearchButton = BuildControlGRNsearchBtn()
            parser.AddParsedSubObject(grnSearchButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & vbCrLf & "                        </div>" & vbCrLf & vbCrLf & vbCrLf & "                        <div class="""" style=""padding:2px; color: Black; width: 100%; margin-top: 1px; box-sizing: border-box; height: 83%;"">" & vbCrLf & "                            "))
            ' DivGRN and divPopupContainer are both inside the panel, so rebinding either repeater
            ' during an asynchronous postback refreshes it in the browser.
            grnDiv = BuildControlDivGRN()
            parser.AddParsedSubObject(grnDiv)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(19486, 953, True))
            popupDiv = BuildControldivPopupContainer()
            parser.AddParsedSubObject(popupDiv)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(20439, 859, True))
            popHidden = BuildControlhdnPOP()
            parser.AddParsedSubObject(popHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            popSicSlNoHidden = BuildControlhdnPOPSicSlNo()
            parser.AddParsedSubObject(popSicSlNoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            popHocodeHidden = BuildControlhdnPOPhocode()
            parser.AddParsedSubObject(popHocodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            showButton = BuildControlbtnShow()
            parser.AddParsedSubObject(showButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildControlUpdatePanel1() As UpdatePanel
            ' ChildrenAsTriggers and UpdateMode keep their defaults, so a postback from any
            ' control inside the template, such as btnSearch or btnClear, refreshes this panel
            ' asynchronously.
            Dim panel As New UpdatePanel()
            UpdatePanel1 = panel
            panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildUpdatePanelContent))
            panel.ID = "UpdatePanel1"
            Return panel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlform1() As HtmlForm
            ' Only inputs inside this single server form post back, so new inputs must go inside
            ' it, normally within the update panel content.
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim manager As ScriptManager
            Dim progress As UpdateProgress
            Dim panel As UpdatePanel
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <div id=""MainGRNdiv"">" & vbCrLf & "            "))
            ' The ScriptManager is added before the UpdateProgress and UpdatePanel, which look for
            ' one when they initialise; placing it after them breaks partial rendering.
            manager = BuildControlScriptManager2()
            parser.AddParsedSubObject(manager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            progress = BuildControldivLoadMessage()
            parser.AddParsedSubObject(progress)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            panel = BuildControlUpdatePanel1()
            parser.AddParsedSubObject(panel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "    "))
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildControlTree(container As pharmacystore_pendingtranferredstocklist_aspx)
            ' InitializeCulture runs before any control is created, so any culture the page sets
            ' there is already in effect when the tree is built and later bound.
            InitializeCulture()
            Dim head As HtmlHead
            Dim form As HtmlForm
            Dim parser As IParserAccessor = container
            ' The document is assembled as doctype and html start, head, body start, form, and
            ' closing tags, in that order.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            head = BuildControlHead1()
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            form = BuildControlform1()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base call comes first. The string resource pointer must be set before
            ' BuildControlTree, because every CreateResourceBasedLiteralControl call reads its
            ' slice from that resource.
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(stringResource, 0)
            BuildControlTree(Me)
            AddWrappedFileDependencies(fileDependencies)
            ' Dependencies are attached after the tree is built; ValidateInput then turns on
            ' request validation, so form, query string and cookie values are checked when first
            ' read.
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a constant for this page type; the page framework uses this value when it
            ' handles view state posted back to the page.
            Return 2144550668
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            ' Hands the request to the base page, which runs the page life cycle, including
            ' FrameworkInitialize.
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
