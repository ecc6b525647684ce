' Lets a user pick a tag in grvEditTags, load its name and visibility into the form, and save
' changes. Selecting a row reads the tag through a TagsManagement data reader and closes that
' manager's connection. Saving first reads the stored name again. It checks for duplicate names
' only when the name has changed, then writes the name and Visible flag and rebinds the grid.
' Exceptions are shown in lblMessage.
Imports System.Data.OleDb
Namespace Assignment4
Public Class EditTags
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Sub grvEditTags_SelectedIndexChanged(sender As Object, e As EventArgs) Handles grvEditTags.SelectedIndexChanged
        Try

            Dim objTagManagement As New TagsManagement
            Dim dtrTag As OleDbDataReader = objTagManagement.SelectTagByTagId(Convert.ToInt32(grvEditTags.SelectedValue))
            If dtrTag.HasRows Then
                dtrTag.Read()
                If Not IsDBNull(dtrTag("TagName")) Then
                    txtContent.Text = dtrTag("TagName").ToString
                End If
                If Not IsDBNull(dtrTag("Visible")) Then
                    ' Convert.ToBoolean turns the stored Visible value into the checkbox state.
                    ChBVisible.Checked = Convert.ToBoolean(dtrTag("Visible"))
                End If

            End If
            objTagManagement.myConnection.Close()
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Protected Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Try
            If grvEditTags.SelectedValue <> Nothing Then
                Dim strOldValue As String = ""
                Dim objTagManagement As New TagsManagement
                ' Re-reading the stored name shows whether the user renamed the tag or only
                ' changed other fields.
                Dim dtrTag As OleDbDataReader = objTagManagement.SelectTagByTagId(Convert.ToInt32(grvEditTags.SelectedValue))
                If dtrTag.HasRows Then
                    dtrTag.Read()
                    If Not IsDBNull(dtrTag("TagName")) Then
                        strOldValue = dtrTag("TagName").ToString
                    End If
                End If
                objTagManagement.myConnection.Close()

                Dim intValue As Integer = 0
                ' If only Visible changed, the names match, intValue stays 0 and the update goes
                ' ahead without a duplicate check.
                If Not strOldValue = txtContent.Text Then
                    Dim objUpdateTagManagement As New TagsManagement
                    ' The selected id is passed along with the new name. Any count above zero
                    ' blocks the update.
                    intValue = objUpdateTagManagement.SelectCountTagsByTagName(txtContent.Text, Convert.ToInt32(grvEditTags.SelectedValue))
                End If

                If intValue > 0 Then
                    lblMessage.Text = "Tag already exists. Update not done"
                Else
                    ' A new TagsManagement is used because the first one's connection was already
                    ' closed.
                    Dim objUpdateTagManagement As New TagsManagement
                    objUpdateTagManagement.EditTagByTagId(Convert.ToInt32(grvEditTags.SelectedValue), txtContent.Text, ChBVisible.Checked)
                    ' Rebinding shows the edited name and visibility in the grid.
                    grvEditTags.DataBind()
                    lblMessage.Text = "Update has been done"

                End If
            Else
                lblMessage.Text = "Select value first"
            End If
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
End Class
End Namespace
