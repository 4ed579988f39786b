Imports System.Reflection
Imports Xunit

''' <summary>
''' RedactoR opens Access .mdb tests through Jet (Microsoft.Jet.OLEDB.4.0), which is 32-bit only,
''' so the exe must run as a 32-bit process on 64-bit Windows.
''' </summary>
Public Class PlatformTests

    <Fact>
    Public Sub RedactoR_IsBuiltFor32BitJet()
        Dim kind As PortableExecutableKinds
        Dim machine As ImageFileMachine
        GetType(RedactoR.svText).Assembly.ManifestModule.GetPEKind(kind, machine)

        Assert.True(kind.HasFlag(PortableExecutableKinds.Required32Bit))
        Assert.Equal(ImageFileMachine.I386, machine)
    End Sub

End Class
