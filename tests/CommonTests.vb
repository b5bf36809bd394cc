''' <summary>
''' Checks that ReturnBaseUserID strips a domain prefix and leaves an ID without one unchanged.
''' </summary>
Public Class CommonTests

    <Theory>
    <InlineData("HALO\jsmith", "jsmith")>
    <InlineData("jsmith", "jsmith")>
    Public Sub ReturnBaseUserIDDropsTheDomain(ByVal userID As String, ByVal baseUserID As String)
        Assert.Equal(baseUserID, Passwordstate.Common.ReturnBaseUserID(userID))
    End Sub

End Class
