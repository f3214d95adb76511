Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' The class derives from TV_TokenCall and builds that page's whole control tree and head
    ''' markup in code. The base class must declare the fields assigned below, such as ScriptMgr,
    ''' UpdPnl and btnServCall, because each builder stores its new control in one of them as well
    ''' as returning it.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class tv_tokencall_aspx
        Inherits Global.TV_TokenCall

        ''' <summary>
        ''' Shared by every instance of the page. The first constructor sets it, so later requests
        ''' skip reading the string resource and rebuilding the dependency list.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Handle to the page's stored string resource. The byte offsets passed to
        ''' WriteUTF8ResourceString and CreateResourceBasedLiteralControl index into it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the eight-file list built in New. FrameworkInitialize registers it again
        ''' on every request.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Runs once per request instance. It always sets the virtual path and the script timeout.
        ''' It fills the shared resource and dependency fields only while __initialized is still
        ''' False.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/TV/TokenCall.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' Dim dependencies(7) gives eight slots, indexes 0 to 7. There is one slot for
                ' each file listed: the page, its master page and that master's code, the Alerts
                ' and ToolBar user controls with their code, and the page's code-behind.
                Dim dependencies(7) As String
                dependencies(0) = "~/TV/TokenCall.aspx"
                dependencies(1) = "~/TV/DisplaySystem.master"
                dependencies(2) = "~/TV/DisplaySystem.master.vb"
                dependencies(3) = "~/UIComponents/Alerts.ascx"
                dependencies(4) = "~/UIComponents/Alerts.ascx.vb"
                dependencies(5) = "~/UIComponents/ToolBar.ascx"
                dependencies(6) = "~/UIComponents/ToolBar.ascx.vb"
                dependencies(7) = "~/TV/TokenCall.aspx.vb"
                ' The array is wrapped once here so that AddWrappedFileDependencies can reuse the
                ' same object on every request. A change to any listed file makes the page's
                ' cached build stale.
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                ' The flag is set only after the reads above succeed. If either call throws, the
                ' flag stays False and the next construction tries again.
                __initialized = True
            End If
            ' ScriptTimeout is in seconds, so 30000000 works out to about 347 days (30000000 /
            ' 86400 ≈ 347.2).
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                ' Returning False turns off automatic wiring of handlers by name, such as
                ' Page_Load. Any page event handlers in the base class must be attached with
                ' Handles clauses or added explicitly.
                Return False
            End Get
        End Property

        ''' <summary>
        ''' The "head" content is not built as child controls. Instead a render delegate is set, so
        ''' __RenderContent1 writes its markup straight to the output each time that content control
        ''' renders.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent1))
        End Sub

        ''' <summary>
        ''' Writes a script block that interleaves stored static text with three per-request values:
        ''' the session HoCode, the session UserCode and the CallFrom request value.
        ''' </summary>
        Private Sub __RenderContent1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' This chunk covers resource bytes 0 to 1232. The next chunk starts at 1233 and the
            ' last at 4510 = 1233 + 3277, so the three chunks are contiguous. They end at 4510 +
            ' 2362 = 6872, where the panel's first resource literal begins. The True argument
            ' marks each chunk as ASCII-only text.
            Me.WriteUTF8ResourceString(__w, 0, 1233, True)
            ' The stored text ends with an opening single quote, and the literals between the
            ' writes close and reopen quotes. As a result each session value lands inside a
            ' JavaScript string literal: HoCode first, then UserCode, followed by the
            ' hidntokentype variable.
            __w.Write(Session("HoCode"))
            __w.Write("', '")
            __w.Write(Session("UserCode"))
            __w.Write("', hidntokentype);" & vbCrLf & "                    // var url = 'TV/TokenCallAjax.aspx?ReqType=CH_SetRoom' + '&MHCODE=' + '")
            __w.Write(Session("HoCode"))
            __w.Write("' + '&USERCODE=' + '")
            __w.Write(Session("UserCode"))
            Me.WriteUTF8ResourceString(__w, 1233, 3277, True)
            ' Request("CallFrom") searches the query string, form, cookies and server variables in
            ' that order. JavaScriptStringEncode escapes quotes, backslashes and control
            ' characters, so the value cannot end the script string literal that the preceding
            ' chunk opens.
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("CallFrom")))
            Me.WriteUTF8ResourceString(__w, 4510, 2362, True)
        End Sub

        ''' <summary>
        ''' Each builder named after a control follows the same steps: create the control, store it
        ''' in the base-class field of the same name so server code can reach it, set its ID and
        ''' attributes, and return it for the caller to insert into the tree.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptMgr() As ScriptManager
            Dim result As ScriptManager
            Dim newControl As ScriptManager = New ScriptManager()
            ' __BuildControlform1 adds this ScriptManager before the UpdatePanel. The UpdatePanel
            ' needs a ScriptManager on the page to perform partial rendering.
            ScriptMgr = newControl
            newControl.ID = "ScriptMgr"
            result = newControl
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnTokengenType() As HtmlInputHidden
            Dim result As HtmlInputHidden
            Dim newControl As HtmlInputHidden = New HtmlInputHidden()
            hdnTokengenType = newControl
            ' This field is added directly to the form, outside UpdPnl. Asynchronous postbacks
            ' from the panel's triggers therefore do not re-render its value, unlike the hidden
            ' fields built inside the panel template.
            DirectCast(newControl, IAttributeAccessor).SetAttribute("type", "hidden")
            newControl.ID = "hdnTokengenType"
            result = newControl
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblHeader() As HtmlGenericControl
            Dim result As HtmlGenericControl
            ' Renders a label tag. The whitespace literal added below becomes its only child, so
            ' setting InnerText or InnerHtml from server code replaces it.
            Dim newControl As HtmlGenericControl = New HtmlGenericControl("label")
            lblHeader = newControl
            newControl.TemplateControl = Me
            newControl.ID = "lblHeader"
            DirectCast(newControl, IAttributeAccessor).SetAttribute("style", "font-size: 20px; font-weight: bold; padding-left: 1%;")
            Dim parser As IParserAccessor = newControl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            result = newControl
            Return result
        End Function

        ''' <summary>
        ''' DivTokens lives inside the UpdatePanel template. Anything server code writes into it is
        ''' re-sent on each asynchronous postback the panel handles.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDivTokens() As HtmlGenericControl
            Dim result As HtmlGenericControl
            Dim newControl As HtmlGenericControl = New HtmlGenericControl("div")
            DivTokens = newControl
            newControl.TemplateControl = Me
            newControl.ID = "DivTokens"
            Dim parser As IParserAccessor = newControl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            result = newControl
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidTokenPopUp() As HtmlInputHidden
            Dim result As HtmlInputHidden
            Dim newControl As HtmlInputHidden = New HtmlInputHidden()
            hidTokenPopUp = newControl
            newControl.TemplateControl = Me
            DirectCast(newControl, IAttributeAccessor).SetAttribute("type", "hidden")
            newControl.ID = "hidTokenPopUp"
            result = newControl
            Return result
        End Function

        ''' <summary>
        ''' The "Mandatory" class only takes effect through CSS or client script; nothing in this
        ''' code requires a selection. The list options are not set here.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlCMBOPcounterRooms() As HtmlSelect
            Dim result As HtmlSelect
            Dim newControl As HtmlSelect = New HtmlSelect()
            CMBOPcounterRooms = newControl
            newControl.TemplateControl = Me
            newControl.ID = "CMBOPcounterRooms"
            DirectCast(newControl, IAttributeAccessor).SetAttribute("class", "Mandatory")
            DirectCast(newControl, IAttributeAccessor).SetAttribute("style", "width: 88%;")
            result = newControl
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivCounterSetReset() As HtmlGenericControl
            Dim result As HtmlGenericControl
            Dim newControl As HtmlGenericControl = New HtmlGenericControl("div")
            divCounterSetReset = newControl
            newControl.TemplateControl = Me
            DirectCast(newControl, IAttributeAccessor).SetAttribute("title", "")
            ' Clicking this div runs the client function CallSRmethod and raises no server event
            ' by itself. Its visible text is the literal "Set" added below.
            DirectCast(newControl, IAttributeAccessor).SetAttribute("onclick", "CallSRmethod();")
            newControl.ID = "divCounterSetReset"
            DirectCast(newControl, IAttributeAccessor).SetAttribute("style", "height:14px;" & vbCrLf & "                                     color: #000; cursor: pointer;")
            DirectCast(newControl, IAttributeAccessor).SetAttribute("class", "ChangeDocLegend Legend LGShadow clsop")
            Dim parser As IParserAccessor = newControl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    Set" & vbCrLf & "                                "))
            result = newControl
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidDfltCounter() As HtmlInputHidden
            Dim result As HtmlInputHidden
            Dim newControl As HtmlInputHidden = New HtmlInputHidden()
            hidDfltCounter = newControl
            newControl.TemplateControl = Me
            DirectCast(newControl, IAttributeAccessor).SetAttribute("type", "hidden")
            newControl.ID = "hidDfltCounter"
            result = newControl
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnArrived() As ImageButton
            Dim result As ImageButton
            Dim newControl As ImageButton = New ImageButton()
            btnArrived = newControl
            newControl.TemplateControl = Me
            ' ApplyStyleSheetSkin applies any matching skin from the page's style-sheet theme
            ' first. The explicit ImageUrl and style set afterwards take precedence over skin
            ' values.
            newControl.ApplyStyleSheetSkin(Me)
            newControl.ImageUrl = "img/arrived.png"
            DirectCast(newControl, IAttributeAccessor).SetAttribute("Style", "height: 24px; border: 1px solid gray;" & vbCrLf & "                                padding: 5px 3px 5px 3px; box-shadow: 3px 3px 5px 1px grey;")
            newControl.ID = "btnArrived"
            result = newControl
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtSkip() As HtmlTextArea
            Dim result As HtmlTextArea
            Dim newControl As HtmlTextArea = New HtmlTextArea()
            txtSkip = newControl
            newControl.TemplateControl = Me
            newControl.ID = "txtSkip"
            ' maxlength limits typing in the browser to 120 characters. The value posted back to
            ' the server is not length-checked here.
            DirectCast(newControl, IAttributeAccessor).SetAttribute("maxlength", "120")
            DirectCast(newControl, IAttributeAccessor).SetAttribute("style", "max-width: 270px; width: 250px;" & vbCrLf & "                                    max-height: 50px; height: 42px;")
            DirectCast(newControl, IAttributeAccessor).SetAttribute("placeholder", "Enter Skip Reason")
            result = newControl
            Return result
        End Function

        ''' <summary>
        ''' btnServSkip is listed as an asynchronous trigger of UpdPnl in __BuildControl__control5.
        ''' Its Click therefore refreshes only the panel instead of reloading the whole page.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnServSkip() As Button
            Dim result As Button
            Dim newControl As Button = New Button()
            btnServSkip = newControl
            newControl.TemplateControl = Me
            newControl.ApplyStyleSheetSkin(Me)
            newControl.ID = "btnServSkip"
            newControl.Text = "Skip"
            newControl.CssClass = "btncal"
            result = newControl
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblTotTknCnt() As HtmlGenericControl
            Dim result As HtmlGenericControl
            Dim newControl As HtmlGenericControl = New HtmlGenericControl("label")
            lblTotTknCnt = newControl
            newControl.TemplateControl = Me
            newControl.ID = "lblTotTknCnt"
            DirectCast(newControl, IAttributeAccessor).SetAttribute("style", "font-size: 18px; font-weight: bold;")
            Dim parser As IParserAccessor = newControl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            result = newControl
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnTokenSlno() As HtmlInputHidden
            Dim result As HtmlInputHidden
            Dim newControl As HtmlInputHidden = New HtmlInputHidden()
            hdnTokenSlno = newControl
            newControl.TemplateControl = Me
            DirectCast(newControl, IAttributeAccessor).SetAttribute("type", "hidden")
            newControl.ID = "hdnTokenSlno"
            result = newControl
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnTokencallno() As HtmlInputHidden
            Dim result As HtmlInputHidden
            Dim newControl As HtmlInputHidden = New HtmlInputHidden()
            hdnTokencallno = newControl
            newControl.TemplateControl = Me
            DirectCast(newControl, IAttributeAccessor).SetAttribute("type", "hidden")
            newControl.ID = "hdnTokencallno"
            result = newControl
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnTokenTYpee() As HtmlInputHidden
            Dim result As HtmlInputHidden
            Dim newControl As HtmlInputHidden = New HtmlInputHidden()
            hdnTokenTYpee = newControl
            newControl.TemplateControl = Me
            DirectCast(newControl, IAttributeAccessor).SetAttribute("type", "hidden")
            newControl.ID = "hdnTokenTYpee"
            result = newControl
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnServCall() As Button
            Dim result As Button
            Dim newControl As Button = New Button()
            btnServCall = newControl
            newControl.TemplateControl = Me
            newControl.ApplyStyleSheetSkin(Me)
            newControl.ID = "btnServCall"
            ' The button is rendered into the page but not shown. Any click on it, including one
            ' raised from script, is an asynchronous postback because __BuildControl__control4
            ' registers it as a trigger.
            DirectCast(newControl, IAttributeAccessor).SetAttribute("Style", "display: none;")
            result = newControl
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnSetResetCounter() As Button
            Dim result As Button
            Dim newControl As Button = New Button()
            btnSetResetCounter = newControl
            newControl.TemplateControl = Me
            newControl.ApplyStyleSheetSkin(Me)
            newControl.ID = "btnSetResetCounter"
            ' Hidden like btnServCall but absent from the trigger list. It sits inside the panel's
            ' content, and ChildrenAsTriggers defaults to True, so its clicks also post back
            ' asynchronously.
            DirectCast(newControl, IAttributeAccessor).SetAttribute("Style", "display: none;")
            result = newControl
            Return result
        End Function

        ''' <summary>
        ''' Fills UpdPnl's content template in document order, so moving a builder call moves that
        ''' control in the rendered HTML. The resource literals continue the head's chunks: 6872 +
        ''' 1736 = 8608, 8608 + 597 = 9205, 9205 + 1419 = 10624, 10624 + 299 = 10923.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control2(ByVal __ctrl As Control)
            Dim headerLabel, totalCountLabel As HtmlGenericControl
            Dim tokenSlnoHidden, tokenCallNoHidden, tokenTypeHidden As HtmlInputHidden
            Dim servCallButton, setResetButton As Button
            Dim tokensDiv As HtmlGenericControl
            Dim tokenPopUpHidden As HtmlInputHidden
            Dim counterRoomsSelect As HtmlSelect
            Dim counterSetResetDiv As HtmlGenericControl
            Dim defaultCounterHidden As HtmlInputHidden
            Dim arrivedButton As ImageButton
            Dim skipTextArea As HtmlTextArea
            Dim servSkipButton As Button
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div id=""MainDisplayDiv"" style=""width: 100%;"">" & vbCrLf & "                <!--Top Heading Portion-->" & vbCrLf & "                <div class=""TokenCallTitle"">" & vbCrLf & "                    "))
            headerLabel = __BuildControllblHeader()
            parser.AddParsedSubObject(headerLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </div>" & vbCrLf & "                <!--Loading the Tokens to the Page-->" & vbCrLf & "                "))
            tokensDiv = __BuildControlDivTokens()
            parser.AddParsedSubObject(tokensDiv)
            ' The markup between DivTokens and hidTokenPopUp comes from the string resource, not
            ' an inline string. Its offsets must stay in step with that resource.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6872, 1736, True))
            tokenPopUpHidden = __BuildControlhidTokenPopUp()
            parser.AddParsedSubObject(tokenPopUpHidden)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(8608, 597, True))
            counterRoomsSelect = __BuildControlCMBOPcounterRooms()
            parser.AddParsedSubObject(counterRoomsSelect)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td>" & vbCrLf & "                             "))
            counterSetResetDiv = __BuildControldivCounterSetReset()
            parser.AddParsedSubObject(counterSetResetDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            defaultCounterHidden = __BuildControlhidDfltCounter()
            parser.AddParsedSubObject(defaultCounterHidden)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9205, 1419, True))
            arrivedButton = __BuildControlbtnArrived()
            parser.AddParsedSubObject(arrivedButton)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(10624, 299, True))
            skipTextArea = __BuildControltxtSkip()
            parser.AddParsedSubObject(skipTextArea)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <div style=""float: right; margin-top: 0px;"">" & vbCrLf & "                                    " & vbCrLf & "                                    "))
            servSkipButton = __BuildControlbtnServSkip()
            parser.AddParsedSubObject(servSkipButton)
            ' This is the last chunk the page uses; it ends at 10923 + 1328 = 12251.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(10923, 1328, True))
            totalCountLabel = __BuildControllblTotTknCnt()
            parser.AddParsedSubObject(totalCountLabel)
            ' Closes the MainDisplayDiv opened at the start of the template. The hidden fields and
            ' buttons added after this point sit outside that div but still inside the panel.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & "                </div>" & vbCrLf & "            </div>" & vbCrLf & "            "))
            tokenSlnoHidden = __BuildControlhdnTokenSlno()
            parser.AddParsedSubObject(tokenSlnoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            tokenCallNoHidden = __BuildControlhdnTokencallno()
            parser.AddParsedSubObject(tokenCallNoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "              "))
            tokenTypeHidden = __BuildControlhdnTokenTYpee()
            parser.AddParsedSubObject(tokenTypeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            servCallButton = __BuildControlbtnServCall()
            parser.AddParsedSubObject(servCallButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            setResetButton = __BuildControlbtnSetResetCounter()
            parser.AddParsedSubObject(setResetButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            " & vbCrLf & "        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As AsyncPostBackTrigger
            Dim result As AsyncPostBackTrigger
            Dim newTrigger As AsyncPostBackTrigger = New AsyncPostBackTrigger()
            ' ControlID is matched by name when the panel resolves its triggers. Renaming
            ' btnServCall's ID therefore requires changing this string as well.
            newTrigger.ControlID = "btnServCall"
            newTrigger.EventName = "Click"
            result = newTrigger
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As AsyncPostBackTrigger
            Dim result As AsyncPostBackTrigger
            Dim newTrigger As AsyncPostBackTrigger = New AsyncPostBackTrigger()
            ' Same name-based binding as above, for the Skip button's Click event.
            newTrigger.ControlID = "btnServSkip"
            newTrigger.EventName = "Click"
            result = newTrigger
            Return result
        End Function

        ''' <summary>
        ''' Adds the two triggers to the panel's trigger collection. Both are asynchronous, so
        ''' neither causes a full-page postback.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control3(ByVal __ctrl As UpdatePanelTriggerCollection)
            Dim servCallTrigger As AsyncPostBackTrigger = __BuildControl__control4()
            __ctrl.Add(servCallTrigger)
            Dim servSkipTrigger As AsyncPostBackTrigger = __BuildControl__control5()
            __ctrl.Add(servSkipTrigger)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlUpdPnl() As UpdatePanel
            Dim result As UpdatePanel
            Dim newControl As UpdatePanel = New UpdatePanel()
            UpdPnl = newControl
            ' The panel receives a template builder, not the controls themselves. The fields set
            ' by __BuildControl__control2, such as DivTokens and btnArrived, stay Nothing until
            ' the panel instantiates its template.
            newControl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control2))
            newControl.ID = "UpdPnl"
            ' Triggers are attached as the panel is built, before it joins the form, so they exist
            ' when the panel registers with the ScriptManager.
            __BuildControl__control3(newControl.Triggers)
            result = newControl
            Return result
        End Function

        ''' <summary>
        ''' Builds the server form. It holds the ScriptManager, then the hidden token-generation
        ''' field, then the UpdatePanel, separated by whitespace literals.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim result As HtmlForm
            Dim newForm As HtmlForm = New HtmlForm()
            form1 = newForm
            newForm.TemplateControl = Me
            newForm.ID = "form1"
            Dim scriptMgrCtrl As ScriptManager
            Dim tokenGenTypeHidden As HtmlInputHidden
            Dim updPanel As UpdatePanel
            Dim parser As IParserAccessor = newForm
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            scriptMgrCtrl = __BuildControlScriptMgr()
            parser.AddParsedSubObject(scriptMgrCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            tokenGenTypeHidden = __BuildControlhdnTokengenType()
            parser.AddParsedSubObject(tokenGenTypeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            updPanel = __BuildControlUpdPnl()
            parser.AddParsedSubObject(updPanel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            result = newForm
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent2(ByVal __ctrl As Control)
            Dim pageForm As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            ' The message div is placed before the form, outside the server form and the
            ' UpdatePanel. Partial postbacks never re-render it.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "     <div id=""divMessage"" class=""divNormalMessage"" style=""display: none"">" & vbCrLf & "    </div>" & vbCrLf & "    "))
            pageForm = __BuildControlform1()
            parser.AddParsedSubObject(pageForm)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As tv_tokencall_aspx)
            ' The master page must be set here, before the content templates are added. The keys
            ' "head" and "ContentPlaceHolder1" must match ContentPlaceHolder IDs in that master
            ' page, or the content has nowhere to go.
            __ctrl.MasterPageFile = "~/TV/DisplaySystem.master"
            ' Runs before any content is built, so culture settings apply to everything that
            ' follows.
            InitializeCulture()
            AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
            AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent2)))
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            ' These two line breaks are the page's only direct children. The visible content
            ' arrives through the master page's placeholders.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Points the page at the shared resource, starting at offset 0, before the tree is
            ' built. The resource-based literals and the head render both read from it.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            ' Registers the file list wrapped in the constructor for this request.
            AddWrappedFileDependencies(__fileDependencies)
            ' ValidateInput marks the request collections for validation. The check happens when a
            ' collection is first read, for example when Request("CallFrom") is evaluated during
            ' rendering.
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Constant hash returned to the framework to identify this page type; it does not
            ' depend on request or instance state.
            Return 1550620761
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            ' Hands the request to the base Page, which runs the full page lifecycle, including
            ' FrameworkInitialize above.
            MyBase.ProcessRequest(context)
        End Sub

    End Class
End Namespace
