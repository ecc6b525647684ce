Imports Xunit
Imports Assignment4

''' <summary>EditComments, signed in as the seeded admin, on comments inserted with CommentsManagement.InsertComment.</summary>
Public Class CommentTests
    ''' <summary>
    ''' Each test writes a hidden comment straight into the site's database through the data
    ''' classes, then uses the EditComments page as the admin, through query-string actions and form
    ''' posts. The constructor points |DataDirectory| at the site database's folder so those classes
    ''' open the same file the site uses. It also creates a quiz owned by user 2, which the comments
    ''' belong to.
    ''' </summary>
    Private ReadOnly admin As Browser = Browser.SignedIn("admin")
    Private ReadOnly quizId As Long

    Public Sub New()
        ' The trailing separator is kept because DataDirectory is used as a folder prefix.
        AppDomain.CurrentDomain.SetData("DataDirectory", IO.Path.GetDirectoryName(Browser.DatabaseFile) & IO.Path.DirectorySeparatorChar)
        Call New QuizManagement().InsertQuiz(2, "Glaciers", "Ice", #2/1/2026#, "Pictures/Quiz/g.png")
        ' SelectTopQuizID returns the quiz that was just inserted.
        quizId = New QuizManagement().SelectTopQuizID()
        ' Removing hidden comments left by earlier tests means the list holds only this test's
        ' comment, which the empty-list check at the end relies on.
        Browser.Scalar("DELETE FROM Comments WHERE CommentVisible = 0")
    End Sub

    Private Function AddComment(ByVal content As String) As Long
        ' The comment is written by user 3 with visibility False, so it waits for approval.
        Call New CommentsManagement().InsertComment(CInt(quizId), 3, content, Now, False)
        ' The highest CommentId is the comment just added.
        Return CLng(Browser.Scalar("SELECT MAX(CommentId) FROM Comments"))
    End Function

    <Fact>
    Public Sub EditingACommentStoresItsNewText()
        Dim id = AddComment("Nice one")
        admin.Open("Admin/EditComments.aspx")
        ' Updating before a comment is chosen must only give the prompt.
        Assert.Contains("Select value first", admin.Click("btnUpdate", "txtComment", "Very nice"))
        ' EditCommentId loads the comment's text into the textarea.
        admin.Open("Admin/EditComments.aspx?EditCommentId=" & id)
        Assert.Contains("Nice one</textarea>", admin.Page)
        Assert.Contains("Comment Updated", admin.Click("btnUpdate", "txtComment", "Very nice"))
        Assert.Equal("Very nice", Browser.Scalar("SELECT CommentContent FROM Comments WHERE CommentId = " & id))
    End Sub

    <Fact>
    Public Sub ApprovingMakesTheCommentVisibleAndMailsTheTeacher()
        Dim id = AddComment("Loved the pictures")
        ' The mail files are counted first so that exactly one new file can be checked for
        ' afterwards.
        Dim mails = IO.Directory.GetFiles(Environment.GetEnvironmentVariable("MAIL_DIR")).Length
        Assert.Contains("Loved the pictures", admin.Open("Admin/EditComments.aspx"))
        Dim page = admin.Open("Admin/EditComments.aspx?ApproveCommentId=" & id)
        ' An approved comment drops out of the list of comments still awaiting approval.
        Assert.DoesNotContain("Loved the pictures", page)
        Assert.Equal(1, CLng(Browser.Scalar("SELECT CommentVisible + 0 FROM Comments WHERE CommentId = " & id)))
        Assert.Contains("<title>Loved the pictures</title>", admin.Open("rssView.aspx?type=latestComments"))

        ' The newest mail is taken to be the last file in name order.
        Dim mail = IO.File.ReadAllText(IO.Directory.GetFiles(Environment.GetEnvironmentVariable("MAIL_DIR")).OrderBy(Function(f) f).Last())
        Assert.Equal(mails + 1, IO.Directory.GetFiles(Environment.GetEnvironmentVariable("MAIL_DIR")).Length)
        Assert.Contains("To: teacher@localhost", mail)
        ' The body starts after the first blank line. The line feeds are removed before base64
        ' decoding.
        Dim body = Text.Encoding.UTF8.GetString(Convert.FromBase64String(mail.Substring(mail.IndexOf(vbLf & vbLf)).Replace(vbLf, "")))
        Assert.Contains(Browser.Site & "/QuizOverview.aspx?quizId=" & quizId, body)
    End Sub

    <Fact>
    Public Sub DeletingRemovesTheCommentAndAnEmptyListSaysSo()
        Dim id = AddComment("Spam")
        Assert.DoesNotContain("Spam", admin.Open("Admin/EditComments.aspx?DeleteCommentId=" & id))
        Assert.Equal(0, Browser.Count("SELECT COUNT(*) FROM Comments WHERE CommentId = " & id))
        ' With the only hidden comment deleted, the page reports an empty list.
        Assert.Contains("There are no comments", admin.Open("Admin/EditComments.aspx"))
    End Sub
End Class
