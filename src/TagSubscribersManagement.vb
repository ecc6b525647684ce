Imports System.Data.OleDb
Namespace Assignment4
''' <summary>
''' Data access for TagSubscribers, the tags each user follows.
''' </summary>
Public Class TagSubscribersManagement
    Inherits ConnectionClass

    Public Sub InsertTagSubscriber(ByVal userId As Integer, ByVal subscriberDate As Date, ByVal tagId As Integer)
        ' Each call adds a row. Nothing here checks for an existing subscription of this user to
        ' this tag, so the same pair inserted twice makes SelectCountTagsByTagIdUserId return 2.
        ' subscriberDate is stored as passed in.
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("INSERT INTO TagSubscribers(UserId,TagSubscriberDate,TagId) VALUES(@f1,@f2,@f3)", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", userId)
            myCommand.Parameters.AddWithValue("@f2", subscriberDate)
            myCommand.Parameters.AddWithValue("@f3", tagId)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns how many subscriptions the user has to the tag, or 0 on any failure.
    ''' </summary>
    Public Function SelectCountTagsByTagIdUserId(ByVal tagId As Integer, ByVal userId As Integer) As Integer
        ' Count(*) always gives one row, so with no subscription Read succeeds and the count is 0.
        ' Only a failed query reaches the Catch, which also gives 0.
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("Select Count(*) From TagSubscribers Where TagId=@f1 And UserId=@f2", myConnection)
            myCommand.Parameters.AddWithValue("@f1", tagId)
            myCommand.Parameters.AddWithValue("@f2", userId)
            Dim myReader As OleDbDataReader = myCommand.ExecuteReader
            myReader.Read()
            Dim count = myReader.GetValue(0)
            myConnection.Close()
            Return CInt(count)
        Catch ex As Exception
            myConnection.Close()
            Return 0
        End Try
    End Function

End Class
End Namespace
