Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP

    Public Class pp_forgotpassword_aspx
        Inherits Global.PP_Forgotpassword

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' The virtual path is set on every instance, while the shared fields below are filled
            ' only once.
            Me.AppRelativeVirtualPath = "~/PP/Forgotpassword.aspx"
            ' Only the first instance built in the app domain reads the string resource and wraps
            ' the dependency list; later instances reuse the shared fields.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' A Visual Basic array declared with upper bound 1 has two slots, index 0 and 1,
                ' one for each file below.
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/PP/Forgotpassword.aspx"
                dependencies(1) = "~/PP/Forgotpassword.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False means handlers are not wired up by method name such as Page_Load, so
        ''' event code must use Handles clauses, as btnreset_ServerClick does.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlTitle
            ' The title element is created with no text, so the page renders an empty title.
            Dim ctrl As New HtmlTitle()
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlLink
            Dim ctrl As New HtmlLink()
            ' The path is relative, so the browser resolves it against the folder the page is
            ' served from.
            ctrl.Href = "css/inner_css.css"
            ' HtmlLink has no properties for rel or type, so they are written as plain attributes
            ' through IAttributeAccessor.
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "css/buttons.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "css/responsive.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "css/style.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            ' HtmlHead is constructed with the tag name it renders.
            Dim ctrl As New HtmlHead("head")
            Dim title As HtmlTitle = __BuildControl__control3()
            Dim link1, link2, link3, link4 As HtmlLink
            ' AddParsedSubObject appends children in call order, and they render in that order:
            ' title, the four stylesheets, then a resource literal. Among rules of equal
            ' specificity, a later stylesheet wins over an earlier one.
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(title)
            link1 = __BuildControl__control4()
            parser.AddParsedSubObject(link1)
            link2 = __BuildControl__control5()
            parser.AddParsedSubObject(link2)
            link3 = __BuildControl__control6()
            parser.AddParsedSubObject(link3)
            link4 = __BuildControl__control7()
            parser.AddParsedSubObject(link4)
            ' The literal is read from the shared string resource, so SetStringResourcePointer
            ' must already have run, which FrameworkInitialize ensures before building the tree.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 340, True))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim ctrl As New ScriptManager()
            ' The page field is assigned here so event code can reach the control.
            ScriptManager1 = ctrl
            ctrl.ID = "ScriptManager1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtemail() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtemail = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ' The ID also serves as the control's post name, so the typed value comes back to
            ' txtemail.Value on postback.
            ctrl.ID = "txtemail"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:50%;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivMessage() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divMessage = ctrl
            ctrl.ID = "divMessage"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "divMessage")
            ' The div starts hidden; the click handler shows it by adding display: block, which
            ' replaces this inline value.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
            Dim parser As IParserAccessor = ctrl
            ' This default text is shown only if the handler never sets InnerText; each handler
            ' branch overwrites it.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            Password reset link has been sent to your registered email id" & vbCrLf & "                            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnreset() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            btnreset = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnreset"
            ' btnreset renders hidden, yet its ServerClick is what runs btnreset_ServerClick; the
            ' visible reset element added in divActFailed runs the client function ResetPass
            ' instead.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 120px; display: none; padding: 10px 50px;")
            ctrl.Value = "Reset"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "ActionButton")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(340, 351, True))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControldivLoadMessage() As UpdateProgress
            Dim ctrl As New UpdateProgress()
            divLoadMessage = ctrl
            ' Wrapping the method in CompiledTemplateBuilder defers building the progress content
            ' until the template is instantiated, instead of building it here.
            ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control9))
            ctrl.ID = "divLoadMessage"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivActFailed() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divActFailed = ctrl
            ' Because this div is created inside a template, it is pointed at the page as its
            ' TemplateControl so resource and URL resolution go through the page.
            ctrl.TemplateControl = Me
            ctrl.ID = "divActFailed"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "content_box")
            Dim emailBox As HtmlInputText
            Dim messageDiv As HtmlGenericControl
            Dim resetButton As HtmlInputButton
            Dim progress As UpdateProgress
            Dim parser As IParserAccessor = ctrl
            ' Resource markup comes before the email box, then literal markup, the message div,
            ' the visible reset element, the hidden server button and the progress area, in that
            ' order.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(691, 557, True))
            emailBox = __BuildControltxtemail()
            parser.AddParsedSubObject(emailBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            </article>" & vbCrLf & "            <br />" & vbCrLf & "            "))
            messageDiv = __BuildControldivMessage()
            parser.AddParsedSubObject(messageDiv)
            ' This plain markup element is the visible Reset Password control; it posts nothing
            ' itself and only calls the client function ResetPass.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <br />" & vbCrLf & "                             " & vbCrLf & "             <div class=""ActionButton FLT MT10 ML20"" id=""btnre"" onclick=""ResetPass();""> Reset Password <img src=""Img/Reset.png"" width=""24"" alt="""" /></div>" & vbCrLf & "            " & vbCrLf & "            "))
            resetButton = __BuildControlbtnreset()
            parser.AddParsedSubObject(resetButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "            <div style=""width: 100%; text-align: center; padding: 25px; background-color: #ECECEC;box-sizing: border-box;"">" & vbCrLf & "                       "))
            progress = __BuildControldivLoadMessage()
            parser.AddParsedSubObject(progress)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            </div>" & vbCrLf & "            <br />" & vbCrLf & "    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control8(__ctrl As Control)
            Dim actFailed As HtmlGenericControl
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            actFailed = __BuildControldivActFailed()
            parser.AddParsedSubObject(actFailed)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "       "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            Dim ctrl As New UpdatePanel()
            UpdatePanel1 = ctrl
            ' Content inside the panel's template can be refreshed by partial postbacks managed by
            ' ScriptManager1.
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control8))
            ctrl.ID = "UpdatePanel1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim ctrl As New HtmlForm()
            form1 = ctrl
            ctrl.ID = "form1"
            Dim scriptManager As ScriptManager
            Dim panel As UpdatePanel
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "     <div class=""HeaderDiv LGShadow"">" & vbCrLf & "            <img src=""img/slides/Header.png"" style=""width:100%"" />" & vbCrLf & "        </div>" & vbCrLf & "     "))
            ' The ScriptManager is added to the form before the UpdatePanel, because an
            ' UpdatePanel needs a ScriptManager that comes before it on the page.
            scriptManager = __BuildControlScriptManager1()
            parser.AddParsedSubObject(scriptManager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "     "))
            panel = __BuildControlUpdatePanel1()
            parser.AddParsedSubObject(panel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As pp_forgotpassword_aspx)
            ' Culture is initialized before any controls are created, so they are built under the
            ' request's culture settings.
            InitializeCulture()
            Dim head As HtmlHead
            Dim form As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            head = __BuildControl__control2()
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            form = __BuildControlform1()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base initialization runs first, then the resource pointer is set, then the tree
            ' is built; the order matters because the resource literals read through that pointer.
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            ' The .aspx file and its code file, wrapped once in the constructor, are registered as
            ' file dependencies of this response.
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Request validation is switched on, so posted form or query values that the framework
            ' judges dangerous raise an HttpRequestValidationException when they are read.
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' A fixed value is returned for the page type instead of being computed per instance.
            Return -1279343952
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
