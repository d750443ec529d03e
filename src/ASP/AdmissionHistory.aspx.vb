' Builds and renders the Admission History page as an ASP.NET page class that assembles its whole
' control tree in code. The tree has a head with stylesheets and an inline script that embeds four
' request values, and a form whose UpdatePanel holds the complaint, history, diagnosis, vitals,
' examination, option lists and care-plan inputs, plus a fixed footer of Print, navigation and
' Save buttons. FrameworkInitialize drives everything: it points the page at a shared string
' resource, then calls __BuildControlTree. That method calls the head and form builders, which
' call one builder per control, and each named control builder stores its new control in an
' inherited field. Large static markup is emitted as offset/length slices of the string resource,
' so the resource pointer must be set before the tree is built. The first instance in an
' application domain fills the shared resource and dependency fields, and every later instance
' reuses them.
Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Page class for ~/EMR/AdmissionHistory.aspx that adds the markup-defined control tree on top
    ''' of EMR_AdmissionHistory, whose fields (txtComplaints, btSave and the rest) it assigns.
    ''' IRequiresSessionState gives each request read-write Session access, so ASP.NET also
    ''' serializes concurrent requests that share one session.
    ''' </summary>
    <CompilerGlobalScope()>
    Public Class emr_admissionhistory_aspx
        Inherits Global.EMR_AdmissionHistory
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared per application domain: False until the first constructor has loaded the string
        ''' resource and dependency list, then True for every later instance.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Page-text resource loaded once by ReadStringResource. FrameworkInitialize points each
        ''' instance at it, so the offset/length slices used while building and rendering resolve
        ''' against this one block of text.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the .aspx and .vb paths. FrameworkInitialize registers it on each
        ''' instance so ASP.NET notices an edit to either file.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' The base constructor runs first, so base-class initialization is complete before the
            ' path and shared state below are touched.
            MyBase.New()
            ' App-relative path the page reports for itself; ASP.NET uses it when resolving
            ' relative control URLs and template paths for this page.
            Me.AppRelativeVirtualPath = "~/EMR/AdmissionHistory.aspx"
            ' Only the first construction in the application domain enters this block; later ones
            ' skip straight to the timeout assignment.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' Dim dependencies(1) declares an upper bound of 1, so the array holds exactly two
                ' paths: the markup file and its code file.
                Dim dependencies(1) As String
                dependencies(0) = "~/EMR/AdmissionHistory.aspx"
                dependencies(1) = "~/EMR/AdmissionHistory.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                ' Set last, after both shared fields hold their values, so a later instance never
                ' sees True with the fields still empty.
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds: 30,000,000 s divided by 86,400 s per day is
            ' about 347 days, so this page is effectively never cut off by the script timeout.
            ' ASP.NET applies the setting only when debug compilation is off.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off name-based event auto-wiring, so handlers such as Page_Load
        ''' run only if they are wired explicitly, for example with Handles in the base class.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlMeta
            ' Head child 0. It declares UTF-8, matching the UTF-8 resource text that the head
            ' renderer writes around the children.
            Dim meta As New HtmlMeta()
            DirectCast(meta, IAttributeAccessor).SetAttribute("http-equiv", "Content-Type")
            meta.Content = "text/html; charset=utf-8"
            Return meta
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlTitle
            ' Head child 1. The title's only child is the literal text, which becomes the browser
            ' tab caption.
            Dim titleControl As New HtmlTitle()
            Dim parser As IParserAccessor = titleControl
            parser.AddParsedSubObject(New LiteralControl("Admission History"))
            Return titleControl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            ' Head child 2: the jQuery UI cupertino theme stylesheet. Child 5 links the .min
            ' variant of the same theme file name.
            Dim link As New HtmlLink()
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            ' Head child 3, and the only stylesheet rendered before the first resource slice apart
            ' from children 2 and 4.
            Dim link As New HtmlLink()
            link.Href = "../css/EMRStyle.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            ' Head child 4, the last child written before the first slice of head text.
            Dim link As New HtmlLink()
            link.Href = "../css/EMRPatientRecord.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            ' Head child 5, written after the first resource slice.
            Dim link As New HtmlLink()
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.min.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As HtmlLink
            ' Head child 6, the last head child, written just before the script text that embeds
            ' the request values.
            Dim link As New HtmlLink()
            link.Href = "../CSS/jquery.datetimepicker.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            ' Assembles <head> with seven children in fixed order: meta (index 0), title (1), then
            ' five stylesheet links (2 to 6). The render delegate replaces the default child loop
            ' and addresses these children by index, so adding, removing or reordering a child
            ' here must be mirrored in __Render__control2.
            Dim head As New HtmlHead("head")
            Dim meta As HtmlMeta = __BuildControl__control3()
            Dim titleControl As HtmlTitle
            Dim link1, link2, link3, link4, link5 As HtmlLink
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(meta)
            titleControl = __BuildControl__control4()
            parser.AddParsedSubObject(titleControl)
            link1 = __BuildControl__control5()
            parser.AddParsedSubObject(link1)
            link2 = __BuildControl__control6()
            parser.AddParsedSubObject(link2)
            link3 = __BuildControl__control7()
            parser.AddParsedSubObject(link3)
            link4 = __BuildControl__control8()
            parser.AddParsedSubObject(link4)
            link5 = __BuildControl__control9()
            parser.AddParsedSubObject(link5)
            ' Without this delegate the head would render only its children, and the resource text
            ' and request values written by __Render__control2 would never reach the page.
            head.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control2))
            Return head
        End Function

        ''' <summary>
        ''' Writes the head content: children 0 to 4, a first resource slice, children 5 and 6, then
        ''' script text split around four request values. The slices are contiguous: 0+614 ends
        ''' where the next starts at 614, 614+4710 = 5324 starts the last one, and 5324+1714 = 7038
        ''' is where the panel's first resource literal begins.
        ''' </summary>
        Private Sub __Render__control2(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            parameterContainer.Controls(0).RenderControl(__w)
            parameterContainer.Controls(1).RenderControl(__w)
            parameterContainer.Controls(2).RenderControl(__w)
            parameterContainer.Controls(3).RenderControl(__w)
            parameterContainer.Controls(4).RenderControl(__w)
            ' The arguments are start offset, length and an ASCII-only flag for the slice of the
            ' page string resource.
            Me.WriteUTF8ResourceString(__w, 0, 614, True)
            parameterContainer.Controls(5).RenderControl(__w)
            parameterContainer.Controls(6).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 614, 4710, True)
            ' Request(...) checks QueryString, then Form, Cookies and ServerVariables. Each value
            ' lands inside a single-quoted JavaScript string, so JavaScriptStringEncode escapes
            ' quotes, backslashes and control characters; for example, a value containing a double
            ' quote is written with \" in its place. A missing key yields Nothing, which encodes
            ' to an empty string.
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PT_NO")))
            ' JavaScript glue that closes the quoted string just written, appends the &DoCode=
            ' parameter and reopens a quote. Each request value therefore sits between quotes
            ' opened by the text before it.
            __w.Write("' + ""&DoCode="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            ' Adds the fixed Popup=Y parameter ahead of VisitNo, so every script-built URL from
            ' this page carries it.
            __w.Write("' + ""&Popup=Y&VisitNo="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("VisitNo")))
            ' OPIP is the last value spliced in; the closing quote comes from the final resource
            ' slice.
            __w.Write("' + '&OPIP=' + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("OPIP")))
            ' Final slice of head text: everything from after the OPIP value to the end of the
            ' head markup comes from here.
            Me.WriteUTF8ResourceString(__w, 5324, 1714, True)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            ' The page's single ScriptManager. The form adds it ahead of the UpdateProgress and
            ' UpdatePanel, which rely on a ScriptManager being on the page.
            Dim manager As New ScriptManager()
            ScriptManager1 = manager
            manager.ID = "ScriptManager1"
            Return manager
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' Progress template body: a static "Working...Please Wait..." block placed in the
            ' UpdateProgress container each time the template is instantiated.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divLoadStatus"" style=""top: 40px"">" & vbCrLf & "                Working...Please Wait..." & vbCrLf & "            </div>" & vbCrLf & "        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlupdateProgress1() As UpdateProgress
            Dim progress As New UpdateProgress()
            updateProgress1 = progress
            ' No AssociatedUpdatePanelID is set, so this block shows during any asynchronous
            ' postback on the page, including a Save routed through updPanel1.
            progress.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control10))
            progress.ID = "updateProgress1"
            Return progress
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblTitle() As HtmlGenericControl
            ' Heading rendered as an HTML <label> element with the literal title text as its only
            ' child. TemplateControl = Me ties it to this page even though it lives inside the
            ' panel template.
            Dim titleLabel As New HtmlGenericControl("label")
            lblTitle = titleLabel
            titleLabel.TemplateControl = Me
            titleLabel.ID = "lblTitle"
            Dim parser As IParserAccessor = titleLabel
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                Admission History" & vbCrLf & "            "))
            Return titleLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtComplaints() As HtmlTextArea
            Dim textArea As New HtmlTextArea()
            txtComplaints = textArea
            textArea.TemplateControl = Me
            textArea.ID = "txtComplaints"
            ' The 2000-character limit is only the rendered maxlength attribute, so browsers
            ' enforce it. Nothing in this class checks the length on postback.
            DirectCast(textArea, IAttributeAccessor).SetAttribute("maxlength", "2000")
            DirectCast(textArea, IAttributeAccessor).SetAttribute("style", "width: 96%; height: 100px;")
            ' Mandatory is a CSS class shared with txtDiagnosis, txtPrepared and txtApprCost; this
            ' class performs no required-field check itself.
            DirectCast(textArea, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return textArea
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtHistory() As HtmlTextArea
            ' Same shape and limit as txtComplaints, but without the Mandatory class.
            Dim textArea As New HtmlTextArea()
            txtHistory = textArea
            textArea.TemplateControl = Me
            textArea.ID = "txtHistory"
            DirectCast(textArea, IAttributeAccessor).SetAttribute("maxlength", "2000")
            DirectCast(textArea, IAttributeAccessor).SetAttribute("style", "width: 96%; height: 100px;")
            Return textArea
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtDiagnosis() As HtmlTextArea
            ' Same shape as txtComplaints, including the Mandatory class.
            Dim textArea As New HtmlTextArea()
            txtDiagnosis = textArea
            textArea.TemplateControl = Me
            textArea.ID = "txtDiagnosis"
            DirectCast(textArea, IAttributeAccessor).SetAttribute("maxlength", "2000")
            DirectCast(textArea, IAttributeAccessor).SetAttribute("style", "width: 96%; height: 100px;")
            DirectCast(textArea, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return textArea
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtRR() As HtmlInputText
            ' txtRR: MaxLength = 4 renders maxlength=4, so at most four characters such as 22.5
            ' fit.
            Dim input As New HtmlInputText()
            txtRR = input
            input.TemplateControl = Me
            DirectCast(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtRR"
            DirectCast(input, IAttributeAccessor).SetAttribute("style", "width: 94%;")
            input.MaxLength = 4
            ' Each keystroke is passed to the client-side numDotOnly, and a false return from
            ' onkeypress cancels that key.
            DirectCast(input, IAttributeAccessor).SetAttribute("onkeypress", "return numDotOnly(event)")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtPULSE() As HtmlInputText
            ' txtPULSE has the same width, 4-character limit and key filter as txtRR.
            Dim input As New HtmlInputText()
            txtPULSE = input
            input.TemplateControl = Me
            DirectCast(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtPULSE"
            DirectCast(input, IAttributeAccessor).SetAttribute("style", "width: 94%;")
            input.MaxLength = 4
            DirectCast(input, IAttributeAccessor).SetAttribute("onkeypress", "return numDotOnly(event)")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtSBP() As HtmlInputText
            ' txtSBP and txtDBP share one table cell at 45% width each, floated left and right.
            ' MaxLength = 5 allows one more character than txtRR, e.g. 120.5.
            Dim input As New HtmlInputText()
            txtSBP = input
            input.TemplateControl = Me
            DirectCast(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtSBP"
            DirectCast(input, IAttributeAccessor).SetAttribute("style", "width: 45%; float: left;")
            input.MaxLength = 5
            DirectCast(input, IAttributeAccessor).SetAttribute("onkeypress", "return numDotOnly(event)")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtDBP() As HtmlInputText
            ' Mirror of txtSBP, floated right so the pair sits side by side.
            Dim input As New HtmlInputText()
            txtDBP = input
            input.TemplateControl = Me
            DirectCast(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtDBP"
            DirectCast(input, IAttributeAccessor).SetAttribute("style", "width: 45%; float: right;")
            input.MaxLength = 5
            DirectCast(input, IAttributeAccessor).SetAttribute("onkeypress", "return numDotOnly(event)")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtTEMP() As HtmlInputText
            ' txtTEMP and txtWEIGHT allow 7 characters, e.g. 100.25 uses 6, and both use the same
            ' numDotOnly key filter.
            Dim input As New HtmlInputText()
            txtTEMP = input
            input.TemplateControl = Me
            DirectCast(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtTEMP"
            DirectCast(input, IAttributeAccessor).SetAttribute("style", "width: 94%;")
            input.MaxLength = 7
            DirectCast(input, IAttributeAccessor).SetAttribute("onkeypress", "return numDotOnly(event)")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtWEIGHT() As HtmlInputText
            Dim input As New HtmlInputText()
            txtWEIGHT = input
            input.TemplateControl = Me
            DirectCast(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtWEIGHT"
            DirectCast(input, IAttributeAccessor).SetAttribute("style", "width: 94%;")
            input.MaxLength = 7
            DirectCast(input, IAttributeAccessor).SetAttribute("onkeypress", "return numDotOnly(event)")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtGeneral() As HtmlTextArea
            ' Wider (98%) and taller (195px) than the other text areas, with the same
            ' 2000-character maxlength and no Mandatory class.
            Dim textArea As New HtmlTextArea()
            txtGeneral = textArea
            textArea.TemplateControl = Me
            textArea.ID = "txtGeneral"
            DirectCast(textArea, IAttributeAccessor).SetAttribute("maxlength", "2000")
            DirectCast(textArea, IAttributeAccessor).SetAttribute("style", "width: 98%; height: 195px;")
            Return textArea
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtPrepared() As HtmlInputText
            ' Mandatory-classed text box followed directly in the panel markup by
            ' hdnPreparedDocode, separated only by whitespace.
            Dim input As New HtmlInputText()
            txtPrepared = input
            input.TemplateControl = Me
            DirectCast(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtPrepared"
            DirectCast(input, IAttributeAccessor).SetAttribute("style", "width: 25%;")
            DirectCast(input, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnPreparedDocode() As HtmlInputHidden
            ' Hidden companion of txtPrepared. Its value is posted with every postback, including
            ' the asynchronous Save, without being displayed.
            Dim hidden As New HtmlInputHidden()
            hdnPreparedDocode = hidden
            hidden.TemplateControl = Me
            DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnPreparedDocode"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtConsulted() As HtmlInputText
            Dim input As New HtmlInputText()
            txtConsulted = input
            input.TemplateControl = Me
            DirectCast(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtConsulted"
            DirectCast(input, IAttributeAccessor).SetAttribute("style", "width: 25%;")
            ' readonly is a boolean attribute, so the empty value still makes the box read-only.
            ' Unlike a disabled input, a read-only one is still submitted, so its value reaches
            ' the server on postback.
            DirectCast(input, IAttributeAccessor).SetAttribute("readonly", "")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtTemplate() As HtmlInputText
            ' Plain text box at 94% width with no length limit or key filter.
            Dim input As New HtmlInputText()
            txtTemplate = input
            input.TemplateControl = Me
            DirectCast(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtTemplate"
            DirectCast(input, IAttributeAccessor).SetAttribute("style", "width: 94%;")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As ListItem
            ' Placeholder first option. Only Text is set, so ListItem.Value falls back to the text
            ' and choosing it posts "Select". Each of the four lists starts this way.
            Dim item As New ListItem()
            item.Text = "Select"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As ListItem
            Dim item As New ListItem()
            item.Value = "Nil"
            item.Text = "Nil"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As ListItem
            Dim item As New ListItem()
            item.Value = "Enteric"
            item.Text = "Enteric"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As ListItem
            Dim item As New ListItem()
            item.Value = "Respiratory"
            item.Text = "Respiratory"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As ListItem
            Dim item As New ListItem()
            item.Value = "Universal"
            item.Text = "Universal"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control12(ByVal __ctrl As ListItemCollection)
            ' Fills txtIsolation in display order: Select, Nil, Enteric, Respiratory, Universal.
            ' With no item marked selected, index 0 (Select) shows first.
            Dim item1 As ListItem = __BuildControl__control13()
            __ctrl.Add(item1)
            Dim item2 As ListItem = __BuildControl__control14()
            __ctrl.Add(item2)
            Dim item3 As ListItem = __BuildControl__control15()
            __ctrl.Add(item3)
            Dim item4 As ListItem = __BuildControl__control16()
            __ctrl.Add(item4)
            Dim item5 As ListItem = __BuildControl__control17()
            __ctrl.Add(item5)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtIsolation() As DropDownList
            Dim list As New DropDownList()
            txtIsolation = list
            list.TemplateControl = Me
            ' ApplyStyleSheetSkin runs before the page's own attributes and items are set, so
            ' those page settings are applied after any theme skin.
            list.ApplyStyleSheetSkin(Me)
            DirectCast(list, IAttributeAccessor).SetAttribute("name", "txtIsolation")
            list.ID = "txtIsolation"
            DirectCast(list, IAttributeAccessor).SetAttribute("Style", "width: 94%;")
            ' Items are added here after the ID and attributes are set; the list's selection is
            ' resolved against them later from view state or posted data.
            __BuildControl__control12(list.Items)
            Return list
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As ListItem
            Dim item As New ListItem()
            item.Text = "Select"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As ListItem
            Dim item As New ListItem()
            item.Value = "Q1H"
            item.Text = "Q1H"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As ListItem
            Dim item As New ListItem()
            item.Value = "Q2H"
            item.Text = "Q2H"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As ListItem
            Dim item As New ListItem()
            item.Value = "Q3H"
            item.Text = "Q3H"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As ListItem
            Dim item As New ListItem()
            item.Value = "Q4H"
            item.Text = "Q4H"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As ListItem
            Dim item As New ListItem()
            item.Value = "Q8H"
            item.Text = "Q8H"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control18(ByVal __ctrl As ListItemCollection)
            ' Fills txtVitalSigns: Select, then Q1H, Q2H, Q3H, Q4H, Q8H, with values equal to
            ' texts.
            Dim item1 As ListItem = __BuildControl__control19()
            __ctrl.Add(item1)
            Dim item2 As ListItem = __BuildControl__control20()
            __ctrl.Add(item2)
            Dim item3 As ListItem = __BuildControl__control21()
            __ctrl.Add(item3)
            Dim item4 As ListItem = __BuildControl__control22()
            __ctrl.Add(item4)
            Dim item5 As ListItem = __BuildControl__control23()
            __ctrl.Add(item5)
            Dim item6 As ListItem = __BuildControl__control24()
            __ctrl.Add(item6)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtVitalSigns() As DropDownList
            Dim list As New DropDownList()
            ' Built exactly like txtIsolation; only the item list differs.
            txtVitalSigns = list
            list.TemplateControl = Me
            list.ApplyStyleSheetSkin(Me)
            DirectCast(list, IAttributeAccessor).SetAttribute("name", "txtVitalSigns")
            list.ID = "txtVitalSigns"
            DirectCast(list, IAttributeAccessor).SetAttribute("Style", "width: 94%;")
            __BuildControl__control18(list.Items)
            Return list
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As ListItem
            Dim item As New ListItem()
            item.Text = "Select"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As ListItem
            Dim item As New ListItem()
            item.Value = "Regular"
            item.Text = "Regular"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As ListItem
            Dim item As New ListItem()
            item.Value = "Specific"
            item.Text = "Specific"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control25(ByVal __ctrl As ListItemCollection)
            ' Fills txtDiet: Select, Regular, Specific.
            Dim item1 As ListItem = __BuildControl__control26()
            __ctrl.Add(item1)
            Dim item2 As ListItem = __BuildControl__control27()
            __ctrl.Add(item2)
            Dim item3 As ListItem = __BuildControl__control28()
            __ctrl.Add(item3)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtDiet() As DropDownList
            Dim list As New DropDownList()
            txtDiet = list
            list.TemplateControl = Me
            list.ApplyStyleSheetSkin(Me)
            DirectCast(list, IAttributeAccessor).SetAttribute("name", "txtDiet")
            list.ID = "txtDiet"
            DirectCast(list, IAttributeAccessor).SetAttribute("Style", "width: 94%;")
            __BuildControl__control25(list.Items)
            Return list
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As ListItem
            Dim item As New ListItem()
            item.Text = "Select"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As ListItem
            Dim item As New ListItem()
            item.Value = "As tolerated"
            item.Text = "As tolerated"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As ListItem
            Dim item As New ListItem()
            item.Value = "As bed rest"
            item.Text = "As bed rest"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control29(ByVal __ctrl As ListItemCollection)
            ' Fills txtActivity: Select, As tolerated, As bed rest. Values equal texts, so the
            ' spaces are posted as-is.
            Dim item1 As ListItem = __BuildControl__control30()
            __ctrl.Add(item1)
            Dim item2 As ListItem = __BuildControl__control31()
            __ctrl.Add(item2)
            Dim item3 As ListItem = __BuildControl__control32()
            __ctrl.Add(item3)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtActivity() As DropDownList
            Dim list As New DropDownList()
            ' Last of the four option lists, built in the same pattern.
            txtActivity = list
            list.TemplateControl = Me
            list.ApplyStyleSheetSkin(Me)
            DirectCast(list, IAttributeAccessor).SetAttribute("name", "txtActivity")
            list.ID = "txtActivity"
            DirectCast(list, IAttributeAccessor).SetAttribute("Style", "width: 94%;")
            __BuildControl__control29(list.Items)
            Return list
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtApprCost() As HtmlInputText
            ' Mandatory-classed numeric box allowing 10 characters, e.g. 1234567.50, with the
            ' numDotOnly key filter. It is slightly narrower (91%) than the 94% boxes above it.
            Dim input As New HtmlInputText()
            txtApprCost = input
            input.TemplateControl = Me
            DirectCast(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtApprCost"
            DirectCast(input, IAttributeAccessor).SetAttribute("style", "width: 91%;")
            input.MaxLength = 10
            DirectCast(input, IAttributeAccessor).SetAttribute("class", "Mandatory")
            DirectCast(input, IAttributeAccessor).SetAttribute("onkeypress", "return numDotOnly(event)")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtCarePlan() As HtmlTextArea
            Dim textArea As New HtmlTextArea()
            ' Last input in the panel, with the same shape and limit as txtHistory.
            txtCarePlan = textArea
            textArea.TemplateControl = Me
            textArea.ID = "txtCarePlan"
            DirectCast(textArea, IAttributeAccessor).SetAttribute("maxlength", "2000")
            DirectCast(textArea, IAttributeAccessor).SetAttribute("style", "width: 96%; height: 100px;")
            Return textArea
        End Function

        ''' <summary>
        ''' Content template of updPanel1. It appends literal HTML, resource slices and input
        ''' controls in exact document order, so the call order is the page layout. Table tags are
        ''' opened in one literal and closed in a later one (the vitals row ends in the literal
        ''' after txtWEIGHT), so moving or removing a call can leave unbalanced markup. Each control
        ''' builder stores its control in an inherited field, so those fields are set only once the
        ''' UpdatePanel instantiates this template.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(ByVal __ctrl As Control)
            Dim titleLabel As HtmlGenericControl
            Dim weightInput As HtmlInputText
            Dim generalArea As HtmlTextArea
            Dim preparedInput As HtmlInputText
            Dim preparedDocodeHidden As HtmlInputHidden
            Dim consultedInput, templateInput As HtmlInputText
            Dim isolationList, vitalSignsList, dietList, activityList As DropDownList
            Dim complaintsArea As HtmlTextArea
            Dim apprCostInput As HtmlInputText
            Dim carePlanArea, historyArea, diagnosisArea As HtmlTextArea
            Dim rrInput, pulseInput, sbpInput, dbpInput, tempInput As HtmlInputText
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <div class=""TitleDisplay"">" & vbCrLf & "            "))
            titleLabel = __BuildControllblTitle()
            parser.AddParsedSubObject(titleLabel)
            ' Resource slice starting at 7038, where the head's last slice (5324+1714) ended, and
            ' 656 characters long.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7038, 656, True))
            complaintsArea = __BuildControltxtComplaints()
            parser.AddParsedSubObject(complaintsArea)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "        <div id=""DivHistory"" style=""width: 32%; margin-top: 2px; float: left; margin-right: 2px;""" & vbCrLf & "            class=""LGBorder"">" & vbCrLf & "            <div class=""SubText"">" & vbCrLf & "                History</div>" & vbCrLf & "            "))
            historyArea = __BuildControltxtHistory()
            parser.AddParsedSubObject(historyArea)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "        <div id=""DivDiagnosis"" style=""width: 32%; margin-top: 2px; float: left; margin-right: 2px;""" & vbCrLf & "            class=""LGBorder"">" & vbCrLf & "            <div class=""SubText"">" & vbCrLf & "                Assessment/Diagnosis</div>" & vbCrLf & "            "))
            diagnosisArea = __BuildControltxtDiagnosis()
            parser.AddParsedSubObject(diagnosisArea)
            ' The next slice starts at 7694 = 7038+656, runs 986 characters and leads into the
            ' cells that hold txtRR and the other vitals.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7694, 986, True))
            rrInput = __BuildControltxtRR()
            parser.AddParsedSubObject(rrInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        "))
            pulseInput = __BuildControltxtPULSE()
            parser.AddParsedSubObject(pulseInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        "))
            sbpInput = __BuildControltxtSBP()
            parser.AddParsedSubObject(sbpInput)
            ' No cell break here: txtSBP and txtDBP sit in the same cell, separated only by
            ' whitespace.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            dbpInput = __BuildControltxtDBP()
            parser.AddParsedSubObject(dbpInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        "))
            tempInput = __BuildControltxtTEMP()
            parser.AddParsedSubObject(tempInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        "))
            weightInput = __BuildControltxtWEIGHT()
            parser.AddParsedSubObject(weightInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "            </table>" & vbCrLf & "            <label style=""font-weight: bold;"">" & vbCrLf & "                General and Local Exam</label>" & vbCrLf & "            "))
            generalArea = __BuildControltxtGeneral()
            parser.AddParsedSubObject(generalArea)
            ' Slice at 8680 = 7694+986, 324 characters long, placed between the examination area
            ' and txtPrepared.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(8680, 324, True))
            preparedInput = __BuildControltxtPrepared()
            parser.AddParsedSubObject(preparedInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            preparedDocodeHidden = __BuildControlhdnPreparedDocode()
            parser.AddParsedSubObject(preparedDocodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <label style=""font-weight: bold;"">" & vbCrLf & "                    Consulted By</label>" & vbCrLf & "                "))
            consultedInput = __BuildControltxtConsulted()
            parser.AddParsedSubObject(consultedInput)
            ' Slice at 9004 = 8680+324, 538 characters long. It precedes txtTemplate, after which
            ' literal markup carries the option rows to the end.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9004, 538, True))
            templateInput = __BuildControltxtTemplate()
            parser.AddParsedSubObject(templateInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr>" & vbCrLf & "                    <td>" & vbCrLf & "                        Isolation" & vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        "))
            isolationList = __BuildControltxtIsolation()
            parser.AddParsedSubObject(isolationList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr>" & vbCrLf & "                    <td>" & vbCrLf & "                        Vital Signs" & vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        "))
            vitalSignsList = __BuildControltxtVitalSigns()
            parser.AddParsedSubObject(vitalSignsList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr>" & vbCrLf & "                    <td>" & vbCrLf & "                        Diet" & vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        "))
            dietList = __BuildControltxtDiet()
            parser.AddParsedSubObject(dietList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr>" & vbCrLf & "                    <td>" & vbCrLf & "                        Activity" & vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        "))
            activityList = __BuildControltxtActivity()
            parser.AddParsedSubObject(activityList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr>" & vbCrLf & "                    <td>" & vbCrLf & "                        Appr: Cost" & vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        "))
            apprCostInput = __BuildControltxtApprCost()
            parser.AddParsedSubObject(apprCostInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "            </table>" & vbCrLf & "            <label style=""font-weight: bold;"">" & vbCrLf & "                Care Plan</label>" & vbCrLf & "            "))
            carePlanArea = __BuildControltxtCarePlan()
            parser.AddParsedSubObject(carePlanArea)
            ' Final literal of the template; no control follows it inside the panel.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As AsyncPostBackTrigger
            ' btSave sits in the footer outside updPanel1. This trigger makes a ServerClick
            ' postback from it asynchronous and refreshes the panel, instead of posting back the
            ' whole page.
            Dim trigger As New AsyncPostBackTrigger()
            trigger.ControlID = "btSave"
            trigger.EventName = "ServerClick"
            Return trigger
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control33(ByVal __ctrl As UpdatePanelTriggerCollection)
            Dim trigger As AsyncPostBackTrigger = __BuildControl__control34()
            __ctrl.Add(trigger)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlupdPanel1() As UpdatePanel
            Dim panel As New UpdatePanel()
            updPanel1 = panel
            ' CompiledTemplateBuilder defers __BuildControl__control11 until the panel
            ' instantiates its content, so the panel's inner controls are not created by this
            ' method.
            panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control11))
            panel.ID = "updPanel1"
            ' The trigger is added after the ID is set; it names btSave by ID, so renaming that
            ' button requires changing the trigger's ControlID too.
            __BuildControl__control33(panel.Triggers)
            Return panel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnShowPrint() As HtmlButton
            Dim button As New HtmlButton()
            btnShowPrint = button
            DirectCast(button, IAttributeAccessor).SetAttribute("type", "button")
            button.ID = "btnShowPrint"
            DirectCast(button, IAttributeAccessor).SetAttribute("class", "NewButton")
            DirectCast(button, IAttributeAccessor).SetAttribute("accesskey", "p")
            ' The print button starts disabled: HtmlButton renders the disabled attribute, so the
            ' browser ignores clicks until it is cleared. accesskey p matches the Alt+P in its
            ' label.
            button.Disabled = True
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <img src=""../Img/print.png"" />Print [Alt+P]"))
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtSave() As HtmlInputButton
            Dim button As New HtmlInputButton()
            btSave = button
            ' type=button means the browser does not submit the form on its own. ServerClick is
            ' the event the panel trigger listens for.
            DirectCast(button, IAttributeAccessor).SetAttribute("type", "button")
            button.ID = "btSave"
            DirectCast(button, IAttributeAccessor).SetAttribute("class", "NewButton")
            button.Value = "Save [Alt+S]"
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            ' Builds <form>: ScriptManager first, then UpdateProgress, the SummaryDiv wrapping
            ' updPanel1, and the fixed footer with Print, btnPrev, btnSkip and Save.
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim manager As ScriptManager
            Dim progress As UpdateProgress
            Dim panel As UpdatePanel
            Dim printButton As HtmlButton
            Dim saveButton As HtmlInputButton
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            manager = __BuildControlScriptManager1()
            parser.AddParsedSubObject(manager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            progress = __BuildControlupdateProgress1()
            parser.AddParsedSubObject(progress)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""SummaryDiv"" style=""width: 100%; padding: 3px !important; box-sizing: border-box;"">" & vbCrLf & "     "))
            panel = __BuildControlupdPanel1()
            parser.AddParsedSubObject(panel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    <div id=""divFooterTools"" class=""LGBorder LGShadow"" style=""position: fixed; bottom: -4px;" & vbCrLf & "        left: 0px; background-color: #f1f1f1; width: 100%; padding: 10px; text-align: right;" & vbCrLf & "        box-sizing: border-box;"">" & vbCrLf & "        "))
            printButton = __BuildControlbtnShowPrint()
            parser.AddParsedSubObject(printButton)
            ' btnPrev and btnSkip are plain markup inside a literal, with no server fields, so
            ' server code cannot reach them; only client script can.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <button id=""btnPrev"" class=""NewButton"" style=""font-weight: normal"">" & vbCrLf & "            Go to Previous [Alt+Z]</button>" & vbCrLf & "        <button id=""btnSkip"" class=""NewButton"" style=""font-weight: normal"">" & vbCrLf & "            Skip to Next [Alt+X]</button>" & vbCrLf & "        "))
            saveButton = __BuildControlbtSave()
            parser.AddParsedSubObject(saveButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    "))
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As emr_admissionhistory_aspx)
            ' InitializeCulture runs first, so any culture it sets is in effect while every
            ' control below is created.
            InitializeCulture()
            Dim head As HtmlHead
            Dim form As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            ' Top-level order: the doctype and <html> literal, the head, the <body> literal, the
            ' form, then the closing tags.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & "<html>" & vbCrLf))
            head = __BuildControl__control2()
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            form = __BuildControlform1()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' ASP.NET calls this once per request, before Init. The base call runs first, then the
            ' steps below in an order that matters.
            MyBase.FrameworkInitialize()
            ' Must precede __BuildControlTree, because the resource literals and the head render
            ' delegate read their slices through this pointer.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            ' Registers the shared dependency list on this instance so edits to the markup or code
            ' file are detected.
            AddWrappedFileDependencies(__fileDependencies)
            ' Turns on lazy request validation: Form, QueryString and Cookies are checked when
            ' first read. A value such as <script in PT_NO therefore makes Request("PT_NO") throw
            ' HttpRequestValidationException during head rendering rather than being written out.
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Fixed hash identifying this page type. ASP.NET uses it in view-state validation, so
            ' a different value makes view state from earlier renders fail validation.
            Return -11623495
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            ' Entry point from the HTTP pipeline. It runs the base Page lifecycle, which calls
            ' FrameworkInitialize and later renders the tree built above.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
