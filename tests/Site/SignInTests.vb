Imports Xunit

''' <summary>The menu by role, and signing in and out through the sign-in stand-in.</summary>
Public Class SignInTests
    ''' <summary>
    ''' This returns the inner HTML of the first menu list. Without Singleline the dot stops at line
    ''' breaks, so the list must sit on one line, and a failed match yields an empty string.
    ''' </summary>
    Private Shared Function Menu(ByVal page As String) As String
        Return Text.RegularExpressions.Regex.Match(page, "<ul id=""menu"">(.*?)</ul>").Groups(1).Value
    End Function

    <Fact>
    Public Sub MenuFollowsTheRoles()
        ' A new Browser is not signed in, so this is the guest menu.
        Dim guest = Menu(New Browser().Open("Account/Login.aspx"))
        Assert.Contains("Login", guest)
        Assert.Contains("Register", guest)
        Assert.DoesNotContain("Logout", guest)

        Dim learner = Menu(Browser.SignedIn("learner").Open("RegisteredMembers.aspx"))
        For Each link In {"ProfileManager", "RegisteredMembers", "rssList", "AdvancedSearch", "RequestPromotion", "Logout"}
            Assert.Contains(link & ".aspx", learner)
        Next
        ' A learner sees no link into the admin or teacher folders.
        Assert.DoesNotContain("Admin/", learner)
        Assert.DoesNotContain("Teachers/", learner)

        Dim teacher = Menu(Browser.SignedIn("teacher").Open("RegisteredMembers.aspx"))
        Assert.Contains("Teachers/AddQuiz.aspx", teacher)
        Assert.Contains("Teachers/EditQuiz.aspx", teacher)
        Assert.Contains("RequestPromotion.aspx", teacher)
        Assert.DoesNotContain("Admin/", teacher)

        Dim admin = Menu(Browser.SignedIn("admin").Open("RegisteredMembers.aspx"))
        For Each link In {"BlockUser", "EditComments", "EditRankingPoints", "Graphs", "ApprovePromotion", "EditTags"}
            Assert.Contains("Admin/" & link & ".aspx", admin)
        Next
        ' Admins get every admin link but no promotion request and no teacher pages.
        Assert.DoesNotContain("RequestPromotion", admin)
        Assert.DoesNotContain("Teachers/", admin)
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefusedAndSignOutEndsTheSession()
        Dim browser As New Browser
        browser.Open("Account/Login.aspx")
        Assert.Contains("Wrong user name or password", browser.Click("btnLogin", "txtUserName", "admin", "txtPassword", "nope"))

        ' VB ignores case, so the local shares the class's name. Browser.SignedIn is the shared
        ' method reached through the variable, and it replaces the guest browser.
        browser = Browser.SignedIn("admin")
        Assert.Contains("Logout", Menu(browser.Open("RegisteredMembers.aspx")))
        browser.Open("Account/Logout.aspx")
        ' Signing out redirects to the login page.
        Assert.EndsWith("/Account/Login.aspx", browser.Url.AbsolutePath)
        ' The same browser loses the Logout link afterwards, which shows the session has ended.
        Assert.DoesNotContain("Logout", Menu(browser.Open("RegisteredMembers.aspx")))
    End Sub

    <Fact>
    Public Sub OnlyAdminsReachAdminPagesAndOnlyTeachersTeacherPages()
        Dim learner = Browser.SignedIn("learner")
        learner.Open("Admin/EditTags.aspx")
        ' A learner is sent to the login page for both the admin and teacher folders. The exact
        ' path is compared, so any other redirect fails.
        Assert.Equal("/Account/Login.aspx", learner.Url.AbsolutePath)
        learner.Open("Teachers/AddQuiz.aspx")
        Assert.Equal("/Account/Login.aspx", learner.Url.AbsolutePath)
        Dim admin = Browser.SignedIn("admin")
        admin.Open("Admin/EditTags.aspx")
        Assert.Equal("/Admin/EditTags.aspx", admin.Url.AbsolutePath)
    End Sub
End Class
