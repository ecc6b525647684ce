Imports Microsoft.VisualBasic
Imports System.Data.OleDb

Namespace Assignment4
''' <summary>
''' Each method opens the shared connection. A failure closes it: writes pass the failure on, and
''' reader methods return Nothing.
''' </summary>
Public Class PromotionsRequestManagement
    Inherits ConnectionClass

    Public Sub InsertRequest(ByVal userId As Integer, ByVal RequestTypeId As Integer)
        Try
            Dim myCommand As OleDbCommand
            Dim SqlString As String
            'Connection to the database
            myConnection.Open()

            'Sql string
            SqlString = "INSERT Into PromotionsRequest (UserId,PromotionTypeId) VALUES(@f1,@f2)"

            'Create command object
            myCommand = New OleDbCommand(SqlString, myConnection)
            myCommand.CommandType = CommandType.Text

            'Parameters
            myCommand.Parameters.AddWithValue("@f1", userId)
            ' The request type is stored in the PromotionTypeId column. Positional binding
            ' requires userId to be added first.
            myCommand.Parameters.AddWithValue("@f2", RequestTypeId)

            myCommand.ExecuteNonQuery()


            'CloseConnection
            myConnection.Close()


        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' The argument is matched against PromotionRequestId. The connection stays open for the
    ''' returned reader, and it is not closed here.
    ''' </summary>
    Public Function SelectPromotionByPromotionId(ByVal promotionId As Integer) As OleDbDataReader


        Try


            Dim myCommand As OleDbCommand
            Dim SqlString As String
            Dim myReader As OleDbDataReader

            'Connection to the database
            myConnection.Open()

            'Sql string
            SqlString = "SELECT *  FROM  PromotionsRequest WHERE  (PromotionRequestId = @f1)"

            'Create Command object

            myCommand = New OleDbCommand(SqlString, myConnection)
            myCommand.CommandType = CommandType.Text

            'Command parameters Collection
            myCommand.Parameters.AddWithValue("@f1", promotionId)
            'Execute the command
            myReader = myCommand.ExecuteReader
            Return myReader

        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try


    End Function

    Public Sub DeleteRequestByRequestID(ByVal RequestId As Integer)

        Try


            Dim myCommand As OleDbCommand
            Dim SqlString As String
            'Connection to the database
            myConnection.Open()

            'Sql string

            SqlString = "DELETE FROM PromotionsRequest WHERE (PromotionRequestId = @f1)"

            'Create command object
            myCommand = New OleDbCommand(SqlString, myConnection)
            myCommand.CommandType = CommandType.Text

            'Parameters
            myCommand.Parameters.AddWithValue("@f1", RequestId)
            ' If no row has this PromotionRequestId, nothing is deleted and no error is reported.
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
