' Records which user visited which page and reports visit counts per page content through
' myConnection, inherited from ConnectionClass. InsertUserPageName adds one Users_PagesNames row
' and closes the connection itself. The four select functions join Users_PagesNames to PagesNames,
' keep rows whose content contains the search text, optionally filter by year or month, and return
' an open OleDbDataReader. Each select leaves myConnection open for its reader, so the caller must
' close it before another method here opens it again.
Imports System.Data.OleDb

Namespace Assignment4
Public Class User_PagesNameManagement
    Inherits ConnectionClass

    Public Sub InsertUserPageName(ByVal UserId As Integer, ByVal PageNameId As Integer)
        ' Any failure closes the connection and rethrows the original exception with its stack
        ' trace intact.
        Try
            myConnection.Open()
            Dim strSqlCommand As String = "INSERT INTO Users_PagesNames(UserId,PageNameId) VALUES(@f1,@f2)"

            Dim sqlCmd As New OleDbCommand(strSqlCommand, myConnection)
            sqlCmd.CommandType = CommandType.Text
            ' With text commands OLE DB binds parameters by position and ignores their names, so
            ' they must be added in placeholder order.
            sqlCmd.Parameters.AddWithValue("@f1", UserId)
            sqlCmd.Parameters.AddWithValue("@f2", PageNameId)
            sqlCmd.ExecuteNonQuery()
            myConnection.Close()
        Catch ex As Exception
            'error
            myConnection.Close()
            Throw
        End Try
    End Sub

    Public Function SelectNumberOfVistorsForAllTimeByPageContent(ByVal pageContent As String) As OleDbDataReader

        Try
            myConnection.Open()
            ' COUNT(UserId) counts visit rows, not distinct users. GROUP BY gives one row per
            ' matching PageNameContent, and the LIKE pattern makes this a substring search, so
            ' "Home" matches both "HomePage" and "MyHome".
            Dim strSqlCommand As String = "SELECT  COUNT(Users_PagesNames.UserId) AS visitors, PagesNames.PageNameContent FROM    (Users_PagesNames INNER JOIN PagesNames ON Users_PagesNames.PageNameId = PagesNames.PageNameId) WHERE  (PagesNames.PageNameContent LIKE '%' + @f1 + '%') GROUP BY PagesNames.PageNameContent"

            Dim sqlCmd As New OleDbCommand(strSqlCommand, myConnection)
            sqlCmd.CommandType = CommandType.Text
            sqlCmd.Parameters.AddWithValue("@f1", pageContent)
            Dim reader As OleDbDataReader = sqlCmd.ExecuteReader()

            ' The connection stays open because the reader still needs it; the caller must close
            ' the reader and the connection.
            Return reader


        Catch ex As Exception
            ' Errors are not rethrown here: the caller gets Nothing and must check for it before
            ' reading.
            myConnection.Close()
            Return Nothing
        End Try
    End Function
    Public Function SelectNumberOfVistorByPageContentByYearMonth(ByVal pageContent As String, ByVal year As Integer, ByVal month As Integer) As OleDbDataReader

        Try
            myConnection.Open()
            ' DATEPART extracts the year ('yyyy') and the month ('m') from User_PageNameDate for
            ' exact matching, so month 3 keeps only March visits of the given year.
            Dim strSqlCommand As String = _
                "SELECT  COUNT(Users_PagesNames.UserId) AS visitors, PagesNames.PageNameContent " + _
                "FROM (Users_PagesNames INNER JOIN " + _
                "PagesNames ON Users_PagesNames.PageNameId = PagesNames.PageNameId) " + _
                "WHERE        (PagesNames.PageNameContent LIKE '%' + @f1 + '%') AND (DATEPART('yyyy', Users_PagesNames.User_PageNameDate) = @f2) AND " + _
                "(DATEPART('m',  Users_PagesNames.User_PageNameDate) = @f3) " + _
                "GROUP BY PagesNames.PageNameContent"


            Dim sqlCmd As New OleDbCommand(strSqlCommand, myConnection)
            sqlCmd.CommandType = CommandType.Text
            ' Added in the order pageContent, year, month to match the three placeholders.
            sqlCmd.Parameters.AddWithValue("@f1", pageContent)
            sqlCmd.Parameters.AddWithValue("@f2", year)
            sqlCmd.Parameters.AddWithValue("@f3", month)
            Dim reader As OleDbDataReader = sqlCmd.ExecuteReader()

            Return reader


        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Counts visits in one month across all years, so month 3 sums every year's March visits into
    ''' one row per page content.
    ''' </summary>
    Public Function SelectNumberOfVistorByPageContentByMonthAllYears(ByVal pageContent As String, ByVal month As Integer) As OleDbDataReader

        Try
            myConnection.Open()
            Dim strSqlCommand As String = _
                "SELECT  COUNT(Users_PagesNames.UserId) AS visitors, PagesNames.PageNameContent " + _
                "FROM (Users_PagesNames INNER JOIN " + _
                "PagesNames ON Users_PagesNames.PageNameId = PagesNames.PageNameId) " + _
                "WHERE   (PagesNames.PageNameContent LIKE '%' + @f1 + '%') AND (DATEPART('m',  Users_PagesNames.User_PageNameDate) = @f3) " + _
                "GROUP BY PagesNames.PageNameContent"


            Dim sqlCmd As New OleDbCommand(strSqlCommand, myConnection)
            sqlCmd.CommandType = CommandType.Text
            sqlCmd.Parameters.AddWithValue("@f1", pageContent)
            ' Although it is named @f3, this value binds to the second placeholder, because
            ' binding is by position.
            sqlCmd.Parameters.AddWithValue("@f3", month)
            Dim reader As OleDbDataReader = sqlCmd.ExecuteReader()

            Return reader


        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Counts visits in every month of the given year.
    ''' </summary>
    Public Function SelectNumberOfVistorsByPageContentByYearMonthAll(ByVal pageContent As String, ByVal year As Integer) As OleDbDataReader

        Try
            myConnection.Open()
            Dim strSqlCommand As String = _
                "SELECT  COUNT(Users_PagesNames.UserId) AS visitors, PagesNames.PageNameContent " + _
                "FROM (Users_PagesNames INNER JOIN " + _
                "PagesNames ON Users_PagesNames.PageNameId = PagesNames.PageNameId) " + _
                "WHERE        (PagesNames.PageNameContent LIKE '%' + @f1 + '%') AND (DATEPART('yyyy', Users_PagesNames.User_PageNameDate) = @f2) " + _
                " GROUP BY PagesNames.PageNameContent"


            Dim sqlCmd As New OleDbCommand(strSqlCommand, myConnection)
            sqlCmd.CommandType = CommandType.Text
            sqlCmd.Parameters.AddWithValue("@f1", pageContent)
            sqlCmd.Parameters.AddWithValue("@f2", year)
            Dim reader As OleDbDataReader = sqlCmd.ExecuteReader()

            Return reader


        Catch ex As Exception
            myConnection.Close()
            Return Nothing
        End Try
    End Function
End Class
End Namespace
