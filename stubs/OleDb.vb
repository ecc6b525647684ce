' Stand-in for the Access database engine behind OLE DB. Mono's System.Data.OleDb is empty (every call
' throws), so these classes, compiled into the site's assembly, hand the work to Mono.Data.Sqlite on the
' file that the connection string names. The given Access SQL stays as written: TOP n becomes LIMIT n,
' + joining strings becomes ||, DATEPART is a registered function, and parameters bind by position,
' a name repeated in the SQL taking one value. A reader holds its rows in memory, so it locks nothing.
Namespace System.Data.OleDb

Public Class OleDbConnection
    Friend ReadOnly Sqlite As Mono.Data.Sqlite.SqliteConnection

    Shared Sub New()
        Mono.Data.Sqlite.SqliteFunction.RegisterFunction(GetType(DatePartFunction))
    End Sub

    Public Sub New(ByVal connectionString As String)
        Sqlite = New Mono.Data.Sqlite.SqliteConnection(connectionString)
    End Sub

    ' Opening an open connection throws, as OLE DB does.
    Public Sub Open()
        Sqlite.Open()
    End Sub

    Public Sub Close()
        Sqlite.Close()
    End Sub
End Class

Public Class OleDbParameterCollection
    Inherits Collections.Generic.List(Of Object)

    ' OLE DB ignores the name: the values fill the SQL's parameters in the order they are added.
    Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
        Add(value)
    End Sub
End Class

Public Class OleDbCommand
    Private ReadOnly commandText As String
    Private ReadOnly connection As OleDbConnection
    Public Property CommandType As CommandType
    Public ReadOnly Property Parameters As New OleDbParameterCollection

    Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
        Me.commandText = commandText
        Me.connection = connection
    End Sub

    Friend Function ToSqlite() As Mono.Data.Sqlite.SqliteCommand
        Dim sql As String = commandText
        Dim top = Text.RegularExpressions.Regex.Match(sql, "\bTop\s+(\d+)\s", Text.RegularExpressions.RegexOptions.IgnoreCase)
        If top.Success Then sql = sql.Remove(top.Index, top.Length) & " LIMIT " & top.Groups(1).Value
        sql = Text.RegularExpressions.Regex.Replace(sql, "(?<='\s*)\+|\+(?=\s*')", "||")
        Dim names As New Collections.Generic.List(Of String)
        sql = Text.RegularExpressions.Regex.Replace(sql, "@\w+",
            Function(m)
                Dim name As String = m.Value.ToLowerInvariant()
                If Not names.Contains(name) Then names.Add(name)
                Return "@p" & names.IndexOf(name)
            End Function)
        Dim command As New Mono.Data.Sqlite.SqliteCommand(sql, connection.Sqlite)
        For i As Integer = 0 To names.Count - 1
            command.Parameters.AddWithValue("@p" & i, Parameters(i))
        Next
        Return command
    End Function

    Public Function ExecuteNonQuery() As Integer
        Using command = ToSqlite()
            Return command.ExecuteNonQuery()
        End Using
    End Function

    ' The rows are read through the data adapter into memory, so the reader locks nothing.
    Public Function ExecuteReader() As OleDbDataReader
        Dim table As New DataTable
        Call New OleDbDataAdapter(Me).Fill(table)
        Return New OleDbDataReader(table)
    End Function
End Class

Public Class OleDbDataReader
    Implements Collections.IEnumerable
    Private ReadOnly rows As DataTableReader

    Friend Sub New(ByVal table As DataTable)
        rows = table.CreateDataReader()
    End Sub

    Public ReadOnly Property HasRows As Boolean
        Get
            Return rows.HasRows
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal name As String) As Object
        Get
            Return rows(name)
        End Get
    End Property

    Public Function Read() As Boolean
        Return rows.Read()
    End Function

    Public Function GetValue(ByVal ordinal As Integer) As Object
        Return rows.GetValue(ordinal)
    End Function

    ' Each row as a data record, so a Repeater binds the reader and Eval reads its columns.
    Public Function GetEnumerator() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
        Return rows.GetEnumerator()
    End Function
End Class

Public Class OleDbDataAdapter
    Private ReadOnly selectCommand As OleDbCommand

    Public Sub New(ByVal selectCommand As OleDbCommand)
        Me.selectCommand = selectCommand
    End Sub

    ' Fills the table's columns by name.
    Public Function Fill(ByVal table As DataTable) As Integer
        Using command = selectCommand.ToSqlite(), adapter As New Mono.Data.Sqlite.SqliteDataAdapter(command)
            Return adapter.Fill(table)
        End Using
    End Function
End Class

' Access's DATEPART('yyyy' or 'm', date) for SQLite, whose dates are text.
<Mono.Data.Sqlite.SqliteFunction(Name:="DATEPART", Arguments:=2, FuncType:=Mono.Data.Sqlite.FunctionType.Scalar)>
Public Class DatePartFunction
    Inherits Mono.Data.Sqlite.SqliteFunction

    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Return DateAndTime.DatePart(CStr(args(0)), Date.Parse(CStr(args(1)), Globalization.CultureInfo.InvariantCulture))
    End Function
End Class

End Namespace
