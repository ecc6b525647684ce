Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.OleDb
Namespace Assignment4
Public Class PagesNamesManagement
    Inherits ConnectionClass

    ''' <summary>
    ''' The parameter is untyped, so whatever is passed is bound as-is. A failure closes the
    ''' connection and is passed on to the caller.
    ''' </summary>
    Public Sub InsertPageName(ByVal pageNameContent)

        Try
            Dim myCommand As OleDbCommand
            Dim SqlString As String

            'Connection to the database
            myConnection.Open()

            'Sql string
            SqlString = "INSERT INTO PagesNames(PageNameContent) VALUES(@f1)"

            'Create Command object

            myCommand = New OleDbCommand(SqlString, myConnection)
            myCommand.CommandType = CommandType.Text

            'Command parameters Collection
            myCommand.Parameters.AddWithValue("@f1", pageNameContent)


            ' OLE DB binds parameters by position, not by name, so the order of AddWithValue calls
            ' must match the order of placeholders.
            myCommand.ExecuteNonQuery()


            'Close Connection
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Returns Nothing on any failure.
    ''' </summary>
    Public Function SelectPagesNamesByPageNameContent(ByVal pageNameContent As String) As OleDbDataReader

        Try
            Dim myCommand As OleDbCommand
            Dim SqlString As String
            Dim myReader As OleDbDataReader

            'Connection to the database
            myConnection.Open()

            'Sql string
            SqlString = "Select * From PagesNames Where PageNameContent=@f1"

            'Create Command object

            myCommand = New OleDbCommand(SqlString, myConnection)
            myCommand.CommandType = CommandType.Text

            'Command parameters Collection
            myCommand.Parameters.AddWithValue("@f1", pageNameContent)
            'Execute the command
            myReader = myCommand.ExecuteReader
            ' The connection stays open so the reader can be read, and it is not closed here.
            Return myReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try


    End Function

End Class
End Namespace
