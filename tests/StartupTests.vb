Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Public Class StartupTests

    Public Sub New()
        TestDb.Init()
    End Sub

    <Fact>
    Public Sub Initialize_PassesWithShippedSettings()
        Assert.True(SystemContext.Initialize())
        Assert.Equal(8, SystemContext.PCCode.Length)
    End Sub

End Class
