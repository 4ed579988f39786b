Imports System.Data

''' <summary>
''' The DataSet both programs build in MainWindow_Loaded (RedactoR) and createFillDataSet (TesT):
''' table "test" with the questions and table "info" with the test's settings.
''' </summary>
Module TestData

    Function NewTestDataSet() As DataSet
        Dim ds As New DataSet()
        Dim test As New DataTable("test")
        For Each name In {"point1", "point2", "point3", "point4", "point5", "point6", "point7", "point"}
            test.Columns.Add(name, GetType(Single))
        Next
        For Each name In {"vopros", "otvet2", "otvet3", "otvet4", "otvet5", "otvet6", "otvet7", "otvet1", "photo", "ownAnswer",
                          "videoaudio", "right", "description", "ownAnswer2", "ownAnswer3", "ownAnswer4"}
            test.Columns.Add(name, GetType(String))
        Next
        ds.Tables.Add(test)
        Dim info As New DataTable("info")
        info.Columns.Add("info", GetType(String))
        info.Columns.Add("result", GetType(String))
        info.Columns.Add("time", GetType(Single))
        For Each name In {"timeOnQuestion", "ShowRight", "RandomOrder", "SaveAnswers", "lock"}
            info.Columns.Add(name, GetType(Boolean))
        Next
        info.Columns.Add("MinPoints", GetType(Single))
        ds.Tables.Add(info)
        info.Rows.Add(info.NewRow())
        Return ds
    End Function

    ''' <summary>Adds a question row; pairs are column name, value.</summary>
    Sub AddQuestion(ds As DataSet, ParamArray pairs() As String)
        Dim row As DataRow = ds.Tables("test").NewRow()
        For i As Integer = 0 To pairs.Length - 1 Step 2
            row(pairs(i)) = pairs(i + 1)
        Next
        ds.Tables("test").Rows.Add(row)
    End Sub

    ''' <summary>Reads a value with the thread's UI culture set to the given one.</summary>
    Function InCulture(Of T)(culture As String, read As Func(Of T)) As T
        Dim was = Threading.Thread.CurrentThread.CurrentUICulture
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(culture)
        Try
            Return read()
        Finally
            Threading.Thread.CurrentThread.CurrentUICulture = was
        End Try
    End Function

End Module
