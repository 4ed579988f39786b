Imports System.IO
Imports Xunit
Imports RedactoR

''' <summary>
''' The trial check's storage: CSettings keeps values encrypted in tsrr.xml in the temp folder.
''' The test command points TMPDIR at a fresh folder, so no real trial file is touched.
''' </summary>
Public Class TrialStorageTests

    <Fact>
    Public Sub SetValueThenGetValue_KeepsTheValueEncrypted()
        Dim store As New CSettings()
        store.setValue("inform", "valover", "14.01.2027")
        store.setValue("inform", "vallast", "15.12.2026")

        Assert.Equal("14.01.2027", store.getValue("inform", "valover"))
        Assert.Equal("15.12.2026", New CSettings().getValue("inform", "vallast"))
        Assert.Equal("", store.getValue("inform", "unknown"))
        Dim stored As String = File.ReadAllText(Path.Combine(Path.GetTempPath(), "tsrr.xml"))
        Assert.DoesNotContain("14.01.2027", stored)

        ' Setting a name again replaces its value.
        store.setValue("inform", "valover", "01.02.2027")
        Assert.Equal("01.02.2027", store.getValue("inform", "valover"))
    End Sub

End Class
