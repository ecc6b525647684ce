' Runs the SQL for the Quizes table over the myConnection inherited from ConnectionClass: one
' insert, two updates, and a set of selects by user, quiz, tag, teacher, text and date. Every
' method opens the shared connection itself, so calls must not overlap. The writes,
' SelectTopQuizID and SelectLatestQuizesForWebService close the connection before returning. The
' methods that return an OleDbDataReader leave it open for the caller to read from and then close.
' On failure each method closes the connection before rethrowing or returning its fallback.
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Namespace Assignment4
''' <summary>
''' Data access for the Quizes table. Writes return nothing, and pass any failure on to the caller.
''' Selects return an open reader, or Nothing on any failure.
''' </summary>
Public Class QuizManagement
    Inherits ConnectionClass

    '****************************************************************
    '**************************QUIZ PAGE*****************************
    '****************************************************************
    'Insert to DB
    Public Sub InsertQuiz(ByVal userID As Integer, ByVal quizName As String, ByVal QuizDescription As String, ByVal QuizDate As Date, ByVal QuizPicture As String)
        ' Any error, including a failed Open or a constraint violation, closes the connection and
        ' reaches the caller.
        Try
            ' Open throws if the shared connection is already open, for example while a reader
            ' from one of the selects below is still being read, and the catch then closes that
            ' connection under the reader.
            myConnection.Open()
            Dim myCommand As OleDbCommand
            'Define query
            Dim sqlQuery As String = "INSERT INTO Quizes(UserID,QuizName,QuizDescription,QuizDate,QuizPicture) VALUES(@f1,@f2,@f3,@f4,@f5)"
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            ' OleDb binds parameters by position rather than by name, so these five values must be
            ' added in the same order as the columns in the INSERT list.
            myCommand.Parameters.AddWithValue("@f1", userID)
            myCommand.Parameters.AddWithValue("@f2", quizName)
            myCommand.Parameters.AddWithValue("@f3", QuizDescription)
            myCommand.Parameters.AddWithValue("@f4", QuizDate)
            myCommand.Parameters.AddWithValue("@f5", QuizPicture)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            ' A bare Throw rethrows the same exception with its original stack trace, after the
            ' connection has been closed.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns the highest QuizId in the table, or 0 when the query or the read fails.
    ''' </summary>
    Public Function SelectTopQuizID() As Integer
        Try
            myConnection.Open()
            ' Top 1 with a descending sort yields the single highest QuizId; with QuizIds 3, 7 and
            ' 12 the reader holds only 12.
            Dim myCommand As New OleDbCommand("Select Top 1 QuizId from Quizes Order By QuizId Desc", myConnection)
            Dim myReader As OleDbDataReader = myCommand.ExecuteReader
            ' On an empty table Read returns False and GetValue then throws, so the catch returns
            ' 0. CInt also throws on a DBNull value, which ends in the same 0.
            myReader.Read()
            Dim quizId = myReader.GetValue(0)
            myConnection.Close()
            Return CInt(quizId)
        Catch ex As Exception
            myConnection.Close()
            Return 0
        End Try
    End Function
    'Get quiz of user
    Public Function SelectQuizByUserId(ByVal userID As Integer) As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As OleDbCommand
            Dim myReader As OleDbDataReader
            'Define query
            Dim sqlQuery As String = "Select * From Quizes Where UserID=@f1"
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", userID)
            ' The reader is returned while the connection is still open, because closing it here
            ' would leave the caller nothing to read. The caller must close it before any other
            ' method in this class opens the connection again.
            myReader = myCommand.ExecuteReader
            Return myReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads every quiz, newest first, ordered by QuizId rather than by QuizDate. It leaves the
    ''' connection open for the caller like the other reader-returning selects.
    ''' </summary>
    Public Function SelectQuizzesLatest() As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As OleDbCommand
            Dim myReader As OleDbDataReader
            'Define query
            Dim sqlQuery As String = "SELECT  QuizName, QuizDescription, QuizDate, QuizPicture, QuizId, UserId FROM(Quizes) ORDER BY QuizId DESC"
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            myReader = myCommand.ExecuteReader
            Return myReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the quizzes linked to one tag through Quiz_Tags, newest first. The inner join yields
    ''' one row per matching Quiz_Tags row, so a quiz appears once for each such row with this
    ''' TagId.
    ''' </summary>
    Public Function SelectQuizzesLatestByTag(ByVal tagId As Integer) As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As OleDbCommand
            Dim myReader As OleDbDataReader
            'Define query
            Dim sqlQuery As String = "SELECT  Quizes.QuizName, Quizes.QuizDescription, Quizes.QuizDate, Quizes.QuizPicture, Quizes.QuizId, Quizes.UserId FROM (Quizes INNER JOIN Quiz_Tags ON Quizes.QuizId = Quiz_Tags.QuizId) WHERE (Quiz_Tags.TagId = @TagId) ORDER BY Quizes.QuizId DESC"
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            ' Because OleDb binds by position, the name given here need not match the @TagId
            ' placeholder in the SQL. The single value fills the query's single placeholder.
            myCommand.Parameters.AddWithValue("@f1", tagId)
            myReader = myCommand.ExecuteReader
            Return myReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Applies the same UserId filter as SelectQuizByUserId, but returns a fixed column list in
    ''' newest-first order instead of all columns unsorted.
    ''' </summary>
    Public Function SelectQuizzesLatestByTeacherId(ByVal teacherId As Integer) As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As OleDbCommand
            Dim myReader As OleDbDataReader
            'Define query
            Dim sqlQuery As String = "SELECT  QuizName, QuizDescription, QuizDate, QuizPicture, QuizId, UserId FROM(Quizes) where UserId = @f1 ORDER BY QuizId DESC"
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", teacherId)
            myReader = myCommand.ExecuteReader
            Return myReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    'Get quiz by quiz id
    Public Function SelectQuizByQuizId(ByVal quizId As Integer) As OleDbDataReader
        ' QuizId is filtered for equality, so the reader holds at most the rows with that id, and
        ' none when the id does not exist.
        Try
            myConnection.Open()
            Dim myCommand As OleDbCommand
            Dim myReader As OleDbDataReader
            'Define query
            Dim sqlQuery As String = "Select * From Quizes Where QuizId=@f1"
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", quizId)
            myReader = myCommand.ExecuteReader
            Return myReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Looks up the email of a quiz's owner by joining the quiz's UserId to aspnet_Membership. A
    ''' quiz whose UserId has no membership row gives a reader with no rows rather than Nothing.
    ''' </summary>
    Public Function SelectQuizTeacherEmailByQuizId(ByVal quizId As Integer) As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As OleDbCommand
            Dim myReader As OleDbDataReader
            'Define query
            Dim sqlQuery As String = "SELECT aspnet_Membership.Email FROM (aspnet_Membership INNER JOIN Quizes ON aspnet_Membership.UserId = Quizes.UserId) WHERE (Quizes.QuizId = @f1)"
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", quizId)
            myReader = myCommand.ExecuteReader
            Return myReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Overwrites the name, description, date and picture of one quiz. An unknown quizID updates no
    ''' rows and raises no error.
    ''' </summary>
    Public Sub UpdateQuizByQuizIDWithPicture(ByVal quizID As Integer, ByVal QuizName As String, ByVal QuizDescription As String, ByVal QuizDate As Date, ByVal QuizPicture As String)
        Try
            myConnection.Open()
            Dim myCommand As OleDbCommand
            'Define query
            Dim sqlQuery As String = "UPDATE   Quizes Set QuizName =@f1, QuizDescription =@f2, QuizDate =@f3, QuizPicture =@f4 where QuizID = @f5"
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", QuizName)
            myCommand.Parameters.AddWithValue("@f2", QuizDescription)
            myCommand.Parameters.AddWithValue("@f3", QuizDate)
            myCommand.Parameters.AddWithValue("@f4", QuizPicture)
            myCommand.Parameters.AddWithValue("@f5", quizID)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Updates the same three fields as the picture variant but leaves QuizPicture as stored, so an
    ''' edit without a new image keeps the old one.
    ''' </summary>
    Public Sub UpdateQuizByQuizIDWithoutPicture(ByVal quizID As Integer, ByVal QuizName As String, ByVal QuizDescription As String, ByVal QuizDate As Date)
        Try
            myConnection.Open()
            Dim myCommand As OleDbCommand
            'Define query
            Dim sqlQuery As String = "UPDATE Quizes Set QuizName =@f1, QuizDescription =@f2, QuizDate =@f3  where QuizID = @f5"
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", QuizName)
            myCommand.Parameters.AddWithValue("@f2", QuizDescription)
            myCommand.Parameters.AddWithValue("@f3", QuizDate)
            ' With positional binding the name @f5 only has to be the fourth parameter added,
            ' matching the fourth placeholder in the UPDATE text.
            myCommand.Parameters.AddWithValue("@f5", quizID)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The WHERE clause wraps the search text in % on both sides, so it matches anywhere in the
    ''' name or description. For example, "alg" matches a quiz named "Linear algebra". It also keeps
    ''' only quizzes dated on or before the given date.
    ''' </summary>
    Public Function SelectQuizSearchByQuizContentDate(ByVal QuizContent As String, ByVal QuizDate As Date) As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As OleDbCommand
            Dim myReader As OleDbDataReader
            'Define query
            Dim sqlQuery As String = "SELECT QuizId, QuizName, QuizDescription, QuizPicture, QuizDate FROM Quizes Where ((QuizName Like '%' +@f1 + '%' or QuizDescription Like '%' + @f1 + '%') and QuizDate <= @f2)"
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", QuizContent)
            myCommand.Parameters.AddWithValue("@f2", QuizDate)
            myReader = myCommand.ExecuteReader
            Return myReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' AND binds tighter than OR, so the condition reads (name matches and date in range) or (date
    ''' in range and description matches). That is the same text-and-date test as
    ''' SelectQuizSearchByQuizContentDate, further limited to one UserId.
    ''' </summary>
    Public Function SelectQuizSearchByQuizContentDateByTeacher(ByVal QuizContent As String, ByVal QuizDate As Date, ByVal userId As Integer) As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As OleDbCommand
            Dim myReader As OleDbDataReader
            'Define query
            Dim sqlQuery As String = "SELECT  QuizId, QuizName, QuizDescription, QuizPicture, QuizDate FROM  Quizes WHERE ((QuizName LIKE '%' + @f1 + '%') AND (QuizDate <= @f2) OR (QuizDate <= @f2) AND (QuizDescription LIKE '%' + @f1 + '%')) AND (UserId = @f3)"
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", QuizContent)
            myCommand.Parameters.AddWithValue("@f2", QuizDate)
            myCommand.Parameters.AddWithValue("@f3", userId)
            myReader = myCommand.ExecuteReader
            Return myReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Unlike the reader-returning selects, this loads all rows into a new QuizesDataTable. The
    ''' result stays usable after the connection is closed, and it is returned newest first by
    ''' QuizId.
    ''' </summary>
    Public Function SelectLatestQuizesForWebService() As DataSetTables.QuizesDataTable
        Try
            myConnection.Open()
            Dim myCommand As OleDbCommand
            Dim myTable As DataSetTables.QuizesDataTable
            Dim myAdapter As OleDbDataAdapter
            'Define query
            Dim sqlQuery As String = "SELECT  QuizName, QuizDescription, QuizDate, QuizPicture, QuizId, UserId FROM(Quizes) ORDER BY QuizId DESC"
            myCommand = New OleDbCommand(sqlQuery, myConnection)
            myCommand.CommandType = CommandType.Text
            myAdapter = New OleDbDataAdapter(myCommand)
            myTable = New DataSetTables.QuizesDataTable
            ' Fill leaves a connection that was already open still open, so the explicit Close
            ' below is what releases it.
            myAdapter.Fill(myTable)
            myConnection.Close()
            Return myTable
        Catch ex As Exception
            myConnection.Close()
            ' Returning Nothing on failure means callers must check for Nothing before using the
            ' table.
            Return Nothing
        End Try
    End Function


End Class
End Namespace
