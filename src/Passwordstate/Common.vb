Namespace Passwordstate
    Public Class Common

        ''' <summary>
        ''' The site's own styling, built from the system settings, as markup for the page's head.
        ''' </summary>
        Public Shared Function ReturnCSSStyling() As String
            Dim settings = XDocument.Load(HttpContext.Current.Server.MapPath("~/App_Data/Passwordstate.xml")).Root.<SystemSettings>
            Return "<style type=""text/css"">.BaseColor { background-color: " & settings.@BaseColor & "; }</style>"
        End Function

        ''' <summary>
        ''' The user ID without its domain: "HALO\jsmith" gives "jsmith"; an ID with no domain stays as it is.
        ''' </summary>
        Public Shared Function ReturnBaseUserID(ByVal UserID As String) As String
            Return UserID.Substring(UserID.IndexOf("\") + 1)
        End Function

    End Class
End Namespace
