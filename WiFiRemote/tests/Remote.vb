Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Xunit

'What the tests share: the user32 stand-in's key log, a bounded wait, and the remote's side of the TCP talk.
Public Module Remote

    ''' <summary>
    ''' Points USER32_LOG at a new, empty temp file, so KeyLog sees only the key presses made after
    ''' this call in the current test.
    ''' </summary>
    Public Sub UseNewKeyLog()
        Environment.SetEnvironmentVariable("USER32_LOG", Path.GetTempFileName())
    End Sub

    ''' <summary>
    ''' Read afresh on each call, one logged key event per line such as "key down 0x11", so
    ''' WaitUntil can poll it until enough lines appear.
    ''' </summary>
    Public Function KeyLog() As String()
        Return File.ReadAllLines(Environment.GetEnvironmentVariable("USER32_LOG"))
    End Function

    'Polls for up to ten seconds, letting the form's messages run meanwhile
    Public Function WaitUntil(ByVal condition As Func(Of Boolean)) As Boolean
        Dim deadline As Date = Now.AddSeconds(10)
        Do Until condition()
            If Now > deadline Then Return False
            ' DoEvents keeps this thread's message loop running, so forms and timers it owns, and
            ' Invoke calls from other threads, are served while the test waits.
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return True
    End Function

    Public Function Connect(ByVal port As Integer) As TcpClient
        Dim client As New TcpClient()
        ' Retries through WaitUntil because the server thread may not be listening yet; after ten
        ' seconds the test fails and the message names the port.
        Assert.True(WaitUntil(Function() TryConnect(client, port)), "nothing listens on port " & port)
        ' Turning off Nagle's delay lets each small Send leave at once, so the pieces of a split
        ' message reach the server separately.
        client.NoDelay = True
        Return client
    End Function

    Public Function TryConnect(ByVal client As TcpClient, ByVal port As Integer) As Boolean
        Try
            ' Connects to the address WiFiRemoteForm.GetIP4Address gives, not to loopback.
            client.Connect(WiFiRemoteForm.GetIP4Address(), port)
            Return True
        Catch ex As SocketException
            Return False
        End Try
    End Function

    Public Sub Send(ByVal client As TcpClient, ByVal text As String)
        ' ASCII gives one byte per character, and nothing is appended, so callers add <EOD>
        ' themselves.
        Dim bytes As Byte() = Encoding.ASCII.GetBytes(text)
        client.GetStream().Write(bytes, 0, bytes.Length)
    End Sub

    Public Sub SendMessage(ByVal port As Integer, ByVal message As String)
        Using client As TcpClient = Connect(port)
            Send(client, message)
        End Using
    End Sub

    Public Function IsRefused(ByVal port As Integer) As Boolean
        Using client As New TcpClient()
            ' One attempt with no retry: True as soon as nothing accepts a connection on the port.
            Return Not TryConnect(client, port)
        End Using
    End Function

End Module
