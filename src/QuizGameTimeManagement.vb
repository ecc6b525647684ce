' Stores a user's time in seconds for a quiz and reads back that user's average time, both through
' the inherited myConnection. The insert opens and closes the connection itself. The average query
' hands back a reader while the connection is still open, so the caller must finish reading and
' close the connection before another call opens it.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.OleDb
Namespace Assignment4
Public Class QuizGameTimeManagement
    Inherits ConnectionClass

    Public Sub InsertQuizGameTime(ByVal quizId As Integer, ByVal userId As Integer, ByVal quizGameTime As Integer)

        Try
            myConnection.Open()

            Dim query As String = "INSERT INTO QuizesGameTime(QuizId,UserId, QuizGameTimeSeconds) VALUES(@f1,@f2,@f3)"

            Dim cmd As New OleDbCommand(query, myConnection)
            cmd.CommandType = CommandType.Text
            ' OleDb binds parameters by position, not by name, so they must be added in the same
            ' order as the placeholders.
            cmd.Parameters.AddWithValue("@f1", quizId)
            cmd.Parameters.AddWithValue("@f2", userId)
            cmd.Parameters.AddWithValue("@f3", quizGameTime)
            cmd.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub
    Public Function SelectAverageTimeTakenByUser(ByVal userId As Integer) As OleDbDataReader
        Try
            myConnection.Open()

            ' Because of the GROUP BY, a user with no recorded times gives no row at all, not a
            ' row holding NULL.
            Dim query As String = "SELECT AVG(QuizGameTimeSeconds) AS AverageTimeTaken FROM   QuizesGameTime WHERE  (UserId = @f1) GROUP BY UserId"

            Dim cmd As New OleDbCommand(query, myConnection)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@f1", userId)

            Dim reader As OleDbDataReader = cmd.ExecuteReader()

            Return reader
        Catch ex As Exception
            myConnection.Close()
            ' The error is swallowed here, so callers must check for Nothing before reading.
            Return Nothing
        End Try

    End Function
End Class
End Namespace
