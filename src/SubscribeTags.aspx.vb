' Subscribes the current user to the tag chosen in the grid, whose selected value is used as the
' tag id. A subscription is added only when none exists yet for that user and tag.
Imports System.Web

Namespace Assignment4
Public Class SubscribeTags
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Sub grvTagSubscribe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles grvTagSubscribe.SelectedIndexChanged
        Try
            Dim userId As Integer
            userId = New aspnet_UsersManagement().SelectUserIDByUsername(User.Identity.Name)

            Dim tms As New TagSubscribersManagement
            ' A count of zero means the user has no subscription to this tag, and any other count
            ' is treated as already subscribed.
            Dim count As Integer = tms.SelectCountTagsByTagIdUserId(Convert.ToInt32(grvTagSubscribe.SelectedValue), userId)

            If count = 0 Then
                Dim tagSubscribers As New TagSubscribersManagement
                ' Only the calendar date is stored, with the time set to midnight.
                Dim currentDate As Date = New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day)
                tagSubscribers.InsertTagSubscriber(userId, currentDate, Convert.ToInt32(grvTagSubscribe.SelectedValue))
                lblMessage.Text = "You have been subscribed"
            Else
                lblMessage.Text = "You have already subscribed to this tag"
            End If
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
End Class
End Namespace
