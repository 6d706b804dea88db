Imports System.IO
Imports System.Security.Principal
Imports Microsoft.Win32
Imports Xunit

'Drives the real form as root under Xvfb, started with no earlier settings.
Public Class WiFiRemoteFormTests
    Implements IDisposable

    Private ReadOnly output As New StringWriter()
    ''' <summary>
    ''' Not ReadOnly, because LaterRunHidesTheWindowOnceStarted replaces it with a second form.
    ''' </summary>
    Private form As WiFiRemoteForm

    Public Sub New()
        ' My.User.IsInRole reads the thread principal, so without this the Administrator check in
        ' CRegistry.SetValue would skip every write to HKEY_LOCAL_MACHINE.
        Threading.Thread.CurrentPrincipal = New WindowsPrincipal(WindowsIdentity.GetCurrent()) 'as My.MyApplication does
        Console.SetOut(TextWriter.Synchronized(output))
        UseNewKeyLog()
        ' Removing saved settings makes every test a first run; False means no error when the key
        ' is absent.
        Registry.LocalMachine.DeleteSubKeyTree(WiFiRemoteForm.SW_KEY, False)
        form = ShowForm()
    End Sub

    'Closing stops the server only while the window shows
    Public Sub Dispose() Implements IDisposable.Dispose
        form.Show()
        form.Close()
        form.Dispose()
    End Sub

    'As My.MyApplication starts it: the handle first, then Show raises Load
    Private Function ShowForm() As WiFiRemoteForm
        Dim newForm As New WiFiRemoteForm()
        Dim handle As IntPtr = newForm.Handle
        newForm.Show()
        Return newForm
    End Function

    Private Function Setting(ByVal name As String) As Object
        ' Settings are compared as strings, such as "5383" and "False".
        Return Registry.LocalMachine.OpenSubKey(WiFiRemoteForm.SW_KEY).GetValue(name)
    End Function

    <Fact>
    Public Sub FirstRunWritesTheDefaultsStartsTheServerAndRegistersTheStartupTask()
        ' First-run defaults: port 5383 and the machine name in lower case.
        Assert.Equal("5383", Setting("AutoPortNo"))
        Assert.Equal(LCase(Environment.MachineName), Setting("AutoNameText"))
        Assert.Equal("False", Setting("FirstRun"))
        Assert.True(form.Visible)
        Assert.Contains("registered \RENDALOR Computing\WiFi-Remote Start-up to run", output.ToString())

        SendMessage(5383, "buttonVolUp<EOD>")

        Assert.True(WaitUntil(Function() KeyLog().Length >= 2))
        Assert.Equal({"key down 0xAF", "key up 0xAF"}, KeyLog())
        Assert.Contains("<*>" & WiFiRemoteForm.GetIP4Address().ToString() & ":5383"" as _wifiremote._tcp", output.ToString())
    End Sub

    <Fact>
    Public Sub LaterRunHidesTheWindowOnceStarted()
        ' The first form has saved FirstRun as False, so the new form starts as a later run.
        form.Close()
        form.Dispose()

        form = ShowForm()

        Assert.True(WaitUntil(Function() Not form.Visible))
        ' Splitting on the marker gives one more piece than it has matches, so 2 means one
        ' registration from each form.
        Assert.Equal(2, output.ToString().Split({"Bonjour: registered"}, StringSplitOptions.None).Length - 1)
    End Sub

    <Fact>
    Public Sub StopClosesThePortAndOffersStartAndSetup()
        form.StopWiFiRemote.PerformClick()

        ' The port closes as the server thread ends, so the test waits for the refusal.
        Assert.True(WaitUntil(Function() IsRefused(5383)))
        Assert.True(form.StartWiFiRemote.Visible)
        Assert.True(form.SetUp.Visible)
    End Sub

    <Fact>
    Public Sub ManualPortIsSavedByUpdate()
        form.StopWiFiRemote.PerformClick()
        form.SetUp.PerformClick()
        ' Unchecking AutoPort switches to the typed port; Update saves both the port and AutoPort
        ' as "False".
        form.AutoPort.Checked = False
        form.AutoPortText.Text = "5400"
        form.AutoPortUpdate.PerformClick()

        Assert.Equal("5400", Setting("AutoPortNo"))
        Assert.Equal("False", Setting("AutoPort"))
    End Sub

    <Fact>
    Public Sub ManualNameIsSavedByUpdateAndShown()
        form.StopWiFiRemote.PerformClick()
        form.SetUp.PerformClick()
        form.AutoName.Checked = False
        form.AutoNameText.Text = "den-pc"
        form.AutoNameUpdate.PerformClick()

        Assert.Equal("den-pc", Setting("AutoNameText"))
        ' Update also refreshes the RemoteName label on the form.
        Assert.Equal("den-pc", form.RemoteName.Text)
    End Sub

    <Fact>
    Public Sub OKHidesTheWindow()
        ' OK hides the form without closing it; Dispose later shows and closes it.
        form.OKButton.PerformClick()

        Assert.False(form.Visible)
    End Sub

    <Fact>
    Public Sub HelpIconOpensTheAboutBoxAndItsOKClosesIt()
        Dim seen As AboutBox = Nothing
        ' Raise returns only once the About box closes, so a timer on this thread, ticking inside
        ' the box's message loop, finds the box and clicks its OK.
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    seen = Application.OpenForms.OfType(Of AboutBox)().FirstOrDefault()
                                    ' The timer stops before the click, so it cannot tick again
                                    ' while the box closes.
                                    If seen IsNot Nothing AndAlso seen.Visible Then closer.Stop() : seen.OKButton.PerformClick()
                                End Sub
        closer.Start()

        Raise(form.AboutHelp, "OnClick", EventArgs.Empty)

        Assert.NotNull(seen)
        Assert.False(seen.Visible)
    End Sub

    <Fact>
    Public Sub KeyFiltersLetOnlyDigitsIntoThePortAndLowerCaseNamesIntoTheName()
        ' Handled True means the filter dropped the character; backspace must pass so typed text
        ' can be erased.
        Assert.True(KeyPress(form.AutoPortText, "a"c).Handled)
        Assert.False(KeyPress(form.AutoPortText, "5"c).Handled)
        Assert.False(KeyPress(form.AutoPortText, ControlChars.Back).Handled)

        Assert.True(KeyPress(form.AutoNameText, "_"c).Handled)
        Assert.False(KeyPress(form.AutoNameText, "-"c).Handled)
        Dim upper As KeyPressEventArgs = KeyPress(form.AutoNameText, "M"c)
        Assert.False(upper.Handled)
        ' An upper-case letter is rewritten to lower case in the event args, not dropped.
        Assert.Equal("m"c, upper.KeyChar)
    End Sub

    Private Function KeyPress(ByVal box As TextBox, ByVal key As Char) As KeyPressEventArgs
        ' The args come back so the caller can read Handled and KeyChar as the form's handler left
        ' them.
        Dim args As New KeyPressEventArgs(key)
        Raise(box, "OnKeyPress", args)
        Return args
    End Function

    'Raises a control's event as Windows Forms does, through its protected On... method
    Private Sub Raise(ByVal control As Control, ByVal method As String, ByVal args As EventArgs)
        ' On... methods are protected on Control, so reflection with NonPublic finds them;
        ' invoking one runs every handler of that event, as a real click or key press does.
        GetType(Control).GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(control, {args})
    End Sub

End Class
