Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' Serves the site with the start command for the tests, and stops it after them.
''' </summary>
Public Class SiteFixture
    Implements IDisposable

    ''' <summary>
    ''' The server process started by the constructor; Dispose stops it and waits for it to exit.
    ''' </summary>
    Private ReadOnly site As Process

    Public Sub New()
        ' Goes four directories up from the test's output directory to reach the folder that holds
        ' start.sh and tests/bin.
        Dim root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
        ' With exec, bash replaces itself with start.sh, so site.Id is the script's own process
        ' and the TERM sent in Dispose reaches it; all output goes to tests/bin/site.log.
        site = Process.Start(New ProcessStartInfo("bash", "-c ""exec ./start.sh > tests/bin/site.log 2>&1""") With {.WorkingDirectory = root, .UseShellExecute = False})
        Dim deadline As DateTime = DateTime.Now.AddMinutes(3)
        Dim browser As New Browser()
        ' Polls the stylesheet once a second until it returns 200. It gives up after three
        ' minutes, or as soon as the server process exits.
        Do While DateTime.Now < deadline AndAlso Not site.HasExited
            Try
                browser.Open("/css/StyleSheet.css")
                If browser.Status = 200 Then Return
            Catch ex As WebException
            End Try
            Threading.Thread.Sleep(1000)
        Loop
        ' The fixture is never handed out when its constructor throws, so nothing else would stop
        ' the process.
        Dispose()
        Throw New Exception("The site did not start; see tests/bin/site.log.")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not site.HasExited Then Process.Start("kill", "-TERM " & site.Id).WaitForExit()
        site.WaitForExit()
    End Sub
End Class

''' <summary>
''' A browser's side of the site: keeps the session cookie, follows no redirect, and posts the
''' page's form back with its own hidden fields.
''' </summary>
Public Class Browser

    ''' <summary>
    ''' One container for all requests keeps the ASP.NET session cookie. The user that SignIn.aspx
    ''' puts into the session is then still there when ProfileSelection.aspx is requested.
    ''' </summary>
    Private ReadOnly cookies As New CookieContainer()
    Public Status As Integer
    Public Location As String
    Public Html As String

    Public Sub Open(ByVal path As String, Optional ByVal form As String = Nothing)
        Dim request As HttpWebRequest = WebRequest.Create("http://127.0.0.1:8080" & path)
        request.CookieContainer = cookies
        ' Redirects are left unfollowed so tests can check the 302 status and its Location
        ' themselves.
        request.AllowAutoRedirect = False
        If form IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            Using writer As New StreamWriter(request.GetRequestStream())
                writer.Write(form)
            End Using
        End If
        Dim response As HttpWebResponse
        Try
            response = request.GetResponse()
        Catch ex As WebException When ex.Response IsNot Nothing
            response = ex.Response
        End Try
        Using response
            Status = response.StatusCode
            Location = response.Headers("Location")
            Using reader As New StreamReader(response.GetResponseStream())
                Html = reader.ReadToEnd()
            End Using
        End Using
    End Sub

    Public Sub PressContinue(ByVal account As String)
        Dim form As String = ""
        ' Collects the page's hidden state fields, named with a double underscore, so the post is
        ' accepted as a postback. The pattern only matches the exact attribute order type, name,
        ' id, value.
        For Each field As Match In Regex.Matches(Html, "<input type=""hidden"" name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            form &= field.Groups(1).Value & "=" & Uri.EscapeDataString(field.Groups(2).Value) & "&"
        Next
        ' Sending the button's name and value is what makes the page treat the post as a Continue
        ' click.
        Open("/ProfileSelection.aspx", form & "uxAccount=" & Uri.EscapeDataString(account) & "&uxhdParentid=&uxContinue=Continue")
    End Sub

    Public Function SelectedProfile() As String
        ' Gives an empty string when no option is marked selected, because a failed match has an
        ' empty group.
        Return Regex.Match(Html, "<option selected=""selected"" value=""([^""]*)""").Groups(1).Value
    End Function
End Class

Public Class ProfileSelectionTests
    Implements IClassFixture(Of SiteFixture)

    ''' <summary>
    ''' The first request sets the session user and answers with a redirect. Open does not follow
    ''' it, so the second call requests its Location by hand.
    ''' </summary>
    Private Shared Function SignIn(ByVal userId As Integer) As Browser
        Dim browser As New Browser()
        browser.Open("/SignIn.aspx?UserId=" & userId)
        browser.Open(browser.Location)
        Return browser
    End Function

    <Fact>
    Public Sub OpeningThePageListsTheProfilesWithTheMarkedDefaultPicked()
        ' These expectations depend on the help-desk data: user 1 has profiles 101 and 102, and
        ' 102 is the one marked default.
        Dim browser As Browser = SignIn(1)
        Assert.Matches("<title>\s*Northwind Internet Banking\s*</title>", browser.Html)
        Assert.Contains("<span id=""uxCompanyName""> Northwind Internet Banking</span>", browser.Html)
        Assert.Contains("<span id=""lblPoweredBy"">Powered by TrustBankCBS</span>", browser.Html)
        Assert.Matches("<option value=""Select"">Select</option>\s*<option value=""101"">Retail Savings</option>\s*<option selected=""selected"" value=""102"">Corporate Current</option>\s*</select>", browser.Html)
    End Sub

    <Fact>
    Public Sub ContinueWithAFullySetUpProfileOpensAccountDetails()
        Dim browser As Browser = SignIn(1)
        browser.PressContinue("101")
        Assert.Equal(302, browser.Status)
        Assert.Equal("/AccountDetails.aspx", browser.Location)
    End Sub

    <Fact>
    Public Sub WithNoProfileMarkedDefaultTheFirstIsPicked()
        ' User 2 has no profile marked default, so the first, 201, is picked.
        Assert.Equal("201", SignIn(2).SelectedProfile())
    End Sub

    <Fact>
    Public Sub ContinueOnAProfileWithNoHostRowKeepsTheListAndThePick()
        Dim browser As Browser = SignIn(2)
        browser.PressContinue("202")
        Assert.Equal(200, browser.Status)
        Assert.Equal("202", browser.SelectedProfile())
        ' Three options: the Select placeholder plus user 2's two profiles.
        Assert.Equal(3, Regex.Matches(browser.Html, "<option ").Count)
    End Sub

    <Fact>
    Public Sub ContinueOnAProfileWithoutAHostTypeCodeOpensTheErrorPage()
        Dim browser As Browser = SignIn(2)
        browser.PressContinue("201")
        Assert.Equal(302, browser.Status)
        Assert.Equal("/Error.aspx?id=Please+configure+the+Host+Account+Type+Code", browser.Location)
    End Sub

    <Fact>
    Public Sub FailuresShowTheirMessageInAnAlert()
        ' A fresh browser has no session cookie, so the page runs with no signed-in user.
        Dim visitor As New Browser()
        visitor.Open("/ProfileSelection.aspx")
        Assert.Contains("alert(""Object reference not set to an instance of an object", visitor.Html)
        Dim browser As Browser = SignIn(1)
        browser.PressContinue("Select")
        Assert.Contains("alert(""Conversion from string \""Select\"" to type \u0027Integer\u0027 is not valid."");", browser.Html)
    End Sub
End Class
