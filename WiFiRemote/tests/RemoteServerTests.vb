Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Xunit

''' <summary>
''' xUnit makes a new instance for each test, so the constructor starts a fresh RemoteServer thread
''' on a free port, and Dispose stops it if it still runs.
''' </summary>
Public Class RemoteServerTests
    Implements IDisposable

    Private ReadOnly port As Integer
    Private ReadOnly server As Thread

    Public Sub New()
        UseNewKeyLog()
        ' Port 0 lets the system choose a free port; it is read and released at once so
        ' RemoteServer can bind it.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        port = DirectCast(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        ' Shared settings are written before Start; endThread is cleared because an earlier test's
        ' Stop leaves it set.
        WiFiRemoteForm.portNo = port
        WiFiRemoteForm.computerName = "TEST"
        WiFiRemoteForm.endThread = False
        server = New Thread(AddressOf WiFiRemoteForm.RemoteServer)
        server.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If server.IsAlive Then StopServer()
        ' The Restart test leaves remoteShutdown True, so it is reset for the next test.
        WiFiRemoteForm.remoteShutdown = False
    End Sub

    'As the Stop button does it: endThread, then the stop message to the server's port
    Private Sub StopServer()
        ' A throwaway form serves only for its Stop routine, which takes the port from
        ' AutoPortText.
        Using form As New WiFiRemoteForm()
            form.AutoPortText.Text = CStr(port)
            form.WiFiRemoteServerStop()
        End Using
        ' The ten-second bound makes a hung server fail the test instead of blocking the run.
        Assert.True(server.Join(10000), "RemoteServer did not return")
    End Sub

    <Fact>
    Public Sub ButtonMessageInPiecesBecomesItsKeyPressesOnceEodArrives()
        Using client As TcpClient = Connect(port)
            ' A split message checks that the server buffers pieces and acts only once <EOD>
            ' completes "buttonPause".
            Send(client, "buttonPa")
            Thread.Sleep(200) 'lets the first piece arrive on its own
            Send(client, "use<EOD>")
            Assert.True(WaitUntil(Function() KeyLog().Length >= 4))
        End Using

        ' The chord is pressed in order and released in reverse: 0x11 down, 0x50 down, 0x50 up,
        ' 0x11 up.
        Assert.Equal({"key down 0x11", "key down 0x50", "key up 0x50", "key up 0x11"}, KeyLog())
    End Sub

    <Fact>
    Public Sub TotalMediaButtonsSendTheirOwnChords()
        SendMessage(port, "buttonStop_tm<EOD>")
        Assert.True(WaitUntil(Function() KeyLog().Length >= 4))
        SendMessage(port, "buttonEPG_tm<EOD>")
        ' Stop gives one chord (4 lines) and EPG gives three (12 lines), so waiting for 16 lines
        ' covers both messages.
        Assert.True(WaitUntil(Function() KeyLog().Length >= 16))

        Assert.Equal({"key down 0x11", "key down 0x53", "key up 0x53", "key up 0x11",
                      "key down 0x11", "key down 0x51", "key up 0x51", "key up 0x11",
                      "key down 0x11", "key down 0x54", "key up 0x54", "key up 0x11",
                      "key down 0x11", "key down 0x47", "key up 0x47", "key up 0x11"}, KeyLog())
    End Sub

    <Fact>
    Public Sub RestartRunsShutdownAndMarksTheRemoteShutdown()
        Dim stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/bin"))
        Environment.SetEnvironmentVariable("PATH", stubs & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Dim shutdownLog As String = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("SHUTDOWN_LOG", shutdownLog)

        SendMessage(port, "buttonRestart<EOD>")

        ' A temp file starts empty, so any text means the command ran; -r restarts and -t 10 waits
        ' ten seconds first.
        Assert.True(WaitUntil(Function() File.ReadAllText(shutdownLog) <> ""))
        Assert.Equal("shutdown -r -t 10", File.ReadAllText(shutdownLog).Trim())
        Assert.True(WiFiRemoteForm.remoteShutdown)
    End Sub

    <Fact>
    Public Sub StopEndsTheServerAndClosesItsPort()
        ' A key press first proves that the server is serving before it is stopped.
        SendMessage(port, "buttonMute<EOD>")
        Assert.True(WaitUntil(Function() KeyLog().Length >= 2))

        StopServer()

        Assert.True(IsRefused(port))
        StopServer() 'a second Stop, as closing the window after a failed start, finds no server
    End Sub

    <Fact>
    Public Sub ClientsThatCloseOrStallBeforeEodLeaveTheServerServing()
        Using stalled As TcpClient = Connect(port)
            Send(stalled, "buttonVo")
            ' A client stalled mid-message and one that closes without sending come before a full
            ' message; only VolUp's two lines may appear, so the stalled fragment is not joined to
            ' it.
            Connect(port).Close()

            SendMessage(port, "buttonVolUp<EOD>")

            Assert.True(WaitUntil(Function() KeyLog().Length >= 2))
        End Using
        Assert.Equal({"key down 0xAF", "key up 0xAF"}, KeyLog())
    End Sub

    <Fact>
    Public Sub PortInUseIsReportedInsteadOfEndingTheProgram()
        SendMessage(port, "buttonMute<EOD>") 'the first server holds the port
        Assert.True(WaitUntil(Function() KeyLog().Length >= 2))
        ' A second server on the port the first one holds cannot bind; it must show a "Network
        ' Error" form and return.
        Dim second As New Thread(AddressOf WiFiRemoteForm.RemoteServer)
        second.Start()

        Dim report As Form = Nothing
        Assert.True(WaitUntil(Function()
                                  report = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.Text = "Network Error")
                                  Return report IsNot Nothing
                              End Function), "no message on the port in use")
        ' Invoke runs Close on the thread that owns the report; the second server returns only
        ' after the report is closed.
        report.Invoke(New MethodInvoker(AddressOf report.Close))
        Assert.True(second.Join(10000), "the second RemoteServer did not return")
    End Sub

End Class
