Imports Xunit

''' <summary>The admins' pages for promotions, blocking, ranking points and tags, signed in as the seeded admin.</summary>
Public Class AdminTests
    ''' <summary>
    ''' Each test drives the admin pages through a Browser signed in as "admin". It posts forms,
    ''' raises grid Select postbacks, and then checks both the returned page text and the rows in
    ''' the site's own database through Browser.Count and Scalar. The tests share that one database,
    ''' so each test seeds the rows it needs with raw SQL. The points test puts the seeded value
    ''' back when it finishes.
    ''' </summary>
    Private ReadOnly admin As Browser = Browser.SignedIn("admin")

    <Fact>
    Public Sub ApprovingAPromotionAddsTheRoleOnceAndDenyingDropsTheRequest()
        ' The password 'pupil123' lets Browser.SignedIn("pupil") log in, because SignedIn posts
        ' the user name followed by "123". Clearing the table first leaves this request as the
        ' only grid row.
        Browser.Scalar("DELETE FROM PromotionsRequest; INSERT INTO aspnet_Users VALUES (20, 'pupil'); INSERT INTO aspnet_Membership VALUES (20, 'pupil@localhost', 'pupil123'); " &
                       "INSERT INTO aspnet_UsersInRoles VALUES (20, 2); INSERT INTO PromotionsRequest (UserId, PromotionTypeId) VALUES (20, 1)")
        admin.Open("Admin/ApprovePromotion.aspx")
        ' Approving before any row is selected must give the prompt and change nothing.
        Assert.Contains("Select Value First", admin.Click("btnApprove"))
        Assert.Contains("pupil", admin.Page)
        ' Select$0 picks the grid's first row, which is the pupil's request.
        admin.PostBack("grvPromotions", "Select$0")
        admin.Click("btnApprove")
        Assert.Equal(1, Browser.Count("SELECT COUNT(*) FROM aspnet_UsersInRoles WHERE UserId = 20 AND RoleId = 1"))
        Assert.Equal(0, Browser.Count("SELECT COUNT(*) FROM PromotionsRequest"))
        ' The pupil's new sign-in now gets the link to the teachers' quiz page, because the role
        ' provider reads roles from the database on each request.
        Assert.Contains("Teachers/AddQuiz.aspx", Browser.SignedIn("pupil").Open("RegisteredMembers.aspx"))

        ' A second request for the same level must not add a duplicate role row, but the request
        ' is still removed.
        Browser.Scalar("INSERT INTO PromotionsRequest (UserId, PromotionTypeId) VALUES (20, 1)")
        admin.Open("Admin/ApprovePromotion.aspx")
        admin.PostBack("grvPromotions", "Select$0")
        Assert.Contains("User was already ranked that level", admin.Click("btnApprove"))
        Assert.Equal(1, Browser.Count("SELECT COUNT(*) FROM aspnet_UsersInRoles WHERE UserId = 20 AND RoleId = 1"))
        Assert.Equal(0, Browser.Count("SELECT COUNT(*) FROM PromotionsRequest"))

        ' A denied request of type 2 is deleted without adding the RoleId 3 row.
        Browser.Scalar("INSERT INTO PromotionsRequest (UserId, PromotionTypeId) VALUES (20, 2)")
        admin.Open("Admin/ApprovePromotion.aspx")
        admin.PostBack("grvPromotions", "Select$0")
        admin.Click("btnDeny")
        Assert.Equal(0, Browser.Count("SELECT COUNT(*) FROM PromotionsRequest"))
        Assert.Equal(0, Browser.Count("SELECT COUNT(*) FROM aspnet_UsersInRoles WHERE UserId = 20 AND RoleId = 3"))
    End Sub

    <Fact>
    Public Sub BlockThenUnblockAMember()
        admin.Open("Admin/BlockUser.aspx")
        ' No block button is shown until a user is selected.
        Assert.DoesNotContain("btnBlock", admin.Page)
        ' The third row is the learner, the profiles being listed by user id.
        Assert.Contains("btnBlock", admin.PostBack("grvUsers", "Select$2"))
        Assert.DoesNotContain("btnUnblock", admin.Page)
        Assert.Contains("User blocked", admin.Click("btnBlock"))
        ' After blocking, user 3's profile flag reads 1 and the page offers the unblock button
        ' instead.
        Assert.Equal(1, Browser.Count("SELECT ProfileBlocked + 0 FROM Profiles WHERE UserId = 3"))
        Assert.Contains("btnUnblock", admin.Page)
        Assert.Contains("User unblocked", admin.Click("btnUnblock"))
        Assert.Equal(0, Browser.Count("SELECT ProfileBlocked + 0 FROM Profiles WHERE UserId = 3"))
    End Sub

    <Fact>
    Public Sub ANewPointsValueIsStoredAndEarnedByTheNextNewTag()
        admin.Open("Admin/EditRankingPoints.aspx")
        ' The edit is refused while no row is selected, even when a value is typed.
        Assert.Contains("You must select a value first", admin.Click("btnEdit", "txtValue", "9"))
        ' The first row's current value, 5, is loaded into txtValue. The assertion on the next
        ' lines shows that this row is 'Add Tag'.
        Assert.Contains("value=""5""", admin.PostBack("grvRankings", "Select$0"))
        Assert.Contains("Updated", admin.Click("btnEdit", "txtValue", "7"))
        Assert.Equal(7, Browser.Count("SELECT RankingPointValue FROM RankingPoints WHERE RankingPointType = 'Add Tag'"))
        Assert.Contains("<td>7</td>", admin.Page)

        Dim teacher = Browser.SignedIn("teacher")
        teacher.Open("Teachers/AddQuiz.aspx")
        ' The teacher creates a quiz with the Astronomy tag, which brings a new points row for the
        ' tag.
        teacher.Upload("btnCreate", "fileUploadPicture", "c.png", "txtName", "Comets", "txtDescription", "Ice", "hdnSelectedTags", "Astronomy")
        ' The newest points row carries 7, the value just stored, and not the old 5.
        Assert.Equal(7, Browser.Count("SELECT Users_RankingPointValue FROM Users_RankingPoints ORDER BY Users_RankingPointId DESC LIMIT 1"))
        ' The admin's last page still has the row selected, so this post restores the seeded 5 for
        ' later tests.
        admin.Click("btnEdit", "txtValue", "5")
    End Sub

    <Fact>
    Public Sub TagsAreRenamedAndHiddenButNotToAnExistingName()
        Browser.Scalar("INSERT INTO Tags (TagId, UserId, TagName, Visible) VALUES (50, 2, 'Geology', 1)")
        ' The number of tags with a lower id is the zero-based grid row of tag 50, provided the
        ' grid lists tags by id. For example, 12 such tags give Select$12.
        Dim row = Browser.Count("SELECT COUNT(*) FROM Tags WHERE TagId < 50")
        admin.Open("Admin/EditTags.aspx")
        Assert.Contains("Select value first", admin.Click("btnUpdate", "txtContent", "Rocks"))
        Assert.Contains("value=""Geology""", admin.PostBack("grvEditTags", "Select$" & row))
        ' Renaming to a name that already exists is refused, and the stored name stays Geology.
        Assert.Contains("Tag already exists. Update not done", admin.Click("btnUpdate", "txtContent", "Maths", "ChBVisible", "on"))
        Assert.Equal("Geology", Browser.Scalar("SELECT TagName FROM Tags WHERE TagId = 50"))
        ' Leaving out ChBVisible posts the box as unchecked, the way a browser omits unchecked
        ' boxes. The tag therefore ends up both renamed and hidden, giving "Rocks|0".
        Assert.Contains("Update has been done", admin.Click("btnUpdate", "txtContent", "Rocks"))
        Assert.Equal("Rocks|0", Browser.Scalar("SELECT TagName || '|' || Visible FROM Tags WHERE TagId = 50"))
        Assert.Contains("<td>Rocks</td>", admin.Page)
    End Sub
End Class
