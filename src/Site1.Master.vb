' Builds the master page's top menu as HTML list items in a literal. The links depend on whether
' the user is signed in and on their Teacher and Admin roles. Rendering is done with an empty
' indent string.
Imports System.Web

Namespace Assignment4
Public Partial Class Site1
    Inherits System.Web.UI.MasterPage

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' VB treats Nothing as an empty string in this comparison, so an empty name also counts as
        ' anonymous.
        If Not System.Web.HttpContext.Current.User.Identity.Name = Nothing Then

            Dim loginStatus As String = ""
            'LINKS FOR MEMBERS ONLY
            loginStatus += "<li><a href=""../../ProfileManager.aspx"">My Profile</a></li>"
            loginStatus += "<li><a href=""../../RegisteredMembers.aspx"">Members</a></li>"
            loginStatus += "<li><a href=""../../rssList.aspx"">RSS</a></li>"
            loginStatus += "<li><a href=""../../AdvancedSearch.aspx"">Search</a></li>"
            ' Together with the next check, every signed-in user except an Admin gets the
            ' Promotion link, including a user who is both Teacher and Admin.
            If HttpContext.Current.User.IsInRole("Teacher") And Not HttpContext.Current.User.IsInRole("Admin") Then
                loginStatus += "<li><a href=""../../RequestPromotion.aspx"">Promotion</a></li>"
            End If
            'DEFAULTS : Learner only links
            If Not HttpContext.Current.User.IsInRole("Teacher") And Not HttpContext.Current.User.IsInRole("Admin") Then
                loginStatus += "<li><a href=""../../RequestPromotion.aspx"">Promotion</a></li>"
            End If

            'ADMIN ONLY LINKS
            If HttpContext.Current.User.IsInRole("Admin") Then
                loginStatus += "<li><a href=""../../Admin/BlockUser.aspx"">Block</a></li>"
                loginStatus += "<li><a href=""../../Admin/EditComments.aspx""> Comments</a></li>"
                loginStatus += "<li><a href=""../../Admin/EditRankingPoints.aspx""> Points</a></li>"
                loginStatus += "<li><a href=""../../Admin/Graphs.aspx""> Graphs </a></li>"


                loginStatus += "<li><a href=""../../Admin/ApprovePromotion.aspx"">Rank</a></li>"
                loginStatus += "<li><a href=""../../Admin/EditTags.aspx"">Tags</a></li>"
            End If

            'TEACHER ONLY LINKS
            If HttpContext.Current.User.IsInRole("Teacher") Then
                loginStatus += "<li><a href=""../../Teachers/AddQuiz.aspx""> Add Quiz </a></li>"
                loginStatus += "<li><a href=""../../Teachers/EditQuiz.aspx""> Edit Quiz </a></li>"
            End If

            ' Logout is always the last item for signed-in users.
            loginStatus += "<li><a href=""../../Account/Logout.aspx""> Logout </a></li>"

            ltrTopMenu.Text = loginStatus

            ' Returning here stops the Login and Register links below from replacing the member
            ' menu.
            Return
        End If
        Dim invalidLinks As String = ""
        invalidLinks += "<li><a href=""../../Account/Login.aspx""> Login </a></li>"
        invalidLinks += "<li><a href=""../../Account/Register.aspx""> Register </a></li>"

        ltrTopMenu.Text = invalidLinks

    End Sub

    ''' <summary>
    ''' Renders the pages without indenting their markup: Mono writes a multi-line text box's text after
    ''' a new line and the indent, and a browser drops the new line but posts the indent back as text.
    ''' </summary>
    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        ' The new writer wraps the same inner writer, so output still goes to the original
        ' response stream.
        MyBase.Render(New System.Web.UI.HtmlTextWriter(writer.InnerWriter, String.Empty))
    End Sub

End Class
End Namespace
