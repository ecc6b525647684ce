' Stand-in for the sign-in service (membership and roles): forms authentication against the users and
' passwords of aspnet_Users and aspnet_Membership, and a role provider that reads aspnet_UsersInRoles
' with aspnet_Roles on every request.
Imports System.Data.OleDb
Namespace Assignment4

''' <summary>
''' The Login page checks the typed user name and password against aspnet_Users joined with
''' aspnet_Membership, then sets a session forms-authentication cookie and redirects to ReturnUrl or
''' the default page; Logout signs out and returns to the login page. The role provider runs a fresh
''' query for each GetRolesForUser or IsUserInRole call, and every other member throws
''' NotSupportedException.
''' </summary>
Public Class Login
    Inherits System.Web.UI.Page
    Protected WithEvents txtUserName As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtPassword As System.Web.UI.WebControls.TextBox
    Protected WithEvents btnLogin As System.Web.UI.WebControls.Button
    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label

    Protected Sub btnLogin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLogin.Click
        Dim db As New ConnectionClass
        db.myConnection.Open()
        Dim command As New OleDbCommand("SELECT aspnet_Users.UserName FROM (aspnet_Users INNER JOIN aspnet_Membership ON aspnet_Users.UserId = aspnet_Membership.UserId) WHERE aspnet_Users.UserName = @f1 AND aspnet_Membership.Password = @f2", db.myConnection)
        command.Parameters.AddWithValue("@f1", txtUserName.Text)
        command.Parameters.AddWithValue("@f2", txtPassword.Text)
        Dim found As Boolean = command.ExecuteReader().HasRows
        db.myConnection.Close()
        If found Then
            System.Web.Security.FormsAuthentication.SetAuthCookie(txtUserName.Text, False)
            Response.Redirect(If(Request.QueryString("ReturnUrl"), System.Web.Security.FormsAuthentication.DefaultUrl))
        Else
            lblMessage.Text = "Wrong user name or password"
        End If
    End Sub
End Class

Public Class Logout
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        System.Web.Security.FormsAuthentication.SignOut()
        Response.Redirect("~/Account/Login.aspx")
    End Sub
End Class

Public Class QuizRoleProvider
    Inherits System.Web.Security.RoleProvider

    Public Overrides Property ApplicationName As String = "/"

    Public Overrides Function GetRolesForUser(ByVal username As String) As String()
        Dim db As New ConnectionClass
        db.myConnection.Open()
        Dim command As New OleDbCommand("SELECT aspnet_Roles.RoleName FROM ((aspnet_UsersInRoles INNER JOIN aspnet_Roles ON aspnet_UsersInRoles.RoleId = aspnet_Roles.RoleId) INNER JOIN aspnet_Users ON aspnet_UsersInRoles.UserId = aspnet_Users.UserId) WHERE aspnet_Users.UserName = @f1", db.myConnection)
        command.Parameters.AddWithValue("@f1", username)
        Dim reader As OleDbDataReader = command.ExecuteReader()
        Dim roles As New List(Of String)
        While reader.Read()
            roles.Add(reader("RoleName").ToString())
        End While
        db.myConnection.Close()
        Return roles.ToArray()
    End Function

    Public Overrides Function IsUserInRole(ByVal username As String, ByVal roleName As String) As Boolean
        Return GetRolesForUser(username).Contains(roleName)
    End Function

    Public Overrides Function RoleExists(ByVal roleName As String) As Boolean
        Throw New NotSupportedException()
    End Function
    Public Overrides Function GetAllRoles() As String()
        Throw New NotSupportedException()
    End Function
    Public Overrides Function GetUsersInRole(ByVal roleName As String) As String()
        Throw New NotSupportedException()
    End Function
    Public Overrides Function FindUsersInRole(ByVal roleName As String, ByVal usernameToMatch As String) As String()
        Throw New NotSupportedException()
    End Function
    Public Overrides Sub CreateRole(ByVal roleName As String)
        Throw New NotSupportedException()
    End Sub
    Public Overrides Function DeleteRole(ByVal roleName As String, ByVal throwOnPopulatedRole As Boolean) As Boolean
        Throw New NotSupportedException()
    End Function
    Public Overrides Sub AddUsersToRoles(ByVal usernames() As String, ByVal roleNames() As String)
        Throw New NotSupportedException()
    End Sub
    Public Overrides Sub RemoveUsersFromRoles(ByVal usernames() As String, ByVal roleNames() As String)
        Throw New NotSupportedException()
    End Sub
End Class

End Namespace
