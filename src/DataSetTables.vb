Namespace Assignment4
''' <summary>
''' Typed tables that the web service returns.
''' </summary>
Public Class DataSetTables
    Inherits DataSet

    ''' <summary>
    ''' The columns that QuizManagement.SelectLatestQuizesForWebService selects.
    ''' </summary>
    Public Class QuizesDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Quizes")
            Columns.Add("QuizName", GetType(String))
            Columns.Add("QuizDescription", GetType(String))
            Columns.Add("QuizDate", GetType(Date))
            Columns.Add("QuizPicture", GetType(String))
            Columns.Add("QuizId", GetType(Integer))
            Columns.Add("UserId", GetType(Integer))
        End Sub
    End Class
End Class
End Namespace
