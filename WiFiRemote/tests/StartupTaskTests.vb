Imports System.IO
Imports Xunit

Public Class StartupTaskTests

    <Fact>
    Public Sub RemoveFromStartupDeletesThePlacedTask()
        Dim output As New StringWriter()
        Console.SetOut(TextWriter.Synchronized(output))

        WiFiRemoteForm.PlaceInStartup()
        WiFiRemoteForm.RemoveFromStartup()

        Assert.Contains("deleted \RENDALOR Computing\WiFi-Remote Start-up", output.ToString())
    End Sub

    <Fact>
    Public Sub OnlyListedPortsAreCommon()
        Assert.True(WiFiRemoteForm.IsCommonPortNo(8080))
        Assert.True(WiFiRemoteForm.IsCommonPortNo(31337))
        Assert.False(WiFiRemoteForm.IsCommonPortNo(5383))
    End Sub

End Class
