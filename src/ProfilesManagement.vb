Imports System.Data.OleDb
Namespace Assignment4
''' <summary>
''' Data access for the Profiles table, one profile per user.
''' </summary>
Public Class ProfilesManagement
    Inherits ConnectionClass

    ''' <summary>
    ''' Opens the shared connection and returns a reader that still depends on it, and the
    ''' connection stays open after the return. Open on an OleDbConnection that is already open
    ''' throws, so the connection has to be closed before this object runs another of its methods. A
    ''' userId with no profile gives a reader whose first Read returns False, not Nothing; Nothing
    ''' means the query failed.
    ''' </summary>
    Public Function SelectProfileByUserID(ByVal userId As Integer) As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("Select * From Profiles Where UserId=@f1", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", userId)
            Return myCommand.ExecuteReader
        Catch ex As Exception
            ' Close on a connection that is already closed does nothing, so this line also holds
            ' when Open itself was the call that failed.
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Works like SelectProfileByUserID but matches the profile's own key, with the same
    ''' open-connection rule for the caller.
    ''' </summary>
    Public Function SelectProfileByProfileID(ByVal profileId As Integer) As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("Select * From Profiles Where ProfileId=@f1", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", profileId)
            Return myCommand.ExecuteReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sets the flag on every profile row with this UserId. An unknown userId updates no row and
    ''' raises no error.
    ''' </summary>
    Public Sub EditProfileBlockByUserID(ByVal userId As Integer, ByVal blocked As Boolean)
        Try
            myConnection.Open()
            ' OLE DB fills placeholders by position, not by name, so blocked must be added before
            ' userId, in the order @f1 and @f2 appear in the SQL.
            Dim myCommand As New OleDbCommand("UPDATE Profiles Set ProfileBlocked=@f1 where UserId=@f2", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", blocked)
            myCommand.Parameters.AddWithValue("@f2", userId)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            ' Throw passes the original exception on with its stack trace, after the connection is
            ' closed, so the next call can open it again.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites ProfileAvatar along with the other four columns, so a call with an empty avatar
    ''' replaces the stored one.
    ''' </summary>
    Public Sub EditProfileByUserID(ByVal userId As Integer, ByVal profileName As String, ByVal profileSurname As String, ByVal profileDob As Date, ByVal profileAvatar As String, ByVal profileHobbies As String)
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("UPDATE Profiles Set ProfileName=@f1, ProfileSurname=@f2, ProfileDob=@f3, ProfileAvatar=@f4, ProfileHobbies=@f5 where UserId=@f6", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", profileName)
            myCommand.Parameters.AddWithValue("@f2", profileSurname)
            myCommand.Parameters.AddWithValue("@f3", profileDob)
            myCommand.Parameters.AddWithValue("@f4", profileAvatar)
            myCommand.Parameters.AddWithValue("@f5", profileHobbies)
            ' userId is added last because its placeholder sits in the WHERE clause after the five
            ' SET values; moving it earlier would shift every value by one column.
            myCommand.Parameters.AddWithValue("@f6", userId)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Leaves the stored avatar as it is.
    ''' </summary>
    Public Sub EditProfileByUserIDWithoutImage(ByVal userId As Integer, ByVal profileName As String, ByVal profileSurname As String, ByVal profileDob As Date, ByVal profileHobbies As String)
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("UPDATE Profiles Set ProfileName=@f1, ProfileSurname=@f2, ProfileDob=@f3, ProfileHobbies=@f4 where UserId=@f5", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", profileName)
            myCommand.Parameters.AddWithValue("@f2", profileSurname)
            myCommand.Parameters.AddWithValue("@f3", profileDob)
            myCommand.Parameters.AddWithValue("@f4", profileHobbies)
            ' Here the user id is the fifth value, since the avatar placeholder is gone from the
            ' SET list.
            myCommand.Parameters.AddWithValue("@f5", userId)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub

End Class
End Namespace
