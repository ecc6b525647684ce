Imports Xunit
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh database made from learning.sql, in a folder of its own that |DataDirectory| names.
''' </summary>
Public Module Database
    Public ReadOnly SchemaFile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "src", "App_Data", "learning.sql")

    Public Function Fresh() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "learning-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Dim file As String = IO.Path.Combine(folder, "learning.db")
        Mono.Data.Sqlite.SqliteConnection.CreateFile(file)
        Using connection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & file), command As New Mono.Data.Sqlite.SqliteCommand(IO.File.ReadAllText(SchemaFile), connection)
            connection.Open()
            command.ExecuteNonQuery()
        End Using
        AppDomain.CurrentDomain.SetData("DataDirectory", folder & IO.Path.DirectorySeparatorChar)
        Return file
    End Function

    ''' <summary>The first column of the first row of a query on the file.</summary>
    Public Function Scalar(ByVal file As String, ByVal sql As String) As Object
        Using connection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & file), command As New Mono.Data.Sqlite.SqliteCommand(sql, connection)
            connection.Open()
            Return command.ExecuteScalar()
        End Using
    End Function
End Module
