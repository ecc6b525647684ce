Imports System.Data.OleDb
Namespace Assignment4
''' <summary>
''' Data access for the Quiz_Questions table.
''' </summary>
Public Class Quiz_QuestionManagement
    Inherits ConnectionClass

    ''' <summary>
    ''' Adds one question row. Nothing here checks that quizId names an existing quiz, or that
    ''' correctAnswer equals one of the four possible answers. The nine values must be added in the
    ''' column order of the INSERT, because OLE DB binds by position: swapping the possibleAnswer1
    ''' and possibleAnswer2 lines would store each answer in the other's column.
    ''' </summary>
    Public Sub InsertQuizQuestion(ByVal quizId As Integer, ByVal questionContent As String, ByVal possibleAnswer1 As String, ByVal possibleAnswer2 As String, ByVal possibleAnswer3 As String, ByVal possibleAnswer4 As String, ByVal correctAnswer As String, ByVal pictureUrl As String, ByVal answerDescription As String)
        Try
            myConnection.Open()
            Dim sqlQuery As String = "INSERT INTO Quiz_Questions(QuizId,Quiz_QuestionContent,Quiz_QuestionPossibleAnswer1,Quiz_QuestionPossibleAnswer2,Quiz_QuestionPossibleAnswer3,Quiz_QuestionPossibleAnswer4,Quiz_QuestionCorrectAnswer,Quiz_QuestionPictureUrl,Quiz_QuestionAnswerDescription) VALUES(@f1,@f2,@f3,@f4,@f5,@f6,@f7,@f8,@f9)"
            Dim myCommand As New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", quizId)
            myCommand.Parameters.AddWithValue("@f2", questionContent)
            myCommand.Parameters.AddWithValue("@f3", possibleAnswer1)
            myCommand.Parameters.AddWithValue("@f4", possibleAnswer2)
            myCommand.Parameters.AddWithValue("@f5", possibleAnswer3)
            myCommand.Parameters.AddWithValue("@f6", possibleAnswer4)
            myCommand.Parameters.AddWithValue("@f7", correctAnswer)
            myCommand.Parameters.AddWithValue("@f8", pictureUrl)
            myCommand.Parameters.AddWithValue("@f9", answerDescription)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            ' Rethrows after closing, so the caller sees the database error and the shared
            ' connection is free for the next call.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 for a quiz without questions, or on any failure.
    ''' </summary>
    Public Function SelectNumberOfQuestionsPerQuiz(ByVal quizId As Integer) As Integer
        ' Count(*) always gives exactly one row, so Read succeeds even for a quiz with no
        ' questions, and GetValue(0) holds the count; a quiz with 3 question rows returns 3. CInt
        ' turns the boxed value into an Integer.
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("Select Count(*) From Quiz_Questions Where QuizId=@f1", myConnection)
            myCommand.Parameters.AddWithValue("@f1", quizId)
            Dim myReader As OleDbDataReader = myCommand.ExecuteReader
            myReader.Read()
            Dim count = myReader.GetValue(0)
            ' The reader is not handed back, so the connection is closed here rather than left to
            ' the caller as in the reader-returning selects.
            myConnection.Close()
            Return CInt(count)
        Catch ex As Exception
            myConnection.Close()
            ' A failed query and a quiz with no questions both give 0, so a caller cannot tell
            ' them apart.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns a reader still bound to the open connection, which must be closed before this object
    ''' opens it again; a missing id gives an empty reader, and a failure gives Nothing.
    ''' </summary>
    Public Function SelectQuiz_QuestionByQuizQuestionId(ByVal quizQuestionId As Integer) As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("Select * From Quiz_Questions Where Quiz_QuestionId=@f1", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", quizQuestionId)
            Return myCommand.ExecuteReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    Public Sub UpdateQuizQuestionByQuizQuestionIDWithPicture(ByVal quizQuestionId As Integer, ByVal questionContent As String, ByVal possibleAnswer1 As String, ByVal possibleAnswer2 As String, ByVal possibleAnswer3 As String, ByVal possibleAnswer4 As String, ByVal correctAnswer As String, ByVal pictureUrl As String, ByVal answerDescription As String)
        Try
            myConnection.Open()
            Dim sqlQuery As String = "UPDATE Quiz_Questions Set Quiz_QuestionContent=@f1, Quiz_QuestionPossibleAnswer1=@f2, Quiz_QuestionPossibleAnswer2=@f3, Quiz_QuestionPossibleAnswer3=@f4, Quiz_QuestionPossibleAnswer4=@f5, Quiz_QuestionCorrectAnswer=@f6, Quiz_QuestionPictureUrl=@f7, Quiz_QuestionAnswerDescription=@f8 where Quiz_QuestionId=@f9"
            Dim myCommand As New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", questionContent)
            myCommand.Parameters.AddWithValue("@f2", possibleAnswer1)
            myCommand.Parameters.AddWithValue("@f3", possibleAnswer2)
            myCommand.Parameters.AddWithValue("@f4", possibleAnswer3)
            myCommand.Parameters.AddWithValue("@f5", possibleAnswer4)
            myCommand.Parameters.AddWithValue("@f6", correctAnswer)
            myCommand.Parameters.AddWithValue("@f7", pictureUrl)
            myCommand.Parameters.AddWithValue("@f8", answerDescription)
            ' Must stay the last value added: with positional binding, adding it first would write
            ' the id into Quiz_QuestionContent and match the row on the description text.
            myCommand.Parameters.AddWithValue("@f9", quizQuestionId)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Leaves the stored picture as it is.
    ''' </summary>
    Public Sub UpdateQuizQuestionByQuizQuestionIDWithoutPicture(ByVal quizQuestionId As Integer, ByVal questionContent As String, ByVal possibleAnswer1 As String, ByVal possibleAnswer2 As String, ByVal possibleAnswer3 As String, ByVal possibleAnswer4 As String, ByVal correctAnswer As String, ByVal answerDescription As String)
        ' Same statement without the picture column, so every placeholder after @f6 moves down by
        ' one and the id becomes @f8.
        Try
            myConnection.Open()
            Dim sqlQuery As String = "UPDATE Quiz_Questions Set Quiz_QuestionContent=@f1, Quiz_QuestionPossibleAnswer1=@f2, Quiz_QuestionPossibleAnswer2=@f3, Quiz_QuestionPossibleAnswer3=@f4, Quiz_QuestionPossibleAnswer4=@f5, Quiz_QuestionCorrectAnswer=@f6, Quiz_QuestionAnswerDescription=@f7 where Quiz_QuestionId=@f8"
            Dim myCommand As New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", questionContent)
            myCommand.Parameters.AddWithValue("@f2", possibleAnswer1)
            myCommand.Parameters.AddWithValue("@f3", possibleAnswer2)
            myCommand.Parameters.AddWithValue("@f4", possibleAnswer3)
            myCommand.Parameters.AddWithValue("@f5", possibleAnswer4)
            myCommand.Parameters.AddWithValue("@f6", correctAnswer)
            myCommand.Parameters.AddWithValue("@f7", answerDescription)
            myCommand.Parameters.AddWithValue("@f8", quizQuestionId)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub

End Class
End Namespace
