Imports System.Data.OleDb
Namespace Assignment4
''' <summary>
''' Data access for the RankingPoints values and the points the users earn (Users_RankingPoints).
''' </summary>
Public Class Users_RankingPointsManagement
    Inherits ConnectionClass

    ''' <summary>
    ''' Stores the point value itself, not a RankingPointId, so a later
    ''' UpdateRankingPointsByRankingPointId leaves points already awarded unchanged. Each call adds
    ''' a row; no running total is kept here.
    ''' </summary>
    Public Sub InsertUsersRankingPoints(ByVal userID As Integer, ByVal rankingPoints As Integer)
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("INSERT INTO Users_RankingPoints(UserId,Users_RankingPointValue) VALUES(@f1,@f2)", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", userID)
            myCommand.Parameters.AddWithValue("@f2", rankingPoints)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The points of a ranking type such as "Add Tag" or "Add Quiz"; 0 when the type is missing or
    ''' on any failure.
    ''' </summary>
    Public Function SelectRankingPointsByType(ByVal rankingPointType As String) As Integer
        Try
            myConnection.Open()
            ' Top 1 has no ORDER BY, so when several rows share a type, which value is read is
            ' left to the database. A type with no row makes GetValue throw after a failed Read,
            ' and that ends in the Catch.
            Dim myCommand As New OleDbCommand("Select Top 1 RankingPointValue From RankingPoints Where RankingPointType=@f1", myConnection)
            myCommand.Parameters.AddWithValue("@f1", rankingPointType)
            Dim myReader As OleDbDataReader = myCommand.ExecuteReader
            myReader.Read()
            Dim points = myReader.GetValue(0)
            myConnection.Close()
            Return CInt(points)
        Catch ex As Exception
            myConnection.Close()
            ' A type whose configured value is 0 also returns 0, so the three cases look the same
            ' to the caller.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns a reader still bound to the open connection; an unknown id gives an empty reader,
    ''' and a failure gives Nothing.
    ''' </summary>
    Public Function SelectRankingPointsByRankingPointId(ByVal rankingPointId As Integer) As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("Select * From RankingPoints Where RankingPointId=@f1", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", rankingPointId)
            Return myCommand.ExecuteReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Changes the value that later SelectRankingPointsByType calls return for this row's type. An
    ''' unknown id updates nothing and raises no error.
    ''' </summary>
    Public Sub UpdateRankingPointsByRankingPointId(ByVal rankingPointId As Integer, ByVal rankingPointValue As Integer)
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("UPDATE RankingPoints Set RankingPointValue=@f1 where RankingPointId=@f2", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", rankingPointValue)
            myCommand.Parameters.AddWithValue("@f2", rankingPointId)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub

End Class
End Namespace
