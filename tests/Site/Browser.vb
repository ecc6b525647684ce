Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' A visitor of the site that tests/run starts (SITE_URL, its database at SITE_DB): it keeps its cookies,
''' and posts a page's form back with the page's hidden fields, as a browser does.
''' </summary>
Public Class Browser
    Public Shared ReadOnly Site As String = Environment.GetEnvironmentVariable("SITE_URL")
    Public Shared ReadOnly DatabaseFile As String = Environment.GetEnvironmentVariable("SITE_DB")
    Public Shared ReadOnly SiteProcess As String = Environment.GetEnvironmentVariable("SITE_PID")
    Private Const Prefix As String = "ctl00$ContentPlaceHolder1$"
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New Net.CookieContainer})
    Public Page As String = ""
    Public Url As Uri
    ''' <summary>Whether the site held its database open more often after the last page than before it.</summary>
    Public LeftConnectionsOpen As Boolean

    Public Shared Function SignedIn(ByVal user As String) As Browser
        Dim browser As New Browser
        browser.Open("Account/Login.aspx")
        browser.Click("btnLogin", "txtUserName", user, "txtPassword", user & "123")
        Return browser
    End Function

    Public Function Open(ByVal path As String) As String
        Return Send(Function() client.GetAsync(Site & "/" & path))
    End Function

    ''' <summary>Clicks a button of the page, with pairs of control IDs and values.</summary>
    Public Function Click(ByVal button As String, ParamArray named() As String) As String
        Return Send(Function() client.PostAsync(Action(), New FormUrlEncodedContent(Fields(named.Concat({button, "x"}).ToArray(), {}))))
    End Function

    ''' <summary>Raises a postback event, as a grid's Select link does.</summary>
    Public Function PostBack(ByVal control As String, ByVal argument As String, ParamArray named() As String) As String
        Return Send(Function() client.PostAsync(Action(), New FormUrlEncodedContent(Fields(named, {"__EVENTTARGET", Prefix & control, "__EVENTARGUMENT", argument}))))
    End Function

    ''' <summary>Clicks a button with a file (a few bytes) in an upload control.</summary>
    Public Function Upload(ByVal button As String, ByVal fileControl As String, ByVal fileName As String, ParamArray named() As String) As String
        Dim form As New MultipartFormDataContent
        For Each pair In Fields(named.Concat({button, "x"}).ToArray(), {})
            form.Add(New StringContent(pair.Value), pair.Key)
        Next
        form.Add(New ByteArrayContent({137, 80, 78, 71}), Prefix & fileControl, fileName)
        Return Send(Function() client.PostAsync(Action(), form))
    End Function

    ''' <summary>The page's hidden fields, replaced by the given controls' values and the raw fields.</summary>
    Private Function Fields(ByVal named() As String, ByVal raw() As String) As List(Of KeyValuePair(Of String, String))
        Dim given = Enumerable.Range(0, named.Length \ 2).Select(Function(i) New KeyValuePair(Of String, String)(Prefix & named(2 * i), named(2 * i + 1))).
            Concat(Enumerable.Range(0, raw.Length \ 2).Select(Function(i) New KeyValuePair(Of String, String)(raw(2 * i), raw(2 * i + 1)))).ToList()
        ' As a browser does, only the first form's own fields: Mono's Server.Transfer at times goes on to
        ' render the first page's form after the new one.
        Dim form = Regex.Match(Page, "<form .*?</form>", RegexOptions.Singleline).Value
        Dim hidden = Regex.Matches(form, "<input type=""hidden""[^>]*>").Cast(Of Match)().
            Select(Function(m) New KeyValuePair(Of String, String)(Attribute(m.Value, "name"), Attribute(m.Value, "value")))
        Return hidden.Where(Function(pair) Not given.Any(Function(g) g.Key = pair.Key)).Concat(given).ToList()
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Return Net.WebUtility.HtmlDecode(Regex.Match(tag, "\b" & name & "=""([^""]*)""").Groups(1).Value)
    End Function

    ''' <summary>Where the page's form posts to.</summary>
    Private Function Action() As Uri
        Return New Uri(Url, Attribute(Regex.Match(Page, "<form [^>]*>").Value, "action"))
    End Function

    Private Function Send(ByVal request As Func(Of Threading.Tasks.Task(Of HttpResponseMessage))) As String
        Dim opened = OpenDatabaseFiles()
        Dim response = request().Result
        Url = response.RequestMessage.RequestUri
        Page = response.Content.ReadAsStringAsync().Result
        LeftConnectionsOpen = OpenDatabaseFiles() > opened
        Return Page
    End Function

    ''' <summary>How many times the site's process holds its database file open.</summary>
    Private Shared Function OpenDatabaseFiles() As Integer
        Return IO.Directory.GetFiles("/proc/" & SiteProcess & "/fd").Count(
            Function(fd)
                Dim target As New Text.StringBuilder(4096)
                Return Mono.Unix.Native.Syscall.readlink(fd, target) > 0 AndAlso target.ToString() = DatabaseFile
            End Function)
    End Function

    Public Shared Function Scalar(ByVal sql As String) As Object
        Return Database.Scalar(DatabaseFile, sql)
    End Function

    Public Shared Function Count(ByVal sql As String) As Long
        Return CLng(Scalar(sql))
    End Function
End Class
