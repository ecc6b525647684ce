Imports System.Data.OleDb
Namespace Assignment4
''' <summary>
''' Data access for aspnet_UsersInRoles, the roles given to each user.
''' </summary>
Public Class aspNet_UsersInRolesManagement
    Inherits ConnectionClass

    ''' <summary>
    ''' Returns how many times the user holds the role: 0 when not at all, or on any failure.
    ''' </summary>
    Public Function SelectCheckUserRoleExistance(ByVal userId As Integer, ByVal roleId As Integer) As Integer
        ' Count(*) always gives one row, so a missing pair reads 0 instead of failing, and a pair
        ' stored twice gives 2.
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("Select Count(*) From aspnet_UsersInRoles Where UserId=@f1 And RoleId=@f2", myConnection)
            myCommand.Parameters.AddWithValue("@f1", userId)
            myCommand.Parameters.AddWithValue("@f2", roleId)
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

    ''' <summary>
    ''' The insert does not look for an existing row for the pair. userId must be added before
    ''' roleId, because OLE DB fills the placeholders by position.
    ''' </summary>
    Public Sub InsertUserInRole(ByVal userId As Integer, ByVal roleId As Integer)
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("INSERT INTO aspnet_UsersInRoles(UserId,RoleId) VALUES(@f1,@f2)", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", userId)
            myCommand.Parameters.AddWithValue("@f2", roleId)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub

End Class
End Namespace
