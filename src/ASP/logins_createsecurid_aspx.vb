' Builds the server control tree for the create-SecurID dialog page by hand. The head gets an
' icon, a stylesheet, scripts and a title, and the form gets script and AJAX managers, a disabled
' timer, the dialog title label, the logo, the user ID text box, a Save link button, a
' required-field validator and a validation summary. FrameworkInitialize drives the build by
' pointing the page at the shared string resource and calling __BuildControlTree, which calls the
' head and form builders, which in turn call one builder per control. Each builder also stores its
' control in the matching base-class field, so the Page_Load and SaveButton_Click handlers in
' logins_createsecurid can read and set it. Static markup between controls comes from inline
' literals or from slices of the string resource, and the order of the AddParsedSubObject calls is
' the order in which the page renders.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Derives from logins_createsecurid, which holds the event handlers; this class only supplies
    ''' the control tree, the file dependencies and the request settings.
    ''' </summary>
    Public Class logins_createsecurid_aspx
        Inherits Global.logins_createsecurid

        ''' <summary>
        ''' Set once the first instance has loaded the string resource and the dependency list;
        ''' later instances skip that work and reuse the two shared fields below.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the page's static markup text. The offsets passed to
        ''' CreateResourceBasedLiteralControl index into it, so it must be set through
        ''' SetStringResourcePointer before the tree is built.
        ''' </summary>
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/logins/createsecurid.aspx"
            ' Only the first construction in the application domain fills the shared fields, and
            ' the flag is set last, after both values are ready.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' Dim dependencies(1) gives two slots, indexes 0 and 1, one for the markup file
                ' and one for its code file.
                Dim dependencies(1) As String
                dependencies(0) = "~/logins/createsecurid.aspx"
                dependencies(1) = "~/logins/createsecurid.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                ' False turns off name-based wiring of page events, so handlers run only through
                ' Handles clauses such as Page_Load's Handles Me.Load and SaveButton_Click's
                ' Handles SaveButton.Click.
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlLink
            Dim link As New HtmlLink()
            ' HtmlLink has no typed properties for rel and type, so they are written through
            ' IAttributeAccessor and render exactly as given.
            CType(link, IAttributeAccessor).SetAttribute("rel", "shortcut icon")
            CType(link, IAttributeAccessor).SetAttribute("type", "image/x-icon")
            link.Href = "~/images/favicon.ico"
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "~/App_Themes/stylesheet-8000.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlTitle
            ' Left empty here; Page_Load fills Page.Title from the session on the first request.
            Dim title As New HtmlTitle()
            Return title
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllitHead() As Literal
            Dim headLiteral As New Literal()
            ' Stored in the base page's field so Page_Load can put the CSS styling text into it.
            litHead = headLiteral
            headLiteral.ID = "litHead"
            Return headLiteral
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlHead1() As HtmlHead
            Dim pageHead As New HtmlHead("head")
            Head1 = pageHead
            pageHead.ID = "Head1"
            Dim iconLink As HtmlLink = __BuildControl__control2()
            Dim styleLink As HtmlLink
            Dim title As HtmlTitle
            Dim headLiteral As Literal
            Dim parser As IParserAccessor = pageHead
            parser.AddParsedSubObject(iconLink)
            styleLink = __BuildControl__control3()
            parser.AddParsedSubObject(styleLink)
            ' The script tags are emitted as raw text, so jQuery comes before the library script
            ' in document order.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/jquery-1.9.1.min.js""></script>" & vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/cs_library-8000.min.js""></script>" & vbCrLf & "    "))
            title = __BuildControl__control4()
            parser.AddParsedSubObject(title)
            headLiteral = __BuildControllitHead()
            parser.AddParsedSubObject(headLiteral)
            ' Head content after litHead comes from the string resource, characters 0 to 799; the
            ' form's slices continue from offset 800.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 800, True))
            Return pageHead
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadScriptManager1() As Telerik.Web.UI.RadScriptManager
            Dim scriptManager As New Telerik.Web.UI.RadScriptManager()
            RadScriptManager1 = scriptManager
            scriptManager.ID = "RadScriptManager1"
            ' The timeout is in seconds, so 3600 lets an asynchronous postback run for up to one
            ' hour.
            scriptManager.AsyncPostBackTimeout = 3600
            Return scriptManager
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlTimer1() As System.Web.UI.Timer
            Dim pageTimer As New System.Web.UI.Timer()
            Timer1 = pageTimer
            pageTimer.ID = "Timer1"
            ' The interval is in milliseconds, so 1000 means a one-second tick, but the timer
            ' starts disabled and sends no ticks until code sets Enabled to True.
            pageTimer.Interval = 1000
            pageTimer.Enabled = False
            Return pageTimer
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadAjaxManager1() As Telerik.Web.UI.RadAjaxManager
            Dim ajaxManager As New Telerik.Web.UI.RadAjaxManager()
            RadAjaxManager1 = ajaxManager
            ajaxManager.ApplyStyleSheetSkin(Me)
            ajaxManager.ID = "RadAjaxManager1"
            ' Set as a raw attribute string rather than a typed property, with the same 3600 value
            ' as the script manager.
            CType(ajaxManager, IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")
            Return ajaxManager
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDialogTitleLabel() As Label
            Dim titleLabel As New Label()
            DialogTitleLabel = titleLabel
            titleLabel.ApplyStyleSheetSkin(Me)
            titleLabel.ID = "DialogTitleLabel"
            Return titleLabel
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLogo() As HtmlImage
            Dim logoImage As New HtmlImage()
            Logo = logoImage
            logoImage.ID = "Logo"
            ' Default logo; Page_Load replaces the src attribute when
            ' Session("DialogLogoFileName") is non-empty.
            logoImage.Src = "/images/logos/dialog_logo.png"
            logoImage.Alt = ""
            logoImage.Border = 0
            Return logoImage
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlSecurIDUserID() As TextBox
            Dim userIdBox As New TextBox()
            SecurIDUserID = userIdBox
            userIdBox.ApplyStyleSheetSkin(Me)
            userIdBox.ID = "SecurIDUserID"
            userIdBox.Width = New Unit(270.0, UnitType.Pixel)
            userIdBox.TextMode = TextBoxMode.SingleLine
            ' Pressing Enter (key code 13) calls the page script function clickSaveButton and
            ' returns false, so the browser does not submit the form on its own.
            CType(userIdBox, IAttributeAccessor).SetAttribute("onkeydown", "if (event.keyCode == 13) { clickSaveButton(); return false; }")
            Return userIdBox
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlSaveButton() As LinkButton
            Dim saveLink As New LinkButton()
            ' SaveButton_Click's Handles clause binds to this field, so assigning it is what
            ' attaches the click handler.
            SaveButton = saveLink
            saveLink.ApplyStyleSheetSkin(Me)
            saveLink.ID = "SaveButton"
            saveLink.CssClass = "stLink2"
            saveLink.Text = "Save"
            CType(saveLink, IAttributeAccessor).SetAttribute("style", "margin-left: 8px;")
            Return saveLink
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRequiredFieldValidator1() As RequiredFieldValidator
            Dim validator As New RequiredFieldValidator()
            RequiredFieldValidator1 = validator
            validator.ApplyStyleSheetSkin(Me)
            validator.ID = "RequiredFieldValidator1"
            ' Must match the text box ID set in __BuildControlSecurIDUserID, or the validator
            ' cannot find its target.
            validator.ControlToValidate = "SecurIDUserID"
            ' With Display set to None the message shows nowhere inline; it reaches the user only
            ' through ValidationSummary1.
            validator.Display = ValidatorDisplay.None
            validator.ErrorMessage = "SecurIDUserID is a required field"
            Return validator
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlValidationSummary1() As ValidationSummary
            Dim summary As New ValidationSummary()
            ValidationSummary1 = summary
            summary.ApplyStyleSheetSkin(Me)
            summary.ID = "ValidationSummary1"
            summary.Height = New Unit(67.0, UnitType.Pixel)
            ' Together with ShowSummary False, validation errors appear in a browser message box
            ' instead of a list on the page.
            summary.ShowMessageBox = True
            summary.ShowSummary = False
            Return summary
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim pageForm As New HtmlForm()
            form1 = pageForm
            pageForm.ID = "form1"
            Dim scriptManager As Telerik.Web.UI.RadScriptManager
            Dim pageTimer As System.Web.UI.Timer
            Dim ajaxManager As Telerik.Web.UI.RadAjaxManager
            Dim titleLabel As Label
            Dim logoImage As HtmlImage
            Dim userIdBox As TextBox
            Dim saveLink As LinkButton
            Dim validator As RequiredFieldValidator
            Dim summary As ValidationSummary
            Dim parser As IParserAccessor = pageForm
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            scriptManager = __BuildControlRadScriptManager1()
            parser.AddParsedSubObject(scriptManager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "     "))
            pageTimer = __BuildControlTimer1()
            parser.AddParsedSubObject(pageTimer)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            ajaxManager = __BuildControlRadAjaxManager1()
            parser.AddParsedSubObject(ajaxManager)
            ' The resource slices follow each other with no gap: 800+518=1318, 1318+472=1790,
            ' 1790+1266=3056, and 3056+461 ends at 3517. Changing one length therefore shifts
            ' every later offset.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(800, 518, True))
            titleLabel = __BuildControlDialogTitleLabel()
            parser.AddParsedSubObject(titleLabel)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1318, 472, True))
            logoImage = __BuildControlLogo()
            parser.AddParsedSubObject(logoImage)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1790, 1266, True))
            userIdBox = __BuildControlSecurIDUserID()
            parser.AddParsedSubObject(userIdBox)
            ' Two non-breaking spaces separate the text box from the Save link.
            parser.AddParsedSubObject(New LiteralControl("&nbsp;&nbsp;" & vbCrLf & "                                                "))
            saveLink = __BuildControlSaveButton()
            parser.AddParsedSubObject(saveLink)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3056, 461, True))
            validator = __BuildControlRequiredFieldValidator1()
            parser.AddParsedSubObject(validator)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "     "))
            summary = __BuildControlValidationSummary1()
            parser.AddParsedSubObject(summary)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            Return pageForm
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As logins_createsecurid_aspx)
            ' Set before any child control is added, so view state for this page is always
            ' encrypted.
            __ctrl.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
            ' Runs before any control is created, so culture settings are in place for the whole
            ' tree.
            InitializeCulture()
            Dim pageHead As HtmlHead
            Dim pageForm As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            ' The tree opens with the html element, and the head and form are added between
            ' literal text, so the rendered order matches the markup.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            pageHead = __BuildControlHead1()
            parser.AddParsedSubObject(pageHead)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body class=""BaseColor"">" & vbCrLf))
            pageForm = __BuildControlform1()
            parser.AddParsedSubObject(pageForm)
            parser.AddParsedSubObject(New LiteralControl("            " & vbCrLf & "</body>" & vbCrLf & "</html>"))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Must come before __BuildControlTree, since every CreateResourceBasedLiteralControl
            ' call reads from the resource set here.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Assigns the ValidateRequestMode property that logins_createsecurid declares with
            ' Shadows, so the value lands on the page's own property rather than on the base
            ' Control's.
            Me.ValidateRequestMode = ValidateRequestMode.Disabled
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a fixed constant; nothing in the class computes it.
            Return -783466993
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            ' Adds nothing, so the request is handled entirely by the base Page.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
