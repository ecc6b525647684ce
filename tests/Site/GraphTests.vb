Imports Xunit
Imports Assignment4

''' <summary>Graphs, signed in as the seeded admin, with visits on the page names that AddQuiz registers.</summary>
Public Class GraphTests
    ''' <summary>
    ''' The admin's Graphs page is checked for visitor counts per quiz, with visits seeded through
    ''' the data classes. The constructor points |DataDirectory| at the site database's folder so
    ''' those classes write to the file the site reads. The generated page embeds each quiz as a
    ''' label with its count.
    ''' </summary>
    Private ReadOnly admin As Browser = Browser.SignedIn("admin")

    Public Sub New()
        AppDomain.CurrentDomain.SetData("DataDirectory", IO.Path.GetDirectoryName(Browser.DatabaseFile) & IO.Path.DirectorySeparatorChar)
    End Sub

    ''' <summary>
    ''' This creates a quiz dated today, registers its overview page, and records the given number
    ''' of visits by user 3.
    ''' </summary>
    Private Sub AddVisitedQuiz(ByVal name As String, ByVal visits As Integer)
        Call New QuizManagement().InsertQuiz(2, name, "d", Today, "Pictures/Quiz/p.png")
        Dim page = "QuizOverview.aspx?quizId=" & New QuizManagement().SelectTopQuizID()
        Call New PagesNamesManagement().InsertPageName(page)
        ' The page id is looked up by its exact content, which includes the new quiz id.
        Dim pageId = CInt(Browser.Scalar("SELECT PageNameId FROM PagesNames WHERE PageNameContent = '" & page & "'"))
        For i = 1 To visits
            Call New User_PagesNameManagement().InsertUserPageName(3, pageId)
        Next
    End Sub

    <Fact>
    Public Sub TheChartCountsVisitorsOfEachQuizAllTimeAndByMonth()
        ' Clearing all visits means the counts come only from this test.
        Browser.Scalar("DELETE FROM Users_PagesNames")
        AddVisitedQuiz("Saturn", 3)
        AddVisitedQuiz("Jupiter", 2)
        ' Saturn's first visit, which has the lowest id, is moved to January 2020. All-time counts
        ' stay at 3 and 2, while the current month sees Saturn at 2.
        Browser.Scalar("UPDATE Users_PagesNames SET User_PageNameDate = '2020-01-15 12:00:00' WHERE User_PageNameId = (SELECT MIN(User_PageNameId) FROM Users_PagesNames)")
        admin.Open("Admin/Graphs.aspx")
        ' The test expects all-time counts when every list is at 0.
        Dim page = admin.Click("btnGenerate", "drpSelectPage", "0", "drpSelectYear", "0", "drpSelectMonth", "0")
        Assert.Contains("{'label': 'Saturn','values': [3]}", page)
        Assert.Contains("{'label': 'Jupiter','values': [2]}", page)
        ' Generating the graph must not leave the site holding the database file open.
        Assert.False(admin.LeftConnectionsOpen)
        Assert.Contains("getBarGraph();", page)
        Assert.Contains("id=""infovis""", page)

        ' For the current year and month, Saturn counts 2 because its 2020 visit falls outside the
        ' range.
        page = admin.Click("btnGenerate", "drpSelectPage", "0", "drpSelectYear", CStr(Today.Year), "drpSelectMonth", CStr(Today.Month))
        Assert.Contains("{'label': 'Saturn','values': [2]}", page)
        Assert.Contains("{'label': 'Jupiter','values': [2]}", page)
    End Sub

    <Fact>
    Public Sub NoDataOrNoChoiceIsSaid()
        admin.Open("Admin/Graphs.aspx")
        ' Page choice 2 has no visits, so no chart container is rendered.
        Assert.Contains("No data was found", admin.Click("btnGenerate", "drpSelectPage", "2", "drpSelectYear", "0", "drpSelectMonth", "0"))
        Assert.DoesNotContain("id=""infovis""", admin.Page)
        ' A year of -1 gives the prompt to choose values.
        Assert.Contains("Select values from dropdown lists", admin.Click("btnGenerate", "drpSelectPage", "0", "drpSelectYear", "-1", "drpSelectMonth", "0"))
    End Sub
End Class
