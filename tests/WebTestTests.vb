Imports System.IO
Imports Xunit
Imports RedactoR

''' <summary>RedactoR's "Create web test": svText.createWebTest writes one HTML page that runs the test.</summary>
Public Class WebTestTests

    ''' <summary>
    ''' A fresh GUID file name keeps pages from different tests apart. The en-US culture fixes the
    ''' button texts that the assertions expect.
    ''' </summary>
    Private Shared Function CreatePage(ds As Data.DataSet, designhtml As Boolean, vybor As Boolean) As String
        Dim page As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".html")
        Assert.True(InCulture("en-US", Function() New svText().createWebTest(ds, designhtml, vybor, page)))
        Return File.ReadAllText(page)
    End Function

    <Fact>
    Public Sub CreateWebTest_WritesEachQuestionIntoThePageScript()
        Dim ds = NewTestDataSet()
        AddQuestion(ds, "vopros", "Removed question", "otvet1", "a", "right", "1")
        AddQuestion(ds, "vopros", "Is 2 < 3?" & vbCrLf & "Say ""yes""", "otvet1", "it's true", "otvet2", "no", "right", " -21 ")
        AddQuestion(ds, "vopros", "Capital of France", "ownAnswer", "Paris", "ownAnswer2", "paris", "description", "On the Seine")
        AddQuestion(ds, "vopros", "Watch the clip", "otvet1", "a", "videoaudio", "clip.avi", "right", "1")
        ' A question deleted from a test read from an .mdb stays in Rows, marked Deleted.
        ds.AcceptChanges()
        ds.Tables("test").Rows(0).Delete()

        Dim html = CreatePage(ds, False, False)

        Assert.Contains("vopros[0]=""Is 2 \u003c 3?  Say  yes "";", html)
        Assert.Contains("otvet1[0]=""it\'s true"";", html)
        Assert.Contains("otvet2[0]=""no"";", html)
        ' Empty answer, own-answer and description fields are written as a single space, not an
        ' empty string.
        Assert.Contains("otvet3[0]="" "";", html)
        Assert.Contains("SvoiOtvet[0]="" "";", html)
        Assert.Contains("opisanie[0]="" "";", html)
        ' " -21 " is trimmed and quoted. A question with no right value gets an unquoted 0, as
        ' vern[1] shows.
        Assert.Contains("vern[0]=""-21"";", html)
        Assert.Contains("vopros[1]=""Capital of France"";", html)
        Assert.Contains("SvoiOtvet[1]=""Paris"";", html)
        Assert.Contains("SvoiOtvet2[1]=""paris"";", html)
        Assert.Contains("SvoiOtvet3[1]="" "";", html)
        Assert.Contains("opisanie[1]=""On the Seine"";", html)
        Assert.Contains("vern[1]=0;", html)
        ' A question with a media file is left out of the page.
        Assert.DoesNotContain("vopros[2]", html)
        ' The question with videoaudio set is dropped, and none of its text reaches the page.
        Assert.DoesNotContain("Watch the clip", html)
        Assert.DoesNotContain("Removed question", html)
        Assert.Contains(">Give me answer</button>", html)
    End Sub

    <Fact>
    Public Sub CreateWebTest_WritesTheCountdownOnlyWithATimeLimit()
        Dim ds = NewTestDataSet()
        AddQuestion(ds, "vopros", "q", "otvet1", "a", "right", "1")
        Dim info = ds.Tables("info").Rows(0)

        Dim html = CreatePage(ds, False, False)
        ' A new info row leaves time null, so the page gets neither the timer paragraph nor the
        ' countdown start.
        Assert.DoesNotContain("id=""tme""", html)
        Assert.DoesNotContain("nextsecond();", html)

        ' A limit on each question: the countdown grades the question and starts again.
        info("time") = 90
        info("timeOnQuestion") = False
        html = CreatePage(ds, False, False)
        Assert.Contains("<p id=""tme""></p>", html)
        ' The script lines are joined with Environment.NewLine, so the expected fragments are
        ' built the same way.
        Assert.Contains("vremya=90;" & Environment.NewLine & "nextsecond();", html)
        Assert.Contains("if (vremya==0){" & Environment.NewLine & "checkAnswer();", html)

        ' A limit on the whole test: the countdown ends the test.
        info("timeOnQuestion") = True
        html = CreatePage(ds, False, False)
        ' When timeOnQuestion is True, the zero branch sets ran to dlinna and calls wng() instead
        ' of checkAnswer().
        Assert.Contains("if (vremya==0){" & Environment.NewLine & "ran=dlinna;" & Environment.NewLine & "wng();", html)
    End Sub

    <Fact>
    Public Sub CreateWebTest_DesignAndPictureChoiceChangeThePage()
        Dim ds = NewTestDataSet()
        AddQuestion(ds, "vopros", "q", "otvet1", "a", "photo", "pics\cat.png", "right", "1")

        Dim classicInline = CreatePage(ds, False, False)
        ' Without designhtml, row 0 gets a white background, and without vybor the picture shows
        ' inline in a hidden img.
        Assert.Contains("<tr onclick=""whm(0)"" bgcolor=""#FFFFFF"" id=""row0"">", classicInline)
        Assert.Contains("<img src="""" style=""visibility:hidden"" id=""foto"" alt="""">", classicInline)
        Assert.DoesNotContain("ssilka", classicInline)
        ' Backslashes in the photo path become forward slashes in the script array.
        Assert.Contains("kartinka[0]=""pics/cat.png"";", classicInline)

        Dim rainbowLinked = CreatePage(ds, True, True)
        ' designhtml switches row 0 to #FF5500. vybor replaces the inline img with the ssilka
        ' element.
        Assert.Contains("<tr onclick=""whm(0)"" bgcolor=""#FF5500"" id=""row0"">", rainbowLinked)
        Assert.Contains("id=""ssilka""", rainbowLinked)
        Assert.DoesNotContain("<img src=""""", rainbowLinked)
    End Sub

    <Fact>
    Public Sub CreateWebTest_ReturnsFalseForARejectedOrUnwritablePath()
        Dim ds = NewTestDataSet()
        AddQuestion(ds, "vopros", "q", "otvet1", "a", "right", "1")

        ' "\test.html" is what the editor passes when no test folder is known.
        Assert.False(New svText().createWebTest(ds, False, False, "\test.html"))
        Assert.False(File.Exists("\test.html"))
        ' A Nothing path also yields False instead of an exception.
        Assert.False(New svText().createWebTest(ds, False, False, Nothing))
        Dim missing = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString(), "test.html")
        ' The parent folder does not exist, so writing fails, the method returns False and no file
        ' is left behind.
        Assert.False(New svText().createWebTest(ds, False, False, missing))
        Assert.False(File.Exists(missing))
    End Sub

End Class
