Namespace Passwordstate
    Public Class User

        ''' <summary>
        ''' Stores the SecurID user name of the signed-in user's account, the one whose UserID is
        ''' Session("UserID").
        ''' </summary>
        Public Shared Sub UpdateSecurIDUsername(ByVal SecurIDUsername As String)
            Dim dataFile As String = HttpContext.Current.Server.MapPath("~/App_Data/Passwordstate.xml")
            Dim data = XDocument.Load(dataFile)
            For Each account In data.Root.<Users>.<User>.Where(Function(u) u.@UserID = HttpContext.Current.Session("UserID"))
                account.@SecurIDUsername = SecurIDUsername
            Next
            data.Save(dataFile)
        End Sub

    End Class
End Namespace
