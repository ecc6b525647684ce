' Lets a user pick a ranking point row in grvRankings, shows its value in txtValue and saves an
' edited value back. Selecting a row reads that record through a Users_RankingPointsManagement
' data reader and then closes the manager's connection. The edit handler sends the selected id and
' the parsed integer to the update call and rebinds the grid. Both handlers report any exception
' in lblMessage.
Imports System.Data.OleDb

Namespace Assignment4
Public Class EditRankingPoints
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub


    Protected Sub grvRankings_SelectedIndexChanged(sender As Object, e As EventArgs) Handles grvRankings.SelectedIndexChanged
        Try

            Dim objRankingPointManagement As New Users_RankingPointsManagement
            Dim dtrRankingPoints As OleDbDataReader = objRankingPointManagement.SelectRankingPointsByRankingPointId(Convert.ToInt32(grvRankings.SelectedValue))
            If dtrRankingPoints.HasRows Then
                dtrRankingPoints.Read()
                ' A null value leaves txtValue untouched, so it keeps the text from the earlier
                ' selection.
                If Not IsDBNull(dtrRankingPoints("RankingPointValue")) Then
                    txtValue.Text = CStr(dtrRankingPoints("RankingPointValue"))
                End If
            End If
            objRankingPointManagement.myConnection.Close()
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Protected Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        Try
            ' Without a selected row there is no id to update, so the user gets a message instead.
            If grvRankings.SelectedValue <> Nothing Then
                Dim objRankingPointManagement As New Users_RankingPointsManagement
                ' CType throws on non-numeric text, so the catch shows the message and no update
                ' happens.
                objRankingPointManagement.UpdateRankingPointsByRankingPointId(Convert.ToInt32(grvRankings.SelectedValue), CType(txtValue.Text, Integer))
                ' Rebinding refreshes the grid so it shows the stored value.
                grvRankings.DataBind()
                lblMessage.Text = "Updated"
            Else
                lblMessage.Text = "You must select a value first"
            End If

        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
End Class
End Namespace
