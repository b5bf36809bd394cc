Namespace Passwordstate
    Public Class SystemSetting

        ''' <summary>
        ''' While the system is in maintenance mode, sends the user to the maintenance page, except
        ''' from admin pages.
        ''' </summary>
        Public Shared Sub CheckMaintenanceModeStatus(ByVal AdminPage As Boolean)
            Dim settings = XDocument.Load(HttpContext.Current.Server.MapPath("~/App_Data/Passwordstate.xml")).Root.<SystemSettings>
            If settings.@MaintenanceMode = "True" AndAlso Not AdminPage Then
                HttpContext.Current.Response.Redirect("/maintenance.aspx")
            End If
        End Sub

    End Class
End Namespace
