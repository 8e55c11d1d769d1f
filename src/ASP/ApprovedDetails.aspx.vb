' Builds the control tree and head script of a department approval details page, as a subclass of
' Indent_ApprovedDetails. FrameworkInitialize points the page at a shared string resource, then
' __BuildControlTree nests the head, the form, a ScriptManager, an UpdateProgress and an
' UpdatePanel that holds the header fields, hidden state inputs, the rptDetails repeater and the
' action buttons. Long static markup is copied from that resource as consecutive offset and length
' slices. DataBinding handlers fill each repeater row from named columns of its DataItem. The
' controls are stored in inherited fields, which is how the base class reaches them.
Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP
    ''' <summary>
    ''' Controls named here, such as ScriptManager1, rptDetails and MsgButton, are assigned to
    ''' fields that this class does not declare, so they belong to the inherited
    ''' Indent_ApprovedDetails type and are visible to its code.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class indent_approveddetails_aspx
        Inherits Global.Indent_ApprovedDetails

        ''' <summary>
        ''' Shared flag that makes the constructor load the resource and build the dependency list
        ''' only on the first construction; later instances reuse the shared values.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' One resource block shared by all instances. Every CreateResourceBasedLiteralControl and
        ''' WriteUTF8ResourceString call below reads a slice of it by offset and length.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped dependency list for the .aspx and its .vb file, built once and attached to each
        ''' instance in FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' The base constructor runs first, so the inherited fields exist before the control
            ' tree is built later in FrameworkInitialize.
            MyBase.New()
            ' This is the path the page reports as its own location. The relative ../css and
            ' ../jqueryui links in the head are resolved by the browser against the request URL,
            ' one level above Indent.
            Me.AppRelativeVirtualPath = "~/Indent/ApprovedDetails.aspx"
            ' Only the first instance does this work. The values are kept in shared fields, so
            ' they survive for the life of the type.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' In VB the bound is the upper index, so dependencies(1) gives two slots, indexes
                ' 0 and 1, one for each file listed below.
                Dim dependencies(1) As String
                dependencies(0) = "~/Indent/ApprovedDetails.aspx"
                dependencies(1) = "~/Indent/ApprovedDetails.aspx.vb"
                ' GetWrappedFileDependencies turns the path strings into the form that
                ' AddWrappedFileDependencies expects in FrameworkInitialize.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' HttpServerUtility.ScriptTimeout is measured in seconds. Because it is set here, it
            ' applies to every request that constructs this page.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False stops ASP.NET from wiring Page_Load-style handlers by name. Page event
        ''' handlers in the base class must be attached explicitly, for example with Handles.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' The title holds one literal child with the fixed text "Approval Details". As child 0 of
        ''' the head, it is what __Render__control2 renders first.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlTitle
            Dim ctrl As New HtmlTitle()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("Approval Details"))
            Return ctrl
        End Function

        ''' <summary>
        ''' Each of the five link builders sets Href as a property and adds rel and type through
        ''' IAttributeAccessor, because HtmlLink exposes only Href as a typed property.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "../css/EMRPatientRecord.css"
            ' Without rel="stylesheet", browsers do not apply the linked file as CSS.
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "../css/NSStyle.css"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "../css/EMRStyle.css"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            Dim ctrl As New HtmlLink()
            ' This href uses an upper-case CSS folder while the other links use lower case, so on
            ' a case-sensitive host the two would be different folders.
            ctrl.Href = "../CSS/jquery-DT-pagination.css"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            ' The head carries the id "head". Its children are added in a fixed order that the
            ' custom render method depends on.
            Dim ctrl As New HtmlHead("head")
            Dim parser As IParserAccessor = ctrl
            ' Child order matters: title at index 0, then the five stylesheet links at indexes 1
            ' through 5. __Render__control2 addresses them by exactly these indexes.
            parser.AddParsedSubObject(__BuildControl__control3())
            parser.AddParsedSubObject(__BuildControl__control4())
            parser.AddParsedSubObject(__BuildControl__control5())
            parser.AddParsedSubObject(__BuildControl__control6())
            parser.AddParsedSubObject(__BuildControl__control7())
            parser.AddParsedSubObject(__BuildControl__control8())
            ' The render delegate replaces the head's normal child rendering. Only what
            ' __Render__control2 writes reaches the output, including the inline script that
            ' follows the links.
            ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control2))
            Return ctrl
        End Function

        ''' <summary>
        ''' Writes the head's children and then an inline script built by interleaving resource
        ''' slices with request values and MsgButton's client ID. The slices are contiguous: 0 plus
        ''' 789 is 789, 789 plus 8797 is 9586, 9586 plus 16668 is 26254, and 26254 plus 14508 is
        ''' 40762, which is where the repeater header slice starts. Changing any slice length
        ''' therefore shifts every later offset.
        ''' </summary>
        Private Sub __Render__control2(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' Indexes 0 to 5 must match the order used in __BuildControl__control2. Adding or
            ' removing a head child without updating this list would skip it or throw an index
            ' error.
            parameterContainer.Controls(0).RenderControl(__w)
            parameterContainer.Controls(1).RenderControl(__w)
            parameterContainer.Controls(2).RenderControl(__w)
            parameterContainer.Controls(3).RenderControl(__w)
            parameterContainer.Controls(4).RenderControl(__w)
            parameterContainer.Controls(5).RenderControl(__w)
            ' The last argument marks the slice as content that can be written directly. Offset 0
            ' with length 789 is the first part of the script text that precedes the mode value.
            Me.WriteUTF8ResourceString(__w, 0, 789, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("mode")))
            Me.WriteUTF8ResourceString(__w, 789, 8797, True)
            ' srcreqto is written twice. Here it ends a string assignment that the resource slice
            ' opened, and again below inside the emitted if comparison with "S".
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("srcreqto")))
            ' The literal closes the previous quoted value with "';", declares outletval as empty,
            ' and then opens the quoted left side of a comparison, so the next encoded value lands
            ' inside quotes.
            __w.Write("';" & vbCrLf & "                    var outletval = """"" & vbCrLf & "                    if ('")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("srcreqto")))
            ' Whether the emitted script takes this branch is decided in the browser, by comparing
            ' the encoded srcreqto text with "S".
            __w.Write("' == ""S"") {" & vbCrLf & "                        outletval = '")
            ' stcode is encoded the same way in each branch, so a quote in it cannot end the
            ' literal.
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("stcode")))
            __w.Write("';" & vbCrLf & "                    }" & vbCrLf & "                    else {" & vbCrLf & "                        outletval = '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("stcode")))
            ' 9586 is 789 plus 8797, the end of the previous slice, so no resource text is skipped
            ' or repeated.
            Me.WriteUTF8ResourceString(__w, 9586, 16668, True)
            ' ClientID is the id the button is rendered with, so the script finds MsgButton even
            ' if its naming containers change. The button itself is hidden by its style.
            __w.Write(MsgButton.ClientID)
            ' This slice ends at 40762, exactly where the repeater header template's slice begins.
            Me.WriteUTF8ResourceString(__w, 26254, 14508, True)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            ' The ScriptManager enables the partial-page updates that UpdatePanel1 and
            ' updateProgress1 rely on.
            Dim ctrl As New ScriptManager()
            ScriptManager1 = ctrl
            ctrl.ID = "ScriptManager1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divLoadStatus"" style=""top: 4px"">" & vbCrLf & "                Working...Please Wait..." & vbCrLf & "            </div>" & vbCrLf & "        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlupdateProgress1() As UpdateProgress
            Dim ctrl As New UpdateProgress()
            updateProgress1 = ctrl
            ' No AssociatedUpdatePanelID is set, so this progress display is not tied to
            ' UpdatePanel1 specifically and reacts to asynchronous postbacks on the page.
            ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control9))
            ctrl.ID = "updateProgress1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTDisplay() As HtmlGenericControl
            ' The title bar div is kept in the TDisplay field, so server code can change its text.
            ' The initial text is the literal added below.
            Dim ctrl As New HtmlGenericControl("div")
            TDisplay = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "TitleDisplay")
            ctrl.ID = "TDisplay"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                Department Approval Details" & vbCrLf & "            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnPageState() As HtmlInputHidden
            ' HtmlInputHidden reads its value back from the posted form, so the "I" set here is
            ' only the value for the first render. After a postback, the value the browser sent
            ' replaces it.
            Dim ctrl As New HtmlInputHidden()
            hdnPageState = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPageState"
            ' Initial page state "I". Any other state must come from script or server code,
            ' because nothing here changes it.
            ctrl.Value = "I"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnEdtDbSerialNo() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnEdtDbSerialNo = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnEdtDbSerialNo"
            ' Starts empty. Like the other empty hidden fields below, it is filled by other code
            ' before it carries meaning.
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnRequsetFrom() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ' The field name is spelled hdnRequsetFrom, and server code must use that exact
            ' spelling to reach it.
            hdnRequsetFrom = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnRequsetFrom"
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnOutletCode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnOutletCode = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnOutletCode"
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnReqDocId() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnReqDocId = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnReqDocId"
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnReqType() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnReqType = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnReqType"
            ' Initial request type "P" is posted unchanged unless other code overwrites it.
            ctrl.Value = "P"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnReqtBy() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnReqtBy = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnReqtBy"
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnPriority() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnPriority = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPriority"
            ' Initial priority "H" is posted unchanged unless other code overwrites it.
            ctrl.Value = "H"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnReqTo() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnReqTo = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnReqTo"
            ' Initial hdnReqTo value is "S", the same letter the head script compares srcreqto
            ' against. The two are separate values, and this field does not read the request
            ' parameter.
            ctrl.Value = "S"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnReqFrom() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnReqFrom = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnReqFrom"
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnPharCode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnPharCode = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPharCode"
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnStoreCode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnStoreCode = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnStoreCode"
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnActionState() As HtmlInputHidden
            ' No Value is set, so on first render the field carries no value until code assigns
            ' one.
            Dim ctrl As New HtmlInputHidden()
            hdnActionState = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnActionState"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnDeleteReason() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnDeleteReason = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnDeleteReason"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnFocusConntrol() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ' The field name keeps its double-n spelling (hdnFocusConntrol), which code elsewhere
            ' must match.
            hdnFocusConntrol = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnFocusConntrol"
            ' The value names the first repeater row's txtUomQty by its rendered id. Renaming
            ' rptDetails or txtUomQty, or changing how row ids are formed, means this value must
            ' change too.
            ctrl.Value = "rptDetails_txtUomQty_0"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnQtyDecimal() As HtmlInputHidden
            ' Holds no value here. The number of quantity decimals must be supplied by other code
            ' before anything reads it.
            Dim ctrl As New HtmlInputHidden()
            hdnQtyDecimal = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnQtyDecimal"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidrateDecimal() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidrateDecimal = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidrateDecimal"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnitemcode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnitemcode = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnitemcode"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnitemname() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnitemname = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnitemname"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldiv_docno() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            div_docno = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "div_docno"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivClinic() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divClinic = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divClinic"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivstph() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divstph = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divstph"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "")
            ' divstph is the only one of these value divs with an inline style, which keeps its
            ' text at normal weight inside the header table.
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("style", "font-weight: normal;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivstphval() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divstphval = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divstphval"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtRemarks() As HtmlTextArea
            ' Multi-line remarks box sized relative to its container, at 90% width and 85% height.
            Dim ctrl As New HtmlTextArea()
            txtRemarks = ctrl
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("style", "width: 90%; height: 85%;")
            ctrl.ID = "txtRemarks"
            ' maxlength on a textarea is enforced only by the browser while typing. Nothing in
            ' this class limits the posted length to 1950.
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("maxlength", "1950")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldiv_date() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            div_date = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "div_date"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivdept() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divdept = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divdept"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivreqby() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divreqby = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divreqby"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivusname() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divusname = ctrl
            ' Unlike its siblings, divusname gets no TemplateControl assignment. It is reached
            ' through its field and lives only inside divappr.
            ctrl.ID = "divusname"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivappr() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divappr = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divappr"
            ' Visible = False means neither divappr nor the nested divusname is rendered at all
            ' until server code sets Visible to True. A style change in the browser cannot reveal
            ' it.
            ctrl.Visible = False
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "Clear")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <div class=""bedshift_popup_txt1"">" & vbCrLf & "                                Approved By" & vbCrLf & "                            </div>" & vbCrLf & "                            "))
            parser.AddParsedSubObject(__BuildControldivusname())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlDivFunctionKeys() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            DivFunctionKeys = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivFunctionKeys"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("style", "color: black; margin-top: 6px")
            Dim parser As IParserAccessor = ctrl
            ' Static hint text for F3. This markup only labels the key, and any key handling is
            ' done by script.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <div id=""DivlastThreeRequestDetails"" class=""FuctionButtonStyle"">" & vbCrLf & "                        <span class=""FKey"">F3</span> Last 3 Request Details" & vbCrLf & "                    </div>" & vbCrLf & "                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlstatusval() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            statusval = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "statusval"
            ' Centered red status area. It starts with whitespace only, and server code writes
            ' into it through statusval.
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("style", "text-align: center; color: Red")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The header template is a single resource slice at offset 40762 with length 3966,
            ' ending at 44728. The footer template closes tbody and table, so this slice must open
            ' them.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(40762, 3966, True))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As HtmlInputHidden
            ' Each hidden input in the row template has no field of its own. Code reaches a row's
            ' copy through that RepeaterItem, for example with FindControl("hdnItemId").
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnItemId"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control13
            Return ctrl
        End Function

        ''' <summary>
        ''' Runs when the row is data-bound. BindingContainer is the RepeaterItem that holds this
        ''' control, so the cast fails if the control is moved outside rptDetails' item template.
        ''' DataItem("it_code") is late-bound and needs that column in the source. A DBNull value
        ''' becomes an empty string through Convert.ToString.
        ''' </summary>
        Public Sub __DataBinding__control13(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("it_code"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnItemName"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control14
            Return ctrl
        End Function

        Public Sub __DataBinding__control14(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' ITC_DESC is bound here and again as visible text in the row literal, so the
            ' description is both shown and posted back.
            target.Value = Convert.ToString(Container.DataItem("ITC_DESC"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnSRslno"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control15
            Return ctrl
        End Function

        Public Sub __DataBinding__control15(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' SRC_SLNO goes to hdnSRslno, so each posted row carries its line number alongside the
            ' item code.
            target.Value = Convert.ToString(Container.DataItem("SRC_SLNO"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As DataBoundLiteralControl
            ' 8 static strings and 7 bound slots render alternately: static 0, bound 0, static 1,
            ' and so on, ending with static 7. The statics close one td and open the next, so this
            ' control supplies the row number, category, alias, description with asset marker,
            ' outlet stock and QOH cells, and leaves the txtUomQty cell open.
            Dim ctrl As New DataBoundLiteralControl(8, 7)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                            " & vbCrLf & "                                            ")
            ctrl.SetStaticString(1, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td class='' style=""width: 10%;"">" & vbCrLf & "                                            ")
            ctrl.SetStaticString(2, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td class='' style=""width: 10%;"">" & vbCrLf & "                                            ")
            ctrl.SetStaticString(3, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td class='' style=""width: 23%;"">" & vbCrLf & "                                            ")
            ' Static 4 opens no new cell, so the asset marker in bound slot 4 appears in the same
            ' cell as the description.
            ctrl.SetStaticString(4, vbCrLf & "                                            ")
            ctrl.SetStaticString(5, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td class='' style=""width: 5%;"">" & vbCrLf & "                                            ")
            ctrl.SetStaticString(6, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td class='' style=""width: 5%;"">" & vbCrLf & "                                            ")
            ctrl.SetStaticString(7, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td class='' style=""width: 7%; text-align: right; padding-right: 5px;"">" & vbCrLf & "                                            ")
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control16
            Return ctrl
        End Function

        Public Sub __DataBind__control16(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' ItemIndex is zero-based, so the first row shows 1 and the fifth shows 5.
            target.SetDataBoundString(0, Convert.ToString(Container.ItemIndex + 1, CultureInfo.CurrentCulture))
            target.SetDataBoundString(1, Convert.ToString(Container.DataItem("MCC_DESC"), CultureInfo.CurrentCulture))
            target.SetDataBoundString(2, Convert.ToString(Container.DataItem("ITC_ALIAS"), CultureInfo.CurrentCulture))
            target.SetDataBoundString(3, Convert.ToString(Container.DataItem("ITC_DESC"), CultureInfo.CurrentCulture))
            ' Asset marker: DBNull or "N" produces nothing, and any other value, "Y" included,
            ' produces the bold A badge. The comparison with "N" is late-bound on the object
            ' value.
            target.SetDataBoundString(4, Convert.ToString(If(IsDBNull(Container.DataItem("ITC_ASSESTITEM")), "", If(Container.DataItem("ITC_ASSESTITEM") = "N", "", "<b><span title='Asset Item' class='ItemType'>A</span></b>")), CultureInfo.CurrentCulture))
            ' DBNull shows "0". Otherwise FormatNumber with 0 decimals and grouping off turns
            ' 1234.6 into "1235" without a thousands separator, because TriState.False is passed
            ' for digit grouping.
            target.SetDataBoundString(5, Convert.ToString(If(IsDBNull(Container.DataItem("OutletStock")), "0", FormatNumber(Container.DataItem("OutletStock"), 0, TriState.UseDefault, TriState.UseDefault, TriState.False)), CultureInfo.CurrentCulture))
            ' Same null and format rule as the outlet stock cell, applied to ITN_QOH.
            target.SetDataBoundString(6, Convert.ToString(If(IsDBNull(Container.DataItem("ITN_QOH")), "0", FormatNumber(Container.DataItem("ITN_QOH"), 0, TriState.UseDefault, TriState.UseDefault, TriState.False)), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As TextBox
            Dim ctrl As New TextBox()
            ctrl.TemplateControl = Me
            ' ApplyStyleSheetSkin applies the page's theme skin to this TextBox before the
            ' attributes below are set.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtUomQty"
            ' Selecting the content on focus lets a typed number replace the value instead of
            ' being appended to it.
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("onfocus", "this.select();")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("Style", "width: 85%; text-align: right;")
            ' Mandatory plus a per-column class, so styles and script can select all row quantity
            ' boxes by class, since each row's id differs.
            ctrl.CssClass = "Mandatory txtUomQty"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control17
            Return ctrl
        End Function

        Public Sub __DataBinding__control17(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As TextBox = CType(sender, TextBox)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Starts from SRN_UOMQTY with the same null and zero-decimal formatting as the stock
            ' cells. A stored 12.4 shows as "12".
            target.Text = Convert.ToString(If(IsDBNull(Container.DataItem("SRN_UOMQTY")), "0", FormatNumber(Container.DataItem("SRN_UOMQTY"), 0, TriState.UseDefault, TriState.UseDefault, TriState.False)), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidActualUomQty"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control18
            Return ctrl
        End Function

        Public Sub __DataBinding__control18(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Identical expression to txtUomQty's binding, so on first render this hidden copy
            ' equals the box. It keeps the loaded quantity even after the user edits the visible
            ' value.
            target.Value = Convert.ToString(If(IsDBNull(Container.DataItem("SRN_UOMQTY")), "0", FormatNumber(Container.DataItem("SRN_UOMQTY"), 0, TriState.UseDefault, TriState.UseDefault, TriState.False)), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As ListItem
            Dim item As New ListItem()
            ' The three options have values N, S and B. A null SRC_UOMTYPE falls back to "N", the
            ' first option.
            item.Value = "N"
            item.Text = "No."
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As ListItem
            Dim item As New ListItem()
            item.Value = "S"
            item.Text = "Pack"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As ListItem
            Dim item As New ListItem()
            item.Value = "B"
            item.Text = "Box"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As HtmlSelect
            ' selUom is not data-bound here and no option is selected in the markup, so it shows
            ' the first option, "No.", until other code selects the row's stored type.
            Dim ctrl As New HtmlSelect()
            ctrl.TemplateControl = Me
            ctrl.ID = "selUom"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory selUom")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control20())
            parser.AddParsedSubObject(__BuildControl__control21())
            parser.AddParsedSubObject(__BuildControl__control22())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidActualUomType"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control23
            Return ctrl
        End Function

        Public Sub __DataBinding__control23(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' IIf evaluates both branches and returns Object. A null SRC_UOMTYPE becomes "N",
            ' matching selUom's first option.
            target.Value = Convert.ToString(IIf(IsDBNull(Container.DataItem("SRC_UOMTYPE")), "N", Container.DataItem("SRC_UOMTYPE")), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidBoxQty"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control24
            Return ctrl
        End Function

        Public Sub __DataBinding__control24(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' MEDBOX goes to hidBoxQty with the same null-to-"0" and zero-decimal rule, so the row
            ' carries its box size next to the unit selector.
            target.Value = Convert.ToString(If(IsDBNull(Container.DataItem("MEDBOX")), "0", FormatNumber(Container.DataItem("MEDBOX"), 0, TriState.UseDefault, TriState.UseDefault, TriState.False)), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidPackQty"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control25
            Return ctrl
        End Function

        Public Sub __DataBinding__control25(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' MEDSTRIPS goes to hidPackQty under the same rule, giving the pack size that matches
            ' selUom's "S" option.
            target.Value = Convert.ToString(If(IsDBNull(Container.DataItem("MEDSTRIPS")), "0", FormatNumber(Container.DataItem("MEDSTRIPS"), 0, TriState.UseDefault, TriState.UseDefault, TriState.False)), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As TextBox
            Dim ctrl As New TextBox()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtQty"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("onfocus", "this.select();")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("Style", "width: 85%; text-align: right;")
            ctrl.CssClass = "Mandatory txtQty"
            ' Browsers do not post disabled inputs: the head script enables txtQty just before the
            ' save's click, so the computed quantity is posted. hidActualSrnQty holds the loaded SRN_QTY.
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("disabled", "disabled")
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control26
            Return ctrl
        End Function

        Public Sub __DataBinding__control26(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As TextBox = CType(sender, TextBox)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' SRN_QTY formatted with zero decimals, or "0" when null, as the starting value of the
            ' disabled quantity box.
            target.Text = Convert.ToString(If(IsDBNull(Container.DataItem("SRN_QTY")), "0", FormatNumber(Container.DataItem("SRN_QTY"), 0, TriState.UseDefault, TriState.UseDefault, TriState.False)), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidActualSrnQty"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control27
            Return ctrl
        End Function

        Public Sub __DataBinding__control27(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Same expression as txtQty's binding, so the hidden copy and the box agree when the
            ' row is first rendered.
            target.Value = Convert.ToString(If(IsDBNull(Container.DataItem("SRN_QTY")), "0", FormatNumber(Container.DataItem("SRN_QTY"), 0, TriState.UseDefault, TriState.UseDefault, TriState.False)), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As DataBoundLiteralControl
            ' 2 statics and 1 bound slot render as static 0, bound 0, static 1. They close the
            ' txtQty cell, emit the store stock value cell, and open the 8% cell that holds
            ' chkapproved.
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                        </td>" & vbCrLf & "                                        " & vbCrLf & "                                        <td>" & vbCrLf & "                                            ")
            ctrl.SetStaticString(1, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td class='' style=""width: 8%"">" & vbCrLf & "                                            ")
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control28
            Return ctrl
        End Function

        Public Sub __DataBind__control28(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' STORESTOCKVAL uses two decimals and no grouping, so 1500 shows as "1500.00". Unlike
            ' the other numeric columns, this binding has no DBNull check.
            target.SetDataBoundString(0, Convert.ToString(FormatNumber(Container.DataItem("STORESTOCKVAL"), 2, TriState.UseDefault, TriState.UseDefault, TriState.False), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As HtmlInputCheckBox
            ' Each row has three checkboxes: chkapproved, chkPending and chekRejected. Each has
            ' its own class (childcheck1, childcheck2, childcheck3), which lets styles and script
            ' select one status column across all rows.
            Dim ctrl As New HtmlInputCheckBox()
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            ctrl.Name = "chkAppr"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "childcheck1")
            ctrl.ID = "chkapproved"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            ctrl.Name = "chkAppr"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "childcheck2")
            ctrl.ID = "chkPending"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            ctrl.TemplateControl = Me
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            ctrl.Name = "chkAppr"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "childcheck3")
            ' The id is spelled chekRejected, and lookups such as FindControl must use that
            ' spelling.
            ctrl.ID = "chekRejected"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control12(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' Opens the row and its first 4% cell. The three hidden inputs and the row number from
            ' control16 all sit in this cell.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    <tr>" & vbCrLf & "                                        <td class='' style=""width: 4%;"">" & vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControl__control13())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControl__control14())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControl__control15())
            ' control16 begins inside the first cell and ends after opening the right-aligned 7%
            ' cell, which is why txtUomQty follows it directly.
            parser.AddParsedSubObject(__BuildControl__control16())
            parser.AddParsedSubObject(__BuildControl__control17())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControl__control18())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 4%;"">" & vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControl__control19())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControl__control23())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControl__control24())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControl__control25())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 8%; text-align: right; padding-right: 5px;"">" & vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControl__control26())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControl__control27())
            ' control28 closes the txtQty cell and emits the stock value cell. chkapproved is then
            ' added into the cell it opened.
            parser.AddParsedSubObject(__BuildControl__control28())
            parser.AddParsedSubObject(__BuildControl__control29())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td class='' style=""width: 8%"">" & vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControl__control30())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td class='' style=""width: 8%"">" & vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControl__control31())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                    </tr>" & vbCrLf & "                                "))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control32(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The footer only closes tbody and table, pairing with the tags opened by the header
            ' slice.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </tbody> </table>" & vbCrLf & "                                "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlrptDetails() As Repeater
            ' Header, item and footer templates are set here, and no AlternatingItemTemplate is
            ' set, so every row uses the item template. The repeater renders nothing for rows
            ' until code binds a data source.
            Dim ctrl As New Repeater()
            rptDetails = ctrl
            ctrl.TemplateControl = Me
            ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control11))
            ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control12))
            ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control32))
            ctrl.ID = "rptDetails"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivAsset() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divAsset = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divAsset"
            ' The legend's style value contains a line break and indentation inside the attribute,
            ' which browsers treat as whitespace in the CSS text.
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("style", "float: left; width: 90px; padding: 0px;" & vbCrLf & "                    word-spacing: 0px; color: black;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <b>Asset Item <b><span title=""Asset Item"" class=""ItemType"">A</span></b></b>" & vbCrLf & "                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlDeleteButton() As Button
            ' DeleteButton is a server button hidden with display:none. It can still post back
            ' when clicked from script, which raises its server Click event.
            Dim ctrl As New Button()
            DeleteButton = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "DeleteButton"
            ctrl.Text = "Delete"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("Style", "display: none;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSaveButton() As Button
            ' SaveButton is hidden the same way and posts back only when clicked from script.
            Dim ctrl As New Button()
            SaveButton = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "SaveButton"
            ctrl.Text = "Save"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("Style", "display: none;")
            ctrl.ToolTip = "Save"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnSave() As Button
            ' The visible save button. AccessKey S gives the Alt+S shortcut shown in its label.
            Dim ctrl As New Button()
            btnSave = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnSave"
            ctrl.Text = "Save[Alt+S]"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("Style", "width: 100px;" & vbCrLf & "                    height: 30px;")
            ctrl.AccessKey = "S"
            ctrl.ToolTip = "Save"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnDelete() As Button
            ' btnDelete is hidden with display:none. The visible Delete[Alt+L] button is the plain
            ' HTML btnDummyDelete added right after it, which has no server control.
            Dim ctrl As New Button()
            btnDelete = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnDelete"
            ctrl.Text = "Delete[Alt+L]"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("Style", "width: 100px; height: 30px; display: none;")
            ctrl.ToolTip = "Delete Request"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlCloseButton() As HtmlInputButton
            ' type="button" means clicking Close never submits the form. Its action has to come
            ' from script.
            Dim ctrl As New HtmlInputButton()
            CloseButton = ctrl
            ctrl.TemplateControl = Me
            ctrl.Name = "CloseButton"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            ctrl.ID = "CloseButton"
            ctrl.Value = " Close[Alt+O]"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100px; height: 30px;")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("accesskey", "O")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("title", "Close")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlMsgButton() As Button
            ' MsgButton has empty text and is hidden. Its ClientID is written into the head
            ' script, so script can address it.
            Dim ctrl As New Button()
            MsgButton = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "MsgButton"
            ctrl.Text = ""
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 5px;" & vbCrLf & "                    height: 37px; width: 100px; top: 0px; left: 0px; display: none")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' 44728 is where the header template slice (40762 plus 3966) ends.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(44728, 426, True))
            parser.AddParsedSubObject(__BuildControlTDisplay())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(45154, 660, True))
            parser.AddParsedSubObject(__BuildControlhdnPageState())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnEdtDbSerialNo())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnRequsetFrom())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnOutletCode())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnReqDocId())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnReqType())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnReqtBy())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnPriority())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnReqTo())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnReqFrom())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnPharCode())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnStoreCode())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnActionState())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnDeleteReason())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnFocusConntrol())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnQtyDecimal())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhidrateDecimal())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnitemcode())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControlhdnitemname())
            ' 45814 is 45154 plus 660, the end of the slice written just before the hidden fields.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(45814, 417, True))
            parser.AddParsedSubObject(__BuildControldiv_docno())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(46231, 274, True))
            parser.AddParsedSubObject(__BuildControldivClinic())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td style=""width: 7%; font-weight: normal;"">" & vbCrLf & "                                "))
            parser.AddParsedSubObject(__BuildControldivstph())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td style=""width: 16.5%;"">" & vbCrLf & "                                "))
            parser.AddParsedSubObject(__BuildControldivstphval())
            ' 46505 is 46231 plus 274, so this slice follows the one before divClinic without a
            ' gap.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(46505, 285, True))
            parser.AddParsedSubObject(__BuildControltxtRemarks())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(46790, 354, True))
            parser.AddParsedSubObject(__BuildControldiv_date())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(47144, 274, True))
            parser.AddParsedSubObject(__BuildControldivdept())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(47418, 280, True))
            parser.AddParsedSubObject(__BuildControldivreqby())
            ' 47698 is 47418 plus 280. The slice after it ends at 47955, where the slice after the
            ' repeater begins.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(47698, 257, True))
            parser.AddParsedSubObject(__BuildControldivappr())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & "                </div>" & vbCrLf & "                "))
            parser.AddParsedSubObject(__BuildControlDivFunctionKeys())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div id=""LabDivDetails"" class=""LGBorder "" style=""margin-top: 3px; width: 100%; box-sizing: border-box;"">" & vbCrLf & "                    <div id=""div_InfoListingDivision"">" & vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlstatusval())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <div id=""div_RequisitionTable"">" & vbCrLf & "                            "))
            parser.AddParsedSubObject(__BuildControlrptDetails())
            ' 47955 plus 391 gives 48346, the start of the slice that closes this template below.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(47955, 391, True))
            parser.AddParsedSubObject(__BuildControldivAsset())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(__BuildControlDeleteButton())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(__BuildControlSaveButton())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(__BuildControlbtnSave())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(__BuildControlbtnDelete())
            ' btnDummyDelete is plain markup, not a server control, so the server neither creates
            ' nor restores it. Clicking it does nothing server-side unless script acts on it.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <input id=""btnDummyDelete"" type=""button"" class=""NewButton"" style=""width: 100px; height: 30px;""" & vbCrLf & "                    accesskey=""L"" value=""Delete[Alt+L]"" title=""Delete Request"" />" & vbCrLf & "                "))
            parser.AddParsedSubObject(__BuildControlCloseButton())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(__BuildControlMsgButton())
            ' The closing slice runs from 48346 for 531 characters, ending at 48877, where the
            ' form's final slice begins.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(48346, 531, True))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            ' By default, postbacks from controls inside the panel's content, such as btnSave and
            ' the rows, run as asynchronous partial updates that refresh only this panel.
            Dim ctrl As New UpdatePanel()
            UpdatePanel1 = ctrl
            ' The content template is built from __BuildControl__control10, so all header, grid
            ' and button controls live inside the panel.
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control10))
            ctrl.ID = "UpdatePanel1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlStoreRequisition() As HtmlForm
            ' The form has the id StoreRequisition. Every server control that posts back sits
            ' inside it.
            Dim ctrl As New HtmlForm()
            StoreRequisition = ctrl
            ctrl.ID = "StoreRequisition"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            ' The ScriptManager is added before updateProgress1 and UpdatePanel1 because ASP.NET
            ' AJAX requires the manager to appear before any control that needs it.
            parser.AddParsedSubObject(__BuildControlScriptManager1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(__BuildControlupdateProgress1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(__BuildControlUpdatePanel1())
            ' This final slice, offset 48877 for 2118 characters, is the last use of the resource
            ' and ends at 50995.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(48877, 2118, True))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As indent_approveddetails_aspx)
            ' InitializeCulture runs before any control is created, so culture set there applies
            ' to the CurrentCulture conversions in the binding handlers.
            InitializeCulture()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            parser.AddParsedSubObject(__BuildControl__control2())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            parser.AddParsedSubObject(__BuildControlStoreRequisition())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' This must come before __BuildControlTree, because the resource-based literals and
            ' the head render method read from the pointer set here.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            ' Attaches the .aspx and .vb dependencies built in the constructor to this instance.
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' HttpRequest.ValidateInput marks the form, query string and cookie collections to be
            ' validated when they are first read. A read of Request("mode") in the head script is
            ' checked as well.
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1580860810
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
