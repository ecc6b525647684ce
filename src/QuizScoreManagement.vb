Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Namespace Assignment4
''' <summary>
''' Stores student scores and ranks quizzes by their average score. Each select returns a reader on
''' the still open connection, which the caller must close.
''' </summary>
Public Class QuizScoreManagement
    Inherits ConnectionClass
    '****************************************************************
    '**************************SCORE QUIZ PAGE***********************
    '****************************************************************
    'Insert to DB
    Public Sub InsertQuizScore(ByVal quizId As Integer, ByVal userId As Integer, ByVal quizScoreScore As Integer)
        ' Every call adds a new row, and nothing checks for an earlier score by the same user.
        ' Each attempt therefore counts in the averages below. Failures reach the caller.
        Try
            ' The inherited myConnection is shared by every method here, so opening it while a
            ' reader from one of the selects below is still unclosed fails before the insert runs.
            myConnection.Open()
            Dim myCommand As OleDbCommand
            'Define query
            Dim sqlQuery As String = "INSERT INTO QuizesScores(QuizId,UserId, QuizScoreScore) VALUES(@f1,@f2,@f3)"
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            ' OleDb binds parameters by position, not by name, so these three calls must stay in
            ' the same order as @f1, @f2 and @f3 in the query.
            myCommand.Parameters.AddWithValue("@f1", quizId)
            myCommand.Parameters.AddWithValue("@f2", userId)
            myCommand.Parameters.AddWithValue("@f3", quizScoreScore)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            ' Closing before rethrowing lets the next call open the shared connection again.
            myConnection.Close()
            Throw
        End Try
    End Sub

    Public Function SelectEasyScoreQuiz() As OleDbDataReader
        ' Unlike the insert, this select does not rethrow; a failure yields Nothing, so callers
        ' must test for Nothing before reading.
        Try
            myConnection.Open()
            Dim myCommand As OleDbCommand
            Dim myReader As OleDbDataReader
            'Define query
            Dim sqlQuery As String = "SELECT  Quizes.QuizId, Quizes.UserId, Quizes.QuizName, Quizes.QuizDescription, Quizes.QuizDate, Quizes.QuizPicture, AVG(QuizesScores.QuizScoreScore) AS AverScore FROM            (Quizes INNER JOIN QuizesScores ON Quizes.QuizId = QuizesScores.QuizId) GROUP BY Quizes.QuizId, Quizes.UserId, Quizes.QuizName, Quizes.QuizDescription, Quizes.QuizDate, Quizes.QuizPicture ORDER BY AVG(QuizesScores.QuizScoreScore) ASC"
            ' The inner join drops quizzes that have no scores yet. Ascending order puts the
            ' lowest average first: a quiz scored 4 and 8 (average 6) comes before one scored 9
            ' once.
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            ' ExecuteReader is called without CommandBehavior.CloseConnection, so closing the
            ' reader alone leaves myConnection open.
            myReader = myCommand.ExecuteReader
            ' Returned open. Closing the connection here would leave the caller with an unreadable
            ' reader.
            Return myReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    Public Function SelectEasyScoreQuizByTagId(ByVal tagId As Integer) As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As OleDbCommand
            Dim myReader As OleDbDataReader
            'Define query
            Dim sqlQuery As String = "SELECT  Quizes.QuizId, Quizes.UserId, Quizes.QuizName, Quizes.QuizDescription, Quizes.QuizDate, Quizes.QuizPicture, AVG(QuizesScores.QuizScoreScore)  AS AverScore FROM            ((Quizes INNER JOIN QuizesScores ON Quizes.QuizId = QuizesScores.QuizId) INNER JOIN Quiz_Tags ON Quizes.QuizId = Quiz_Tags.QuizId) WHERE        (Quiz_Tags.TagId = @f1) GROUP BY Quizes.QuizId, Quizes.UserId, Quizes.QuizName, Quizes.QuizDescription, Quizes.QuizDate, Quizes.QuizPicture, Quiz_Tags.TagId ORDER BY AVG(QuizesScores.QuizScoreScore)"
            ' The extra join on Quiz_Tags keeps only quizzes carrying the given tag. Grouping by
            ' TagId adds no split, since the WHERE clause fixes it to one value. ORDER BY without
            ' a direction sorts ascending, the same order as SelectEasyScoreQuiz.
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            ' The single @f1 placeholder is bound positionally to tagId.
            myCommand.Parameters.AddWithValue("@f1", tagId)
            myReader = myCommand.ExecuteReader
            Return myReader
        Catch ex As Exception
            ' Closing here frees the shared connection after a failed open or query, before
            ' Nothing is returned.
            myConnection.Close()
            Return Nothing
        End Try
    End Function


    Public Function SelectHardScoreQuizByTagId(ByVal tagId As Integer) As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As OleDbCommand
            Dim myReader As OleDbDataReader
            'Define query
            Dim sqlQuery As String = "SELECT  Quizes.QuizId, Quizes.UserId, Quizes.QuizName, Quizes.QuizDescription, Quizes.QuizDate, Quizes.QuizPicture, AVG(QuizesScores.QuizScoreScore)  AS AverScore FROM            ((Quizes INNER JOIN QuizesScores ON Quizes.QuizId = QuizesScores.QuizId) INNER JOIN Quiz_Tags ON Quizes.QuizId = Quiz_Tags.QuizId) WHERE        (Quiz_Tags.TagId = @f1) GROUP BY Quizes.QuizId, Quizes.UserId, Quizes.QuizName, Quizes.QuizDescription, Quizes.QuizDate, Quizes.QuizPicture, Quiz_Tags.TagId ORDER BY AVG(QuizesScores.QuizScoreScore) DESC"
            ' Same query as SelectEasyScoreQuizByTagId except for DESC, which puts the highest
            ' average first: a quiz averaging 9 precedes one averaging 6.
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", tagId)
            myReader = myCommand.ExecuteReader
            ' The reader stays bound to the open connection, so the caller closes both after
            ' reading.
            Return myReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    Public Function SelectHardScoreQuiz() As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As OleDbCommand
            Dim myReader As OleDbDataReader
            'Define query
            Dim sqlQuery As String = "SELECT  Quizes.QuizId, Quizes.UserId, Quizes.QuizName, Quizes.QuizDescription, Quizes.QuizDate, Quizes.QuizPicture, AVG(QuizesScores.QuizScoreScore) AS AverScore FROM            (Quizes INNER JOIN QuizesScores ON Quizes.QuizId = QuizesScores.QuizId) GROUP BY Quizes.QuizId, Quizes.UserId, Quizes.QuizName, Quizes.QuizDescription, Quizes.QuizDate, Quizes.QuizPicture ORDER BY AVG(QuizesScores.QuizScoreScore) DESC"
            ' Mirrors SelectEasyScoreQuiz with the sort reversed, so every scored quiz appears,
            ' highest average first, regardless of tag.
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            myReader = myCommand.ExecuteReader
            Return myReader
        Catch ex As Exception
            ' A failure closes the connection and returns Nothing instead of an exception,
            ' matching the other selects.
            myConnection.Close()
            Return Nothing
        End Try
    End Function


End Class
End Namespace
