Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' A visitor of the site that tests/run starts (SITE_URL, its database at SITE_DB): it keeps its cookies,
''' and posts a page's form back with the page's hidden fields, as a browser does.
''' </summary>
Public Class Browser
    Public Shared ReadOnly Site As String = Environment.GetEnvironmentVariable("SITE_URL")
    Public Shared ReadOnly DatabaseFile As String = Environment.GetEnvironmentVariable("SITE_DB")
    Private Const Prefix As String = "ctl00$ContentPlaceHolder1$"
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New Net.CookieContainer})
    Public Page As String = ""
    Public Url As Uri

    Public Shared Function SignedIn(ByVal user As String) As Browser
        Dim browser As New Browser
        browser.Open("Account/Login.aspx")
        browser.Click("btnLogin", "txtUserName", user, "txtPassword", user & "123")
        Return browser
    End Function

    Public Function Open(ByVal path As String) As String
        Return Send(client.GetAsync(Site & "/" & path).Result)
    End Function

    ''' <summary>Clicks a button of the page, with pairs of control IDs and values.</summary>
    Public Function Click(ByVal button As String, ParamArray fields() As String) As String
        Return Post(fields.Concat({button, "x"}).ToArray(), Nothing)
    End Function

    ''' <summary>Raises a postback event, as a grid's Select link does.</summary>
    Public Function PostBack(ByVal control As String, ByVal argument As String, ParamArray fields() As String) As String
        Return Post(fields, {"__EVENTTARGET", Prefix & control, "__EVENTARGUMENT", argument})
    End Function

    ''' <summary>Clicks a button with a file in an upload control.</summary>
    Public Function Upload(ByVal button As String, ByVal fileControl As String, ByVal fileName As String, ParamArray fields() As String) As String
        Dim form As New MultipartFormDataContent
        For Each pair In HiddenFields().Concat(Named(fields.Concat({button, "x"}).ToArray()))
            form.Add(New StringContent(pair.Value), pair.Key)
        Next
        form.Add(New ByteArrayContent({137, 80, 78, 71}), Prefix & fileControl, fileName)
        Return Send(client.PostAsync(Url, form).Result)
    End Function

    Private Function Post(ByVal fields() As String, ByVal raw() As String) As String
        Dim values = HiddenFields().Concat(Named(fields)).ToList()
        If raw IsNot Nothing Then
            values.RemoveAll(Function(pair) pair.Key = raw(0) OrElse pair.Key = raw(2))
            values.Add(New KeyValuePair(Of String, String)(raw(0), raw(1)))
            values.Add(New KeyValuePair(Of String, String)(raw(2), raw(3)))
        End If
        Return Send(client.PostAsync(Url, New FormUrlEncodedContent(values)).Result)
    End Function

    Private Function Named(ByVal fields() As String) As IEnumerable(Of KeyValuePair(Of String, String))
        Return Enumerable.Range(0, fields.Length \ 2).Select(Function(i) New KeyValuePair(Of String, String)(Prefix & fields(2 * i), fields(2 * i + 1)))
    End Function

    Private Function HiddenFields() As IEnumerable(Of KeyValuePair(Of String, String))
        Return Regex.Matches(Page, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""").Cast(Of Match)().
            Select(Function(m) New KeyValuePair(Of String, String)(m.Groups(1).Value, Net.WebUtility.HtmlDecode(m.Groups(2).Value)))
    End Function

    Private Function Send(ByVal response As HttpResponseMessage) As String
        Url = response.RequestMessage.RequestUri
        Page = response.Content.ReadAsStringAsync().Result
        Return Page
    End Function

    Public Shared Function Scalar(ByVal sql As String) As Object
        Return Database.Scalar(DatabaseFile, sql)
    End Function
End Class
