' Lets the current user ask to be promoted to teacher or admin, chosen from a dropdown. The click
' handler reads the selected value: -1 means nothing was chosen, 1 asks for teacher and 2 asks for
' admin. If the user already holds that role, no request is stored. Otherwise the user's numeric
' ID is looked up by login name and a request is stored with the chosen value. Any exception's
' message is shown in the status label.
Option Explicit On

Namespace Assignment4
Public Class RequestPromotion
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Sub btnPromote_Click(sender As Object, e As EventArgs) Handles btnPromote.Click
        Try
            ' SelectedValue is a string, so comparing it with -1 relies on VB's implicit numeric
            ' conversion; a non-numeric value throws and its message is shown by the Catch.
            If drpPromotion.SelectedValue <> -1 Then
                If drpPromotion.SelectedValue = 1 Then
                    If User.IsInRole("Teacher") Then
                        lblMessage.Text = "You are already a teacher"
                    Else
                        'request teacher
                        Dim requestMng As New PromotionsRequestManagement()
                        Dim users As New aspnet_UsersManagement
                        ' The ID comes from the login name, and the dropdown value (1 here) is
                        ' stored as the requested promotion type.
                        Dim id As Integer = users.SelectUserIDByUsername(User.Identity.Name)
                        requestMng.InsertRequest(id, drpPromotion.SelectedValue)
                        lblMessage.Text = "Your request as a teacher has been sent"
                    End If
                ElseIf drpPromotion.SelectedValue = 2 Then
                    If User.IsInRole("Admin") Then
                        lblMessage.Text = "You are already an admin"
                    Else
                        'request admin
                        Dim requestMng As New PromotionsRequestManagement()
                        Dim users As New aspnet_UsersManagement
                        ' This branch repeats the teacher branch, storing 2 as the promotion type.
                        Dim id As Integer = users.SelectUserIDByUsername(User.Identity.Name)
                        requestMng.InsertRequest(id, drpPromotion.SelectedValue)
                        lblMessage.Text = "Your request as an admin has been sent"
                    End If
                End If
            Else
                lblMessage.Text = "Select Promotion"

            End If
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try

    End Sub
End Class
End Namespace
