' Builds a page that charts visit counts for quiz and profile pages as a client-side bar chart. On
' first load it fills a year list and hides the chart panel. On a button click it checks three
' drop-downs, picks one of four visit queries, and looks up each visited item's display name. It
' then writes a JavaScript object literal named json and hands it to generateBarGraph, which wraps
' it in a getBarGraph function emitted through a literal control. A registered startup script then
' calls that function in the browser.
Imports System.Data.OleDb

Namespace Assignment4
Public Class Graphs
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' Runs only on the first request, so on postbacks the year list keeps its posted
            ' selection and is not rebuilt.
            If Not Page.IsPostBack Then
                generateDropDownYear()
                pnlGraph.Visible = False
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub generateDropDownYear()
        Try

            Dim years As ArrayList = New ArrayList()
            ' Six entries from the current year downward, so a current year of Y gives Y, Y-1 …
            ' Y-5.
            For index As Integer = 0 To 5
                years.Add(DateTime.Now.Year - index)
            Next
            ' Binding plain integers makes each item's text and value the year itself; the click
            ' handler reads the year back from the selected item's text.
            drpSelectYear.DataSource = years
            drpSelectYear.DataBind()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Emits a script block defining getBarGraph but runs nothing itself. The script uses the
    ''' client-side globals $jit, useGradients, labelType and json2 and the elements infovis,
    ''' id-list and update, so all of them must exist in the page before getBarGraph is called.
    ''' </summary>
    Private Sub generateBarGraph(ByVal jsonData As String)
        Try
            Dim json As String = ""
            json &= " <script type =" & """" & "text/javascript" & """" & ">"
            json &= "function getBarGraph() {"
            ' Inserted verbatim at the top of the function body, so the json variable it declares
            ' exists when loadJSON reads it below.
            json &= jsonData

            json &= "var barChart = new $jit.BarChart({"
            json &= "injectInto:  'infovis',"
            json &= "animate: true,"
            json &= "orientation:  'vertical',"
            json &= "barsOffset: 20,"
            json &= "Margin: {"
            json &= "top: 5,"
            json &= "left: 5,"
            json &= "right: 5,"
            json &= "bottom: 5"
            json &= "},"
            json &= " labelOffset: 5,"
            ' A truthy useGradients gives gradient-filled stacked bars; otherwise flat stacked
            ' bars.
            json &= "type: useGradients ? 'stacked:gradient' : 'stacked',"
            json &= "showAggregates: true,"
            json &= "showLabels: true,"

            json &= " Label: {"
            json &= "type: labelType,"
            json &= "size: 13,"
            json &= "family:  'Arial',"
            json &= "color:  'white'"
            json &= "},"

            json &= "Tips: {"
            json &= "enable: true,"
            json &= "onShow: function (tip, elem) {"
            ' Together with the next four lines this produces tip.innerHTML = "<b>" + elem.name +
            ' "</b>: " + elem.value; so the tooltip shows the bar's label in bold followed by its
            ' value.
            json &= "tip.innerHTML = " & """" & "<b>"""

            json &= " + elem.name + "
            json &= """" & "</b>: """
            json &= " + elem.value;"
            json &= "}"
            json &= "}"

            json &= "});"

            json &= "barChart.loadJSON(json);"

            json &= "var list = $jit.id('id-list'),"
            json &= "button = $jit.id('update'),"
            json &= "orn = $jit.id('switch-orientation');"

            json &= "$jit.util.addEvent(button, 'click', function () {"
            json &= "var util = $jit.util;"
            ' After the first click the button carries the gray class, so json2 is loaded at most
            ' once.
            json &= "if (util.hasClass(button, 'gray')) return;"
            json &= "util.removeClass(button, 'white');"
            json &= "util.addClass(button, 'gray');"
            json &= "barChart.updateJSON(json2);"
            json &= "});"

            json &= "var legend = barChart.getLegend(),"
            json &= "listItems = [];"
            json &= "for (var name in legend) {"
            ' Builds one colored swatch plus the series name per legend entry, then joins them
            ' into list items for id-list.
            json &= "listItems.push('<div class=\'query-color\' style=\'background-color:'"
            json &= "+ legend[name] + '\'>&nbsp;</div>' + name);"
            json &= "}"
            json &= "list.innerHTML = '<li>' + listItems.join('</li><li>') + '</li>';"

            'add closing function tag
            json &= "}"
            json &= "</script>"
            ltrGraphBar.Text = json
        Catch ex As Exception

        End Try

    End Sub

    Protected Sub btnGenerate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGenerate.Click
        ' The visits are read on this object's connection, which is closed however the click ends.
        Dim visitorsManagement As User_PagesNameManagement = New User_PagesNameManagement()
        Try
            ' A value of -1 in any drop-down means nothing was chosen, and all three must be set
            ' before any query runs.
            If Not (drpSelectMonth.SelectedValue = -1) And Not (drpSelectPage.SelectedValue = -1) And Not (drpSelectYear.SelectedValue = -1) Then


                ' The chosen page type becomes the URL prefix the visit queries filter on; the
                ' same prefix is stripped from each returned row below.
                Dim pageName As String = ""

                'determine content to display
                If drpSelectPage.SelectedValue = 0 Then
                    pageName = "QuizOverview.aspx?quizId="
                ElseIf drpSelectPage.SelectedValue = 1 Then
                    pageName = "PlayQuiz.aspx?quizId="
                ElseIf drpSelectPage.SelectedValue = 2 Then
                    pageName = "ProfileViewer.aspx?ProfileId"
                End If

                Dim reader As OleDbDataReader = Nothing
                ' Value 0 acts as "all" for year and month: both 0 gives all-time totals, both set
                ' gives one month of one year, only the month set gives that month across every
                ' year, and only the year set gives each month of that year.
                If drpSelectYear.SelectedValue = 0 And drpSelectMonth.SelectedValue = 0 Then

                    reader = visitorsManagement.SelectNumberOfVistorsForAllTimeByPageContent(pageName)

                ElseIf drpSelectYear.SelectedValue <> 0 And drpSelectMonth.SelectedValue <> 0 Then
                    'retrieve by pageName,Year and Month

                    reader = visitorsManagement.SelectNumberOfVistorByPageContentByYearMonth(pageName, Convert.ToInt32(drpSelectYear.SelectedItem.ToString()), drpSelectMonth.SelectedValue)

                ElseIf drpSelectYear.SelectedValue = 0 And drpSelectMonth.SelectedValue <> 0 Then
                    'month for all years
                    reader = visitorsManagement.SelectNumberOfVistorByPageContentByMonthAllYears(pageName, drpSelectMonth.SelectedValue)

                ElseIf drpSelectYear.SelectedValue <> 0 And drpSelectMonth.SelectedValue = 0 Then
                    ' for each month of the selected year
                    reader = visitorsManagement.SelectNumberOfVistorsByPageContentByYearMonthAll(pageName, Convert.ToInt32(drpSelectYear.SelectedItem.ToString()))
                End If

                'display data to screen

                If reader.HasRows Then
                    'generate json data
                    Dim json As String = ""
                    json &= "var json = {"
                    ' The chart has a single series called Visitors, so each entry's values array
                    ' holds exactly one number, matched to this label by position.
                    json &= "'label': ['Visitors'],"  'ORDER IMPORTANT

                    json &= "'values': ["

                    pnlGraph.Visible = True

                    Dim visitedName As String
                    Dim visitedPage As String

                    'each page visitors
                    While reader.Read()

                        ' Stripping the prefix leaves the id, e.g. "PlayQuiz.aspx?quizId=12"
                        ' becomes "12" and is looked up as quiz 12.
                        visitedPage = reader("PageNameContent").ToString()
                        ' Reset per row so a missing record or null name yields an empty bar label
                        ' instead of the previous row's name.
                        visitedName = ""

                        If visitedPage.Contains("QuizOverview") Then

                            visitedPage = visitedPage.Replace("QuizOverview.aspx?quizId=", "")
                            Dim quizManage As QuizManagement = New QuizManagement()
                            Dim readerQuiz As OleDbDataReader = quizManage.SelectQuizByQuizId(Convert.ToInt32(visitedPage))

                            If readerQuiz.HasRows Then
                                readerQuiz.Read()
                                If Not IsDBNull(readerQuiz("QuizName")) Then
                                    visitedName = readerQuiz("QuizName").ToString
                                End If
                            End If
                            ' Each lookup opens its own connection, which is closed here once the
                            ' name has been read.
                            quizManage.myConnection.Close()

                        ElseIf visitedPage.Contains("PlayQuiz") Then
                            visitedPage = visitedPage.Replace("PlayQuiz.aspx?quizId=", "")
                            Dim quizManage As QuizManagement = New QuizManagement()
                            Dim readerQuiz As OleDbDataReader = quizManage.SelectQuizByQuizId(Convert.ToInt32(visitedPage))

                            If readerQuiz.HasRows Then
                                readerQuiz.Read()
                                If Not IsDBNull(readerQuiz("QuizName")) Then
                                    visitedName = readerQuiz("QuizName").ToString
                                End If
                            End If
                            quizManage.myConnection.Close()

                        ElseIf visitedPage.Contains("ProfileViewer") Then
                            visitedPage = visitedPage.Replace("ProfileViewer.aspx?ProfileId=", "")
                            Dim profileManage As ProfilesManagement = New ProfilesManagement()
                            Dim readerProf As OleDbDataReader = profileManage.SelectProfileByProfileID(Convert.ToInt32(visitedPage))

                            If readerProf.HasRows Then
                                readerProf.Read()
                                If Not IsDBNull(readerProf("ProfileName")) Then
                                    visitedName = readerProf("ProfileName").ToString
                                End If
                            End If
                            profileManage.myConnection.Close()

                        End If

                        json &= "{"
                        ' JavaScriptStringEncode escapes quotes and backslashes, so a name such as
                        ' It's Quiz cannot end the single-quoted literal early.
                        json &= "'label': '" & System.Web.HttpUtility.JavaScriptStringEncode(visitedName) & "',"
                        ' The count is written unquoted so the chart receives a number.
                        json &= "'values': [" & reader("visitors").ToString & "]"
                        json &= "},"

                    End While
                    ' HasRows guarantees the loop ran at least once, so the text always ends in a
                    ' comma; "{…},{…}," becomes "{…},{…}".
                    json = json.Substring(0, json.Length - 1) 'remove last comma
                    json &= "]"
                    json &= "};"
                    generateBarGraph(json)

                    ' Runs getBarGraph once the page loads in the browser, after the literal has
                    ' defined it.
                    Page.ClientScript.RegisterStartupScript(Me.GetType(), "alert", "getBarGraph();", True)
                    lblMessage.Text = ""
                Else
                    ' Hides a chart left over from an earlier click when the new query returns
                    ' nothing.
                    pnlGraph.Visible = False
                    lblMessage.Text = "No data was found"

                End If

            Else
                lblMessage.Text = "Select values from dropdown lists"
            End If


        Catch ex As Exception
            ' Any failure in the queries or lookups is reported through the message label instead
            ' of the chart.
            lblMessage.Text = ex.Message
        Finally
            ' Runs on every path, including the early message for unset drop-downs.
            visitorsManagement.myConnection.Close()
        End Try
    End Sub
End Class
End Namespace
