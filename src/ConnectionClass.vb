' Builds the single OleDb connection that each inheriting management class opens and closes around
' its own queries, from the configured connection string.
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Configuration
Namespace Assignment4
Public Class ConnectionClass
    'Db Objects
    Public myConnection As OleDbConnection
    'Constructor
    Public Sub New()
        ' If the configured connection string is missing or invalid, the error is swallowed and
        ' myConnection stays Nothing.
        Try
            'Create Connection object
            myConnection = New OleDbConnection(ConfigurationManager.ConnectionStrings("learningConnectionString").ConnectionString)
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
