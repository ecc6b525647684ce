Imports System.Data.OleDb

Namespace Assignment4
''' <summary>
''' Page that toggles the ProfileBlocked flag of the user selected in grvUsers, showing only the
''' button for the opposite state.
''' </summary>
Public Class BlockUser
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Both buttons stay hidden on first load until a user is picked, and later postbacks keep
    ''' whatever visibility the handlers set.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            If Not Page.IsPostBack Then
                btnBlock.Visible = False
                btnUnblock.Visible = False
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the selected user's ProfileBlocked flag and reveals Block or Unblock accordingly. A
    ''' missing profile or null flag counts as not blocked, so Block is shown.
    ''' </summary>
    Protected Sub grvUsers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles grvUsers.SelectedIndexChanged

        Try
            Dim profileObject As New ProfilesManagement
            Dim reader As OleDbDataReader

            reader = profileObject.SelectProfileByUserID(Convert.ToInt32(grvUsers.SelectedValue))

            Dim isBlocked As Boolean = False

            If reader.HasRows Then
                reader.Read()

                If Not IsDBNull(reader("ProfileBlocked")) Then
                    isBlocked = CType(reader("ProfileBlocked"), Boolean)
                End If

            End If
            profileObject.myConnection.Close()

            If Not isBlocked Then
                btnBlock.Visible = True
                btnUnblock.Visible = False
            Else
                btnBlock.Visible = False
                btnUnblock.Visible = True
            End If
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Sets the flag to True, rebinds the grid to show the change, and swaps the buttons so the
    ''' user can be unblocked next.
    ''' </summary>
    Protected Sub btnBlock_Click(sender As Object, e As EventArgs) Handles btnBlock.Click
        Try
            Dim profileObject As New ProfilesManagement
            profileObject.EditProfileBlockByUserID(Convert.ToInt32(grvUsers.SelectedValue), True)
            lblMessage.Text = "User blocked"
            grvUsers.DataBind()
            btnBlock.Visible = False
            btnUnblock.Visible = True
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of btnBlock_Click: it clears the flag and makes Block available again.
    ''' </summary>
    Protected Sub btnUnblock_Click(sender As Object, e As EventArgs) Handles btnUnblock.Click
        Try
            Dim profileObject As New ProfilesManagement
            profileObject.EditProfileBlockByUserID(Convert.ToInt32(grvUsers.SelectedValue), False)
            lblMessage.Text = "User unblocked"
            grvUsers.DataBind()
            btnBlock.Visible = True
            btnUnblock.Visible = False
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

End Class
End Namespace
