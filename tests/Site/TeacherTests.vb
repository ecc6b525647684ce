Imports Xunit

''' <summary>The teachers' pages for adding and editing quizzes and their questions, signed in as the seeded teacher.</summary>
Public Class TeacherTests
    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so every test signs in its own
    ''' teacher.
    ''' </summary>
    Private ReadOnly teacher As Browser = Browser.SignedIn("teacher")

    ''' <summary>Creates a quiz through AddQuiz and returns its id; the browser is left on AddQuizQuestions.</summary>
    Private Function CreateQuiz(ByVal name As String, ByVal tags As String) As Long
        teacher.Open("Teachers/AddQuiz.aspx")
        ' Tags go in as one comma-separated hidden value.
        teacher.Upload("btnCreate", "fileUploadPicture", "cover.png", "txtName", name, "txtDescription", "About " & name, "hdnSelectedTags", tags)
        ' The name is pasted into the SQL, so names passed here must not contain a single quote.
        ' MAX returns the newest quiz with that name when a name repeats.
        Return Browser.Count("SELECT MAX(QuizId) FROM Quizes WHERE QuizName = '" & name & "'")
    End Function

    Private Function AddQuestion(ByVal question As String) As String
        ' This posts one complete question with a q.jpg picture and answer 3, and returns the
        ' resulting page.
        Return teacher.Upload("btnAddQuestion", "fuPictureUrl", "q.jpg", "txtQuestion", question, "txtPossibleAnswer1", "a", "txtPossibleAnswer2", "b",
                              "txtPossibleAnswer3", "c", "txtPossibleAnswer4", "d", "drpPossibleAnswers", "3", "txtAnswerExplenation", "because")
    End Function

    <Fact>
    Public Sub AddQuizStoresTheQuizWithItsTagsPagesAndPoints()
        ' Points are counted as rows for UserId 2, taken before the quiz exists.
        Dim points = Browser.Count("SELECT COUNT(*) FROM Users_RankingPoints WHERE UserId = 2")
        Dim quizId = CreateQuiz("Volcanoes", "Science,Lava")
        ' A new quiz starts with six questions left.
        Assert.Contains("Number of Questions Left: 6", teacher.Page)
        Assert.False(teacher.LeftConnectionsOpen)
        ' Substring(0, 14) keeps exactly "Pictures/Quiz/", so a stored path shorter than 14
        ' characters would throw here.
        Assert.Equal("Pictures/Quiz/", CStr(Browser.Scalar("SELECT QuizPicture FROM Quizes WHERE QuizId = " & quizId)).Substring(0, 14))
        Assert.Equal(2, Browser.Count("SELECT COUNT(*) FROM Quiz_Tags INNER JOIN Tags ON Quiz_Tags.TagId = Tags.TagId WHERE QuizId = " & quizId & " AND TagName IN ('Science', 'Lava')"))
        ' The new tag Lava is created once. Science is reused.
        Assert.Equal(1, Browser.Count("SELECT COUNT(*) FROM Tags WHERE TagName = 'Lava'"))
        ' Creating a quiz registers two page names: its overview and its play page.
        Assert.Equal(2, Browser.Count("SELECT COUNT(*) FROM PagesNames WHERE PageNameContent IN ('QuizOverview.aspx?quizId=" & quizId & "', 'PlayQuiz.aspx?quizId=" & quizId & "')"))
        ' Only the new tag earns the "Add Tag" points.
        Assert.Equal(points + 1, Browser.Count("SELECT COUNT(*) FROM Users_RankingPoints WHERE UserId = 2"))
        ' Count reads values too. The newest point row must carry the value configured for "Add
        ' Tag".
        Assert.Equal(Browser.Count("SELECT RankingPointValue FROM RankingPoints WHERE RankingPointType = 'Add Tag'"), Browser.Count("SELECT Users_RankingPointValue FROM Users_RankingPoints ORDER BY Users_RankingPointId DESC LIMIT 1"))
    End Sub

    <Fact>
    Public Sub AddQuizNeedsATagAndAJpegOrPngImage()
        teacher.Open("Teachers/AddQuiz.aspx")
        ' The checks run in order: no tags, no image, then a wrong file type. None of them stores
        ' a quiz named X.
        Assert.Contains("One or more tags are required to create a Quiz", teacher.Upload("btnCreate", "fileUploadPicture", "a.png", "txtName", "X", "txtDescription", "Y"))
        Assert.Contains("Image is required to create a Quiz", teacher.Click("btnCreate", "txtName", "X", "txtDescription", "Y", "hdnSelectedTags", "Maths"))
        Assert.Contains("Only jpeg or png files are allowed", teacher.Upload("btnCreate", "fileUploadPicture", "a.gif", "txtName", "X", "txtDescription", "Y", "hdnSelectedTags", "Maths"))
        Assert.Equal(0, Browser.Count("SELECT COUNT(*) FROM Quizes WHERE QuizName = 'X'"))
        ' A JPEG picture is taken whatever the case of its extension, and as .jpeg too.
        teacher.Upload("btnCreate", "fileUploadPicture", "A.JPEG", "txtName", "Caps", "txtDescription", "Y", "hdnSelectedTags", "Maths")
        ' The picture is stored with a .jpg extension even though A.JPEG was uploaded.
        Assert.EndsWith(".jpg", CStr(Browser.Scalar("SELECT QuizPicture FROM Quizes WHERE QuizName = 'Caps'")))
    End Sub

    <Fact>
    Public Sub SixQuestionsWithPicturesCompleteTheQuiz()
        Dim quizId = CreateQuiz("Oceans", "Science")
        ' Points are counted after the quiz is created, so only the question points show up in the
        ' difference.
        Dim points = Browser.Count("SELECT COUNT(*) FROM Users_RankingPoints WHERE UserId = 2")
        ' A .bmp file is refused, and a question with no file asks for an image.
        Assert.Contains("Only jpeg or png files are allowed", teacher.Upload("btnAddQuestion", "fuPictureUrl", "q.bmp", "txtQuestion", "Q"))
        Assert.Contains("Image is needed to submit a question", teacher.Click("btnAddQuestion", "txtQuestion", "Q"))
        For i = 1 To 5
            ' After question i the form offers the next number. For example, after "Question 5" it
            ' reads "Add Question 6".
            Assert.Contains("Add Question " & (i + 1), AddQuestion("Question " & i))
        Next
        Assert.Contains("Number of Questions Left: 1", teacher.Page)
        Assert.Contains("submitted with its six questions", AddQuestion("Question 6"))
        ' All six stored questions keep answer 3 and a .jpg picture under Pictures/Quiz/.
        Assert.Equal(6, Browser.Count("SELECT COUNT(*) FROM Quiz_Questions WHERE QuizId = " & quizId & " AND Quiz_QuestionCorrectAnswer = '3' AND Quiz_QuestionPictureUrl LIKE 'Pictures/Quiz/%.jpg'"))
        ' Each question adds exactly one point row, so six questions add six.
        Assert.Equal(points + 6, Browser.Count("SELECT COUNT(*) FROM Users_RankingPoints WHERE UserId = 2"))

        teacher.Open("Teachers/AddQuizQuestions.aspx")
        ' Once the quiz is complete, the question page sends the teacher back to AddQuiz.
        Assert.Equal("/Teachers/AddQuiz.aspx", teacher.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub EditQuizChangesFieldsPictureAndTags()
        Dim quizId = CreateQuiz("Deserts", "Maths")
        Dim picture = Browser.Scalar("SELECT QuizPicture FROM Quizes WHERE QuizId = " & quizId)
        teacher.Open("Teachers/EditQuiz.aspx")
        ' The edit list links each quiz to both its field editor and its question editor.
        Assert.Contains("EditQuiz.aspx?QuizId=" & quizId, teacher.Page)
        Assert.Contains("EditQuizQuestion.aspx?QuizId=" & quizId, teacher.Page)
        teacher.Open("Teachers/EditQuiz.aspx?QuizId=" & quizId)
        Assert.Contains("value=""Deserts""", teacher.Page)
        Assert.Contains("<li>Maths</li>", teacher.Page)

        ' Without tags the update is refused.
        Assert.Contains("A Quiz must contain a tag", teacher.Click("btnUpdate", "txtName", "Dunes", "txtDescription", "Sand"))
        Assert.Contains("Update is done", teacher.Click("btnUpdate", "txtName", "Dunes", "txtDescription", "Sand", "hdnSelectedTags", "History,Sandstorms"))
        Assert.Equal("Dunes", Browser.Scalar("SELECT QuizName FROM Quizes WHERE QuizId = " & quizId))
        ' Without an upload the picture stays the same.
        Assert.Equal(picture, Browser.Scalar("SELECT QuizPicture FROM Quizes WHERE QuizId = " & quizId))
        Assert.Contains("<li>Sandstorms</li>", teacher.Page)
        Assert.Equal(2, Browser.Count("SELECT COUNT(*) FROM Quiz_Tags INNER JOIN Tags ON Quiz_Tags.TagId = Tags.TagId WHERE QuizId = " & quizId & " AND TagName IN ('History', 'Sandstorms')"))
        ' Posted tags replace the old ones: Maths is gone and exactly two remain.
        Assert.Equal(2, Browser.Count("SELECT COUNT(*) FROM Quiz_Tags WHERE QuizId = " & quizId))

        Assert.Contains("Update done", teacher.Upload("btnUpdate", "fuImage", "new.jpg", "txtName", "Dunes", "txtDescription", "Sand", "hdnSelectedTags", "History"))
        Assert.NotEqual(picture, Browser.Scalar("SELECT QuizPicture FROM Quizes WHERE QuizId = " & quizId))
        ' An upload replaces the picture, and posting only History cuts the tags to one.
        Assert.Equal(1, Browser.Count("SELECT COUNT(*) FROM Quiz_Tags WHERE QuizId = " & quizId))

        ' The description posted back as the page shows it (less the new line that a browser drops) stays as it was.
        teacher.Open("Teachers/EditQuiz.aspx?QuizId=" & quizId)
        ' The pattern skips one optional line break after the opening tag. Because of [^<]*, the
        ' text ends at the first "<".
        Dim shown = Text.RegularExpressions.Regex.Match(teacher.Page, "<textarea[^>]*>\r?\n?([^<]*)</textarea>").Groups(1).Value
        Assert.Contains("Update is done", teacher.Click("btnUpdate", "txtName", "Dunes", "txtDescription", shown, "hdnSelectedTags", "History"))
        ' Posting the shown text back adds no characters, so the description stays "Sand".
        Assert.Equal("Sand", Browser.Scalar("SELECT QuizDescription FROM Quizes WHERE QuizId = " & quizId))

        ' A tag's name is shown as text.
        Assert.Contains("<li>Fish &amp; Chips</li>", teacher.Click("btnUpdate", "txtName", "Dunes", "txtDescription", "Sand", "hdnSelectedTags", "Fish & Chips"))
    End Sub

    <Fact>
    Public Sub AddQuizLinksTheNameOfAHiddenTagToTheVisibleTag()
        CreateQuiz("Glaciers", "Ice")
        ' Hiding Ice only sets its Visible flag.
        Browser.Scalar("UPDATE Tags SET Visible = 0 WHERE TagName = 'Ice'")
        Dim quizId = CreateQuiz("Icebergs", "Ice")
        ' The second quiz must end up linked to a tag named Ice that is visible.
        Assert.Equal(1, Browser.Count("SELECT COUNT(*) FROM Quiz_Tags INNER JOIN Tags ON Quiz_Tags.TagId = Tags.TagId WHERE QuizId = " & quizId & " AND TagName = 'Ice' AND Visible = 1"))
    End Sub

    <Fact>
    Public Sub EditQuizQuestionNumbersEditsAndAddsAnother()
        Dim quizId = CreateQuiz("Forests", "Science")
        AddQuestion("Oak?")
        AddQuestion("Pine?")
        ' MAX picks the later of the two questions, "Pine?".
        Dim secondId = Browser.Count("SELECT MAX(Quiz_QuestionId) FROM Quiz_Questions WHERE QuizId = " & quizId)
        teacher.Open("Teachers/EditQuizQuestion.aspx?QuizId=" & quizId)
        Assert.Contains("Question 2", teacher.Page)
        Assert.Contains("QuizQuestionId=" & secondId, teacher.Page)

        teacher.Open("Teachers/EditQuizQuestion.aspx?QuizId=" & quizId & "&QuizQuestionId=" & secondId)
        Assert.Contains("value=""Pine?""", teacher.Page)
        ' An edit without an upload reports "Update is done" and changes the text, answer and
        ' explanation.
        Assert.Contains("Update is done", teacher.Click("btnAddQuestion", "txtQuestion", "Fir?", "txtPossibleAnswer1", "a", "txtPossibleAnswer2", "b",
                                                         "txtPossibleAnswer3", "c", "txtPossibleAnswer4", "d", "drpPossibleAnswers", "4", "txtAnswerExplenation", "needles"))
        Assert.Equal("Fir?|4|needles", Browser.Scalar("SELECT Quiz_QuestionContent || '|' || Quiz_QuestionCorrectAnswer || '|' || Quiz_QuestionAnswerDescription FROM Quiz_Questions WHERE Quiz_QuestionId = " & secondId))
        Dim picture = Browser.Scalar("SELECT Quiz_QuestionPictureUrl FROM Quiz_Questions WHERE Quiz_QuestionId = " & secondId)
        Assert.Contains("Update done", teacher.Upload("btnAddQuestion", "fuPictureUrl", "fir.png", "txtQuestion", "Fir?", "txtPossibleAnswer1", "a", "txtPossibleAnswer2", "b",
                                                      "txtPossibleAnswer3", "c", "txtPossibleAnswer4", "d", "drpPossibleAnswers", "4", "txtAnswerExplenation", "needles"))
        ' An edit with an upload reports "Update done" and gives the question a new picture path.
        Assert.NotEqual(picture, Browser.Scalar("SELECT Quiz_QuestionPictureUrl FROM Quiz_Questions WHERE Quiz_QuestionId = " & secondId))

        ' Two questions exist, so asking for another opens the form for question 3.
        Assert.Contains("Add Question 3", teacher.Click("btnAddAnotherQuestion"))
        Assert.False(teacher.LeftConnectionsOpen)
        AddQuestion("Birch?")
        Assert.Equal(3, Browser.Count("SELECT COUNT(*) FROM Quiz_Questions WHERE QuizId = " & quizId))

        ' A question id that is no number is said to be wrong, not shown as an empty form.
        Assert.Contains("Input string was not in a correct format", teacher.Open("Teachers/EditQuizQuestion.aspx?QuizId=" & quizId & "&QuizQuestionId=first"))
    End Sub
End Class
