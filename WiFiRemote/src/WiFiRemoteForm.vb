Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Imports Microsoft.Win32.TaskScheduler
Imports System.IO

Public Class WiFiRemoteForm

    ''' <summary>
    ''' Thread that runs RemoteServer; WiFiRemoteServerStart creates a new one on every start.
    ''' </summary>
    Dim WiFiRemoteServer As System.Threading.Thread
    ''' <summary>
    ''' IPv4 text set by RemoteServer; sendStopServer connects to it, so it must be set before a
    ''' stop can reach the server.
    ''' </summary>
    Public Shared IP_Address As String
    ''' <summary>
    ''' Upper-cased name copied from the form by StartWiFiRemote_Click before the server thread
    ''' starts; RemoteServer puts it in the published text.
    ''' </summary>
    Public Shared computerName As String
    ''' <summary>
    ''' Port copied from AutoPortText by StartWiFiRemote_Click; RemoteServer both publishes and
    ''' binds this value.
    ''' </summary>
    Public Shared portNo As Integer
    Private Const MouseDownEvent As Integer = &H0
    Private Const MouseUpEvent As Integer = &H2
    Dim myReg As New CRegistry
    ''' <summary>
    ''' Registry subkey under which every setting on this form is stored and read back.
    ''' </summary>
    Public Const SW_KEY = "SOFTWARE\RENDALOR Computing\WiFi-Remote\Settings"

    ''' <summary>
    ''' Seeds missing registry defaults when run as administrator and refuses a first run by anyone
    ''' else. It then loads the saved settings into the controls and, because AutoStart is set on,
    ''' starts the server when a network is present.
    ''' </summary>
    Private Sub WiFiRemoteForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Centre Window in Screen
        Dim X As Integer = Screen.PrimaryScreen.Bounds.Width()
        Dim Y As Integer = Screen.PrimaryScreen.Bounds.Height()
        ' On a 1920x1080 screen, a 400x300 form lands at (760, 390).
        Me.Location = New Point(CInt((X - Me.Width) / 2), CInt((Y - Me.Height) / 2))

        ' Defaults are written only for an administrator, and each one only when the stored value
        ' reads back empty, so settings already saved are kept.
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            If myReg.GetValue("LM", SW_KEY, "FirstRun") = "" Then myReg.SetValue("LM", SW_KEY, "FirstRun", True)
            If myReg.GetValue("LM", SW_KEY, "AutoStart") = "" Then myReg.SetValue("LM", SW_KEY, "AutoStart", True)

            If myReg.GetValue("LM", SW_KEY, "AutoPort") = "" Then myReg.SetValue("LM", SW_KEY, "AutoPort", True)
            If myReg.GetValue("LM", SW_KEY, "AutoPortNo") = "" Then myReg.SetValue("LM", SW_KEY, "AutoPortNo", "5383")

            If myReg.GetValue("LM", SW_KEY, "AutoName") = "" Then myReg.SetValue("LM", SW_KEY, "AutoName", True)
            If myReg.GetValue("LM", SW_KEY, "AutoNameText") = "" Then myReg.SetValue("LM", SW_KEY, "AutoNameText", LCase(My.Computer.Name))
        End If

        Dim FirstRun As Boolean = Convert.ToBoolean(myReg.GetValue("LM", SW_KEY, "FirstRun"))
        ' A non-administrator on a first run cannot write the defaults, so the message is shown
        ' and End stops the whole process.
        If FirstRun = True And (Not My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
            MsgBox("Run WiFiRemote by an Administrator for initial Setup." & CRLF & CRLF & "Right-Button Click on the WiFi-Remote icon then choose:" & CRLF & CRLF & "Run as admininstrator", MsgBoxStyle.Information, "WiFi-Remote Setup")
            End
        End If

        AutoStart.Checked = True
        AutoStart.Enabled = True
        ' Setting Checked here can fire AutoPort_CheckedChanged, which puts 5383 in AutoPortText
        ' and writes the flag back. The saved port is read on the next statement, after that
        ' handler, so the saved value wins over the default.
        AutoPort.Checked = myReg.GetValue("LM", SW_KEY, "AutoPort")
        AutoPortText.Text = myReg.GetValue("LM", SW_KEY, "AutoPortNo")
        ' Same pattern for the name: the handler may overwrite AutoNameText, so the next statement
        ' sets the text again afterwards.
        AutoName.Checked = myReg.GetValue("LM", SW_KEY, "AutoName")
        If AutoName.Checked = False Then AutoNameText.Text = myReg.GetValue("LM", SW_KEY, "AutoNameText") Else AutoNameText.Text = LCase(My.Computer.Name)

        RemoteName.Text = AutoNameText.Text

        'Set Notify ICON
        SetNotifyIcon()

        ' The Else branch is taken whenever AutoStart is checked, which is set just above.
        If AutoStart.Checked = False Then
            AutoStartText.Text = "Manually Started by You"
            StopWiFiRemote_Click(sender, New System.EventArgs)
        Else
            ' While showForm is False, WiFiRemoteForm_Paint turns the form visible again on its
            ' next paint.
            Me.Visible = False       'To allow network to initialise
            showForm = False
            ' Without a network the server is not started. The status takes the Stop button's
            ' colour and only Start is offered, so the user can start the server later.
            If NetworkIsAvailable() = False Then
                WiFIRemoteStatusPanel.BackColor = StopWiFiRemote.BackColor
                WiFiRemoteStatus.BackColor = StopWiFiRemote.BackColor
                WiFiRemoteStatus.Text = ".............."
                StartWiFiRemote.Visible = True
                StopWiFiRemote.Visible = False
                OKButton.Visible = False

            Else
                Me.Visible = True
                showForm = True
                ' Starting goes through the same click handler the user would press, so the same
                ' checks and control changes apply.
                StartWiFiRemote_Click(sender, New System.EventArgs)
                ' On later runs, AutoStartTimer hides the form once it elapses. On the first run
                ' the form stays up and FirstRun is cleared, so the next launch counts as a normal
                ' one.
                If FirstRun = False Then
                    AutoStartTimer.Enabled = True
                Else
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        If myReg.GetValue("LM", SW_KEY, "FirstRun") = True Then myReg.SetValue("LM", SW_KEY, "FirstRun", False)
                    End If
                End If
                ' The logon task is registered again on every administrator launch that finds a
                ' network.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    PlaceInStartup()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Set True by WiFiRemoteServerStop and False by WiFiRemoteServerStart; RemoteServer reads it
    ''' on each loop pass, always under accessLock.
    ''' </summary>
    Public Shared endThread As Boolean = False
    Public Shared accessLock As New Object()
    Public Shared startingUP As Boolean = True
    ''' <summary>
    ''' Set by ReadCallback just before a remote shutdown or restart, so the Closing handler skips
    ''' its stop sequence.
    ''' </summary>
    Public Shared remoteShutdown As Boolean = False
    ''' <summary>
    ''' False while the form is meant to stay hidden; the Paint handler uses it to make the form
    ''' visible again.
    ''' </summary>
    Public Shared showForm As Boolean = True
    ''' <summary>
    ''' Inserted into the advertised Zeroconf service type, so clients must browse for that same
    ''' type to find this server.
    ''' </summary>
    Public Shared clientLicence As String = ""
    ''' <summary>
    ''' Line-break string used to space out message box text.
    ''' </summary>
    Public Shared CRLF As String = ControlChars.Lf & ControlChars.Cr

    ''' <summary>
    ''' A paint that arrives while showForm is False makes the form visible and resets the flag, so
    ''' this happens once per hide.
    ''' </summary>
    Private Sub WiFiRemoteForm_Paint(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Paint
        If showForm = False Then
            Me.Visible = True
            showForm = True
        End If
    End Sub

    ''' <summary>
    ''' When the close does not come from a remote shutdown or restart and the server is running
    ''' (Stop shown), the server is stopped and the status blinks before the form goes. e.Cancel is
    ''' False in every branch, so the close always proceeds.
    ''' </summary>
    Private Sub WiFiRemoteForm_Close(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If remoteShutdown = False Then
            If StopWiFiRemote.Visible = True Then
                e.Cancel = False
                WiFiRemoteServerStop()
                WiFiRemoteStatus.ForeColor = Color.OrangeRed
                WiFiRemoteStatus.Text = ".............."
                StopWiFiRemote.Visible = False
                StartWiFiRemote.Visible = False
                OKButton.Visible = False
                StopStart(False)
            Else
                e.Cancel = False
            End If
        End If
    End Sub
    Friend WithEvents menuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents notifyIcon1 As System.Windows.Forms.NotifyIcon
    Private contextMenu1 As System.Windows.Forms.ContextMenu

    ''' <summary>
    ''' Builds a fresh component container, context menu and tray icon. The icon is read from
    ''' WiFiRemote.ico in the application base directory, and constructing it throws if that file
    ''' cannot be loaded.
    ''' </summary>
    Public Sub SetNotifyIcon()
        components = New System.ComponentModel.Container()
        contextMenu1 = New System.Windows.Forms.ContextMenu()
        menuItem1 = New System.Windows.Forms.MenuItem()
        notifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)

        notifyIcon1.Icon = New System.Drawing.Icon(AppDomain.CurrentDomain.BaseDirectory & "WiFiRemote.ico")
        notifyIcon1.ContextMenu = contextMenu1
        notifyIcon1.Text = "WiFi-Remote"
        notifyIcon1.Visible = True

    End Sub

    ''' <summary>
    ''' Restores the window state, then hides the form with showForm False before Show, so the next
    ''' Paint makes it visible through the showForm handshake.
    ''' </summary>
    Private Sub notifyIcon1_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles notifyIcon1.Click
        WindowState = FormWindowState.Normal
        Me.Visible = False
        showForm = False
        Me.Show()
    End Sub

    Private Sub menuItem1_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles menuItem1.Click

    End Sub

    ''' <summary>
    ''' Body of the server thread: it publishes the service, binds and listens, then accepts
    ''' connections until endThread is seen. Connection handling runs in AcceptCallback and
    ''' ReadCallback on pool threads.
    ''' </summary>
    Public Shared Sub RemoteServer()
        Dim data As Byte() = New Byte(1023) {}
        Dim ipHostInfo As IPHostEntry = Dns.GetHostEntry(Dns.GetHostName())
        Dim bRunning As Boolean
        Dim service As String
        Dim listener As Socket
        Dim localEndPoint As IPEndPoint
        Dim portNumber As Integer
        Try
            ' GetIP4Address returns Nothing when there is no IPv4 address, and ToString on Nothing
            ' throws into this Catch; the thread then ends without listening.
            IP_Address = GetIP4Address().ToString()
        Catch ex As Exception
            MsgBox("No IP Address, please correct then Start again", MsgBoxStyle.Critical, "Network Error")
            Return
        End Try

        portNumber = portNo
        ' The published text is the name, "<*>", the IPv4 text, a colon and the port. For example,
        ' the name MEDIA with port 5383 gives "MEDIA<*>", then the address, then ":5383".
        Dim ZUserText As String = computerName & "<*>" & IP_Address & ":" & portNumber
        service = "_wifiremote" & clientLicence & "._tcp"
        Dim myService As New ZeroconfService.NetService("", service, ZUserText, portNumber)
        Try
            ' If publishing throws, the message is shown and End stops the whole application, not
            ' just this thread.
            myService.Publish()
        Catch
            Dim Msg As String = "Bonjour Service is not installed or has stopped" & CRLF & CRLF &
                                 "Check that this Service has been installed and is running" & CRLF & CRLF &
                                 "Bonjour download and more information from:" & CRLF &
                                 "http://support.apple.com/downloads/Bonjour_for_Windows"
            MsgBox(Msg, MsgBoxStyle.Critical, "WiFi-Remote")
            End
        End Try
        ' Binds only the first IPv4 address, the same one that was published, not every interface.
        localEndPoint = New IPEndPoint(GetIP4Address(), portNumber)
        listener = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        ' If the bind fails, for example because the port is already held, the advertisement is
        ' withdrawn so clients are not pointed at a dead port, and the thread returns.
        Try
            listener.Bind(localEndPoint)
        Catch ex As SocketException
            myService.Stop()
            listener.Close()
            MsgBox("Port " & portNumber & " cannot be used, please correct then Start again", MsgBoxStyle.Critical, "Network Error")
            Return
        End Try
        ' Up to 50 connections can wait in the backlog while earlier ones are being accepted.
        listener.Listen(50)

        bRunning = True

        ' Each pass resets allDone, posts one accept, reads endThread, then blocks until
        ' AcceptCallback sets allDone. A stop that arrives during WaitOne needs two connections.
        ' The first ends the wait; the next pass posts another accept and only then sees
        ' endThread, so a second connection is needed to end that WaitOne. WiFiRemoteServerStop
        ' sends exactly two for this reason.
        While bRunning = True
            allDone.Reset()
            listener.BeginAccept(New AsyncCallback(AddressOf AcceptCallback), listener)
            SyncLock (accessLock)
                If (endThread = True) Then
                    bRunning = False
                End If
            End SyncLock
            allDone.WaitOne()
        End While
        ' The listener is closed and the advertisement withdrawn only after the loop exits.
        listener.Close()
        myService.Stop()
    End Sub

    ''' <summary>
    ''' A manual-reset event, so it stays set until the loop resets it at the top of its next pass;
    ''' both AcceptCallback and SendCallback set it.
    ''' </summary>
    Public Shared allDone As New ManualResetEvent(False)
    ''' <summary>
    ''' Completes the pending accept and releases the server loop at once, so it can post the next
    ''' accept. It then starts reading the new connection with its own StateObject, so connections
    ''' never share a buffer.
    ''' </summary>
    Public Shared Sub AcceptCallback(ByVal ar As IAsyncResult)
        Dim listener As Socket
        Dim handler As Socket
        listener = DirectCast(ar.AsyncState, Socket)
        handler = listener.EndAccept(ar)
        allDone.Set()
        Dim state As New StateObject()
        state.workSocket = handler
        handler.BeginReceive(state.buffer, 0, StateObject.BufferSize, SocketFlags.None, _
            New AsyncCallback(AddressOf ReadCallback), state)
    End Sub

    ''' <summary>
    ''' Per-connection receive state: the socket, the raw buffer and the text gathered so far.
    ''' </summary>
    Public Class StateObject
        Public workSocket As Socket = Nothing
        Public Const BufferSize As Integer = 1024
        ''' <summary>
        ''' Each receive asks for at most BufferSize bytes into this array.
        ''' </summary>
        Public buffer(BufferSize) As Byte
        Public sb As New StringBuilder()
    End Class

    ''' <summary>
    ''' Appends each received chunk, decoded as ASCII, to the connection's StringBuilder and posts
    ''' another receive until the text contains "&lt;EOD&gt;". It then closes the connection without
    ''' any reply and dispatches a single command. A read of zero bytes, including one whose
    ''' EndReceive threw, just closes the socket.
    ''' </summary>
    Public Shared Sub ReadCallback(ByVal ar As IAsyncResult)
        Dim content As String = String.Empty
        Dim state As StateObject = DirectCast(ar.AsyncState, StateObject)
        Dim handler As Socket = state.workSocket
        Dim bytesRead As Integer = 0
        Try
            bytesRead = handler.EndReceive(ar)
        Catch ex As SocketException 'the connection was reset: nothing more comes on it
        End Try
        If (bytesRead > 0) Then
            ' A command split across packets is joined here before matching. For example,
            ' "buttonV" followed by "olUp<EOD>" becomes "buttonVolUp<EOD>".
            state.sb.Append(Encoding.ASCII.GetString(state.buffer, 0, bytesRead))
            content = state.sb.ToString()

            If (content.IndexOf("<EOD>") > -1) Then
                handler.Close()
                ' Any message containing "_tm" goes only to TotalMediaRemote, so tokens with that
                ' suffix never reach the chains below.
                If content.IndexOf("_tm") > -1 Then TotalMediaRemote(content) : Exit Sub

                ' Commands are matched by substring anywhere in the text, and the first match in
                ' each If/ElseIf chain wins. Order therefore matters: buttonRecordedTV is tested
                ' before buttonRecord, which it contains.
                If (content.IndexOf("buttonOn") > -1) Then
                    RemoteEventSender.RemoteSender.StartMediaCenter()
                ElseIf (content.IndexOf("buttonOff") > -1) Then
                    RemoteEventSender.RemoteSender.ExitMediaCenter()
                ElseIf (content.IndexOf("buttonLeft") > -1) Then
                    RemoteEventSender.RemoteSender.Left()
                ElseIf (content.IndexOf("buttonRight") > -1) Then
                    RemoteEventSender.RemoteSender.Right()
                ElseIf (content.IndexOf("buttonUp") > -1) Then
                    RemoteEventSender.RemoteSender.Up()
                ElseIf (content.IndexOf("buttonDown") > -1) Then
                    RemoteEventSender.RemoteSender.Down()
                ElseIf (content.IndexOf("buttonRecordedTV") > -1) Then
                    RemoteEventSender.RemoteSender.RecordedTV()
                ElseIf (content.IndexOf("buttonOK") > -1) Then
                    RemoteEventSender.RemoteSender.Enter()
                ElseIf (content.IndexOf("buttonChPgDown") > -1) Then
                    RemoteEventSender.RemoteSender.ChannelDown()
                ElseIf (content.IndexOf("buttonChPgUp") > -1) Then
                    RemoteEventSender.RemoteSender.ChannelUp()
                ElseIf (content.IndexOf("buttonVolUp") > -1) Then
                    RemoteEventSender.RemoteSender.VolumeUp()
                ElseIf (content.IndexOf("buttonVolDown") > -1) Then
                    RemoteEventSender.RemoteSender.VolumeDown()
                ElseIf (content.IndexOf("buttonMute") > -1) Then
                    RemoteEventSender.RemoteSender.Mute()
                ElseIf (content.IndexOf("buttonGuide") > -1) Then
                    RemoteEventSender.RemoteSender.Guide()
                ElseIf (content.IndexOf("buttonClear") > -1) Then
                    RemoteEventSender.RemoteSender.Clear()
                ElseIf (content.IndexOf("buttonInfo") > -1) Then
                    RemoteEventSender.RemoteSender.Information()
                ElseIf (content.IndexOf("buttonPause") > -1) Then
                    RemoteEventSender.RemoteSender.PlayPause()
                Else
                    ' Where a stand-alone If sits before an If/ElseIf chain, its token is tested
                    ' and the chain that follows is still tested as well.
                    If (content.IndexOf("buttonSkipBack") > -1) Then RemoteEventSender.RemoteSender.SkipBack()
                    If (content.IndexOf("buttonRewind") > -1) Then
                        RemoteEventSender.RemoteSender.Rewind()
                    ElseIf (content.IndexOf("buttonSkipForward") > -1) Then
                        RemoteEventSender.RemoteSender.SkipForward()
                    ElseIf (content.IndexOf("buttonBack") > -1) Then
                        RemoteEventSender.RemoteSender.BackSpace()
                    ElseIf (content.IndexOf("buttonForward") > -1) Then
                        RemoteEventSender.RemoteSender.Forward()
                    ElseIf (content.IndexOf("buttonCh0") > -1) Then
                        RemoteEventSender.RemoteSender.SetChannel(0)
                    ElseIf (content.IndexOf("buttonCh1") > -1) Then
                        RemoteEventSender.RemoteSender.SetChannel(1)
                    ElseIf (content.IndexOf("buttonCh2") > -1) Then
                        RemoteEventSender.RemoteSender.SetChannel(2)
                    Else
                        If (content.IndexOf("buttonCh3") > -1) Then RemoteEventSender.RemoteSender.SetChannel(3)
                        If (content.IndexOf("buttonCh4") > -1) Then
                            RemoteEventSender.RemoteSender.SetChannel(4)
                        Else
                            If (content.IndexOf("buttonCh5") > -1) Then RemoteEventSender.RemoteSender.SetChannel(5)
                            If (content.IndexOf("buttonCh6") > -1) Then
                                RemoteEventSender.RemoteSender.SetChannel(6)
                            ElseIf (content.IndexOf("buttonCh7") > -1) Then
                                RemoteEventSender.RemoteSender.SetChannel(7)
                            Else
                                If (content.IndexOf("buttonCh8") > -1) Then RemoteEventSender.RemoteSender.SetChannel(8)
                                If (content.IndexOf("buttonCh9") > -1) Then
                                    RemoteEventSender.RemoteSender.SetChannel(9)
                                ElseIf (content.IndexOf("buttonRecord") > -1) Then
                                    RemoteEventSender.RemoteSender.Record()
                                ElseIf (content.IndexOf("buttonPlay") > -1) Then
                                    RemoteEventSender.RemoteSender.Play()
                                ElseIf (content.IndexOf("buttonStop") > -1) And (content.IndexOf("buttonStopServer") = -1) Then
                                    RemoteEventSender.RemoteSender.Stop()
                                ElseIf (content.IndexOf("buttonMusic") > -1) Then
                                    RemoteEventSender.RemoteSender.Music()
                                ElseIf (content.IndexOf("buttonLiveTV") > -1) Then
                                    RemoteEventSender.RemoteSender.TV()
                                ElseIf (content.IndexOf("buttonMusic") > -1) Then
                                    RemoteEventSender.RemoteSender.Music()
                                ElseIf (content.IndexOf("buttonVideo") > -1) Then
                                    RemoteEventSender.RemoteSender.Video()
                                ElseIf (content.IndexOf("buttonPictures") > -1) Then
                                    RemoteEventSender.RemoteSender.Pictures()
                                ElseIf (content.IndexOf("buttonDVD") > -1) Then
                                    RemoteEventSender.RemoteSender.DVD()
                                ElseIf (content.IndexOf("buttonZoom") > -1) Then
                                    RemoteEventSender.RemoteSender.Zoom()
                                Else
                                    ' remoteShutdown is set before the call, so if the application
                                    ' closes as a result, WiFiRemoteForm_Close does not try to
                                    ' stop the server.
                                    If (content.IndexOf("buttonShutdown") > -1) Then
                                        remoteShutdown = True
                                        RemoteEventSender.RemoteSender.Shutdown()
                                    End If
                                    ' This test runs even when Shutdown matched, because the
                                    ' Shutdown test above is a separate If.
                                    If (content.IndexOf("buttonRestart") > -1) Then
                                        remoteShutdown = True
                                        RemoteEventSender.RemoteSender.Restart()
                                    ElseIf (content.IndexOf("buttonAsterix") > -1) Then
                                        RemoteEventSender.RemoteSender.Asterix()
                                    ElseIf (content.IndexOf("buttonSharp") > -1) Then
                                        RemoteEventSender.RemoteSender.Sharp()
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' No "<EOD>" yet, so reading continues into the same buffer; earlier text is
                ' already kept in sb.
                handler.BeginReceive(state.buffer, 0, StateObject.BufferSize, SocketFlags.None, _
                    New AsyncCallback(AddressOf ReadCallback), state)
            End If
        Else
            ' Zero bytes means the client closed its side, or the caught reset above left
            ' bytesRead at 0.
            handler.Close()
        End If

    End Sub

    ''' <summary>
    ''' Encodes the text as ASCII and sends it asynchronously; SendCallback closes the socket once
    ''' the send completes.
    ''' </summary>
    Private Shared Sub Send(ByVal handler As Socket, ByVal data As String)
        Dim byteData As Byte() = Encoding.ASCII.GetBytes(data)
        handler.BeginSend(byteData, 0, byteData.Length, SocketFlags.None, _
            New AsyncCallback(AddressOf SendCallback), handler)
    End Sub

    ''' <summary>
    ''' Completes the send, shuts down both directions and closes the socket, then sets allDone,
    ''' which also releases the server loop if it is waiting.
    ''' </summary>
    Private Shared Sub SendCallback(ByVal ar As IAsyncResult)
        Dim handler As Socket = DirectCast(ar.AsyncState, Socket)
        Dim bytesSent As Integer = handler.EndSend(ar)
        handler.Shutdown(SocketShutdown.Both)
        handler.Close()
        allDone.Set()
    End Sub

    ''' <summary>
    ''' Returns the first address of family InterNetwork (IPv4) from the host's DNS lookup, skipping
    ''' IPv6 entries. If the first pass finds none, the list is fetched and searched once more, and
    ''' Nothing is returned when neither pass finds one.
    ''' </summary>
    Public Shared Function GetIP4Address() As IPAddress
        Dim IP4Address As IPAddress = Nothing
        Dim IP4Address_String = String.Empty
        For Each IPA As IPAddress In Dns.GetHostAddresses(Dns.GetHostName())
            If IPA.AddressFamily.ToString() = "InterNetwork" Then
                IP4Address_String = IPA.ToString()
                IP4Address = IPA
                Exit For
            End If
        Next

        If IP4Address_String <> String.Empty Then
            Return IP4Address
        End If

        For Each IPA As IPAddress In Dns.GetHostAddresses(Dns.GetHostName())
            If IPA.AddressFamily.ToString() = "InterNetwork" Then
                IP4Address_String = IPA.ToString()
                IP4Address = IPA
                Exit For
            End If
        Next

        Return IP4Address
    End Function

    ''' <summary>
    ''' Registers a Task Scheduler task that runs WiFiRemote.exe from the application directory 20
    ''' seconds after any member of Users logs on, at the highest run level. Registering needs
    ''' administrator rights, which is why Load calls this only for administrators.
    ''' </summary>
    Public Shared Sub PlaceInStartup()
        Dim service As New TaskService()
        Dim newTask As TaskDefinition = service.NewTask()
        Dim td As LogonTrigger

        td = New LogonTrigger()

        newTask.RegistrationInfo.Description = "WiFi-Remote Start-up"
        newTask.RegistrationInfo.Author = "Example Software"
        newTask.RegistrationInfo.Description = "Scheduler for WiFi-Remote Start-up"

        ' Set the task to run with the highest privileges (admin)
        newTask.Principal.RunLevel = TaskRunLevel.Highest
        newTask.Principal.GroupId = "Users"
        ' A Group logon type on Users lets one task run for every user in that group.
        newTask.Principal.LogonType = TaskLogonType.Group

        newTask.Actions.Add(New ExecAction(AppDomain.CurrentDomain.BaseDirectory & "WiFiRemote.exe", Nothing, Nothing))

        td = newTask.Triggers.Add(New LogonTrigger())
        td.Delay = TimeSpan.FromSeconds(20)

        newTask.Settings.DisallowStartIfOnBatteries = False
        newTask.Settings.StopIfGoingOnBatteries = False
        ' Parallel lets a new instance start even while another is already running.
        newTask.Settings.MultipleInstances = TaskInstancesPolicy.Parallel
        newTask.Settings.AllowDemandStart = True
        newTask.Settings.StartWhenAvailable = True
        newTask.Settings.AllowDemandStart = True
        ' A 999-day limit keeps the scheduler from stopping the long-running server.
        newTask.Settings.ExecutionTimeLimit = TimeSpan.FromDays(999)

        ' RemoveFromStartup deletes this same path, so the two strings must stay equal.
        service.RootFolder.RegisterTaskDefinition("\RENDALOR Computing\WiFi-Remote Start-up", newTask)
    End Sub

    ''' <summary>
    ''' Deletes the task that PlaceInStartup registered; any exception during the delete is reported
    ''' in a message box instead of being thrown.
    ''' </summary>
    Public Shared Sub RemoveFromStartup()
        Dim service As New TaskService()
        Dim newTask As TaskDefinition = service.NewTask()

        Try
            service.RootFolder.DeleteTask("\RENDALOR Computing\WiFi-Remote Start-up")
        Catch
            MsgBox("Unable to remove schedule for WiFi-Remote Start-up task")
        End Try
    End Sub

    ''' <summary>
    ''' Locks the settings controls and copies the name and port into the shared fields the server
    ''' thread reads. It then blinks the status through StopStart and launches the thread. With no
    ''' network it returns early, having changed only RemoteName.
    ''' </summary>
    Private Sub StartWiFiRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartWiFiRemote.Click
        ' A single-line If with Else If: an empty name box falls back to the computer name;
        ' otherwise the computer name is used only when AutoName is checked, so a saved custom
        ' name stays.
        If AutoNameText.Text = "" Then RemoteName.Text = LCase(My.Computer.Name) Else If AutoName.Checked Then RemoteName.Text = LCase(My.Computer.Name)
        If NetworkIsAvailable() = False Then Exit Sub
        ' An edit still pending Update is dropped. Re-checking the box fires its CheckedChanged
        ' handler, which restores the default port or name before they are read below.
        If AutoPortUpdate.Visible = True Then AutoPortUpdate.Visible = False : AutoPort.Checked = True
        If AutoNameUpdate.Visible = True Then AutoNameUpdate.Visible = False : AutoName.Checked = True
        AutoNameText.Enabled = False
        AutoPortText.Enabled = False
        AutoStart.Enabled = False
        AutoName.Enabled = False
        AutoPort.Enabled = False
        StartWiFiRemote.Visible = False
        WiFiRemoteStatus.ForeColor = Color.LimeGreen
        WiFiRemoteStatus.Text = ".............."
        computerName = UCase(AutoNameText.Text)
        ' The port text must hold only digits here; the key filter and AutoPortUpdate_Click keep
        ' it that way.
        portNo = Convert.ToInt32(AutoPortText.Text)
        MainPanel.Visible = True
        AboutHelp.Visible = False
        OKButton.Focus()
        StopStart(True)

        WiFiRemoteServerStart()
    End Sub

    ''' <summary>
    ''' Stops the server only when it is running (Stop shown) and drops pending edits the same way
    ''' as Start. It then re-enables the option checkboxes and blinks the status into the stopped
    ''' layout.
    ''' </summary>
    Private Sub StopWiFiRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopWiFiRemote.Click
        If StopWiFiRemote.Visible = True Then WiFiRemoteServerStop()
        If AutoPortUpdate.Visible = True Then AutoPortUpdate.Visible = False : AutoPort.Checked = True
        If AutoNameUpdate.Visible = True Then AutoNameUpdate.Visible = False : AutoName.Checked = True
        AutoNameText.Enabled = False
        AutoPortText.Enabled = False
        AutoStart.Enabled = True
        AutoName.Enabled = True
        AutoPort.Enabled = True
        StopWiFiRemote.Visible = False
        WiFiRemoteStatus.ForeColor = Color.OrangeRed
        WiFiRemoteStatus.Text = ".............."
        MainPanel.Visible = True
        StartWiFiRemote.Focus()
        StopStart(False)
    End Sub

    ''' <summary>
    ''' Hides rather than closes the form, so the server thread and the tray icon keep running.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Saves the flag as "True" or "False" text, which Load reads back. Focus then goes to
    ''' whichever of Stop, Start or OK is shown, checked in that order.
    ''' </summary>
    Private Sub AutoStart_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoStart.CheckedChanged
        AutoStartText.Text = "After Windows® Logon"
        myReg.SetValue("LM", SW_KEY, "AutoStart", AutoStart.Checked.ToString)
        If StopWiFiRemote.Visible = True Then StopWiFiRemote.Focus() Else If StartWiFiRemote.Visible = True Then StartWiFiRemote.Focus() Else OKButton.Focus()
    End Sub

    ''' <summary>
    ''' Checking restores the default 5383 and locks the box; unchecking clears it and shows Update
    ''' so a custom port can be typed. The flag is saved at once, but a custom port is saved only by
    ''' AutoPortUpdate_Click.
    ''' </summary>
    Private Sub AutoPort_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoPort.CheckedChanged
        If AutoPort.Checked = True Then
            AutoPortText.Text = "5383"
            AutoPortText.Enabled = False
            AutoPortUpdate.Visible = False
        Else
            AutoPortText.Text = ""
            AutoPortText.Enabled = True
            AutoPortText.Focus()
            AutoPortUpdate.Visible = True
        End If
        myReg.SetValue("LM", SW_KEY, "AutoPort", AutoPort.Checked.ToString)
    End Sub

    ''' <summary>
    ''' Validates the typed port before saving both the flag and the number. Empty text, a value
    ''' outside 1..65535 such as 70000, or one in the common list such as 8080 is refused, with
    ''' focus back in the box and nothing saved. A port such as 5400 passes and is stored.
    ''' </summary>
    Private Sub AutoPortUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoPortUpdate.Click
        Dim enteredPortNo As Int32
        If AutoPortText.Text = "" Then
            MessageBox.Show("Enter a Port between 1 and 65535", "TCP Port Number", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            AutoPortText.Focus() : Exit Sub
        Else
            enteredPortNo = Convert.ToInt32(AutoPortText.Text)
        End If
        If AutoPortText.Text = "" Then AutoPort.Checked = True
        If enteredPortNo < 1 Or enteredPortNo > 65535 Then
            MessageBox.Show("Enter a Port between 1 and 65535", "TCP Port Number", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            AutoPortText.Focus() : Exit Sub
        End If
        If IsCommonPortNo(enteredPortNo) Then
            MessageBox.Show("Port entered may already be in use", "TCP Port Number", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            AutoPortText.Focus() : Exit Sub
        End If
        myReg.SetValue("LM", SW_KEY, "AutoPort", AutoPort.Checked.ToString)
        myReg.SetValue("LM", SW_KEY, "AutoPortNo", AutoPortText.Text)
        AutoPortUpdate.Visible = False
        AutoPortText.Enabled = False
        If StopWiFiRemote.Visible = True Then StopWiFiRemote.Focus() Else If StartWiFiRemote.Visible = True Then StartWiFiRemote.Focus() Else OKButton.Focus()
    End Sub

    ''' <summary>
    ''' Refuses an empty name and any name IsNumeric accepts, so "1234" is rejected while "den-2"
    ''' passes. A valid name is saved with the flag and shown lower-case in RemoteName.
    ''' </summary>
    Private Sub AutoNameUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoNameUpdate.Click
        If AutoNameText.Text = "" Then
            MessageBox.Show("Enter a Name using (letters/numbers/hyphen)", "WiFi-Remote Name", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            AutoNameText.Focus() : Exit Sub
        End If
        If IsNumeric(AutoNameText.Text) Then
            MessageBox.Show("Can't just be numbers. Enter using (letters/numbers/hyphen)", "WiFi-Remote Name", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            AutoNameText.Focus() : Exit Sub
        End If
        myReg.SetValue("LM", SW_KEY, "AutoName", AutoName.Checked.ToString)
        myReg.SetValue("LM", SW_KEY, "AutoNameText", AutoNameText.Text)
        RemoteName.Text = LCase(AutoNameText.Text)
        AutoNameUpdate.Visible = False
        AutoNameText.Enabled = False
        If StopWiFiRemote.Visible = True Then StopWiFiRemote.Focus() Else If StartWiFiRemote.Visible = True Then StartWiFiRemote.Focus() Else OKButton.Focus()
    End Sub

    ''' <summary>
    ''' Same pattern as AutoPort_CheckedChanged: checked uses the lower-case computer name, while
    ''' unchecked clears the box for a custom name that AutoNameUpdate_Click saves.
    ''' </summary>
    Private Sub AutoName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoName.CheckedChanged
        If AutoName.Checked = True Then
            AutoNameText.Text = LCase(My.Computer.Name)
            AutoNameText.Enabled = False
            AutoNameUpdate.Visible = False
        Else
            AutoNameText.Text = ""
            AutoNameText.Enabled = True
            AutoNameText.Focus()
            AutoNameUpdate.Visible = True
        End If
        myReg.SetValue("LM", SW_KEY, "AutoName", AutoName.Checked.ToString)
    End Sub

    ''' <summary>
    ''' Backspace is passed through. Enter moves focus to Update and is then discarded like any
    ''' other non-digit, so only digits reach the port box.
    ''' </summary>
    Private Sub AllowNumericKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AutoPortText.KeyPress
        If e.KeyChar = ControlChars.Back Then
            e.Handled = False
            Return
        End If

        If e.KeyChar = ControlChars.Cr Then
            AutoPortUpdate.Focus()
        End If

        Dim allowableChars As String = "1234567890"

        If allowableChars.IndexOf(e.KeyChar) = -1 Then
            ' invalid character, eat it
            e.Handled = True
            Return
        End If
    End Sub

    ''' <summary>
    ''' Each key is lower-cased first, so typing "A" enters "a". Only a-z, 0-9 and the hyphen are
    ''' kept; Backspace passes and Enter moves focus to Update.
    ''' </summary>
    Private Sub AllowCharKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AutoNameText.KeyPress
        If e.KeyChar = ControlChars.Back Then
            e.Handled = False
            Return
        End If

        If e.KeyChar = ControlChars.Cr Then
            AutoNameUpdate.Focus()
        End If

        Dim allowableChars As String = "abcdefghijklmnopqrstuvwxyz1234567890-"

        e.KeyChar = LCase(e.KeyChar)
        If allowableChars.IndexOf(LCase(e.KeyChar)) = -1 Then
            ' invalid character, eat it
            e.Handled = True
            Return
        End If
    End Sub

    ''' <summary>
    ''' Shows its own error message when there is no network, so callers simply return on False.
    ''' </summary>
    Public Shared Function NetworkIsAvailable() As Boolean
        If My.Computer.Network.IsAvailable Then
            Return True
        Else
            MsgBox("No Network Connection, please check then Start again", MsgBoxStyle.Critical, "WiFi-Remote")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sets endThread under the lock first, then makes the two dummy connections the accept loop
    ''' needs to leave its wait and see the flag, as traced at RemoteServer's loop.
    ''' </summary>
    Public Sub WiFiRemoteServerStop()
        SyncLock (accessLock)
            endThread = True
        End SyncLock
        sendStopServer()
        sendStopServer()
    End Sub

    ''' <summary>
    ''' Clears endThread before the thread starts, so a flag left True by the previous stop does not
    ''' end the new loop on its first pass.
    ''' </summary>
    Public Sub WiFiRemoteServerStart()
        SyncLock (accessLock)
            endThread = False
        End SyncLock
        WiFiRemoteServer = New Thread(New ThreadStart(AddressOf RemoteServer))
        WiFiRemoteServer.Start()
    End Sub

    ''' <summary>
    ''' Connects to IP_Address on the port now in AutoPortText, which must match the port the server
    ''' started with; that box stays disabled while the server runs. The message ends in
    ''' "&lt;EOD&gt;", so ReadCallback treats it as complete.
    ''' </summary>
    Public Sub sendStopServer()
        Dim DummyClient As New TcpClient
        Try
            DummyClient.Connect(IP_Address, Convert.ToInt32(AutoPortText.Text))
            Dim ns As NetworkStream = DummyClient.GetStream()
            If (ns.CanWrite And ns.CanRead) Then
                Dim Msg2Server As [Byte]() = Encoding.ASCII.GetBytes("buttonStopServer" & "<EOD>")
                ns.Write(Msg2Server, 0, Msg2Server.Length)
            End If
        Catch
            'no server is running: there is nothing to stop
        End Try
        DummyClient.Close()
    End Sub

    Private Sub AutoStartTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles AutoStartTimer.Elapsed
        ' Once delay time has passed, hide the form.
        OKButton_Click(sender, New System.EventArgs)
        ' Disabling the timer after its first elapse means the form is hidden only once.
        AutoStartTimer.Enabled = False
    End Sub

    Private Sub AboutHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutHelp.Click
        AboutBox.ShowDialog()
    End Sub

    ''' <summary>
    ''' Array.BinarySearch needs the array sorted ascending, as it is here. Any port added to the
    ''' list must keep that order, or searches can miss entries.
    ''' </summary>
    Public Shared Function IsCommonPortNo(ByVal portToCheck As Integer) As Boolean
        IsCommonPortNo = False 'assume not found
        Dim _Ports As Integer() = New Integer() {20, 21, 22, 23, 25, 43, 53, 70, 79, 80, 88, 107, 109, 110, 115, 119, 123, 135, 137, 138, 139, 143, 152, 161, 194, 220, 311, 384, 389, 401, 443, 445, 464, 520, 531, 532, 543, 544, 546, 547, 587, 593, _
                                                 631, 666, 901, 989, 990, 993, 995, 1243, 1352, 1433, 1494, 1521, 1664, 2049, 3306, 4000, 5010, 5190, 5332, 5800, 5900, 6000, 6001, _
                                                 6699, 6777, 7070, 7778, 8080, 8081, 26000, 27010, 27960, 31337}

        ' Perform a BinarySearch looking for the port in the sorted array
        Dim _index As Integer = Array.BinarySearch(_Ports, portToCheck)
        If (_index >= 0) Then ' the _index has to be greater than or equal to zero to be found
            IsCommonPortNo = True
        End If
    End Function

    ''' <summary>
    ''' Blinks the status label twice, pumping messages with DoEvents between 300 ms sleeps so each
    ''' change is painted; this blocks the UI thread for about 1.2 seconds. It then shows the
    ''' running layout (Stop and OK) or the stopped layout, where only administrators also get the
    ''' SetUp button.
    ''' </summary>
    Public Sub StopStart(ByVal isStartingUp As Boolean)
        WiFiRemoteStatus.Visible = True
        WiFiRemoteStatus.Visible = True
        Application.DoEvents() : Thread.Sleep(300)
        WiFiRemoteStatus.Visible = False
        Application.DoEvents() : Thread.Sleep(300)
        WiFiRemoteStatus.Visible = True
        Application.DoEvents() : Thread.Sleep(300)
        WiFiRemoteStatus.Visible = False
        Application.DoEvents() : Thread.Sleep(300)
        WiFiRemoteStatus.Visible = True
        Application.DoEvents()
        If isStartingUp = True Then
            StopWiFiRemote.Visible = True
            OKButton.Visible = True
            SetUp.Visible = False
        Else
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                ' In the stopped layout Start sits at x 95; SetUp_Click moves it to 119.
                StartWiFiRemote.Left = 95
                StartWiFiRemote.Visible = True
                OKButton.Visible = False
                AboutHelp.Visible = True
                SetUp.Visible = True
                WiFiRemoteStatus.Visible = False
            Else
                StartWiFiRemote.Left = 95
                StartWiFiRemote.Visible = True
                OKButton.Visible = False
                AboutHelp.Visible = True
                SetUp.Visible = False
                WiFiRemoteStatus.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides MainPanel and the SetUp button and moves Start to x 119, the position StopStart resets
    ''' to 95.
    ''' </summary>
    Private Sub SetUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetUp.Click
        MainPanel.Visible = False
        SetUp.Visible = False
        StartWiFiRemote.Left = 119
    End Sub

    ''' <summary>
    ''' Handles tokens ending in "_tm". Most map to a single call, while LiveTV sends Home then TV,
    ''' and EPG sends Home, TV, then Guide. Unmatched tokens do nothing.
    ''' </summary>
    Public Shared Sub TotalMediaRemote(ByVal content As String)
        If content.IndexOf("buttonOn_tm") > -1 Then
            RemoteEventSender.RemoteSender.StartTotalMedia()
        ElseIf content.IndexOf("buttonLiveTV_tm") > -1 Then
            RemoteEventSender.RemoteSender.Home_tm()
            RemoteEventSender.RemoteSender.TV()
        ElseIf content.IndexOf("buttonRewind_tm") > -1 Then
            RemoteEventSender.RemoteSender.Rewind_tm()
        ElseIf content.IndexOf("buttonStop_tm") > -1 Then
            RemoteEventSender.RemoteSender.Stop_tm()
        ElseIf content.IndexOf("buttonEPG_tm") > -1 Then
            RemoteEventSender.RemoteSender.Home_tm()
            RemoteEventSender.RemoteSender.TV()
            RemoteEventSender.RemoteSender.Guide()
        ElseIf content.IndexOf("buttonHome_tm") > -1 Then
            RemoteEventSender.RemoteSender.Home_tm()
        ElseIf content.IndexOf("buttonAspect_tm") > -1 Then
            RemoteEventSender.RemoteSender.Aspect_tm()
        ElseIf content.IndexOf("buttonDVD_tm") > -1 Then
            RemoteEventSender.RemoteSender.DVD_tm()
        ElseIf content.IndexOf("buttonSetup_tm") > -1 Then
            RemoteEventSender.RemoteSender.Setup_tm()
        Else
            Exit Sub
        End If
    End Sub

End Class
