Imports Xunit

''' <summary>The members' pages, the feeds and the web service.</summary>
Public Class MemberTests
    ''' <summary>
    ''' Each step uses the same signed-in learner and the learner's profile row, UserId 3, so the
    ''' order matters. The avatar check after the refused upload holds only if the seeded profile
    ''' starts with no avatar and the refused file sets none.
    ''' </summary>
    <Fact>
    Public Sub TheProfileIsSavedWithAndWithoutAvatarAndShownAgain()
        Dim learner = Browser.SignedIn("learner")
        Assert.Contains("value=""Lea""", learner.Open("ProfileManager.aspx"))
        Assert.False(learner.LeftConnectionsOpen)
        ' Field names and values alternate in one flat array. Day 5, month 6 and year 1999 must be
        ' read back as the date checked below.
        Dim fields = {"txtName", "Leah", "txtSurname", "Lerner", "DropDownDay", "5", "DropDownMonth", "6", "DropDownYear", "1999", "txtHobbies", "Chess"}
        ' A plain save reports "Update is done". The image uploads below expect "Update done"
        ' instead.
        Assert.Contains("Update is done", learner.Click("btnSubmit", fields))
        Assert.Equal("Leah|Lerner|Chess", Browser.Scalar("SELECT ProfileName || '|' || ProfileSurname || '|' || ProfileHobbies FROM Profiles WHERE UserId = 3"))
        ' VB date literals are month/day/year, so #6/5/1999# is 5 June, which matches DropDownDay
        ' 5 and DropDownMonth 6.
        Assert.Equal(#6/5/1999#, CDate(Browser.Scalar("SELECT ProfileDob FROM Profiles WHERE UserId = 3")))
        Assert.Contains("Only jpeg or png files are allowed", learner.Upload("btnSubmit", "fileUpl", "me.txt", fields))
        ' A missing avatar comes back from the query as DBNull, not Nothing.
        Assert.True(IsDBNull(Browser.Scalar("SELECT ProfileAvatar FROM Profiles WHERE UserId = 3")))
        Assert.Contains("Update done", learner.Upload("btnSubmit", "fileUpl", "me.png", fields))
        ' The second upload replaces the first. The extension check ignores case and takes .jpeg
        ' as well as .png.
        Assert.Contains("Update done", learner.Upload("btnSubmit", "fileUpl", "Me.JPEG", fields))
        ' ProfileAvatar holds a path relative to the parent of the database file's folder. If the
        ' database is <site>/Data/x.db and the avatar is Pictures/a.jpg, the file is looked for at
        ' <site>/Data/../Pictures/a.jpg.
        Dim avatar = CStr(Browser.Scalar("SELECT ProfileAvatar FROM Profiles WHERE UserId = 3"))
        Assert.True(IO.File.Exists(IO.Path.Combine(IO.Path.GetDirectoryName(Browser.DatabaseFile), "..", avatar)))

        ' Reopening the page shows that saved values fill the form again, both as a textbox value
        ' and as the selected option of the year list.
        Dim page = learner.Open("ProfileManager.aspx")
        Assert.Contains("value=""Leah""", page)
        Assert.Contains("<option selected=""selected"" value=""1999"">", page)
    End Sub

    <Fact>
    Public Sub TheMembersListNamesTheMembers()
        Dim page = Browser.SignedIn("learner").Open("RegisteredMembers.aspx")
        For Each name In {"<td>admin</td>", "<td>teacher</td>", "<td>learner</td>", "<td>Tom</td>"}
            Assert.Contains(name, page)
        Next
    End Sub

    <Fact>
    Public Sub PromotionRequestsAreStoredUnlessTheRoleIsHeld()
        ' Scalar also runs statements that return nothing. Emptying the table makes the count of 1
        ' below independent of rows left by earlier tests.
        Browser.Scalar("DELETE FROM PromotionsRequest")
        Dim learner = Browser.SignedIn("learner")
        learner.Open("RequestPromotion.aspx")
        ' The value -1 is the list's unselected entry. It produces a prompt, not a request.
        Assert.Contains("Select Promotion", learner.Click("btnPromote", "drpPromotion", "-1"))
        Assert.Contains("Your request as a teacher has been sent", learner.Click("btnPromote", "drpPromotion", "1"))
        Assert.Equal(1, Browser.Count("SELECT COUNT(*) FROM PromotionsRequest WHERE UserId = 3 AND PromotionTypeId = 1"))
        Dim teacher = Browser.SignedIn("teacher")
        teacher.Open("RequestPromotion.aspx")
        ' A refused request stores nothing, so the teacher (UserId 2) has no type-1 row, while the
        ' type-2 request is accepted.
        Assert.Contains("You are already a teacher", teacher.Click("btnPromote", "drpPromotion", "1"))
        Assert.Contains("Your request as an admin has been sent", teacher.Click("btnPromote", "drpPromotion", "2"))
        Assert.Equal(0, Browser.Count("SELECT COUNT(*) FROM PromotionsRequest WHERE UserId = 2 AND PromotionTypeId = 1"))
    End Sub

    <Fact>
    Public Sub ATagIsSubscribedOnce()
        Dim learner = Browser.SignedIn("learner")
        learner.Open("SubscribeTags.aspx")
        ' Count returns any single numeric result, here a TagId. The test takes grid row 0 to be
        ' the first visible tag by name.
        Dim firstTag = Browser.Count("SELECT TagId FROM Tags WHERE Visible = 1 ORDER BY TagName LIMIT 1")
        ' "Select$0" is the GridView postback argument for the Select command on row 0.
        Assert.Contains("You have been subscribed", learner.PostBack("grvTagSubscribe", "Select$0"))
        Assert.Contains("You have already subscribed to this tag", learner.PostBack("grvTagSubscribe", "Select$0"))
        ' Two clicks leave exactly one subscription row, so the repeat is refused before any
        ' insert.
        Assert.Equal(1, Browser.Count("SELECT COUNT(*) FROM TagSubscribers WHERE UserId = 3 AND TagId = " & firstTag))
    End Sub

    <Fact>
    Public Sub FeedsListTheNewestFirstWithWorkingLinks()
        ' The two quizzes are one day apart and by users 1 and 2. The ampersand in the older name
        ' must survive XML escaping in the feed.
        Browser.Scalar("INSERT INTO Quizes (UserId, QuizName, QuizDescription, QuizDate, QuizPicture) VALUES (1, 'Older & wiser', 'a', '2026-03-01 00:00:00', 'Pictures/Quiz/o.jpg'), (2, 'Newest', 'b', '2026-03-02 00:00:00', 'Pictures/Quiz/n.png')")
        ' MAX(QuizId) picks the later of the two inserted rows, "Newest".
        Dim newest = Browser.Count("SELECT MAX(QuizId) FROM Quizes")
        Dim learner = Browser.SignedIn("learner")
        learner.Open("rssList.aspx")
        Assert.Contains("Select Teacher First", learner.Click("btnTeacher", "drpUsers", "-1"))
        learner.Click("btnQuizzesAdded")
        ' The button leads to a feed whose query string, minus its leading "?", is exactly
        ' type=latestQuizzes.
        Assert.Equal("type=latestQuizzes", learner.Url.Query.TrimStart("?"c))
        ' The page must parse as XML, so an unescaped ampersand would fail here.
        Dim feed = XDocument.Parse(learner.Page)
        Dim items = feed.Descendants("item").ToList()
        Assert.Equal("Latest Quizzes", feed.Descendants("title").First().Value)
        Assert.Equal({"Newest", "Older & wiser"}, items.Take(2).Select(Function(item) item.Element("title").Value))
        ' Item links and enclosure URLs are absolute, built on the site root.
        Assert.Equal(Browser.Site & "/QuizOverview.aspx?quizId=" & newest, items(0).Element("link").Value)
        Assert.Equal(Browser.Site & "/Pictures/Quiz/n.png", items(0).Element("enclosure").Attribute("url").Value)
        Assert.Equal("Tom Teacher", items(0).Element("author").Value)
        Assert.False(learner.LeftConnectionsOpen)

        learner.Open("rssList.aspx")
        learner.Click("btnTeacher", "drpUsers", "2")
        Assert.Contains("teacherId=2", learner.Url.Query)
        items = XDocument.Parse(learner.Page).Descendants("item").ToList()
        Assert.Equal("Newest", items(0).Element("title").Value)
        ' The teacher filter returns every quiz of user 2, with no cap, and each item names that
        ' teacher as author.
        Assert.Equal(Browser.Count("SELECT COUNT(*) FROM Quizes WHERE UserId = 2"), items.Count)
        Assert.All(items, Sub(item) Assert.Equal("Tom Teacher", item.Element("author").Value))
        Assert.False(learner.LeftConnectionsOpen)

        learner.Open("rssList.aspx")
        learner.Click("btnCommentsAdded")
        Assert.Equal("Latest Approved Comments", XDocument.Parse(learner.Page).Descendants("title").First().Value)
        Assert.False(learner.LeftConnectionsOpen)
    End Sub

    <Fact>
    Public Sub TheWebServiceDescribesItselfAndReturnsTheQuizzesNewestFirst()
        Dim newest = Browser.Count("SELECT MAX(QuizId) FROM Quizes")
        Dim learner = Browser.SignedIn("learner")
        ' An HTTP GET on the service method returns XML in which each row carries a QuizId
        ' element.
        Dim table = XDocument.Parse(learner.Open("WebServiceInteractive.asmx/getLatestQuizzes"))
        Assert.False(learner.LeftConnectionsOpen)
        Dim ids = table.Descendants("QuizId").Select(Function(id) CLng(id.Value)).ToList()
        Assert.Equal(newest, ids.First())
        ' Ids must come back in strictly descending order, and the count below shows every quiz is
        ' returned.
        Assert.Equal(ids.OrderByDescending(Function(id) id), ids)
        Assert.Equal(Browser.Count("SELECT COUNT(*) FROM Quizes"), ids.Count)
        ' A client is built from the service's description.
        Assert.Contains("<wsdl:operation name=""getLatestQuizzes"">", learner.Open("WebServiceInteractive.asmx?wsdl"))
    End Sub
End Class
