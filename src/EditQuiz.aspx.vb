Imports System.IO
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Web


Namespace Assignment4
''' <summary>
''' Code-behind for the quiz edit page. It reads the quiz to edit from the QuizId query value and
''' keeps the selected tags, as comma-separated names, in the hidden field hdnSelectedTags.
''' </summary>
Public Class EditQuiz
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' The fields are filled only on the first request, so posted-back edits in the textboxes are
    ''' not overwritten. A non-numeric QuizId makes Convert.ToInt32 throw, and the catch shows that
    ''' message in lblMessage.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            If (Page.IsPostBack = False) Then
                'show the form and textboxes or data 
                If Page.Request.QueryString("QuizId") <> Nothing Then
                    pnlFields.Visible = True
                    Dim GetQuizQuery As New QuizManagement
                    Dim QuizResults As OleDbDataReader = GetQuizQuery.SelectQuizByQuizId(Convert.ToInt32(Request.QueryString("QuizId")))
                    If QuizResults.HasRows Then
                        ' Only the first matching row is read. A DBNull column leaves its textbox
                        ' as it was.
                        QuizResults.Read()
                        If (Not IsDBNull(QuizResults("QuizName"))) Then
                            txtName.Text = QuizResults("QuizName")
                        End If
                        If (Not IsDBNull(QuizResults("QuizDescription"))) Then
                            txtDescription.Text = QuizResults("QuizDescription")
                        End If

                    End If
                    ' The reader depends on this connection, so it is closed only after every
                    ' field has been read.
                    GetQuizQuery.myConnection.Close()
                    loadExistingTags()
                Else
                    pnlFields.Visible = False

                End If


            End If
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Produces two outputs. The first is an HTML list of this quiz's tag names, each HTML-encoded,
    ''' for ltrTags. The second is every visible tag name followed by a comma, for hdnDBTags; for
    ''' example, tags a and b give "a,b,".
    ''' </summary>
    Public Sub loadExistingTags()
        Try
            Dim GetTagQuery As New TagsManagement
            Dim allTags As String = ""
            Dim TagsResults As OleDbDataReader = GetTagQuery.SelectTagsByQuizIdVisible(Convert.ToInt32(Request.QueryString("QuizId")))
            If TagsResults.HasRows Then
                While TagsResults.Read
                    If (Not IsDBNull(TagsResults("TagName"))) Then
                        allTags = allTags & "<li>" & Server.HtmlEncode(TagsResults("TagName").ToString) & "</li>"

                    End If

                End While
            End If
            GetTagQuery.myConnection.Close()
            ltrTags.Text = allTags

            Dim getAllTags As New TagsManagement
            Dim allTagsResult As OleDbDataReader = getAllTags.SelectAllTagsVisible()
            Dim dbTags As String = ""
            If allTagsResult.HasRows Then
                While allTagsResult.Read
                    If (Not IsDBNull(allTagsResult("TagName"))) Then
                        dbTags = dbTags & allTagsResult("TagName").ToString & ","

                    End If

                End While
            End If
            getAllTags.myConnection.Close()
            hdnDBTags.Value = dbTags
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Stored paths are relative to the site root, such as "Pictures/Quiz/x.png", so "../" makes
    ''' them resolve from this page's folder as "../Pictures/Quiz/x.png".
    ''' </summary>
    Protected Function getPicture(ByVal url As String)
        Try
            Return "../" & url
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The short date format follows the current culture.
    ''' </summary>
    Protected Function getDate(ByVal creationDate As System.DateTime)
        Try
            Return creationDate.ToShortDateString
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The whole update is skipped unless at least one tag is selected. The creation date is set to
    ''' today at midnight.
    ''' </summary>
    Public Sub btnUpdate_Quiz(ByVal sender As Object, ByVal e As EventArgs)
        If (Not hdnSelectedTags.Value = "") Then
            Dim creationdatetime As New DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day)
            Dim uniqueID As System.Guid = Nothing
            uniqueID = System.Guid.NewGuid()
            Dim boolImage As Boolean = False
            Dim strPicture As String = String.Empty
            If fuImage.HasFile Then
                Dim filename As String = Server.HtmlEncode(fuImage.FileName)
                ' Only the extension of the uploaded name is checked. The ".jpg" and ".jpeg"
                ' extensions are both saved as ".jpg".
                Dim extension As String = System.IO.Path.GetExtension(filename).ToLowerInvariant()
                If (extension = ".jpg" Or extension = ".jpeg") Then
                    ' Each upload is renamed to a new GUID, so uploads never overwrite each
                    ' other's files.
                    strPicture = uniqueID.ToString & ".jpg"
                    boolImage = True
                ElseIf extension = ".png" Then
                    strPicture = uniqueID.ToString & ".png"
                    boolImage = True
                End If
                ' Any other extension rejects the entire update, including the name, description
                ' and tags, not just the picture.
                If boolImage = True Then
                    Dim path As String = Request.MapPath("../Pictures/Quiz") + "/" + strPicture
                    fuImage.SaveAs(path)
                    Dim getUserQuery As New aspnet_UsersManagement()
                    Dim UserId As Integer = getUserQuery.SelectUserIDByUsername(User.Identity.Name)
                    Dim updateQuizQuery As New QuizManagement()
                    ' The path is stored without "../" because getPicture adds it back when the
                    ' picture is displayed.
                    updateQuizQuery.UpdateQuizByQuizIDWithPicture(Convert.ToInt32(Request.QueryString("QuizId")), txtName.Text, txtDescription.Text, creationdatetime, "Pictures/Quiz/" + strPicture)
                    SqlDataSourceGetQuizes.DataBind()
                    grvQuiz.DataBind()
                    updateTags()
                    loadExistingTags()
                    lblMessage.Text = "Update done"
                Else
                    lblMessage.Text = "Only jpeg or png files are allowed"
                End If

            Else
                ' Without an uploaded file, the update uses the method that takes no picture
                ' argument.
                Dim updateQuizQuery As New QuizManagement()
                updateQuizQuery.UpdateQuizByQuizIDWithoutPicture(Convert.ToInt32(Request.QueryString("QuizId")), txtName.Text, txtDescription.Text, creationdatetime)
                updateTags()
                loadExistingTags()
                lblMessage.Text = "Update is done"

            End If
            grvQuiz.DataBind()
        Else
            lblMessage.Text = "A Quiz must contain a tag. Update not done"
        End If

    End Sub


    ''' <summary>
    ''' First, any selected name missing from the visible tags is inserted, and each new tag awards
    ''' the user the "Add Tag" ranking points. Then all of the quiz's tag links are replaced. For
    ''' example, with "a,b" selected where only a exists, b is created, points are awarded once, and
    ''' the quiz ends up linked to a and b.
    ''' </summary>
    Public Sub updateTags()
        Dim strTags As String = hdnSelectedTags.Value
        Dim selectedTagslist As IList(Of String) = strTags.Split(","c).ToList
        Dim getTags As New TagsManagement
        Dim TagResult As OleDbDataReader = getTags.SelectAllTagsVisible

        Dim TagNameList As New ArrayList
        If TagResult.HasRows Then
            While TagResult.Read
                If (Not IsDBNull(TagResult("TagName"))) Then
                    TagNameList.Add(TagResult("TagName"))

                End If

            End While
        End If
        getTags.myConnection.Close()

        Dim getUserQuery As New aspnet_UsersManagement()
        Dim intUserID As Integer = getUserQuery.SelectUserIDByUsername(User.Identity.Name)
        For Index = 0 To selectedTagslist.Count - 1
            ' ArrayList.Contains uses Equals, so string matching is case-sensitive and "Math" does
            ' not match "math".
            If (Not TagNameList.Contains(selectedTagslist(Index))) Then
                Dim tagquery As New TagsManagement
                tagquery.InsertTags(intUserID, selectedTagslist(Index))
                Dim userRankingQuery As New Users_RankingPointsManagement
                Dim rankingPoint As Integer = userRankingQuery.SelectRankingPointsByType("Add Tag")
                userRankingQuery.InsertUsersRankingPoints(intUserID, rankingPoint)

            End If

        Next Index

        ' Deleting before reinserting drops deselected tags and avoids duplicate links. New tags
        ' must already exist at this point so that SelectTagIdByTagName can find their ids.
        Dim deletetags As New TagsManagement
        deletetags.DeleteQuizTagByQuizId(CInt(Request.QueryString("QuizId")))

        For Index = 0 To selectedTagslist.Count - 1
            Dim strTagName As String = selectedTagslist(Index)
            Dim gettagID As New TagsManagement
            Dim tagid As Integer = gettagID.SelectTagIdByTagName(strTagName)
            gettagID.InsertQuizTag(Convert.ToInt32(Request.QueryString("QuizId")), tagid)

        Next Index

    End Sub

End Class
End Namespace
