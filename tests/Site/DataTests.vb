Imports Xunit
Imports Assignment4

''' <summary>
''' The data calls that no page makes, on a fresh database, through the OLE DB stand-in.
''' </summary>
Public Class DataTests
    ''' <summary>
    ''' Each test gets a database of its own from Database.Fresh, because xUnit builds a new
    ''' instance per test and Fresh points |DataDirectory| at the new file. The tests call data
    ''' methods that no page uses and compare the rows they read back. Rows drains any reader into
    ''' strings, and AddQuiz returns the id of the quiz it inserted. WithReadOnlyConnection swaps a
    ''' data object's connection so that its writes fail.
    ''' </summary>
    Private ReadOnly file As String = Database.Fresh()

    ''' <summary>
    ''' The reader is typed Object, so Read and the column indexer are bound late and any reader
    ''' type works.
    ''' </summary>
    Private Function Rows(ByVal reader As Object, ByVal column As String) As List(Of String)
        Dim values As New List(Of String)
        While reader.Read()
            values.Add(reader(column).ToString())
        End While
        Return values
    End Function

    Private Function AddQuiz(ByVal userId As Integer, ByVal name As String, ByVal description As String, ByVal quizDate As Date) As Integer
        Dim quizzes As New QuizManagement
        quizzes.InsertQuiz(userId, name, description, quizDate, "Pictures/Quiz/" & name & ".png")
        ' SelectTopQuizID gives the id of the quiz just inserted, which later inserts use as a
        ' key.
        Return New QuizManagement().SelectTopQuizID()
    End Function

    <Fact>
    Public Sub ScoresRankQuizzesByAverageOverallAndByTag()
        Dim algebra = AddQuiz(2, "Algebra", "x", #1/2/2026#)
        Dim rome = AddQuiz(2, "Rome", "y", #1/3/2026#)
        Dim scores As New QuizScoreManagement
        ' Algebra averages (2+4)/2 = 3 and Rome averages 9. The easy order therefore puts Algebra
        ' first and the hard order puts Rome first.
        For Each score In {2, 4}
            scores.InsertQuizScore(algebra, 3, score)
        Next
        scores.InsertQuizScore(rome, 3, 9)
        Dim tags As New TagsManagement
        ' Both quizzes get tag 1, so the by-tag orders match the overall orders.
        tags.InsertQuizTag(algebra, 1)
        tags.InsertQuizTag(rome, 1)

        Assert.Equal({"Algebra", "Rome"}, Rows(New QuizScoreManagement().SelectEasyScoreQuiz(), "QuizName"))
        Assert.Equal({"Rome", "Algebra"}, Rows(New QuizScoreManagement().SelectHardScoreQuiz(), "QuizName"))
        Dim easy = New QuizScoreManagement().SelectEasyScoreQuizByTagId(1)
        easy.Read()
        ' The first easy row for tag 1 is Algebra, with an average of 3.0.
        Assert.Equal(3.0, CDbl(easy("AverScore")))
        Assert.Equal({"Rome", "Algebra"}, Rows(New QuizScoreManagement().SelectHardScoreQuizByTagId(1), "QuizName"))
        ' Tag 2 has no scored quiz, so it gives no rows.
        Assert.Empty(Rows(New QuizScoreManagement().SelectHardScoreQuizByTagId(2), "QuizName"))
    End Sub

    <Fact>
    Public Sub TimeTakenAveragesPerUserAndNoRowsWithoutTimings()
        Dim times As New QuizGameTimeManagement
        ' User 3 took 40 and 60, which averages to 50. User 2 has no timings and so no row.
        times.InsertQuizGameTime(1, 3, 40)
        Call New QuizGameTimeManagement().InsertQuizGameTime(2, 3, 60)
        Assert.Equal({"50"}, Rows(New QuizGameTimeManagement().SelectAverageTimeTakenByUser(3), "AverageTimeTaken"))
        Assert.False(New QuizGameTimeManagement().SelectAverageTimeTakenByUser(2).HasRows)
    End Sub

    <Fact>
    Public Sub AddedCommentIsStoredHiddenAndListedOnceApproved()
        Call New CommentsManagement().InsertComment(1, 3, "Nice quiz", #3/4/2026 10:30:00 AM#, False)
        Call New CommentsManagement().InsertComment(1, 3, "Second", #3/5/2026#, False)
        ' The first comment inserted into the fresh database gets id 1.
        Dim comment = New CommentsManagement().SelectCommentbyCommentID(1)
        Assert.True(comment.Read())
        Assert.Equal("Nice quiz", comment("CommentContent"))
        ' The date is read back with its time of day.
        Assert.Equal(#3/4/2026 10:30:00 AM#, CDate(comment("CommentDate")))
        ' Before approval, no visible comments are listed.
        Assert.False(New CommentsManagement().SelectCommentVisibleDesc().HasRows)

        Call New CommentsManagement().EditApproveCommentByCommentId(1)
        Call New CommentsManagement().EditApproveCommentByCommentId(2)
        ' Visible comments come newest first, so Second (March 5) comes before Nice quiz (March
        ' 4).
        Assert.Equal({"Second", "Nice quiz"}, Rows(New CommentsManagement().SelectCommentVisibleDesc(), "CommentContent"))
    End Sub

    <Fact>
    Public Sub SearchFindsTextInNameOrDescriptionUpToTheDate()
        AddQuiz(2, "Planets", "the solar system", #5/1/2026#)
        AddQuiz(2, "Rivers", "planets of water", #5/20/2026#)
        AddQuiz(1, "Moons", "planets again", #5/2/2026#)
        ' The repeated @f1 takes one value and @f2 the second, as OLE DB binds them.
        Assert.Equal({"Planets", "Moons"}, Rows(New QuizManagement().SelectQuizSearchByQuizContentDate("lanet", #5/10/2026#), "QuizName"))
        ' Restricting to teacher 2 drops Moons. Rivers is left out in both searches because its
        ' date is after May 10.
        Assert.Equal({"Planets"}, Rows(New QuizManagement().SelectQuizSearchByQuizContentDateByTeacher("lanet", #5/10/2026#, 2), "QuizName"))
        ' User 2's quizzes are listed whatever their dates.
        Assert.Equal({"Planets", "Rivers"}, Rows(New QuizManagement().SelectQuizByUserId(2), "QuizName"))
    End Sub

    <Fact>
    Public Sub QuizzesByTagAndLatestAreNewestFirst()
        Dim first = AddQuiz(2, "First", "a", #1/1/2026#)
        Dim second = AddQuiz(2, "Second", "b", #1/1/2026#)
        Call New TagsManagement().InsertQuizTag(first, 2)
        Call New TagsManagement().InsertQuizTag(second, 2)
        ' With equal dates, the test expects the later-inserted quiz first, in both lists.
        Assert.Equal({"Second", "First"}, Rows(New QuizManagement().SelectQuizzesLatestByTag(2), "QuizName"))
        Assert.Equal({"Second", "First"}, Rows(New QuizManagement().SelectQuizzesLatest(), "QuizName"))
        Dim service As New QuizManagement
        ' The result of this first call is dropped, so the check below confirms that a second call
        ' on the same object still gives each quiz once.
        service.SelectLatestQuizesForWebService()
        Assert.Equal(New Object() {"Second", "First"}, service.SelectLatestQuizesForWebService().Rows.Cast(Of System.Data.DataRow)().Select(Function(row) row("QuizName")).ToArray())
    End Sub

    <Fact>
    Public Sub PageVisitsAreCountedByPageYearAndMonth()
        Call New PagesNamesManagement().InsertPageName("QuizOverview.aspx?quizId=1")
        Call New PagesNamesManagement().InsertPageName("PlayQuiz.aspx?quizId=1")
        Dim page = New PagesNamesManagement().SelectPagesNamesByPageNameContent("QuizOverview.aspx?quizId=1")
        page.Read()
        Dim pageId = CInt(page("PageNameId"))
        ' Users 1, 2 and 3 each visit the overview page once.
        For Each user In {1, 2, 3}
            Call New User_PagesNameManagement().InsertUserPageName(user, pageId)
        Next
        ' User 1's visit is moved to February 2025, so only users 2 and 3 count for the current
        ' month.
        Database.Scalar(file, "UPDATE Users_PagesNames SET User_PageNameDate = '2025-02-11 09:00:00' WHERE UserId = 1")

        ' The prefix matches the overview page but not PlayQuiz, which gives a single row of 3
        ' visitors.
        Dim all = New User_PagesNameManagement().SelectNumberOfVistorsForAllTimeByPageContent("QuizOverview.aspx?quizId=")
        Assert.True(all.Read())
        Assert.Equal(3L, CLng(all("visitors")))
        Assert.False(all.Read())
        Dim thisMonth = New User_PagesNameManagement().SelectNumberOfVistorByPageContentByYearMonth("QuizOverview", Now.Year, Now.Month)
        Assert.Equal({"2"}, Rows(thisMonth, "visitors"))
        ' Year 2025 holds only user 1's visit.
        Assert.Equal({"1"}, Rows(New User_PagesNameManagement().SelectNumberOfVistorsByPageContentByYearMonthAll("QuizOverview", 2025), "visitors"))
        ' Month 2 across all years likewise finds user 1's moved visit.
        Assert.Equal({"1"}, Rows(New User_PagesNameManagement().SelectNumberOfVistorByPageContentByMonthAllYears("QuizOverview", 2), "visitors"))
    End Sub

    <Fact>
    Public Sub NewestUserIsTheHighestUserId()
        ' The fresh database's highest user id is 3.
        Assert.Equal(3, New aspnet_UsersManagement().SelectTopASPNETUser())
        Database.Scalar(file, "INSERT INTO aspnet_Users VALUES (7, 'newcomer')")
        Assert.Equal(7, New aspnet_UsersManagement().SelectTopASPNETUser())
        Dim users As New aspnet_UsersManagement
        ' An unknown name gives 0 rather than an error.
        Assert.Equal(0, users.SelectUserIDByUsername("nobody"))
        Assert.Equal(7, users.SelectUserIDByUsername("newcomer"))
    End Sub

    ''' <summary>Points the data object at the same database through a connection that can only read it.</summary>
    Private Function WithReadOnlyConnection(Of T As ConnectionClass)(ByVal data As T) As T
        ' A new connection of the same type is created by reflection on the same file with Read
        ' Only=True, so writes fail and reads still work.
        data.myConnection = Activator.CreateInstance(data.myConnection.GetType(), "Data Source=" & file & ";Read Only=True")
        Return data
    End Function

    <Fact>
    Public Sub AFailedWriteReachesTheCallerAndLeavesTheConnectionClosed()
        ' The quiz is added through a normal connection before the read-only one is swapped in.
        Dim quizId = AddQuiz(2, "Lakes", "water", #1/1/2026#)
        Dim quizzes = WithReadOnlyConnection(New QuizManagement)
        Assert.ThrowsAny(Of Exception)(Sub() quizzes.InsertQuiz(2, "Ponds", "still", #1/2/2026#, "Pictures/Quiz/p.png"))
        Assert.ThrowsAny(Of Exception)(Sub() quizzes.UpdateQuizByQuizIDWithPicture(quizId, "Seas", "salt", #1/2/2026#, "Pictures/Quiz/s.png"))
        Assert.ThrowsAny(Of Exception)(Sub() quizzes.UpdateQuizByQuizIDWithoutPicture(quizId, "Seas", "salt", #1/2/2026#))
        ' The same object still reads after three failed writes, and the newest quiz is unchanged.
        Assert.Equal(quizId, quizzes.SelectTopQuizID())
        Dim pages = WithReadOnlyConnection(New PagesNamesManagement)
        Assert.ThrowsAny(Of Exception)(Sub() pages.InsertPageName("QuizOverview.aspx?quizId=" & quizId))
        ' The failed insert stored no page name.
        Assert.False(pages.SelectPagesNamesByPageNameContent("QuizOverview.aspx?quizId=" & quizId).HasRows)
        Dim requests = WithReadOnlyConnection(New PromotionsRequestManagement)
        Assert.ThrowsAny(Of Exception)(Sub() requests.InsertRequest(3, 1))
        ' The failed insert stored no promotion request.
        Assert.False(requests.SelectPromotionByPromotionId(1).HasRows)
    End Sub

    <Fact>
    Public Sub AMailThatCannotBeSentIsReported()
        Dim mail As New EmailManagement("teacher@localhost", "A new comment", "New Comment has been added")
        ' Port 1 makes sending fail, and the failure must reach the caller.
        mail.Port = 1
        Assert.ThrowsAny(Of Exception)(Sub() mail.sendMail())
    End Sub
End Class
