Namespace Assignment4
''' <summary>
''' Typed tables that the web service returns.
''' </summary>
Public Class DataSetTables
    Inherits DataSet

    ''' <summary>
    ''' The columns that QuizManagement.SelectLatestQuizesForWebService selects.
    ''' </summary>
    <System.Xml.Serialization.XmlSchemaProvider("GetTypedTableSchema")>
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

        ''' <summary>
        ''' The table's type for the service description, as a typed DataSet's table gives it: the DataSet's
        ''' schema, and the table written as a schema and a diffgram.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As Xml.Schema.XmlSchemaSet) As Xml.Schema.XmlSchemaComplexType
            Dim tables As New DataSetTables
            tables.Tables.Add(New QuizesDataTable)
            Dim schema As New IO.StringWriter
            tables.WriteXmlSchema(schema)
            xs.Add(Xml.Schema.XmlSchema.Read(New IO.StringReader(schema.ToString()), Nothing))
            Dim sequence As New Xml.Schema.XmlSchemaSequence
            sequence.Items.Add(New Xml.Schema.XmlSchemaAny With {.Namespace = "http://www.w3.org/2001/XMLSchema", .MinOccurs = 0, .MaxOccurs = Decimal.MaxValue, .ProcessContents = Xml.Schema.XmlSchemaContentProcessing.Lax})
            sequence.Items.Add(New Xml.Schema.XmlSchemaAny With {.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1", .ProcessContents = Xml.Schema.XmlSchemaContentProcessing.Lax})
            Dim type As New Xml.Schema.XmlSchemaComplexType With {.Particle = sequence}
            type.Attributes.Add(New Xml.Schema.XmlSchemaAttribute With {.Name = "namespace", .FixedValue = tables.Namespace})
            type.Attributes.Add(New Xml.Schema.XmlSchemaAttribute With {.Name = "tableTypeName", .FixedValue = "QuizesDataTable"})
            Return type
        End Function
    End Class
End Class
End Namespace
