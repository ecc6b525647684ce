' A form adds questions to a quiz, up to six, each with four possible answers, a chosen correct
' answer, an explanation and a required picture. The quiz id arrives in HttpContext.Items on the
' first request and is kept in ViewState for postbacks; without it the page redirects to
' AddQuiz.aspx. Each click saves the picture under a GUID name, inserts the question, awards "Add
' Quiz" ranking points to the current user, then calls updateContent to refresh the counter and
' clear the form. At six questions the entry panel is swapped for the submitted panel.
Namespace Assignment4
Public Class AddQuizQuestions
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            If Not Page.IsPostBack Then
                Dim context As HttpContext = HttpContext.Current
                ' HttpContext.Items lasts for a single request only, so the id is copied into
                ' ViewState to survive later postbacks.
                If context.Items("QuizId") <> Nothing Then
                    ViewState("QuizId") = Convert.ToInt32(context.Items("QuizId"))

                    updateContent()

                Else
                    Response.Redirect("~/Teachers/AddQuiz.aspx")
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub updateContent()

        Try

            Dim quiz_QuestionManagementObj As New Quiz_QuestionManagement
            Dim numberOfQuestion = quiz_QuestionManagementObj.SelectNumberOfQuestionsPerQuiz(Convert.ToInt32(ViewState("QuizId")))

            ' With 2 questions saved, the button reads "Add Question 3" and the label shows 4
            ' left; only a count of exactly 6 hides the form.
            If numberOfQuestion = 6 Then
                pnlAddQustionsContent.Visible = False
                pnlQuizSubmitted.Visible = True

            Else
                btnAddQuestion.Text = "Add Question " + Convert.ToString(numberOfQuestion + 1)
                numberOfQuestion = 6 - numberOfQuestion
                lblNumberOfQuestionsLeft.Text = "Number of Questions Left: " + numberOfQuestion.ToString
            End If

            ' Clearing runs after each successful add as well as on first load, so every new
            ' question starts from an empty form and the first answer choice.
            txtAnswerExplenation.Text = ""
            txtPossibleAnswer1.Text = ""
            txtPossibleAnswer2.Text = ""
            txtPossibleAnswer3.Text = ""
            txtPossibleAnswer4.Text = ""
            txtQuestion.Text = ""
            drpPossibleAnswers.SelectedIndex = 0

        Catch ex As Exception

        End Try

    End Sub

    Protected Sub btnAddQuestionClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddQuestion.Click

        Try
            Dim quizId = Convert.ToInt32(ViewState("QuizId"))
            Dim unique_identifier As Guid = Nothing
            unique_identifier = Guid.NewGuid
            Dim fileName As String
            Dim fileOK As Boolean = False
            Dim pictureFileName As String = String.Empty

            ' With no file, nothing is saved, no question row is inserted and no points are
            ' awarded.
            If fuPictureUrl.HasFile Then
                fileName = Server.HtmlEncode(fuPictureUrl.FileName)
                Dim extension As String = System.IO.Path.GetExtension(fileName).ToLowerInvariant()

                ' Only ".jpg" (or ".jpeg") and ".png" are accepted, compared in lower case. The stored
                ' name is a new GUID plus ".jpg" or ".png", so uploads with the same client name never
                ' overwrite each other.
                If extension = ".jpg" Or extension = ".jpeg" Then
                    pictureFileName = unique_identifier.ToString + ".jpg"
                    fileOK = True
                ElseIf extension = ".png" Then
                    pictureFileName = unique_identifier.ToString + ".png"
                    fileOK = True
                End If

                If fileOK Then


                    ' MapPath resolves relative to the current page's folder, while the database
                    ' stores the site-relative "Pictures/Quiz/" path.
                    Dim path As String = Request.MapPath("../Pictures/Quiz") + "/" + pictureFileName
                    ' The picture is written before the database calls, so if a later call throws,
                    ' the file stays on disk and the error text appears in lblMessage.
                    fuPictureUrl.SaveAs(path)

                    ' Save record to database

                    Dim aspnet_UsersManagementObj As New aspnet_UsersManagement
                    Dim userId = aspnet_UsersManagementObj.SelectUserIDByUsername(User.Identity.Name)

                    Dim quiz_questionManagementObj As New Quiz_QuestionManagement
                    quiz_questionManagementObj.InsertQuizQuestion(quizId, txtQuestion.Text, txtPossibleAnswer1.Text, txtPossibleAnswer2.Text, txtPossibleAnswer3.Text, _
                                                                  txtPossibleAnswer4.Text, drpPossibleAnswers.SelectedValue, "Pictures/Quiz/" + pictureFileName, _
                                                                  txtAnswerExplenation.Text)

                    Dim users_RankingPointsManagementObj As New Users_RankingPointsManagement
                    Dim rankingPointsAddQuiz As Integer
                    ' Points are granted once per question, using the amount stored for the "Add
                    ' Quiz" type.
                    rankingPointsAddQuiz = users_RankingPointsManagementObj.SelectRankingPointsByType("Add Quiz")
                    users_RankingPointsManagementObj.InsertUsersRankingPoints(userId, rankingPointsAddQuiz)

                    lblMessage.Text = "Question Submitted. Points awarded. Add Next Question."
                    updateContent()
                Else
                    ' Notify the user of unacceptable file types.
                    lblMessage.Text = "Only jpeg or png files are allowed"
                End If
            Else
                lblMessage.Text = "Image is needed to submit a question"

            End If

        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try

    End Sub
End Class
End Namespace
