''' <summary>
''' The dialog's jobs, through the host that site.sh starts (SITE_URL) and the copy of the site that
''' it serves (SITE_DIR).
''' </summary>
Public Class DialogTests

    Private ReadOnly Cookies As New CookieContainer()
    ''' <summary>
    ''' Points into the copy of the site that the host serves, so SetSetting changes what the
    ''' running site reads and the save test can read back what the site wrote.
    ''' </summary>
    Private ReadOnly DataFile As String = Path.Combine(Environment.GetEnvironmentVariable("SITE_DIR"), "App_Data", "Passwordstate.xml")

    ''' <summary>Sends a GET, or a POST of the form when one is given, without following redirects.</summary>
    Private Function Send(ByVal address As String, Optional ByVal form As String = Nothing) As HttpWebResponse
        Dim request = CType(WebRequest.Create(Environment.GetEnvironmentVariable("SITE_URL") & address), HttpWebRequest)
        request.CookieContainer = Cookies
        ' Redirects are left unfollowed so tests can check the Location header themselves.
        request.AllowAutoRedirect = False
        If form IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            ' The form goes out exactly as given, so callers must URL-encode each value.
            Using writer As New StreamWriter(request.GetRequestStream())
                writer.Write(form)
            End Using
        End If
        ' An error status raises a WebException here and fails the test, while a redirect comes
        ' back as an ordinary response.
        Return CType(request.GetResponse(), HttpWebResponse)
    End Function

    ''' <summary>Signs in through the stand-in as the user and opens the dialog.</summary>
    Private Function Open(ByVal userID As String) As HttpWebResponse
        ' Only the session cookie from the sign-in matters, so its response is closed at once to
        ' free the connection.
        Send("/signin.ashx?UserID=" & Uri.EscapeDataString(userID) & "&DialogTitle=Set%20SecurID").Close()
        Return Send("/logins/createsecurid.aspx")
    End Function

    Private Function OpenDialog(ByVal userID As String) As String
        Using response = Open(userID), reader As New StreamReader(response.GetResponseStream())
            Return reader.ReadToEnd()
        End Using
    End Function

    Private Sub SetSetting(ByVal name As String, ByVal value As String)
        Dim data = XDocument.Load(DataFile)
        ' First throws if the file has no SystemSettings element, and SetAttributeValue adds the
        ' attribute when it is missing.
        data.Root.<SystemSettings>.First().SetAttributeValue(name, value)
        data.Save(DataFile)
    End Sub

    <Fact>
    Public Sub OpeningTheDialogShowsTheBaseUserIDAndTheTitle()
        Dim page = OpenDialog("HALO\jsmith")
        ' "HALO\jsmith" shows as "jsmith" once the domain is dropped.
        Assert.Contains("value=""jsmith"" name=""SecurIDUserID""", page)
        Assert.Contains("<span id=""DialogTitleLabel"">Set SecurID</span>", page)
        Assert.Contains("<img src=""/images/logos/dialog_logo.png"" id=""Logo""", page)
    End Sub

    <Fact>
    Public Sub TheStylingCarriesTheConfiguredColour()
        SetSetting("BaseColor", "#123456")
        Assert.Contains(".BaseColor { background-color: #123456; }", OpenDialog("HALO\jsmith"))
    End Sub

    <Fact>
    Public Sub SaveStoresTheSecurIDUsernameAndLogsOut()
        ' The value holds markup, so the test also shows that it is stored exactly as typed.
        Dim form = "__EVENTTARGET=SaveButton&SecurIDUserID=" & Uri.EscapeDataString("<b>x</b>")
        ' Copies the page's view state and event validation fields into the postback, so the site
        ' accepts it as coming from the page it issued.
        For Each field As Match In Regex.Matches(OpenDialog("HALO\jsmith"), "name=""(__VIEWSTATE|__EVENTVALIDATION)"" id=""\w+"" value=""([^""]*)""")
            form &= "&" & field.Groups(1).Value & "=" & Uri.EscapeDataString(field.Groups(2).Value)
        Next
        Using response = Send("/logins/createsecurid.aspx", form)
            Assert.Equal("/loggedout.aspx", response.Headers("Location"))
        End Using
        Dim account = XDocument.Load(DataFile).Root.<Users>.<User>.First(Function(u) u.@UserID = "HALO\jsmith")
        Assert.Equal("<b>x</b>", account.@SecurIDUsername)
    End Sub

    <Fact>
    Public Sub MaintenanceModeSendsTheUserAway()
        SetSetting("MaintenanceMode", "True")
        Try
            Using response = Open("HALO\jsmith")
                Assert.Equal("/maintenance.aspx", response.Headers("Location"))
            End Using
        Finally
            ' Runs even when the assertion fails, so later tests against the same data file are
            ' not sent to the maintenance page.
            SetSetting("MaintenanceMode", "False")
        End Try
    End Sub

End Class
