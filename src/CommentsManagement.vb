Imports System.Data
Imports System.Data.OleDb

Namespace Assignment4
''' <summary>
''' Every method opens the one shared connection. Calling a second method on the same instance while
''' a returned reader is still open fails: a write passes the failure on, and a select returns Nothing.
''' </summary>
Public Class CommentsManagement
    Inherits ConnectionClass
    ''' <summary>
    ''' A failure closes the connection and is passed on to the caller.
    ''' </summary>
    Public Sub InsertComment(ByVal quizId As Integer, ByVal userId As Integer, ByVal CommentContent As String, ByVal CommentDate As DateTime, ByVal CommentVisible As Boolean)

        Try
            Dim myCommand As OleDbCommand
            Dim SqlString As String

            'Connection to the database
            myConnection.Open()

            'Sql string
            SqlString = "INSERT INTO Comments(QuizId,UserId, CommentContent,CommentDate,CommentVisible) VALUES(@f1,@f2,@f3,@f4,@f5)"

            'Create Command object

            myCommand = New OleDbCommand(SqlString, myConnection)
            myCommand.CommandType = CommandType.Text

            'Command parameters Collection
            myCommand.Parameters.AddWithValue("@f1", quizId)
            ' Parameters bind by position in OLE DB. They must follow the column order QuizId,
            ' UserId, CommentContent, CommentDate, CommentVisible.
            myCommand.Parameters.AddWithValue("@f2", userId)
            myCommand.Parameters.AddWithValue("@f3", CommentContent)
            myCommand.Parameters.AddWithValue("@f4", CommentDate)
            myCommand.Parameters.AddWithValue("@f5", CommentVisible)

            myCommand.ExecuteNonQuery()


            'Close Connection
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Returns Nothing on failure. On success the connection stays open while the reader is in use.
    ''' </summary>
    Public Function SelectCommentbyCommentID(ByVal commentId As Integer) As OleDbDataReader

        Try
            Dim myCommand As OleDbCommand
            Dim SqlString As String
            Dim myReader As OleDbDataReader

            'Connection to the database
            myConnection.Open()

            'Sql string
            SqlString = "Select * From Comments Where CommentId=@f1"

            'Create Command object

            myCommand = New OleDbCommand(SqlString, myConnection)
            myCommand.CommandType = CommandType.Text

            'Command parameters Collection
            myCommand.Parameters.AddWithValue("@f1", commentId)
            'Execute the command
            myReader = myCommand.ExecuteReader
            Return myReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Lists only comments with CommentVisible set to True, with the highest CommentId first.
    ''' Returns Nothing on failure, and the connection is left open on success.
    ''' </summary>
    Public Function SelectCommentVisibleDesc() As OleDbDataReader

        Try
            Dim myCommand As OleDbCommand
            Dim SqlString As String
            Dim myReader As OleDbDataReader

            'Connection to the database
            myConnection.Open()

            'Sql string
            SqlString = "SELECT CommentId, QuizId, UserId, CommentContent, CommentDate, CommentVisible FROM Comments WHERE (CommentVisible = True) ORDER BY CommentId DESC"

            'Create Command object

            myCommand = New OleDbCommand(SqlString, myConnection)
            myCommand.CommandType = CommandType.Text

            'Execute the command
            myReader = myCommand.ExecuteReader
            Return myReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try


    End Function
    ''' <summary>
    ''' Approving means making the comment visible. Running it again on an approved comment changes
    ''' nothing.
    ''' </summary>
    Public Sub EditApproveCommentByCommentId(ByVal commentID As Integer)


        Try
            'Create needed objects
            Dim myCommand As OleDbCommand
            Dim SqlString As String
            'Open Connection 
            myConnection.Open()

            'Prepare Sql string 
            SqlString = "UPDATE   Comments Set CommentVisible =@f1 where CommentID = @f2"

            'Create command object
            myCommand = New OleDbCommand(SqlString, myConnection)
            myCommand.CommandType = CommandType.Text

            'Parameters
            myCommand.Parameters.AddWithValue("@f1", True)
            ' This must be added after @f1 because binding is positional. Swapping the two would
            ' compare CommentID against True.
            myCommand.Parameters.AddWithValue("@f2", commentID)

            'Execute Command
            myCommand.ExecuteNonQuery()

            'Close connection
            myConnection.Close()


        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub
    Public Sub EditCommentByCommentId(ByVal commentID As Integer, ByVal commentContent As String)


        Try
            'Create needed objects
            Dim myCommand As OleDbCommand
            Dim SqlString As String
            'Open Connection 
            myConnection.Open()

            'Prepare Sql string 
            SqlString = "UPDATE   Comments Set CommentContent =@f1 where CommentID = @f2"

            'Create command object
            myCommand = New OleDbCommand(SqlString, myConnection)
            myCommand.CommandType = CommandType.Text

            'Parameters
            myCommand.Parameters.AddWithValue("@f1", commentContent)
            ' Added second so it binds to the WHERE placeholder, since OLE DB ignores the names.
            myCommand.Parameters.AddWithValue("@f2", commentID)

            'Execute Command
            myCommand.ExecuteNonQuery()

            'Close connection
            myConnection.Close()


        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub


    Public Sub DeleteCommentByCommentId(ByVal commentID As Integer)
        Try


            Dim myCommand As OleDbCommand
            Dim SqlString As String
            'Connection to the database
            myConnection.Open()

            'Sql string

            SqlString = "DELETE FROM Comments WHERE(CommentId = @f1)"

            'Create command object
            myCommand = New OleDbCommand(SqlString, myConnection)
            myCommand.CommandType = CommandType.Text

            'Parameters
            myCommand.Parameters.AddWithValue("@f1", commentID)
            ' An id with no matching row deletes nothing and raises no error.
            myCommand.ExecuteNonQuery()


            'CloseConnection
            myConnection.Close()


        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try

    End Sub

End Class
End Namespace
