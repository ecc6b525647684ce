' Edits one quiz question, identified by the QuizQuestionId query value. On the first load,
' Page_Load reads that record through Quiz_QuestionManagement and fills the form; without an id,
' the field panel is hidden. The save button writes the form back, and an uploaded jpg or png gets
' a GUID file name and a stored relative path. The other button passes QuizId through
' HttpContext.Items and transfers to AddQuizQuestions.aspx. Each handler shows any exception
' message in lblMessage.
Option Explicit On
Option Strict On

Namespace Assignment4
Public Class EditQuizQuestion
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Counter for getIndex. Page_Load resets it to 0, so numbering restarts at 1 on every request.
    ''' </summary>
    Dim index As Integer

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            index = 0

            ' Filling only on the first request keeps the user's edits on postback. Refilling here
            ' would overwrite them before the button handler reads the text boxes.
            If Page.IsPostBack = False Then
                ' VB treats Nothing as an empty string here, so a missing or an empty
                ' QuizQuestionId both hide the panel.
                If Request.QueryString("QuizQuestionId") <> Nothing Then
                    pnlFields.Visible = True
                    Dim manageQuiz_Question As Quiz_QuestionManagement = New Quiz_QuestionManagement
                    ' A non-numeric QuizQuestionId throws here, and the Catch shows why the form
                    ' stays blank.
                    Dim reader As OleDb.OleDbDataReader = manageQuiz_Question.SelectQuiz_QuestionByQuizQuestionId(Convert.ToInt32(Request.QueryString("QuizQuestionId")))

                    ' With no matching row, the panel stays visible but the fields stay empty.
                    If reader.HasRows Then
                        reader.Read()
                        If Not IsDBNull(reader.Item("Quiz_QuestionContent")) Then
                            txtQuestion.Text = CType(reader.Item("Quiz_QuestionContent"), String)
                        End If

                        If Not IsDBNull(reader.Item("Quiz_QuestionPossibleAnswer1")) Then
                            txtPossibleAnswer1.Text = CType(reader.Item("Quiz_QuestionPossibleAnswer1"), String)
                        End If

                        If Not IsDBNull(reader.Item("Quiz_QuestionPossibleAnswer2")) Then
                            txtPossibleAnswer2.Text = CType(reader.Item("Quiz_QuestionPossibleAnswer2"), String)
                        End If

                        If Not IsDBNull(reader.Item("Quiz_QuestionPossibleAnswer3")) Then
                            txtPossibleAnswer3.Text = CType(reader.Item("Quiz_QuestionPossibleAnswer3"), String)
                        End If

                        If Not IsDBNull(reader.Item("Quiz_QuestionPossibleAnswer4")) Then
                            txtPossibleAnswer4.Text = CType(reader.Item("Quiz_QuestionPossibleAnswer4"), String)
                        End If

                        If Not IsDBNull(reader.Item("Quiz_QuestionAnswerDescription")) Then
                            txtAnswerExplenation.Text = CType(reader.Item("Quiz_QuestionAnswerDescription"), String)
                        End If

                        If Not IsDBNull(reader.Item("Quiz_QuestionCorrectAnswer")) Then
                            ' The stored value must match one of the dropdown's item values to be
                            ' selected.
                            drpPossibleAnswers.SelectedValue = CType(reader.Item("Quiz_QuestionCorrectAnswer"), String)
                        End If

                    End If
                    ' The manager's connection is closed only after every read, since the reader
                    ' needs it open.
                    manageQuiz_Question.myConnection.Close()

                Else
                    pnlFields.Visible = False
                End If
            End If
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Each call raises the shared counter before formatting, so the third call on a request
    ''' returns "Question 3".
    ''' </summary>
    Protected Function getIndex() As Object
        Try
            index = index + 1
            Return "Question " + index.ToString
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Turns a stored path such as "Pictures/Quiz/a.png" into "../Pictures/Quiz/a.png", matching
    ''' the folder the upload handler saves into.
    ''' </summary>
    Protected Function getPicture(ByVal url As String) As Object
        Try
            Return "../" + url
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    Protected Sub btnAddQuestion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddQuestion.Click
        Try
            Dim fileGUID As New Guid
            ' A fresh GUID as the file name keeps uploads from overwriting each other, whatever
            ' the user named the file.
            fileGUID = System.Guid.NewGuid()

            Dim fileName As String
            Dim extension As String
            Dim newFileName As String
            Dim hasFile As Boolean = False

            newFileName = String.Empty
            If (fuPictureUrl.HasFile) Then
                ' Only the extension of this name is used; the saved file takes the GUID name.
                fileName = Server.HtmlEncode(fuPictureUrl.FileName)
                extension = System.IO.Path.GetExtension(fileName).ToLowerInvariant()

                ' The match ignores case, and ".jpeg" is saved as ".jpg".
                If (extension = ".jpg" Or extension = ".jpeg") Then
                    newFileName = fileGUID.ToString & ".jpg"
                    hasFile = True
                ElseIf (extension = ".png") Then
                    newFileName = fileGUID.ToString & ".png"
                    hasFile = True
                End If

                If hasFile Then
                    ' MapPath resolves the picture folder one level above this page. The database
                    ' keeps the path without "../", which getPicture adds back.
                    Dim qualifiedFileName As String = Request.MapPath("../Pictures/Quiz") + "/" + newFileName
                    fuPictureUrl.SaveAs(qualifiedFileName)

                    Dim manageQuestion As Quiz_QuestionManagement = New Quiz_QuestionManagement
                    manageQuestion.UpdateQuizQuestionByQuizQuestionIDWithPicture(Convert.ToInt32(Request.QueryString("QuizQuestionId")), txtQuestion.Text, txtPossibleAnswer1.Text, txtPossibleAnswer2.Text, txtPossibleAnswer3.Text, txtPossibleAnswer4.Text, drpPossibleAnswers.SelectedValue, "Pictures/Quiz/" + newFileName, txtAnswerExplenation.Text)

                    lblMessage.Text = "Update done"
                Else
                    ' With any other extension, nothing is saved and the record is left unchanged.
                    lblMessage.Text = "Only jpeg or png files are allowed"
                End If
            Else
                ' With no upload, the update variant without a picture argument is called.
                Dim manageQuiz_Question As Quiz_QuestionManagement = New Quiz_QuestionManagement
                manageQuiz_Question.UpdateQuizQuestionByQuizQuestionIDWithoutPicture(Convert.ToInt32(Request.QueryString("QuizQuestionId")), txtQuestion.Text, txtPossibleAnswer1.Text, txtPossibleAnswer2.Text, txtPossibleAnswer3.Text, txtPossibleAnswer4.Text, drpPossibleAnswers.SelectedValue, txtAnswerExplenation.Text)
                lblMessage.Text = "Update is done"
            End If
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Protected Sub btnAddAnotherQuestion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddAnotherQuestion.Click
        Try
            Dim quiz_questionManagement As Quiz_QuestionManagement = New Quiz_QuestionManagement
            Dim reader As OleDb.OleDbDataReader = quiz_questionManagement.SelectQuiz_QuestionByQuizQuestionId(Convert.ToInt32(Request.QueryString("QuizQuestionId")))
            quiz_questionManagement.myConnection.Close()

            ' A missing QuizId becomes 0, since Convert.ToInt32 returns 0 for a null string.
            Dim QuizId As Integer = Convert.ToInt32(Request.QueryString("QuizId"))

            Dim context As System.Web.HttpContext = System.Web.HttpContext.Current
            context.Items.Add("QuizId", QuizId)
            ' Transfer ends the request with a ThreadAbortException, which the Catch lets pass,
            ' so nothing after this line runs. Context.Items lives for this request only, which
            ' the transfer keeps.
            Server.Transfer("AddQuizQuestions.aspx")

        Catch ex As Exception When Not TypeOf ex Is Threading.ThreadAbortException
            ' Parse failures and data errors are shown here instead of transferring.
            lblMessage.Text = ex.Message
        End Try
    End Sub

End Class
End Namespace
