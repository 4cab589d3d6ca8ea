Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' Page class for the discharge approval screen. The constructor loads the shared text resource
    ''' once. FrameworkInitialize builds the whole control tree through the __BuildControl methods.
    ''' The head is written by __Render__control2, which joins resource text, request and session
    ''' values and the server time. The form holds a script manager, a progress indicator and one
    ''' update panel whose content template holds the editable fields, two repeaters and the save
    ''' and cancel buttons. IRequiresSessionState gives the page session access, which the head
    ''' render needs for UserCode and HoCode.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class emr_dischargeapproval_aspx
        Inherits Global.EMR_DischargeApproval
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared by every instance in the application domain. It becomes True only after the
        ''' resource and dependency fields below are filled, so later constructors skip that work.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the page's text resource. FrameworkInitialize points each instance at it, and each
        ''' WriteUTF8ResourceString and CreateResourceBasedLiteralControl call reads a slice of it
        ''' by offset and length.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the two file paths set in the constructor. FrameworkInitialize passes it
        ''' to AddWrappedFileDependencies on every request.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Runs for each page instance, and a new instance serves each request. The block guarded
        ''' by __initialized runs in full only once, while the virtual path and script timeout are
        ''' set again on every instance.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            ' Gives this instance its app-relative location, which the framework uses when it
            ' resolves relative paths for the page.
            Me.AppRelativeVirtualPath = "~/EMR/DischargeApproval.aspx"
            ' Checked on every constructor call. Once it is True, the resource read and the
            ' dependency wrapping are skipped for the rest of the application domain's life.
            If Not __initialized Then
                ' Reads the page's text resource once and keeps it in the shared field, so every
                ' instance reads slices from the same buffer.
                __stringResource = Me.ReadStringResource()
                ' A two-element array (indices 0 and 1) holding the markup file path and its code
                ' file path.
                Dim dependencies(1) As String
                dependencies(0) = "~/EMR/DischargeApproval.aspx"
                dependencies(1) = "~/EMR/DischargeApproval.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds. It sits outside the one-time block, so it is
            ' applied again on every request this page serves.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False stops handlers such as Page_Load from being attached by their names.
        ''' Page event handlers therefore run only if they are connected explicitly, for example
        ''' with Handles clauses.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Each of the five link builders (control3 to control7) returns a new stylesheet link. The
        ''' rel and type values are set as raw attributes rather than through properties.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRPatientRecord.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/NSStyle.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRStyle.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/jquery.datetimepicker.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' Creates an empty title element. It renders as the sixth head child, index 5, in
        ''' __Render__control2.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlTitle
            Dim pageTitle As New HtmlTitle()
            Return pageTitle
        End Function

        ''' <summary>
        ''' Builds the head and fixes the order of its children: 0 is EMRPatientRecord.css, 1
        ''' NSStyle.css, 2 EMRStyle.css, 3 the jQuery UI theme, 4 jquery.datetimepicker.css and 5
        ''' the title. __Render__control2 addresses the children by these indexes.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            ' The tag name "head" makes this the page's HtmlHead, the object Page.Header returns.
            Dim head As New HtmlHead("head")
            Dim patientRecordLink As HtmlLink = __BuildControl__control3()
            Dim nsStyleLink, emrStyleLink, jqueryUiLink, dateTimePickerLink As HtmlLink
            Dim pageTitle As HtmlTitle
            ' AddParsedSubObject appends to Controls in call order. Reordering or inserting calls
            ' below therefore shifts the indexes that the render method relies on.
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(patientRecordLink)
            nsStyleLink = __BuildControl__control4()
            parser.AddParsedSubObject(nsStyleLink)
            emrStyleLink = __BuildControl__control5()
            parser.AddParsedSubObject(emrStyleLink)
            jqueryUiLink = __BuildControl__control6()
            parser.AddParsedSubObject(jqueryUiLink)
            dateTimePickerLink = __BuildControl__control7()
            parser.AddParsedSubObject(dateTimePickerLink)
            pageTitle = __BuildControl__control8()
            parser.AddParsedSubObject(pageTitle)
            ' Once a render delegate is set, the head's children are written only by
            ' __Render__control2 and not by the usual child loop. A control added to the head
            ' later, at index 6 or above, is never written out.
            head.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control2))
            Return head
        End Function

        ''' <summary>
        ''' Writes the head as a fixed sequence of child controls by index, resource slices and
        ''' values placed between the slices. The slices follow one another exactly: 0+636=636,
        ''' 636+368=1004, 1004+6419=7423, 7423+2835=10258, 10258+1002=11260, 11260+2816=14076 and
        ''' 14076+7438=21514, where the doctor repeater's header slice starts. Changing one length
        ''' without moving every later offset would cut off or repeat resource text.
        ''' </summary>
        Private Sub __Render__control2(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            parameterContainer.Controls(0).RenderControl(__w)
            parameterContainer.Controls(1).RenderControl(__w)
            parameterContainer.Controls(2).RenderControl(__w)
            parameterContainer.Controls(3).RenderControl(__w)
            ' The first four children (three site stylesheets and the jQuery UI theme) come before
            ' this 636-character slice, and the datetimepicker stylesheet and the title come after
            ' it.
            Me.WriteUTF8ResourceString(__w, 0, 636, True)
            parameterContainer.Controls(4).RenderControl(__w)
            parameterContainer.Controls(5).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 636, 368, True)
            ' Request() looks in the query string, form, cookies and server variables in turn.
            ' JavaScriptStringEncode escapes quotes, backslashes and control characters so the
            ' value can sit inside a script string, and a missing value becomes an empty string.
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("MLCRTA")))
            Me.WriteUTF8ResourceString(__w, 1004, 6419, True)
            ' The Surgeon value gets the same encoding. Request validation is enabled in
            ' FrameworkInitialize, so a value that looks like markup throws here when it is read
            ' instead of being written.
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Surgeon")))
            Me.WriteUTF8ResourceString(__w, 7423, 2835, True)
            ' ClientID is read at render time, after the update panel's template has created
            ' btnEdit. Writing it, rather than a fixed id, keeps the script pointing at the id the
            ' button actually renders with.
            __w.Write(btnEdit.ClientID)
            Me.WriteUTF8ResourceString(__w, 10258, 1002, True)
            ' TextWriter.Write of an object writes its ToString result, and writes nothing when
            ' the session key is absent.
            __w.Write(Session("UserCode"))
            ' The literal begins with a quote and a semicolon, which close the single-quoted
            ' script string that the UserCode value sits in. It then opens the MHCode string that
            ' the next line fills with HoCode.
            __w.Write("';" & vbCrLf & vbCrLf & "                var MHCode = '")
            __w.Write(Session("HoCode"))
            ' Resumes the resource at 11260, the end of the slice before it (10258 + 1002).
            Me.WriteUTF8ResourceString(__w, 11260, 2816, True)
            ' Server time in a 12-hour pattern. The invariant culture keeps "/" and ":" as
            ' separators and AM/PM as the designator whatever the thread culture is, so 14:05:09
            ' is written as "02:05:09 PM" after the day/month/year part.
            __w.Write(DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture))
            ' The last head slice, 7438 characters long, ending at 21514.
            Me.WriteUTF8ResourceString(__w, 14076, 7438, True)
        End Sub

        ''' <summary>
        ''' Assigned to the inherited EntryDate field so page code can fill it. It sits in the title
        ''' bar right after the text "Discharge Approval".
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlEntryDate() As HtmlGenericControl
            Dim entryDateSpan As New HtmlGenericControl("span")
            EntryDate = entryDateSpan
            entryDateSpan.ID = "EntryDate"
            Return entryDateSpan
        End Function

        ''' <summary>
        ''' A page may hold only one ScriptManager, and the UpdatePanel and UpdateProgress need it.
        ''' It is therefore the first control placed inside the form.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager2() As ScriptManager
            Dim manager As New ScriptManager()
            ScriptManager2 = manager
            manager.ID = "ScriptManager2"
            Return manager
        End Function

        ''' <summary>
        ''' The password input lies outside the update panel, so partial updates of updatepanel2 do
        ''' not replace it in the browser.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtPassword() As HtmlInputPassword
            Dim password As New HtmlInputPassword()
            txtPassword = password
            CType(password, IAttributeAccessor).SetAttribute("type", "password")
            password.ID = "txtPassword"
            Return password
        End Function

        ''' <summary>
        ''' Content of the progress template: a "Working...Please Wait..." div, built anew each time
        ''' the template is instantiated.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divLoadStatus"" style=""top: 40px"">" & vbCrLf & "                Working...Please Wait...</div>" & vbCrLf & "        "))
        End Sub

        ''' <summary>
        ''' With no AssociatedUpdatePanelID set, the progress template shows during any asynchronous
        ''' postback on the page, including those started by btnEdit.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlupdateProgress1() As UpdateProgress
            Dim progress As New UpdateProgress()
            updateProgress1 = progress
            ' The builder only wraps __BuildControl__control9. That method runs when the progress
            ' control instantiates its template, and the div it creates is kept in no field.
            progress.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control9))
            progress.ID = "updateProgress1"
            Return progress
        End Function

        ''' <summary>
        ''' This hidden input lies outside the update panel, so partial-page updates leave its
        ''' browser value as it is.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnDpCode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnDpCode = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnDpCode"
            Return hidden
        End Function

        ''' <summary>
        ''' Free-text referral doctor box at 59% width, followed by the hdnDoCode hidden input in
        ''' the same table cell.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtRefferalDoctor() As HtmlInputText
            Dim textInput As New HtmlInputText()
            txtRefferalDoctor = textInput
            ' Ties the input to this page as its template control, even though it is created
            ' inside the update panel's content template.
            textInput.TemplateControl = Me
            CType(textInput, IAttributeAccessor).SetAttribute("type", "text")
            textInput.ID = "txtRefferalDoctor"
            CType(textInput, IAttributeAccessor).SetAttribute("style", "width: 59%;")
            Return textInput
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnDoCode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnDoCode = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnDoCode"
            Return hidden
        End Function

        ''' <summary>
        ''' The discharge date box is read-only in the browser, so typing cannot change it; only
        ''' script or server code can. The datetimepicker stylesheet is loaded in the head for it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtDisDate() As HtmlInputText
            Dim textInput As New HtmlInputText()
            txtDisDate = textInput
            textInput.TemplateControl = Me
            CType(textInput, IAttributeAccessor).SetAttribute("type", "text")
            CType(textInput, IAttributeAccessor).SetAttribute("readonly", "readonly")
            textInput.ID = "txtDisDate"
            CType(textInput, IAttributeAccessor).SetAttribute("placeholder", "DD/MM/YYYY HH:MM AM/PM")
            ' Twenty characters fit the placeholder pattern "dd/MM/yyyy hh:mm tt": 10 for the
            ' date, 1 space, 5 for hh:mm, 1 space and 2 for AM/PM, 19 in all. A value with
            ' seconds, like the head timestamp, needs 22 characters and would not fit.
            textInput.MaxLength = 20
            CType(textInput, IAttributeAccessor).SetAttribute("style", "width: 59%")
            Return textInput
        End Function

        ''' <summary>
        ''' The MLC/RTA checkbox. The label built next points at it through its for attribute, so
        ''' clicking the label text toggles the box.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlchkMlcRta() As HtmlInputCheckBox
            Dim checkBox As New HtmlInputCheckBox()
            chkMlcRta = checkBox
            checkBox.TemplateControl = Me
            CType(checkBox, IAttributeAccessor).SetAttribute("type", "checkbox")
            checkBox.ID = "chkMlcRta"
            Return checkBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblchkMlcRta() As HtmlGenericControl
            Dim label As New HtmlGenericControl("label")
            lblchkMlcRta = label
            label.TemplateControl = Me
            ' The for attribute holds the server id "chkMlcRta". It matches the rendered id only
            ' when the checkbox's ClientID equals its ID, which depends on the naming containers
            ' around it.
            CType(label, IAttributeAccessor).SetAttribute("for", "chkMlcRta")
            label.ID = "lblchkMlcRta"
            CType(label, IAttributeAccessor).SetAttribute("style", "font-weight: bold;" & vbCrLf & "                                                    padding-left: 2px")
            Dim parser As IParserAccessor = label
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    MLC/RTA" & vbCrLf & "                                                "))
            Return label
        End Function

        ''' <summary>
        ''' Header of the doctor repeater, taken whole from the resource slice of 1567 characters at
        ''' 21514. It ends at 23081, where the item template's slice begins.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(21514, 1567, True))
        End Sub

        ''' <summary>
        ''' One literal per doctor row, with three static strings and two bound strings. They render
        ''' interleaved as static 0, bound 0, static 1, bound 1, static 2: row and first-cell
        ''' opening, row number, second-cell opening, doctor name, then trailing whitespace.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(3, 2)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                                        <tr class=""TableData"">" & vbCrLf & "                                            <td nowrap style=""width: 5% !important; padding-left: 7px"">" & vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td nowrap style='font-weight: bold; width: 35% !important'>" & vbCrLf & "                                                " & vbCrLf & "                                                ")
            literal.SetStaticString(2, vbCrLf & "                                                ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control13
            Return literal
        End Function

        ''' <summary>
        ''' Sets the literal's bound strings when the row binds. The first is the one-based row
        ''' number, so ItemIndex 0 shows "1" and ItemIndex 4 shows "5". The second is the DOC_NAME
        ''' column, read late-bound by name, so the data source must expose that column.
        ''' Convert.ToString turns a database null into an empty string.
        ''' </summary>
        Public Sub __DataBind__control13(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' BindingContainer is the RepeaterItem that the item template was instantiated into,
            ' which is how each row reaches its own DataItem.
            item = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(item.ItemIndex + 1, CultureInfo.CurrentCulture))
            target.SetDataBoundString(1, Convert.ToString(item.DataItem("DOC_NAME"), CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' Hidden copy of the doctor name for each row. The id repeats on every row, but each
        ''' RepeaterItem is a naming container, so every instance gets its own client id and unique
        ''' id.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            hidden.ID = "hidDoctorname"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control14
            Return hidden
        End Function

        ''' <summary>
        ''' Same lookup as the visible name: a null DOC_NAME gives an empty value, and a missing
        ''' column fails during binding.
        ''' </summary>
        Public Sub __DataBinding__control14(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("DOC_NAME"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            hidden.ID = "hidDoctorcode"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control15
            Return hidden
        End Function

        ''' <summary>
        ''' Copies DO_CODE into this row's hidden value, with a null becoming an empty string.
        ''' </summary>
        Public Sub __DataBinding__control15(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("DO_CODE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            hidden.ID = "hidDoctorQual"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control16
            Return hidden
        End Function

        ''' <summary>
        ''' Copies DOC_QUAL into this row's hidden value in the same way.
        ''' </summary>
        Public Sub __DataBinding__control16(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("DOC_QUAL"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Rank box for each doctor row. It takes at most three characters, for example "12" or
        ''' "1.5", and the script function numDotOnly filters keypresses.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As HtmlInputText
            Dim textInput As New HtmlInputText()
            textInput.TemplateControl = Me
            CType(textInput, IAttributeAccessor).SetAttribute("type", "text")
            textInput.ID = "txtrankDoctor"
            CType(textInput, IAttributeAccessor).SetAttribute("style", "width: 30px; height: 12px;" & vbCrLf & "                                                    text-align: center")
            CType(textInput, IAttributeAccessor).SetAttribute("onkeypress", "return numDotOnly(event)")
            textInput.MaxLength = 3
            AddHandler textInput.DataBinding, AddressOf __DataBinding__control17
            Return textInput
        End Function

        ''' <summary>
        ''' Pre-fills the rank from the RANK column; a null rank leaves the box empty.
        ''' </summary>
        Public Sub __DataBinding__control17(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputText = CType(sender, HtmlInputText)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("RANK"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As HtmlInputCheckBox
            Dim checkBox As New HtmlInputCheckBox()
            checkBox.TemplateControl = Me
            CType(checkBox, IAttributeAccessor).SetAttribute("type", "checkbox")
            checkBox.ID = "chkSelectDoc"
            AddHandler checkBox.DataBinding, AddressOf __DataBinding__control18
            Return checkBox
        End Function

        ''' <summary>
        ''' The box is checked whenever DOCODEEXST is not a database null, whatever its value: a row
        ''' holding 0 or "N" is still checked, and only NULL leaves it unchecked. IIf evaluates both
        ''' branches, which does no harm here because both are constants.
        ''' </summary>
        Public Sub __DataBinding__control18(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputCheckBox = CType(sender, HtmlInputCheckBox)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Checked = CBool(IIf(IsDBNull(item.DataItem("DOCODEEXST")), False, True))
        End Sub

        ''' <summary>
        ''' Item template for the doctor repeater, run once per data row. It adds the numbered name
        ''' literal, hidden inputs for name, code and qualification, a 274-character resource slice,
        ''' the rank box, and the select checkbox in a centred cell before the row closes.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control12(ByVal __ctrl As Control)
            Dim itemLiteral As DataBoundLiteralControl = __BuildControl__control13()
            Dim doctorNameHidden, doctorCodeHidden, doctorQualHidden As HtmlInputHidden
            Dim rankText As HtmlInputText
            Dim selectCheck As HtmlInputCheckBox
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(itemLiteral)
            doctorNameHidden = __BuildControl__control14()
            parser.AddParsedSubObject(doctorNameHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            doctorCodeHidden = __BuildControl__control15()
            parser.AddParsedSubObject(doctorCodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            doctorQualHidden = __BuildControl__control16()
            parser.AddParsedSubObject(doctorQualHidden)
            ' 23081 + 274 = 23355, which is the offset where the department header slice begins.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(23081, 274, True))
            rankText = __BuildControl__control17()
            parser.AddParsedSubObject(rankText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td nowrap align=""center"" style=""width: 30% !important; text-align: center"">" & vbCrLf & "                                                "))
            selectCheck = __BuildControl__control18()
            parser.AddParsedSubObject(selectCheck)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                        </tr>" & vbCrLf & "                                    "))
        End Sub

        ''' <summary>
        ''' The footer closes the tbody and table that enclose every item row, so the rows written
        ''' above sit inside that table.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control19(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </tbody> </table>" & vbCrLf & "                                    "))
        End Sub

        ''' <summary>
        ''' The header, item and footer builders run only when the repeater creates its items:
        ''' during data binding, or when it rebuilds them from view state on a postback.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlrptDoctor() As Repeater
            Dim doctorRepeater As New Repeater()
            ' Stored in the inherited rptDoctor field before the templates are attached, so page
            ' code can reach and bind this repeater.
            rptDoctor = doctorRepeater
            doctorRepeater.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control11))
            doctorRepeater.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control12))
            doctorRepeater.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control19))
            doctorRepeater.ID = "rptDoctor"
            Return doctorRepeater
        End Function

        ''' <summary>
        ''' Container for the doctor list. It starts hidden (display: none), is 279px tall and wraps
        ''' an inner div of 271px; something outside this builder must change its style for it to
        ''' show.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldivDoctorList() As HtmlGenericControl
            Dim listDiv As New HtmlGenericControl("div")
            divDoctorList = listDiv
            listDiv.TemplateControl = Me
            listDiv.ID = "divDoctorList"
            CType(listDiv, IAttributeAccessor).SetAttribute("class", "LGBorder")
            CType(listDiv, IAttributeAccessor).SetAttribute("style", "height: 279px; display: none;" & vbCrLf & "                            box-sizing: border-box")
            Dim doctorRepeater As Repeater
            Dim parser As IParserAccessor = listDiv
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <div id=""divDoctorSub"" style=""height: 271px; margin-top: 0px"">" & vbCrLf & "                                "))
            doctorRepeater = __BuildControlrptDoctor()
            parser.AddParsedSubObject(doctorRepeater)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </div>" & vbCrLf & "                            " & vbCrLf & "                        "))
            Return listDiv
        End Function

        ''' <summary>
        ''' Header of the department repeater: the resource slice of 1777 characters from 23355 to
        ''' 25132, where the update panel's first slice begins.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control20(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(23355, 1777, True))
        End Sub

        ''' <summary>
        ''' Department row literal with the same three-static, two-bound layout as the doctor row.
        ''' Its second bound value is dpc_Desc.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(3, 2)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                                        <tr class=""TableData"">" & vbCrLf & "                                            <td style=""font-weight: bold; width: 5%; padding-left: 7px"">" & vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style=""font-weight: bold; width: 20%"">" & vbCrLf & "                                                " & vbCrLf & "                                                ")
            literal.SetStaticString(2, vbCrLf & "                                                ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control22
            Return literal
        End Function

        ''' <summary>
        ''' The row number is again ItemIndex + 1, so department numbering starts at 1 on its own,
        ''' apart from the doctor list.
        ''' </summary>
        Public Sub __DataBind__control22(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            item = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(item.ItemIndex + 1, CultureInfo.CurrentCulture))
            target.SetDataBoundString(1, Convert.ToString(item.DataItem("dpc_Desc"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hiddeptdesc"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control23
            Return hidden
        End Function

        ''' <summary>
        ''' Hidden copy of dpc_Desc, matching the visible text of the same row.
        ''' </summary>
        Public Sub __DataBinding__control23(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("dpc_Desc"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hiddepcode"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control24
            Return hidden
        End Function

        ''' <summary>
        ''' Reads the column under the name "dp_code". hidDpCode later in the same row reads
        ''' "DP_CODE".
        ''' </summary>
        Public Sub __DataBinding__control24(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("dp_code"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Two static strings around one bound string: the literal closes the description cell,
        ''' opens a new cell, writes MAINDOC_NAME, then adds whitespace.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style=""font-weight: bold; width: 20%"">" & vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                                ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control25
            Return literal
        End Function

        ''' <summary>
        ''' Fills the single bound string from MAINDOC_NAME; a null gives an empty cell.
        ''' </summary>
        Public Sub __DataBind__control25(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            item = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(item.DataItem("MAINDOC_NAME"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidMainDocname"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control26
            Return hidden
        End Function

        Public Sub __DataBinding__control26(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("MAINDOC_NAME"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidSpecdesc"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control27
            Return hidden
        End Function

        ''' <summary>
        ''' Copies spc_desc into the row's hidden value, with a null becoming an empty string.
        ''' </summary>
        Public Sub __DataBinding__control27(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("spc_desc"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidtypeheadasst"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control28
            Return hidden
        End Function

        ''' <summary>
        ''' Copies Type_Head_Asst into the row's hidden value in the same way.
        ''' </summary>
        Public Sub __DataBinding__control28(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("Type_Head_Asst"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidqual"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control29
            Return hidden
        End Function

        Public Sub __DataBinding__control29(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("qual"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidDpCode"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control30
            Return hidden
        End Function

        Public Sub __DataBinding__control30(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("DP_CODE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidDoCode"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control31
            Return hidden
        End Function

        ''' <summary>
        ''' DO_CODE for the department row, placed in the same cell as its rank box.
        ''' </summary>
        Public Sub __DataBinding__control31(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("DO_CODE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As HtmlInputText
            Dim textInput As New HtmlInputText()
            textInput.TemplateControl = Me
            CType(textInput, IAttributeAccessor).SetAttribute("type", "text")
            textInput.ID = "txtrankDepartment"
            CType(textInput, IAttributeAccessor).SetAttribute("style", "width: 30px; height: 12px;" & vbCrLf & "                                                    text-align: center")
            CType(textInput, IAttributeAccessor).SetAttribute("onkeypress", "return numDotOnly(event)")
            ' The same three-character limit and numDotOnly key filter as the doctor rank box.
            textInput.MaxLength = 3
            AddHandler textInput.DataBinding, AddressOf __DataBinding__control32
            Return textInput
        End Function

        Public Sub __DataBinding__control32(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputText = CType(sender, HtmlInputText)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("RANK"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As HtmlInputCheckBox
            Dim checkBox As New HtmlInputCheckBox()
            checkBox.TemplateControl = Me
            CType(checkBox, IAttributeAccessor).SetAttribute("type", "checkbox")
            checkBox.ID = "chkSelect"
            AddHandler checkBox.DataBinding, AddressOf __DataBinding__control33
            Return checkBox
        End Function

        ''' <summary>
        ''' Same rule as the doctor checkbox: any non-null DOCODEEXST checks the box.
        ''' </summary>
        Public Sub __DataBinding__control33(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputCheckBox = CType(sender, HtmlInputCheckBox)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Checked = CBool(IIf(IsDBNull(item.DataItem("DOCODEEXST")), False, True))
        End Sub

        ''' <summary>
        ''' Item template for the department repeater, building five cells per row. Cells one and
        ''' two hold the number and the description, with hidden description and code inputs. Cell
        ''' three holds MAINDOC_NAME and five hidden inputs (name, spc_desc, Type_Head_Asst, qual,
        ''' DP_CODE). Cell four holds the DO_CODE hidden input and the rank box, and cell five the
        ''' centred select checkbox.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control21(ByVal __ctrl As Control)
            Dim itemLiteral As DataBoundLiteralControl = __BuildControl__control22()
            Dim doCodeHidden As HtmlInputHidden
            Dim rankText As HtmlInputText
            Dim selectCheck As HtmlInputCheckBox
            Dim deptDescHidden, depCodeHidden As HtmlInputHidden
            Dim mainDocLiteral As DataBoundLiteralControl
            Dim mainDocNameHidden, specDescHidden, typeHeadAsstHidden, qualHidden, dpCodeHidden As HtmlInputHidden
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(itemLiteral)
            deptDescHidden = __BuildControl__control23()
            parser.AddParsedSubObject(deptDescHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            depCodeHidden = __BuildControl__control24()
            parser.AddParsedSubObject(depCodeHidden)
            mainDocLiteral = __BuildControl__control25()
            parser.AddParsedSubObject(mainDocLiteral)
            mainDocNameHidden = __BuildControl__control26()
            parser.AddParsedSubObject(mainDocNameHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            specDescHidden = __BuildControl__control27()
            parser.AddParsedSubObject(specDescHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            typeHeadAsstHidden = __BuildControl__control28()
            parser.AddParsedSubObject(typeHeadAsstHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            qualHidden = __BuildControl__control29()
            parser.AddParsedSubObject(qualHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            dpCodeHidden = __BuildControl__control30()
            parser.AddParsedSubObject(dpCodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style=""font-weight: bold; width: 20%"">" & vbCrLf & "                                                " & vbCrLf & "                                                "))
            doCodeHidden = __BuildControl__control31()
            parser.AddParsedSubObject(doCodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            rankText = __BuildControl__control32()
            parser.AddParsedSubObject(rankText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style=""font-weight: bold; width: 20%; text-align: center"">" & vbCrLf & "                                                "))
            selectCheck = __BuildControl__control33()
            parser.AddParsedSubObject(selectCheck)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                        </tr>" & vbCrLf & "                                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control34(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </tbody> </table>" & vbCrLf & "                                    "))
        End Sub

        ''' <summary>
        ''' Same pattern as the doctor repeater: three wrapped template methods, run each time the
        ''' repeater creates its items.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlrptDepartment() As Repeater
            Dim departmentRepeater As New Repeater()
            rptDepartment = departmentRepeater
            departmentRepeater.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control20))
            departmentRepeater.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control21))
            departmentRepeater.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control34))
            departmentRepeater.ID = "rptDepartment"
            Return departmentRepeater
        End Function

        ''' <summary>
        ''' The department list is visible from the start and clips overflow, unlike the doctor
        ''' list, which starts hidden.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldivDepartmentList() As HtmlGenericControl
            Dim listDiv As New HtmlGenericControl("div")
            divDepartmentList = listDiv
            listDiv.TemplateControl = Me
            listDiv.ID = "divDepartmentList"
            CType(listDiv, IAttributeAccessor).SetAttribute("class", "LGBorder LGShadow")
            CType(listDiv, IAttributeAccessor).SetAttribute("style", "width: 100%;" & vbCrLf & "                            overflow: hidden; box-sizing: border-box")
            Dim departmentRepeater As Repeater
            Dim parser As IParserAccessor = listDiv
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <div id=""divDepsub"" style=""margin-top: 0px;"">" & vbCrLf & "                                "))
            departmentRepeater = __BuildControlrptDepartment()
            parser.AddParsedSubObject(departmentRepeater)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </div>" & vbCrLf & "                            " & vbCrLf & "                        "))
            Return listDiv
        End Function

        ''' <summary>
        ''' Prepared-by text box, paired with the hidtxtpreparedby hidden input that starts empty.
        ''' The signed-by and approved-by fields below repeat this text-plus-hidden pairing.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtpreparedby() As HtmlInputText
            Dim textInput As New HtmlInputText()
            txtpreparedby = textInput
            textInput.TemplateControl = Me
            CType(textInput, IAttributeAccessor).SetAttribute("type", "text")
            textInput.ID = "txtpreparedby"
            CType(textInput, IAttributeAccessor).SetAttribute("style", "width: 30%; margin-left: 1%;")
            Return textInput
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidtxtpreparedby() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidtxtpreparedby = hidden
            hidden.TemplateControl = Me
            hidden.ID = "hidtxtpreparedby"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Empty on the first render. After that the value posted back, including anything
            ' script has written into it, is what the server reads.
            hidden.Value = ""
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkEmpMast() As HtmlInputCheckBox
            Dim checkBox As New HtmlInputCheckBox()
            chkEmpMast = checkBox
            checkBox.TemplateControl = Me
            CType(checkBox, IAttributeAccessor).SetAttribute("type", "checkbox")
            checkBox.ID = "chkEmpMast"
            CType(checkBox, IAttributeAccessor).SetAttribute("style", "top: -10px;")
            Return checkBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtSignedby() As HtmlInputText
            Dim textInput As New HtmlInputText()
            txtSignedby = textInput
            textInput.TemplateControl = Me
            CType(textInput, IAttributeAccessor).SetAttribute("type", "text")
            textInput.ID = "txtSignedby"
            CType(textInput, IAttributeAccessor).SetAttribute("style", "width: 30%; margin-left: 1%;")
            Return textInput
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidtxtSignedby() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidtxtSignedby = hidden
            hidden.TemplateControl = Me
            hidden.ID = "hidtxtSignedby"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.Value = ""
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtApprovedby() As HtmlInputText
            Dim textInput As New HtmlInputText()
            txtApprovedby = textInput
            textInput.TemplateControl = Me
            CType(textInput, IAttributeAccessor).SetAttribute("type", "text")
            textInput.ID = "txtApprovedby"
            CType(textInput, IAttributeAccessor).SetAttribute("style", "width: 30%; margin-left: 1%;")
            Return textInput
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidtxtApprovedby() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidtxtApprovedby = hidden
            hidden.TemplateControl = Me
            hidden.ID = "hidtxtApprovedby"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.Value = ""
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchksignAuth() As HtmlInputCheckBox
            Dim checkBox As New HtmlInputCheckBox()
            chksignAuth = checkBox
            checkBox.TemplateControl = Me
            CType(checkBox, IAttributeAccessor).SetAttribute("type", "checkbox")
            checkBox.ID = "chksignAuth"
            Return checkBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblSigAuth() As HtmlGenericControl
            Dim label As New HtmlGenericControl("label")
            lblSigAuth = label
            label.TemplateControl = Me
            CType(label, IAttributeAccessor).SetAttribute("for", "chksignAuth")
            label.ID = "lblSigAuth"
            Dim parser As IParserAccessor = label
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                Signature Authorized"))
            Return label
        End Function

        ''' <summary>
        ''' hidDsSlno starts empty in the same way; the page sets no value for it anywhere else in
        ''' this builder.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhidDsSlno() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidDsSlno = hidden
            hidden.TemplateControl = Me
            hidden.ID = "hidDsSlno"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.Value = ""
            Return hidden
        End Function

        ''' <summary>
        ''' "N" on the first render only. On postbacks the posted value, which script may have
        ''' changed, replaces it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhidValidateStatus() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidValidateStatus = hidden
            hidden.TemplateControl = Me
            hidden.ID = "hidValidateStatus"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.Value = "N"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidSpecificrights() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidSpecificrights = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidSpecificrights"
            hidden.Value = ""
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidDSDateEditRight() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidDSDateEditRight = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidDSDateEditRight"
            ' Also starts as "N" and, like the status field above, takes the posted value on later
            ' requests.
            hidden.Value = "N"
            Return hidden
        End Function

        ''' <summary>
        ''' The save button. Its Click event is registered as an asynchronous trigger of
        ''' updatepanel2, and its ClientID is written into the head script.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnEdit() As Button
            Dim saveButton As New Button()
            btnEdit = saveButton
            saveButton.TemplateControl = Me
            ' Applies a style sheet theme skin for Button, if the page has one. It runs before
            ' Text and the attributes are set, so those explicit values override the skin's.
            saveButton.ApplyStyleSheetSkin(Me)
            CType(saveButton, IAttributeAccessor).SetAttribute("class", "NewButton")
            saveButton.Text = "Save [Alt+S]"
            CType(saveButton, IAttributeAccessor).SetAttribute("value", "Save")
            CType(saveButton, IAttributeAccessor).SetAttribute("Style", "width: 100px;height:30px")
            saveButton.ID = "btnEdit"
            Return saveButton
        End Function

        ''' <summary>
        ''' Not listed as a trigger, but it sits inside the content template. Child controls trigger
        ''' the panel by default, so it also posts back asynchronously.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnCancel() As Button
            Dim cancelButton As New Button()
            btnCancel = cancelButton
            cancelButton.TemplateControl = Me
            cancelButton.ApplyStyleSheetSkin(Me)
            CType(cancelButton, IAttributeAccessor).SetAttribute("class", "NewButton")
            cancelButton.Text = "Approval Cancel"
            CType(cancelButton, IAttributeAccessor).SetAttribute("Style", "margin-right: 25px;height:30px;" & vbCrLf & "                        margin-left: 3px;")
            cancelButton.ID = "btnCancel"
            Return cancelButton
        End Function

        ''' <summary>
        ''' Content template of updatepanel2. It adds, in order: the referral doctor box and
        ''' hdnDoCode, the discharge date, the MLC/RTA checkbox and label, the doctor and department
        ''' list divs, the prepared, signed and approved pairs, the signature checkbox and label,
        ''' four hidden status inputs, and the save and cancel buttons. Its resource slices follow
        ''' one another: 25132+680=25812, +792=26604, +343=26947, +422=27369, +267=27636,
        ''' +284=27920, the offset the form uses next.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(ByVal __ctrl As Control)
            Dim refferalDoctorText As HtmlInputText
            Dim empMastCheck As HtmlInputCheckBox
            Dim signedByText As HtmlInputText
            Dim signedByHidden As HtmlInputHidden
            Dim approvedByText As HtmlInputText
            Dim approvedByHidden As HtmlInputHidden
            Dim signAuthCheck As HtmlInputCheckBox
            Dim sigAuthLabel As HtmlGenericControl
            Dim dsSlnoHidden, validateStatusHidden, specificRightsHidden, doCodeHidden, dateEditRightHidden As HtmlInputHidden
            Dim editButton, cancelButton As Button
            Dim disDateText As HtmlInputText
            Dim mlcRtaCheck As HtmlInputCheckBox
            Dim mlcRtaLabel, doctorListDiv, departmentListDiv As HtmlGenericControl
            Dim preparedByText As HtmlInputText
            Dim preparedByHidden As HtmlInputHidden
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(25132, 680, True))
            refferalDoctorText = __BuildControltxtRefferalDoctor()
            parser.AddParsedSubObject(refferalDoctorText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            ' The hidden input for the referral doctor row follows the text box directly, before
            ' its table cell closes.
            doCodeHidden = __BuildControlhdnDoCode()
            parser.AddParsedSubObject(doCodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""width: 50%"">" & vbCrLf & "                                        Discharge Date" & vbCrLf & "                                        "))
            disDateText = __BuildControltxtDisDate()
            parser.AddParsedSubObject(disDateText)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(25812, 792, True))
            mlcRtaCheck = __BuildControlchkMlcRta()
            parser.AddParsedSubObject(mlcRtaCheck)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            mlcRtaLabel = __BuildControllblchkMlcRta()
            parser.AddParsedSubObject(mlcRtaLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </div>" & vbCrLf & "                            </div>" & vbCrLf & "                            </td> </tr> </table>" & vbCrLf & "                        </div>" & vbCrLf & "                        "))
            ' Both list divs are placed after the table holding the date and the MLC/RTA checkbox
            ' has been closed.
            doctorListDiv = __BuildControldivDoctorList()
            parser.AddParsedSubObject(doctorListDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            departmentListDiv = __BuildControldivDepartmentList()
            parser.AddParsedSubObject(departmentListDiv)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(26604, 343, True))
            preparedByText = __BuildControltxtpreparedby()
            parser.AddParsedSubObject(preparedByText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            preparedByHidden = __BuildControlhidtxtpreparedby()
            parser.AddParsedSubObject(preparedByHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            empMastCheck = __BuildControlchkEmpMast()
            parser.AddParsedSubObject(empMastCheck)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(26947, 422, True))
            signedByText = __BuildControltxtSignedby()
            parser.AddParsedSubObject(signedByText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            signedByHidden = __BuildControlhidtxtSignedby()
            parser.AddParsedSubObject(signedByHidden)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(27369, 267, True))
            approvedByText = __BuildControltxtApprovedby()
            parser.AddParsedSubObject(approvedByText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            approvedByHidden = __BuildControlhidtxtApprovedby()
            parser.AddParsedSubObject(approvedByHidden)
            parser.AddParsedSubObject(New LiteralControl("</div>" & vbCrLf & "                        <div nowrap=""nowrap"" style=""margin-left: 109px;margin-top:2px;"">" & vbCrLf & "                            "))
            signAuthCheck = __BuildControlchksignAuth()
            parser.AddParsedSubObject(signAuthCheck)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            sigAuthLabel = __BuildControllblSigAuth()
            parser.AddParsedSubObject(sigAuthLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <br />" & vbCrLf & "                        </div>" & vbCrLf & "                        "))
            dsSlnoHidden = __BuildControlhidDsSlno()
            parser.AddParsedSubObject(dsSlnoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            validateStatusHidden = __BuildControlhidValidateStatus()
            parser.AddParsedSubObject(validateStatusHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            specificRightsHidden = __BuildControlhidSpecificrights()
            parser.AddParsedSubObject(specificRightsHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            dateEditRightHidden = __BuildControlhidDSDateEditRight()
            parser.AddParsedSubObject(dateEditRightHidden)
            ' The 284-character slice between the hidden inputs and the buttons, ending at 27920.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(27636, 284, True))
            editButton = __BuildControlbtnEdit()
            parser.AddParsedSubObject(editButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            cancelButton = __BuildControlbtnCancel()
            parser.AddParsedSubObject(cancelButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </div>" & vbCrLf & "            "))
        End Sub

        ''' <summary>
        ''' Makes btnEdit's Click an asynchronous postback that refreshes updatepanel2. ControlID
        ''' holds the server id, which the panel resolves when it registers its triggers.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            trigger.ControlID = "btnEdit"
            trigger.EventName = "Click"
            Return trigger
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control35(ByVal __ctrl As UpdatePanelTriggerCollection)
            Dim trigger As AsyncPostBackTrigger = __BuildControl__control36()
            __ctrl.Add(trigger)
        End Sub

        ''' <summary>
        ''' The panel runs its content template while it initializes. Only then are the inherited
        ''' fields for the controls inside it (txtDisDate, rptDoctor, btnEdit and the others)
        ''' assigned; before that they are Nothing.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlupdatepanel2() As UpdatePanel
            Dim panel As New UpdatePanel()
            updatepanel2 = panel
            panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control10))
            panel.ID = "updatepanel2"
            ' Fills the panel's trigger collection here, as the panel is built, so the btnEdit
            ' trigger exists before the panel initializes.
            __BuildControl__control35(panel.Triggers)
            Return panel
        End Function

        ''' <summary>
        ''' A client-side button hidden with display: none. It takes up no space on the page, and
        ''' only script can activate it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnDSUser() As HtmlInputButton
            Dim inputButton As New HtmlInputButton()
            btnDSUser = inputButton
            CType(inputButton, IAttributeAccessor).SetAttribute("type", "button")
            inputButton.ID = "btnDSUser"
            CType(inputButton, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return inputButton
        End Function

        ''' <summary>
        ''' The form, with id deathdetails, wraps everything the page posts back: the ScriptManager
        ''' first, then the password table, the progress indicator, hdnDpCode and the update panel
        ''' inside SummaryDiv, the hidden button, and the message divs.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldeathdetails() As HtmlForm
            Dim pageForm As New HtmlForm()
            deathdetails = pageForm
            pageForm.ID = "deathdetails"
            Dim manager As ScriptManager
            Dim password As HtmlInputPassword
            Dim progress As UpdateProgress
            Dim dpCodeHidden As HtmlInputHidden
            Dim panel As UpdatePanel
            Dim dsUserButton As HtmlInputButton
            Dim parser As IParserAccessor = pageForm
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            manager = __BuildControlScriptManager2()
            parser.AddParsedSubObject(manager)
            ' 305 characters from 27920. This is the last resource slice and ends at 28225.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(27920, 305, True))
            password = __BuildControltxtPassword()
            parser.AddParsedSubObject(password)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "        </table>" & vbCrLf & "    </div>" & vbCrLf & "    "))
            progress = __BuildControlupdateProgress1()
            parser.AddParsedSubObject(progress)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""SummaryDiv"" style=""width: 100%; height: 100%; padding: 2px !important; box-sizing: border-box;" & vbCrLf & "        margin-top: 36px"">" & vbCrLf & "        "))
            dpCodeHidden = __BuildControlhdnDpCode()
            parser.AddParsedSubObject(dpCodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            panel = __BuildControlupdatepanel2()
            parser.AddParsedSubObject(panel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    "))
            dsUserButton = __BuildControlbtnDSUser()
            parser.AddParsedSubObject(dsUserButton)
            ' The success text and an empty error div are written as static markup; nothing in
            ' this builder shows or hides them.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""divSaveMessage"" style="""">" & vbCrLf & "        Data saved successfully</div>" & vbCrLf & "    <div id=""divErrorMessage"" style="""">" & vbCrLf & "    </div>" & vbCrLf & "    "))
            Return pageForm
        End Function

        ''' <summary>
        ''' Builds the top-level tree: the doctype and html opening, the head, the body opening with
        ''' the title bar, the EntryDate span, the form, and the closing tags. The body's
        ''' onbeforeunload returns what UnloadUser() returns, which lets the browser ask before the
        ''' user leaves.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As emr_dischargeapproval_aspx)
            ' Runs before any control is created, so the page's culture settings apply to
            ' everything built afterwards.
            InitializeCulture()
            Dim head As HtmlHead
            Dim entryDateSpan As HtmlGenericControl
            Dim pageForm As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            head = __BuildControl__control2()
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body onbeforeunload=""return UnloadUser()"">" & vbCrLf & "    <div class=""TitleDisplay"">" & vbCrLf & "        Discharge Approval "))
            entryDateSpan = __BuildControlEntryDate()
            parser.AddParsedSubObject(entryDateSpan)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    "))
            pageForm = __BuildControldeathdetails()
            parser.AddParsedSubObject(pageForm)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' The order matters here. The resource pointer must be set before __BuildControlTree,
        ''' because the tree builders call CreateResourceBasedLiteralControl, which reads from it.
        ''' The static tree is complete before the page lifecycle begins.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            ' Adds the .aspx and .vb paths recorded in the constructor to the response's file
            ' dependencies.
            AddWrappedFileDependencies(__fileDependencies)
            ' Enables validation of the form, query string and cookie collections. Values are
            ' checked when they are first read, and one that looks like markup or script throws at
            ' that read, such as Request("MLCRTA") while the head renders.
            Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed value, the same for every instance of this page class.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 2043900901
        End Function

        ''' <summary>
        ''' Adds nothing of its own: init, load, postback events and rendering all run inside the
        ''' base ProcessRequest.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
