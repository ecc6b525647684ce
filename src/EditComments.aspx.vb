Imports System.Data.OleDb

Namespace Assignment4
''' <summary>
''' Admin page that edits, approves or deletes a comment according to the query string, and emails
''' the quiz's teacher when a comment is approved.
''' </summary>
Public Class EditComments
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' On first load only one action runs, checked in the order EditCommentId, ApproveCommentId,
    ''' DeleteCommentId, so a URL carrying several runs just the first one present.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            If Not Page.IsPostBack Then

                ' VB treats Nothing as an empty string in string comparison, so a missing or empty
                ' parameter both fail this test.
                If Request.QueryString("EditCommentId") <> Nothing Then
                    Dim commentObject As New CommentsManagement
                    Dim reader As OleDb.OleDbDataReader
                    reader = commentObject.SelectCommentbyCommentID(Convert.ToInt32(Request.QueryString("EditCommentId")))

                    If reader.HasRows Then
                        reader.Read()

                        If Not IsDBNull(reader("CommentContent")) Then
                            txtComment.Text = CType(reader("CommentContent"), String)
                        End If
                    End If
                    commentObject.myConnection.Close()

                ElseIf Request.QueryString("ApproveCommentId") <> Nothing Then
                    ' Approval takes three separate database calls: the comment is marked
                    ' approved, then its quiz id is read, then that quiz's teacher email is looked
                    ' up, with each connection closed after its read.
                    Dim commentObject As New CommentsManagement
                    commentObject.EditApproveCommentByCommentId(Convert.ToInt32(Request.QueryString("ApproveCommentId")))

                    ' Stays -1 when the comment row or its QuizId is missing, and the email lookup
                    ' then runs with -1.
                    Dim quizId As Integer = -1

                    Dim commentObject2 As New CommentsManagement
                    Dim reader2 As OleDb.OleDbDataReader
                    reader2 = commentObject2.SelectCommentbyCommentID(Convert.ToInt32(Request.QueryString("ApproveCommentId")))

                    If reader2.HasRows Then
                        reader2.Read()

                        If Not IsDBNull(reader2("QuizId")) Then
                            quizId = Convert.ToInt32(reader2("QuizId"))
                        End If
                    End If
                    commentObject2.myConnection.Close()

                    Dim quizObject As New QuizManagement

                    Dim reader3 As OleDb.OleDbDataReader
                    reader3 = quizObject.SelectQuizTeacherEmailByQuizId(quizId)

                    Dim emailTeacher As String = ""

                    If reader3.HasRows Then
                        reader3.Read()

                        If Not IsDBNull(reader3("Email")) Then
                            emailTeacher = Convert.ToString(reader3("Email"))
                        End If
                    End If
                    quizObject.myConnection.Close()

                    Dim urlLink As String = System.Web.HttpContext.Current.Request.Url.AbsoluteUri
                    ' Turns the current admin URL into a quiz link, e.g.
                    ' .../Admin/EditComments.aspx?ApproveCommentId=7 becomes
                    ' .../QuizOverview.aspx?quizId=3 for quiz 3. The Replace is case-sensitive, so
                    ' if the text doesn't match exactly, the URL is left unchanged.
                    urlLink = urlLink.Replace("Admin/EditComments.aspx?ApproveCommentId=" + Request.QueryString("ApproveCommentId"), "QuizOverview.aspx?quizId=" + quizId.ToString())

                    ' Built from the teacher's address, a body containing the link and a subject
                    ' line, and the mail is sent at once.
                    Dim thisEmailObject As New EmailManagement(emailTeacher, "Visit the following link to read the new comment: " + urlLink, "New Comment has been added")
                    thisEmailObject.sendMail()

                    lblMessage.Text = "Comment Approved. Email has been sent to the respective teacher of the quiz that there is a new comment"

                ElseIf Request.QueryString("DeleteCommentId") <> Nothing Then
                    Dim commentObject As New CommentsManagement
                    commentObject.DeleteCommentByCommentId(Convert.ToInt32(Request.QueryString("DeleteCommentId")))
                    lblMessage.Text = "Comment deleted"
                End If

            End If

            ' Runs on every load, including postbacks. When the grid has no rows, this message
            ' replaces any action message set above.
            If Not grvComments.Rows.Count = 0 Then
                txtComment.Visible = True
                btnUpdate.Visible = True
            Else
                txtComment.Visible = False
                btnUpdate.Visible = False
                lblMessage.Text = "There are no comments"
            End If

        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' The query string is still present on postback, so EditCommentId picked up on first load also
    ''' identifies which comment to overwrite with the textbox text.
    ''' </summary>
    Protected Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Try
            If Request.QueryString("EditCommentId") <> Nothing Then
                Dim commentObject As New CommentsManagement
                commentObject.EditCommentByCommentId(Convert.ToInt32(Request.QueryString("EditCommentId")), txtComment.Text)
                grvComments.DataBind()

                lblMessage.Text = "Comment Updated"
            Else
                lblMessage.Text = "Select value first"
            End If

        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

End Class
End Namespace
