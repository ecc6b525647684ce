' Lets a signed-in user create a quiz with tags and a picture, then hands off to the question
' editor. Page_Load writes the visible tag names into a hidden field. btnCreate_Quiz checks the
' selected tags and the upload, then adds any selected tag not yet in the visible list and awards
' points for it. It then saves the picture, inserts the quiz and links it to each tag. The order
' matters: the tags must exist before their ids are looked up, and the quiz id is read straight
' after the quiz is inserted.
Imports System.IO
Imports System.Web

Namespace Assignment4
Public Class AddQuiz
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim tm As New TagsManagement
            Dim Readers As OleDb.OleDbDataReader
            Readers = tm.SelectAllTagsVisible
            ' Each name is followed by a comma, so two tags give "Math,Art," and no rows leave the
            ' field empty.
            Dim dbTags As String = ""
            If (Readers.HasRows) Then
                While Readers.Read
                    If Not IsDBNull(Readers("TagName")) Then
                        dbTags += Readers("TagName").ToString + ","
                    End If
                End While
            End If
            hdnDBTags.Value = dbTags
            tm.myConnection.Close()

        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Public Sub btnCreate_Quiz(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        Try
            ' An empty hidden field means no tag was chosen, and this is checked before the
            ' upload.
            If Not (hdnSelectedTags.Value = "") Then
                Dim Id As Guid = Nothing
                Id = System.Guid.NewGuid()

                Dim validFile As Boolean = False

                Dim fileName As String = String.Empty
                If (fileUploadPicture.HasFile) Then

                    Dim name As String = Server.HtmlEncode(fileUploadPicture.FileName)
                    ' The extension is lowercased, so ".JPG" and ".Jpeg" are accepted.
                    Dim fileExtension As String = System.IO.Path.GetExtension(name).ToLowerInvariant()
                    If fileExtension = ".jpg" Or fileExtension = ".jpeg" Then
                        ' The saved name is the new GUID plus a fixed extension, so ".jpeg"
                        ' uploads are stored as ".jpg" and client file names never collide.
                        fileName = Id.ToString + ".jpg"
                        validFile = True
                    ElseIf fileExtension = ".png" Then
                        fileName = Id.ToString + ".png"
                        validFile = True
                    End If

                    If validFile = True Then
                        ' The selection is split on commas, so "Math,Physics" gives two names.
                        Dim lstTagNames As IList(Of String) = hdnSelectedTags.Value.Split(","c).ToList()
                        Dim tm As New TagsManagement
                        Dim Readers As OleDb.OleDbDataReader
                        Readers = tm.SelectAllTagsVisible
                        Dim dbTags As New ArrayList
                        If (Readers.HasRows) Then
                            While Readers.Read
                                If Not IsDBNull(Readers("TagName")) Then
                                    dbTags.Add(Readers("TagName"))
                                End If
                            End While
                        End If
                        tm.myConnection.Close()
                        Dim userID As Integer = New aspnet_UsersManagement().SelectUserIDByUsername(User.Identity.Name)
                        For i As Integer = 0 To lstTagNames.Count - 1
                            ' Contains compares with Equals, which for strings is an exact,
                            ' case-sensitive match, so "math" is added as a new tag alongside
                            ' "Math".
                            If Not dbTags.Contains(lstTagNames.Item(i)) Then
                                'need to be added to the tags table
                                Dim tagMng As New TagsManagement
                                tagMng.InsertTags(userID, lstTagNames.Item(i))


                                Dim rpm As New Users_RankingPointsManagement
                                ' Each newly added tag credits the user with the points configured
                                ' for the "Add Tag" type.
                                Dim rankingPoint As Integer = rpm.SelectRankingPointsByType("Add Tag")
                                rpm.InsertUsersRankingPoints(userID, rankingPoint)
                            End If
                        Next


                        ' The picture is written to disk before the quiz row exists, and the row
                        ' stores only the relative path "Pictures/Quiz/" plus the file name.
                        Dim savedPath As String = Request.MapPath("../Pictures/Quiz") & "/" + fileName
                        fileUploadPicture.SaveAs(savedPath)
                        'get user id from the username of the current user in the web site
                        Dim aum As New aspnet_UsersManagement
                        Dim currentUserID As Integer = aum.SelectUserIDByUsername(User.Identity.Name)
                        Dim qm As New QuizManagement
                        ' Only the calendar date is kept, with the time set to midnight.
                        Dim currentDate As Date = New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day)
                        qm.InsertQuiz(currentUserID, txtName.Text, txtDescription.Text, currentDate, "Pictures/Quiz/" + fileName)
                        ' The id returned by SelectTopQuizID is taken as the quiz just inserted,
                        ' and it is used for the tag links, page names and hand-off below.
                        Dim quizId As Integer = New QuizManagement().SelectTopQuizID

                        For i As Integer = 0 To lstTagNames.Count - 1
                            Dim tagName As String = lstTagNames.Item(i)
                            Dim tm1 As New TagsManagement
                            ' This lookup depends on the missing tags having been inserted in the
                            ' earlier loop.
                            Dim tagId As Integer = tm1.SelectTagIdByTagName(tagName)
                            tm1.InsertQuizTag(quizId, tagId)
                        Next
                        Dim pnm As New PagesNamesManagement
                        pnm.InsertPageName("QuizOverview.aspx?quizId=" & quizId.ToString)
                        pnm.InsertPageName("PlayQuiz.aspx?quizId=" & quizId.ToString)


                        Dim context As HttpContext
                        context = HttpContext.Current
                        ' Server.Transfer runs the next page within the same HttpContext, so
                        ' AddQuizQuestions.aspx can read the id from Items.
                        context.Items.Add("QuizId", quizId)
                        Server.Transfer("AddQuizQuestions.aspx")


                    Else
                        lblMessage.Text = "Only jpeg or png files are allowed"
                    End If
                Else
                    lblMessage.Text = "Image is required to create a Quiz"
                End If


            Else
                lblMessage.Text = "One or more tags are required to create a Quiz"
            End If
        Catch ex As Exception When Not TypeOf ex Is Threading.ThreadAbortException
            lblMessage.Text = ex.Message
        End Try
    End Sub
End Class
End Namespace
