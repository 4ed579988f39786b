Imports System.Reflection
Imports Xunit

''' <summary>The texts of both programs, in English and Russian (the RU/EN switch).</summary>
Public Class ResourcesTests

    ''' <summary>
    ''' Reads every public static String property of the resource class once per culture.
    ''' Assert.NotEmpty stops the loop from passing with nothing checked if reflection finds no such
    ''' property.
    ''' </summary>
    Private Shared Sub AssertEveryTextFilled(resources As Type)
        Dim props = resources.GetProperties(BindingFlags.Public Or BindingFlags.Static).Where(Function(p) p.PropertyType Is GetType(String)).ToList()
        Assert.NotEmpty(props)
        For Each culture In {"en-US", "ru-RU"}
            For Each p In props
                ' GetValue(Nothing) reads a static property. Reading it inside InCulture makes the
                ' ResourceManager look up that UI culture, but a missing entry falls back to the
                ' neutral resources, so this check alone does not prove a translation exists.
                Dim text = InCulture(culture, Function() CStr(p.GetValue(Nothing)))
                Assert.False(String.IsNullOrEmpty(text), p.Name & " is empty in " & culture)
            Next
        Next
    End Sub

    ''' <summary>
    ''' A dialog filter alternates description and pattern split by "|", so pattern i sits at part
    ''' 2*i+1. For example, "Tests|*.tstf|Bases|*.mdb" gives 4 parts with "*.tstf" at 1 and "*.mdb"
    ''' at 3. Descriptions may differ per language, but the count must match exactly.
    ''' </summary>
    Private Shared Sub AssertFilter(filter As String, ParamArray patterns() As String)
        Dim parts = filter.Split("|"c)
        Assert.Equal(patterns.Length * 2, parts.Length)
        For i As Integer = 0 To patterns.Length - 1
            Assert.Equal(patterns(i), parts(2 * i + 1))
        Next
    End Sub

    <Fact>
    Public Sub RedactoRTexts_AreFilledInBothLanguages()
        AssertEveryTextFilled(GetType(Global.My.Resources.transl))
        ' Literal texts per culture show that the Russian lookup returns its own entry instead of
        ' falling back to the English one.
        Assert.Equal("Open test", InCulture("en-US", Function() Global.My.Resources.transl.openTest))
        Assert.Equal("Открыть тест", InCulture("ru-RU", Function() Global.My.Resources.transl.openTest))
    End Sub

    <Fact>
    Public Sub RedactoRTexts_KeepTheFormsTheirUsersNeed()
        For Each culture In {"en-US", "ru-RU"}
            ' optest reads FilterIndex 1 as a .tstf test and 2 as an Access database.
            AssertFilter(InCulture(culture, Function() Global.My.Resources.transl.patternTSTFMDB), "*.tstf", "*.mdb")
            AssertFilter(InCulture(culture, Function() Global.My.Resources.transl.patternTSTF), "*.tstf")
            AssertFilter(InCulture(culture, Function() Global.My.Resources.transl.patternTXT), "*.txt")
            AssertFilter(InCulture(culture, Function() Global.My.Resources.transl.patternXML), "*.xml")
            ' svText writes these into the web page's script and attributes as they are.
            For Each name In {"closemsg", "openImage", "WrongAnswers", "RightAnswers", "TestingIsOver", "GiveAnswer",
                              "startTestfromBegining", "startTesting", "createdby", "TesT", "RedactoR"}
                ' GetString returns Nothing for a name the resources lack. IndexOfAny on the next
                ' line would then throw, so a renamed entry fails the test too.
                Dim text = InCulture(culture, Function() Global.My.Resources.transl.ResourceManager.GetString(name))
                ' The failure message carries the offending text and culture, so a translator can
                ' find the bad entry.
                Assert.True(text.IndexOfAny({""""c, "'"c, ControlChars.Cr, ControlChars.Lf}) = -1, name & " in " & culture & ": " & text)
            Next
        Next
    End Sub

    <Fact>
    Public Sub TesTTexts_AreFilledInBothLanguages()
        ' TesT's resource class gets the same checks, and its two dialog filters must each hold
        ' exactly one pattern.
        AssertEveryTextFilled(GetType(Global.TesT.My.Resources.LangTranslate))
        Assert.Equal("Open test", InCulture("en-US", Function() Global.TesT.My.Resources.LangTranslate.OpenTest))
        Assert.Equal("Открыть тест", InCulture("ru-RU", Function() Global.TesT.My.Resources.LangTranslate.OpenTest))
        For Each culture In {"en-US", "ru-RU"}
            AssertFilter(InCulture(culture, Function() Global.TesT.My.Resources.LangTranslate.DialogfileNames), "*.tstf")
            AssertFilter(InCulture(culture, Function() Global.TesT.My.Resources.LangTranslate.DialogResultFileNames), "*.xml")
        Next
    End Sub

End Class
