' Shows one of three RSS feeds, chosen by the type query-string value. On first load it shows the
' quiz or comments panel and binds that panel's repeater to a data reader from a management class,
' then closes that class's connection. The protected functions give channel text for the same type
' and turn row values into absolute URLs or an author name. GetLink, GetPicture and GetUser escape
' their text through FormatForXML. Each function returns Nothing on an exception.
Option Explicit On
Namespace Assignment4
Public Class rssView
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Binding happens only on the first request; a postback runs no query.
            If Not Page.IsPostBack Then
                ' In VB, comparing a string with Nothing treats it as empty, so a missing key and
                ' an empty value both skip all binding.
                If Request.QueryString("type") <> Nothing Then
                    Dim action As String = Request.QueryString("type")
                    If action = "latestQuizzes" Then
                        pnlQuiz.Visible = True
                        pnlComments.Visible = False
                        Dim mng As New QuizManagement()
                        Dim reader As OleDb.OleDbDataReader = mng.SelectQuizzesLatest
                        Me.rptQuizzes.DataSource = reader
                        Me.rptQuizzes.DataBind()
                        ' The reader must stay open until DataBind has read it, so the connection
                        ' is closed only after binding.
                        mng.myConnection.Close()
                    ElseIf action = "latestQuizzesTeacher" Then
                        pnlQuiz.Visible = True
                        pnlComments.Visible = False
                        Dim mng As New QuizManagement()
                        ' Convert.ToInt32 gives 0 for a missing teacherId and throws on
                        ' non-numeric text. The empty Catch then leaves the quiz panel visible but
                        ' unbound.
                        Dim reader As OleDb.OleDbDataReader = mng.SelectQuizzesLatestByTeacherId(Convert.ToInt32(Request.QueryString("teacherId")))
                        Me.rptQuizzes.DataSource = reader
                        Me.rptQuizzes.DataBind()
                        mng.myConnection.Close()
                    ElseIf action = "latestComments" Then
                        pnlQuiz.Visible = False
                        pnlComments.Visible = True
                        Dim mng As New CommentsManagement()
                        Dim reader As OleDb.OleDbDataReader = mng.SelectCommentVisibleDesc
                        Me.rptComments.DataSource = reader
                        Me.rptComments.DataBind()
                        mng.myConnection.Close()
                    End If
                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Returns an empty string for an unknown or missing type.
    ''' </summary>
    Protected Function getTitle()
        Try
            Dim action As String = Request.QueryString("type")
            If action = "latestQuizzes" Then
                Return "Latest Quizzes"
            ElseIf action = "latestQuizzesTeacher" Then
                Return "Latest Quizzes By Teacher"
            ElseIf action = "latestComments" Then
                Return "Latest Approved Comments"
            End If
            Return ""
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    Protected Function getDescription()
        Try
            Dim action As String = Request.QueryString("type")
            If action = "latestQuizzes" Then
                Return "Latest quizzes generated on the interactive quiz game"
            ElseIf action = "latestQuizzesTeacher" Then
                Return "Latest quizzes by teacher generated on the interactive quiz game"
            ElseIf action = "latestComments" Then
                Return "Latest approved comments generated on the interactive quiz game"
            End If
            Return ""
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Puts the row's value in place of the feed page's path and query within the current absolute
    ''' URL, so it becomes a full URL in the same folder. For example,
    ''' …/app/rssView.aspx?type=latestQuizzes with the value img/a.png becomes …/app/img/a.png. The
    ''' match is exact text, so extra or reordered parameters leave the URL unchanged. For
    ''' latestComments nothing is replaced and the feed URL itself is returned.
    ''' </summary>
    Protected Function GetPicture(ByVal input As Object)
        Try
            Dim inputString As String = input.ToString
            Dim myFullUrl As String = Request.Url.AbsoluteUri

            Dim action As String = Request.QueryString("type")
            If action = "latestQuizzes" Then
                myFullUrl = myFullUrl.Replace("rssView.aspx?type=latestQuizzes", inputString)
            ElseIf action = "latestQuizzesTeacher" Then
                ' With no teacherId, ToString on Nothing throws, so the function returns Nothing.
                myFullUrl = myFullUrl.Replace("rssView.aspx?type=latestQuizzesTeacher" & "&teacherId=" & Request.QueryString("teacherId").ToString, inputString)
            End If


            Return FormatForXML(myFullUrl)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Builds "name surname" from the profile with the row's user ID. A null part is left out but
    ''' the space stays, so a missing name gives a leading space. No profile gives an empty string.
    ''' </summary>
    Protected Function GetUser(ByVal input As Object)

        Try
            Dim mng As New ProfilesManagement
            Dim reader As OleDb.OleDbDataReader = mng.SelectProfileByUserID(Convert.ToInt32(input))
            Dim res As String = ""

            If reader.HasRows = True Then
                ' Only the first matching row is used.
                reader.Read()
                If Not IsDBNull(reader("ProfileName")) Then
                    res = reader("ProfileName")
                End If
                res &= " "
                If Not IsDBNull(reader("ProfileSurname")) Then
                    res += reader("ProfileSurname")
                End If
            End If
            mng.myConnection.Close()
            Return FormatForXML(res)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Uses the same exact-text replacement as GetPicture to point at QuizOverview.aspx with the
    ''' row's value as quizId. For example, …/app/rssView.aspx?type=latestComments with the value 7
    ''' becomes …/app/QuizOverview.aspx?quizId=7.
    ''' </summary>
    Protected Function GetLink(ByVal input As Object)

        Try
            Dim inputString As String = input.ToString
            Dim myFullUrl As String = Request.Url.AbsoluteUri
            Dim action As String = Request.QueryString("type")
            If action = "latestQuizzes" Then
                myFullUrl = myFullUrl.Replace("rssView.aspx?type=latestQuizzes", "QuizOverview.aspx?quizId=" & inputString)
            ElseIf action = "latestQuizzesTeacher" Then
                myFullUrl = myFullUrl.Replace("rssView.aspx?type=latestQuizzesTeacher" & "&teacherId=" & Request.QueryString("teacherId").ToString, "QuizOverview.aspx?quizId=" & inputString)
            ElseIf action = "latestComments" Then
                myFullUrl = myFullUrl.Replace("rssView.aspx?type=latestComments", "QuizOverview.aspx?quizId=" & inputString)
            End If
            Return FormatForXML(myFullUrl)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Escapes the five predefined XML characters so the text can sit inside an element or
    ''' attribute. A Nothing input throws on ToString, so the function returns Nothing.
    ''' </summary>
    Protected Function FormatForXML(ByVal input As Object)
        Try
            Dim res As String = input.ToString
            ' The ampersand must be replaced first, or the later entities would be escaped again;
            ' &lt; would become &amp;lt;.
            res = res.Replace("&", "&amp;")
            res = res.Replace("""", "&quot;")
            res = res.Replace("'", "&apos;")
            res = res.Replace("<", "&lt;")
            res = res.Replace(">", "&gt;")
            Return res
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
End Class
End Namespace
