Imports System.Data.OleDb
Namespace Assignment4
Public Class aspnet_UsersManagement

    Inherits ConnectionClass

    ''' <summary>
    ''' Returns the highest UserId. It returns 0 on an empty table or any error, because GetValue
    ''' throws when Read found no row.
    ''' </summary>
    Public Function SelectTopASPNETUser() As Integer

        Try


            Dim UserID


            'Create Command object
            myConnection.Open()
            Dim myCommand As New OleDbCommand("Select Top 1 UserId from aspnet_Users Order By UserId Desc", myConnection)

            'Create a dataReader for the comumand
            Dim myReader As OleDbDataReader = myCommand.ExecuteReader
            'Get the first Row for user
            myReader.Read()
            'Get User ID
            UserID = myReader.GetValue(0)
            myConnection.Close()

            Return UserID


        Catch ex As Exception
            myConnection.Close()
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Returns 0 both when no user has this name and when an error occurs. If several rows match,
    ''' Top 1 picks one of them.
    ''' </summary>
    Public Function SelectUserIDByUsername(ByVal userName As String) As Integer

        Try


            Dim UserID


            'Create Command object
            myConnection.Open()
            Dim myCommand As New OleDbCommand("Select Top 1 UserId from aspnet_Users where UserName = @f1", myConnection)
            'Adding Query Parameter
            myCommand.Parameters.AddWithValue("@f1", userName)

            'Create a dataReader for the comumand
            Dim myReader As OleDbDataReader = myCommand.ExecuteReader
            'Get the first Row for user
            myReader.Read()
            'Get User ID
            UserID = myReader.GetValue(0)
            myConnection.Close()

            Return UserID


        Catch ex As Exception
            myConnection.Close()
            Return 0
        End Try

    End Function

End Class

End Namespace
