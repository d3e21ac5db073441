Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    Public Class op_patientbilldetails_aspx
        Inherits Global.OP_TestBilled
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared by every instance of the page. The constructor fills _stringResource and
        ''' _fileDependencies once, and this flag keeps later instances from doing it again.
        ''' </summary>
        Private Shared _initialized As Boolean
        ''' <summary>
        ''' Holds the string resource that every CreateResourceBasedLiteralControl call reads from,
        ''' by offset and length. FrameworkInitialize hands it to each page before the control tree
        ''' is built.
        ''' </summary>
        Private Shared _stringResource As Object
        ''' <summary>
        ''' Wrapped dependency list for the markup file and its code file. FrameworkInitialize
        ''' attaches it to each request.
        ''' </summary>
        Private Shared _fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/OP/PatientBillDetails.aspx"
            ' Only the first instance reads the resource and builds the dependency list. Later
            ' instances reuse the shared values.
            If Not _initialized Then
                _stringResource = Me.ReadStringResource()
                Dim dependencies(1) As String
                dependencies(0) = "~/OP/PatientBillDetails.aspx"
                dependencies(1) = "~/OP/PatientBillDetails.aspx.vb"
                _fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                _initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False stops handlers from being wired by method name. OP_TestBilled's
        ''' Page_Load and butsearch_Click therefore run only through their Handles clauses.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function BuildContentTypeMeta() As HtmlMeta
            Dim meta As New HtmlMeta()
            ' HtmlMeta has no typed property for http-equiv, so it is written as a raw attribute.
            CType(meta, IAttributeAccessor).SetAttribute("http-equiv", "Content-Type")
            meta.Content = "text/html; charset=utf-8"
            Return meta
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTitle() As HtmlTitle
            Dim title As New HtmlTitle()
            Dim parser As IParserAccessor = title
            parser.AddParsedSubObject(New LiteralControl("Test Bills"))
            Return title
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildStyleLink(ByVal href As String) As HtmlLink
            Dim link As New HtmlLink()
            link.Href = href
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHead() As HtmlHead
            Dim head As New HtmlHead("head")
            Dim meta As HtmlMeta = BuildContentTypeMeta()
            Dim title As HtmlTitle
            Dim styleLink As HtmlLink
            Dim recordLink As HtmlLink
            Dim jqueryUiLink As HtmlLink
            Dim paginationLink As HtmlLink
            ' Children render in the order they are added. The meta tag, title, style links and
            ' resource slices appear in the head in exactly this sequence.
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(meta)
            title = BuildTitle()
            parser.AddParsedSubObject(title)
            styleLink = BuildStyleLink("../css/EMRStyle.css")
            parser.AddParsedSubObject(styleLink)
            recordLink = BuildStyleLink("../css/EMRPatientRecord.css")
            parser.AddParsedSubObject(recordLink)
            ' Each resource slice starts where the last one ended: 0+340 gives 340, 340+288 gives
            ' 628, and 628+4638 gives 5266, which is where the repeater header slice starts.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 340, True))
            jqueryUiLink = BuildStyleLink("../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css")
            parser.AddParsedSubObject(jqueryUiLink)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(340, 288, True))
            paginationLink = BuildStyleLink("../CSS/jquery-DT-pagination.css")
            parser.AddParsedSubObject(paginationLink)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(628, 4638, True))
            Return head
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildScriptManager2() As ScriptManager
            Dim manager As New ScriptManager()
            ' Storing the instance in ScriptManager2 lets page code reach it by that name.
            ScriptManager2 = manager
            manager.ID = "ScriptManager2"
            Return manager
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildProgressTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            ' The UpdateProgress control shows this template while an asynchronous postback is in
            ' progress.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div class=""divLoadStatus"" style=""top:40px"">Working...Please Wait...</div>" & vbCrLf & "    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildUpdateProgress1() As UpdateProgress
            Dim progress As New UpdateProgress()
            updateProgress1 = progress
            ' The template is not built here. BuildProgressTemplate runs each time the template is
            ' instantiated into a container.
            progress.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildProgressTemplate))
            progress.ID = "updateProgress1"
            Return progress
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTxtFrom() As HtmlInputText
            Dim input As New HtmlInputText()
            ' Page_Load seeds txtfrom on the first request, and GetData later parses its Value as
            ' dd/MM/yyyy.
            txtfrom = input
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtfrom"
            CType(input, IAttributeAccessor).SetAttribute("class", "TextMask")
            CType(input, IAttributeAccessor).SetAttribute("style", "width:120px")
            CType(input, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTxtTo() As HtmlInputText
            Dim input As New HtmlInputText()
            ' Set up the same way as txtfrom. GetData parses it as the end of the date range.
            txtto = input
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtto"
            CType(input, IAttributeAccessor).SetAttribute("class", "TextMask")
            CType(input, IAttributeAccessor).SetAttribute("style", "width:120px")
            CType(input, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildButSearch() As Button
            Dim button As New Button()
            ' Storing the button in butsearch is what lets the Handles butsearch.Click clause in
            ' OP_TestBilled receive this button's clicks.
            butsearch = button
            ' The skin is applied before ID and Text are set, so those assignments override any
            ' values the skin supplies.
            button.ApplyStyleSheetSkin(Me)
            button.ID = "butsearch"
            button.Text = "Search"
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBtLoad() As Button
            Dim button As New Button()
            BtLoad = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "BtLoad"
            button.Text = "Button"
            ' Rendered with display none, so the button stays in the form but is not visible to
            ' the user.
            CType(button, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildHeaderTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            ' The header slice runs from 5266 for 774 characters, ending at 6040, where the form's
            ' first slice begins.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5266, 774, True))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildItemLiteral() As DataBoundLiteralControl
            ' Six static strings and five data-bound strings interleave as static 0, bound 0,
            ' static 1 and so on up to bound 4, static 5. Together they form one table row with
            ' five cells.
            Dim literal As New DataBoundLiteralControl(6, 5)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                            <tr>" & vbCrLf & "                              <td style=""width: 10%;"" >" & vbCrLf & "       ")
            literal.SetStaticString(1, "     " & vbCrLf & "     </td>" & vbCrLf & "      <td style=""width: 10%;"" >   " & vbCrLf & "            ")
            literal.SetStaticString(2, vbCrLf & "     </td>" & vbCrLf & "     <td style=""width: 10%;"" align=""right"">" & vbCrLf & "       ")
            literal.SetStaticString(3, vbCrLf & "     </td>" & vbCrLf & "       <td style=""width: 10%;"" align=""center"" >" & vbCrLf & "       ")
            literal.SetStaticString(4, vbCrLf & "     </td>" & vbCrLf & "      <td style=""width: 10%;"" >   " & vbCrLf & "         ")
            literal.SetStaticString(5, vbCrLf & "      </td>    " & vbCrLf & "     </tr>" & vbCrLf & "       ")
            ' The bound strings are filled only when DataBinding fires, which happens for each
            ' item during the rptbillt.DataBind call in GetData.
            AddHandler literal.DataBinding, AddressOf BindItemLiteral
            Return literal
        End Function

        Public Sub BindItemLiteral(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' The binding container is the RepeaterItem for the current row. When GetData binds
            ' its DataTable, each DataItem is a DataRowView.
            container = CType(literal.BindingContainer, RepeaterItem)
            ' The hh specifier gives a 12-hour clock and tt the AM/PM marker, so a time of
            ' 14:05:09 renders as 02:05:09 PM. A null or DBNull value yields an empty string.
            literal.SetDataBoundString(0, Convert.ToString(DataBinder.Eval(container.DataItem, "PRDDATE", "{0:dd/MM/yyyy hh:mm:ss tt}"), CultureInfo.CurrentCulture))
            ' DataItem is indexed late-bound by column name. Convert.ToString turns DBNull into an
            ' empty string, while a column missing from the row throws during binding.
            literal.SetDataBoundString(1, Convert.ToString(container.DataItem("PDCDESC"), CultureInfo.CurrentCulture))
            literal.SetDataBoundString(2, Convert.ToString(container.DataItem("PRNQTY"), CultureInfo.CurrentCulture))
            literal.SetDataBoundString(3, Convert.ToString(container.DataItem("DOCNAME"), CultureInfo.CurrentCulture))
            literal.SetDataBoundString(4, Convert.ToString(container.DataItem("MARK"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildItemTemplate(ByVal container As Control)
            ' A fresh literal is built for every item the repeater instantiates, so each row keeps
            ' its own bound strings.
            Dim literal As DataBoundLiteralControl = BuildItemLiteral()
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(literal)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildFooterTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            ' Closes the table after the last item row.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </table>" & vbCrLf & "    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildRptBillt() As Repeater
            Dim repeater As New Repeater()
            rptbillt = repeater
            ' The header and footer builders run once per binding. The item builder runs once for
            ' every data row.
            repeater.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildHeaderTemplate))
            repeater.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildItemTemplate))
            repeater.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildFooterTemplate))
            repeater.ID = "rptbillt"
            Return repeater
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildForm1() As HtmlForm
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim manager As ScriptManager
            Dim progress As UpdateProgress
            Dim fromInput As HtmlInputText
            Dim toInput As HtmlInputText
            Dim searchButton As Button
            Dim loadButton As Button
            Dim repeater As Repeater
            Dim parser As IParserAccessor = form
            ' This slice runs from 6040 to 6408. The next slice covers 6408 to 7449, and the one
            ' after the load button ends at 7449+348 = 7797.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6040, 368, True))
            manager = BuildScriptManager2()
            parser.AddParsedSubObject(manager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<div id=""SummaryDiv"" style=""border: none;margin: 5px;width: 100%;"">" & vbCrLf & vbCrLf))
            progress = BuildUpdateProgress1()
            parser.AddParsedSubObject(progress)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6408, 1041, True))
            fromInput = BuildTxtFrom()
            parser.AddParsedSubObject(fromInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "               " & vbCrLf & "                     &nbsp; To" & vbCrLf & "                      "))
            toInput = BuildTxtTo()
            parser.AddParsedSubObject(toInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    " & vbCrLf & "                     &nbsp; "))
            searchButton = BuildButSearch()
            parser.AddParsedSubObject(searchButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "               </td>" & vbCrLf & "               </tr>" & vbCrLf & "                   " & vbCrLf & "                   "))
            loadButton = BuildBtLoad()
            parser.AddParsedSubObject(loadButton)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7449, 348, True))
            repeater = BuildRptBillt()
            parser.AddParsedSubObject(repeater)
            parser.AddParsedSubObject(New LiteralControl(" " & vbCrLf & "                        </div>" & vbCrLf & "                        </div>" & vbCrLf & vbCrLf & "    "))
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildControlTree(ByVal page As op_patientbilldetails_aspx)
            ' The culture is set before any control is created, so culture-dependent work during
            ' construction already sees it.
            InitializeCulture()
            Dim head As HtmlHead
            Dim form As HtmlForm
            Dim parser As IParserAccessor = page
            ' The literal text and the head and form controls are added in document order, so the
            ' doctype and html opening come first and the closing body and html tags come last.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            head = BuildHead()
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<body style=""width:97%"">" & vbCrLf & "    "))
            form = BuildForm1()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' The pointer must be set before BuildControlTree, because every resource-based
            ' literal reads its text through it.
            Me.SetStringResourcePointer(_stringResource, 0)
            BuildControlTree(Me)
            ' Ties each request to the two files listed in the constructor, so a change to either
            ' is seen as a dependency change.
            Me.AddWrappedFileDependencies(_fileDependencies)
            ' Turns on request validation. Form, query string and cookie values, including PT_NO
            ' and the posted dates, are checked when first read.
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -817375812
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
