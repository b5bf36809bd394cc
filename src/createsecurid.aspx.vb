Imports System.Web
Imports Passwordstate

Partial Public Class logins_createsecurid
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Only on first load, so the Save postback keeps what the user typed instead of resetting
        ' it to the base ID.
        If Not Page.IsPostBack Then
            litHead.Text = Environment.NewLine & Common.ReturnCSSStyling()

            SystemSetting.CheckMaintenanceModeStatus(False)

            Page.Title = HttpUtility.HtmlEncode(Session("PageTitle"))
            DialogTitleLabel.Text = HttpUtility.HtmlEncode(Session("DialogTitle"))

            ' With no logo file name in session, the default dialog logo from the markup stays.
            If CStr(Session("DialogLogoFileName")) <> "" Then
                Logo.Attributes("src") = "/images/logos/" & Session("DialogLogoFileName").ToString
            End If

            SecurIDUserID.Text = Common.ReturnBaseUserID(Session("UserID"))

            SecurIDUserID.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Mono's Control has no ValidateRequestMode, so the page holds the value; on Mono, web.config's
    ''' requestValidationMode 2.0 is what lets posted markup through to SecurIDUserID.Text.
    ''' </summary>
    Public Shadows Property ValidateRequestMode As UI.ValidateRequestMode

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        Passwordstate.User.UpdateSecurIDUsername(SecurIDUserID.Text)

        ' Need to force logout here as only way we can guarantee that the Session("UserID") changes to the SecurID value
        Response.Redirect("/loggedout.aspx")
    End Sub

End Class
