Imports System.Data.OleDb
Namespace Assignment4
''' <summary>
''' Data access for the Tags and Quiz_Tags tables. Writes pass their failures on, and selects return
''' an open reader, or Nothing on any failure.
''' </summary>
Public Class TagsManagement
    Inherits ConnectionClass

    Public Sub InsertTags(ByVal userID As Integer, ByVal tagName As String)
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("INSERT INTO Tags(UserId,TagName,Visible) VALUES(@f1,@f2,@f3)", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", userID)
            myCommand.Parameters.AddWithValue("@f2", tagName)
            myCommand.Parameters.AddWithValue("@f3", True)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The insert itself does not look for an existing link between this quiz and tag.
    ''' </summary>
    Public Sub InsertQuizTag(ByVal quizId As Integer, ByVal tagId As Integer)
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("INSERT INTO Quiz_Tags(QuizId,TagId) VALUES(@f1,@f2)", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", quizId)
            myCommand.Parameters.AddWithValue("@f2", tagId)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Removes every tag link of the quiz but leaves the Tags rows in place. A quiz with no links
    ''' deletes nothing, without error. Running this and then InsertQuizTag for each tag replaces a
    ''' quiz's whole tag set.
    ''' </summary>
    Public Sub DeleteQuizTagByQuizId(ByVal quizId As Integer)
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("DELETE FROM Quiz_Tags WHERE QuizId=@f1", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", quizId)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Setting visible to False keeps the tag row and its Quiz_Tags links, but drops the tag from
    ''' every query here that filters on Visible=True.
    ''' </summary>
    Public Sub EditTagByTagId(ByVal tagId As Integer, ByVal tagName As String, ByVal visible As Boolean)
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("UPDATE Tags Set TagName=@f1, Visible=@f2 where TagId=@f3", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", tagName)
            myCommand.Parameters.AddWithValue("@f2", visible)
            myCommand.Parameters.AddWithValue("@f3", tagId)
            myCommand.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            myConnection.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Hidden tags are left out. As with the other readers, the connection stays open for the
    ''' caller to close.
    ''' </summary>
    Public Function SelectAllTagsVisible() As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("Select * From Tags Where Visible=True", myConnection)
            myCommand.CommandType = CommandType.Text
            Return myCommand.ExecuteReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns only the TagId and TagName columns, for tags that are both linked to this quiz and
    ''' visible; a linked but hidden tag is left out.
    ''' </summary>
    Public Function SelectTagsByQuizIdVisible(ByVal quizId As Integer) As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("SELECT Tags.TagId, Tags.TagName FROM (Tags INNER JOIN Quiz_Tags ON Tags.TagId = Quiz_Tags.TagId) WHERE (Quiz_Tags.QuizId = @f1) AND (Tags.Visible = True)", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", quizId)
            Return myCommand.ExecuteReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other tag selects, this one does not filter on Visible, so a hidden tag is still
    ''' found by its id.
    ''' </summary>
    Public Function SelectTagByTagId(ByVal tagId As Integer) As OleDbDataReader
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("Select * From Tags Where TagId=@f1", myConnection)
            myCommand.CommandType = CommandType.Text
            myCommand.Parameters.AddWithValue("@f1", tagId)
            Return myCommand.ExecuteReader
        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when no tag has this name, or on any failure.
    ''' </summary>
    Public Function SelectTagIdByTagName(ByVal tagName As String) As Integer
        ' When no visible tag has the name, Read returns False and GetValue throws, so the Catch
        ' returns 0; a hidden tag with that name also gives 0. Top 1 has no ORDER BY, so when two
        ' visible tags share a name, which id comes back is left to the database.
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("Select Top 1 TagId From Tags Where TagName=@f1 And Visible=True", myConnection)
            myCommand.Parameters.AddWithValue("@f1", tagName)
            Dim myReader As OleDbDataReader = myCommand.ExecuteReader
            myReader.Read()
            Dim tagId = myReader.GetValue(0)
            myConnection.Close()
            Return CInt(tagId)
        Catch ex As Exception
            myConnection.Close()
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Counts the other tags, all but tagId, that already have this name.
    ''' </summary>
    Public Function SelectCountTagsByTagName(ByVal tagName As String, ByVal tagId As Integer) As Integer
        ' Hidden tags count too, unlike in SelectTagIdByTagName. Example: tags 3 and 7 are both
        ' named "vb". ("vb", 3) gives 1, because tag 7 remains, and ("vb", 5) gives 2.
        Try
            myConnection.Open()
            Dim myCommand As New OleDbCommand("Select Count(*) From Tags Where TagName=@f1 And TagId<>@f2", myConnection)
            myCommand.Parameters.AddWithValue("@f1", tagName)
            myCommand.Parameters.AddWithValue("@f2", tagId)
            Dim myReader As OleDbDataReader = myCommand.ExecuteReader
            myReader.Read()
            Dim count = myReader.GetValue(0)
            myConnection.Close()
            Return CInt(count)
        Catch ex As Exception
            myConnection.Close()
            ' A failed query returns 0, the same as "no other tag has this name".
            Return 0
        End Try
    End Function

End Class
End Namespace
