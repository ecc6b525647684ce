Option Strict On
Option Explicit On


Namespace Assignment4

    ''' <summary>
    ''' Exposes quiz data as an ASMX web service conforming to WS-I Basic Profile 1.1.
    ''' </summary>
    <System.Web.Services.WebService(Namespace:="http://tempuri.org/")> _
    <System.ComponentModel.ToolboxItem(False)> _
    <System.Web.Services.WebServiceBinding(ConformsTo:=System.Web.Services.WsiProfiles.BasicProfile1_1)> _
    Public Class WebServiceInteractive
            Inherits System.Web.Services.WebService

        ''' <summary>
        ''' The WebMethod attribute makes this function callable by remote clients.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute()>  _
        Public Function getLatestQuizzes() As DataSetTables.QuizesDataTable
            ' A new QuizManagement is created for each call, so this class keeps no state between
            ' requests.
            Dim manageQuizzes As QuizManagement = New QuizManagement

            ' The typed data table is returned unchanged.
            Return manageQuizzes.SelectLatestQuizesForWebService()
        End Function
    End Class
End Namespace
