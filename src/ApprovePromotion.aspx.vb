Namespace Assignment4
''' <summary>
''' Page for deciding promotion requests listed in grvPromotions, where the grid's selected value is
''' the request key passed to every database call.
''' </summary>
Public Class ApprovePromotion
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Sub grvPromotions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles grvPromotions.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Approves the selected request by reading its user and promotion type, granting the matching
    ''' role if the user lacks it, then deleting the request and rebinding the grid. Any exception
    ''' text is shown in lblMessage.
    ''' </summary>
    Protected Sub btnApprove_Click(sender As Object, e As EventArgs) Handles btnApprove.Click
        Try
            If grvPromotions.SelectedValue <> Nothing Then
                Dim promotionsRequestObject As New PromotionsRequestManagement
                Dim reader As OleDb.OleDbDataReader
                reader = promotionsRequestObject.SelectPromotionByPromotionId(Convert.ToInt32(grvPromotions.SelectedValue))

                ' The -1 defaults remain when no row is found or the column is null.
                Dim userId As Integer = -1
                Dim promotionTypeId As Integer = -1
                Dim roleId As Integer

                If reader.HasRows Then
                    reader.Read()

                    If Not IsDBNull(reader("UserId")) Then
                        userId = CType(reader("UserId"), Integer)
                    End If

                    If Not IsDBNull(reader("PromotionTypeId")) Then
                        promotionTypeId = CType(reader("PromotionTypeId"), Integer)
                    End If
                End If
                ' The connection is owned by promotionsRequestObject and is closed once both
                ' values have been read, before any further database objects are created.
                promotionsRequestObject.myConnection.Close()

                ' Promotion type maps to role: type 1 gives role 1 and type 2 gives role 3, so a
                ' type 2 request for user 5 checks and inserts the pair (5, 3).
                If promotionTypeId = 1 Then
                    roleId = 1
                ElseIf promotionTypeId = 2 Then
                    roleId = 3
                End If

                Dim usersInRolesManagementObject As New aspNet_UsersInRolesManagement
                Dim number As Integer

                ' Returns how many user-role rows already exist for this pair, and 0 means the
                ' user does not yet hold the role.
                number = usersInRolesManagementObject.SelectCheckUserRoleExistance(userId, roleId)

                If number = 0 Then
                    Dim usersInRolesObject As New aspNet_UsersInRolesManagement
                    usersInRolesObject.InsertUserInRole(userId, roleId)
                Else
                    lblMessage.Text = "User was already ranked that level. Update not done. Proposal Deleted"
                End If

                ' The request is deleted in both branches, so an already-held role still removes
                ' the proposal, as the message says.
                Dim requestObject As New PromotionsRequestManagement
                requestObject.DeleteRequestByRequestID(Convert.ToInt32(grvPromotions.SelectedValue))
                grvPromotions.DataBind()
            Else
                lblMessage.Text = "Select Value First"
            End If
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Denying only deletes the request and leaves roles untouched. The grid is rebound whether or
    ''' not a row was selected.
    ''' </summary>
    Protected Sub btnDeny_Click(sender As Object, e As EventArgs) Handles btnDeny.Click
        Try
            If grvPromotions.SelectedValue <> Nothing Then
                Dim requestObject As New PromotionsRequestManagement
                requestObject.DeleteRequestByRequestID(Convert.ToInt32(grvPromotions.SelectedValue))
            Else
                lblMessage.Text = "Select Value First"
            End If
            grvPromotions.DataBind()
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

End Class
End Namespace
