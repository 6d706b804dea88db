<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WiFiRemoteForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WiFiRemoteForm))
        Me.OKButton = New System.Windows.Forms.Button
        Me.StartWiFiRemote = New System.Windows.Forms.Button
        Me.StopWiFiRemote = New System.Windows.Forms.Button
        Me.SetupPanel = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.AutoNameUpdate = New System.Windows.Forms.Button
        Me.AutoPortUpdate = New System.Windows.Forms.Button
        Me.AutoNameText = New System.Windows.Forms.TextBox
        Me.AutoName = New System.Windows.Forms.CheckBox
        Me.AutoPortText = New System.Windows.Forms.TextBox
        Me.AutoPort = New System.Windows.Forms.CheckBox
        Me.AutoStart = New System.Windows.Forms.CheckBox
        Me.AutoStartText = New System.Windows.Forms.TextBox
        Me.MainPanel = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.RemoteName = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.WiFiRemoteStatus = New System.Windows.Forms.Label
        Me.NotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.AutoStartTimer = New System.Timers.Timer
        Me.StopStartTimer = New System.Timers.Timer
        Me.SetUp = New System.Windows.Forms.Button
        Me.WiFIRemoteStatusPanel = New System.Windows.Forms.Panel
        Me.AboutHelp = New System.Windows.Forms.PictureBox
        Me.SetupPanel.SuspendLayout()
        Me.MainPanel.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AutoStartTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StopStartTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AboutHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.Color.Black
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.Color.White
        Me.OKButton.Location = New System.Drawing.Point(238, 170)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "&OK"
        Me.OKButton.UseVisualStyleBackColor = False
        '
        'StartWiFiRemote
        '
        Me.StartWiFiRemote.BackColor = System.Drawing.Color.Black
        Me.StartWiFiRemote.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartWiFiRemote.ForeColor = System.Drawing.Color.White
        Me.StartWiFiRemote.Location = New System.Drawing.Point(95, 170)
        Me.StartWiFiRemote.Name = "StartWiFiRemote"
        Me.StartWiFiRemote.Size = New System.Drawing.Size(75, 23)
        Me.StartWiFiRemote.TabIndex = 1
        Me.StartWiFiRemote.Text = "&Start"
        Me.StartWiFiRemote.UseVisualStyleBackColor = False
        '
        'StopWiFiRemote
        '
        Me.StopWiFiRemote.BackColor = System.Drawing.Color.Black
        Me.StopWiFiRemote.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StopWiFiRemote.ForeColor = System.Drawing.Color.White
        Me.StopWiFiRemote.Location = New System.Drawing.Point(95, 170)
        Me.StopWiFiRemote.Name = "StopWiFiRemote"
        Me.StopWiFiRemote.Size = New System.Drawing.Size(75, 23)
        Me.StopWiFiRemote.TabIndex = 2
        Me.StopWiFiRemote.Text = "S&top"
        Me.StopWiFiRemote.UseVisualStyleBackColor = False
        Me.StopWiFiRemote.Visible = False
        '
        'SetupPanel
        '
        Me.SetupPanel.BackColor = System.Drawing.Color.Black
        Me.SetupPanel.Controls.Add(Me.Label1)
        Me.SetupPanel.Controls.Add(Me.AutoNameUpdate)
        Me.SetupPanel.Controls.Add(Me.AutoPortUpdate)
        Me.SetupPanel.Controls.Add(Me.AutoNameText)
        Me.SetupPanel.Controls.Add(Me.AutoName)
        Me.SetupPanel.Controls.Add(Me.AutoPortText)
        Me.SetupPanel.Controls.Add(Me.AutoPort)
        Me.SetupPanel.Controls.Add(Me.AutoStart)
        Me.SetupPanel.Controls.Add(Me.AutoStartText)
        Me.SetupPanel.Location = New System.Drawing.Point(9, 11)
        Me.SetupPanel.Name = "SetupPanel"
        Me.SetupPanel.Size = New System.Drawing.Size(385, 149)
        Me.SetupPanel.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 11.25!)
        Me.Label1.ForeColor = System.Drawing.Color.SkyBlue
        Me.Label1.Location = New System.Drawing.Point(30, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 20)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Auto Start"
        '
        'AutoNameUpdate
        '
        Me.AutoNameUpdate.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.AutoNameUpdate.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoNameUpdate.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoNameUpdate.ForeColor = System.Drawing.Color.White
        Me.AutoNameUpdate.Location = New System.Drawing.Point(297, 109)
        Me.AutoNameUpdate.Name = "AutoNameUpdate"
        Me.AutoNameUpdate.Size = New System.Drawing.Size(75, 23)
        Me.AutoNameUpdate.TabIndex = 8
        Me.AutoNameUpdate.Text = "Update"
        Me.AutoNameUpdate.UseVisualStyleBackColor = False
        Me.AutoNameUpdate.Visible = False
        '
        'AutoPortUpdate
        '
        Me.AutoPortUpdate.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.AutoPortUpdate.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoPortUpdate.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoPortUpdate.ForeColor = System.Drawing.Color.White
        Me.AutoPortUpdate.Location = New System.Drawing.Point(297, 64)
        Me.AutoPortUpdate.Name = "AutoPortUpdate"
        Me.AutoPortUpdate.Size = New System.Drawing.Size(75, 23)
        Me.AutoPortUpdate.TabIndex = 7
        Me.AutoPortUpdate.Text = "Update"
        Me.AutoPortUpdate.UseVisualStyleBackColor = False
        Me.AutoPortUpdate.Visible = False
        '
        'AutoNameText
        '
        Me.AutoNameText.BackColor = System.Drawing.Color.Black
        Me.AutoNameText.Enabled = False
        Me.AutoNameText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoNameText.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.AutoNameText.Location = New System.Drawing.Point(112, 110)
        Me.AutoNameText.MaxLength = 15
        Me.AutoNameText.Name = "AutoNameText"
        Me.AutoNameText.Size = New System.Drawing.Size(173, 27)
        Me.AutoNameText.TabIndex = 5
        '
        'AutoName
        '
        Me.AutoName.AutoSize = True
        Me.AutoName.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoName.ForeColor = System.Drawing.Color.SkyBlue
        Me.AutoName.Location = New System.Drawing.Point(14, 111)
        Me.AutoName.Name = "AutoName"
        Me.AutoName.Size = New System.Drawing.Size(104, 24)
        Me.AutoName.TabIndex = 4
        Me.AutoName.Text = "Auto Name"
        Me.AutoName.UseVisualStyleBackColor = True
        '
        'AutoPortText
        '
        Me.AutoPortText.BackColor = System.Drawing.Color.Black
        Me.AutoPortText.Enabled = False
        Me.AutoPortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoPortText.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.AutoPortText.Location = New System.Drawing.Point(112, 64)
        Me.AutoPortText.MaxLength = 5
        Me.AutoPortText.Name = "AutoPortText"
        Me.AutoPortText.Size = New System.Drawing.Size(49, 27)
        Me.AutoPortText.TabIndex = 3
        '
        'AutoPort
        '
        Me.AutoPort.AutoSize = True
        Me.AutoPort.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoPort.ForeColor = System.Drawing.Color.SkyBlue
        Me.AutoPort.Location = New System.Drawing.Point(14, 65)
        Me.AutoPort.Name = "AutoPort"
        Me.AutoPort.Size = New System.Drawing.Size(91, 24)
        Me.AutoPort.TabIndex = 2
        Me.AutoPort.Text = "Auto Port"
        Me.AutoPort.UseVisualStyleBackColor = True
        '
        'AutoStart
        '
        Me.AutoStart.AutoSize = True
        Me.AutoStart.Checked = True
        Me.AutoStart.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AutoStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.AutoStart.Enabled = False
        Me.AutoStart.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoStart.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.AutoStart.Location = New System.Drawing.Point(287, 19)
        Me.AutoStart.Name = "AutoStart"
        Me.AutoStart.Size = New System.Drawing.Size(95, 24)
        Me.AutoStart.TabIndex = 0
        Me.AutoStart.Text = "Auto Start"
        Me.AutoStart.UseVisualStyleBackColor = True
        Me.AutoStart.Visible = False
        '
        'AutoStartText
        '
        Me.AutoStartText.BackColor = System.Drawing.Color.Black
        Me.AutoStartText.Enabled = False
        Me.AutoStartText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoStartText.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.AutoStartText.Location = New System.Drawing.Point(112, 17)
        Me.AutoStartText.Name = "AutoStartText"
        Me.AutoStartText.Size = New System.Drawing.Size(173, 27)
        Me.AutoStartText.TabIndex = 6
        '
        'MainPanel
        '
        Me.MainPanel.BackColor = System.Drawing.Color.Black
        Me.MainPanel.Controls.Add(Me.PictureBox1)
        Me.MainPanel.Controls.Add(Me.RemoteName)
        Me.MainPanel.Controls.Add(Me.PictureBox2)
        Me.MainPanel.Controls.Add(Me.WiFiRemoteStatus)
        Me.MainPanel.Location = New System.Drawing.Point(9, 11)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.Size = New System.Drawing.Size(385, 149)
        Me.MainPanel.TabIndex = 9
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.icon_72
        Me.PictureBox1.InitialImage = CType(resources.GetObject("PictureBox1.InitialImage"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(100, 48)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(53, 56)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'RemoteName
        '
        Me.RemoteName.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RemoteName.ForeColor = System.Drawing.Color.White
        Me.RemoteName.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.RemoteName.Location = New System.Drawing.Point(38, 102)
        Me.RemoteName.Name = "RemoteName"
        Me.RemoteName.Size = New System.Drawing.Size(175, 16)
        Me.RemoteName.TabIndex = 13
        Me.RemoteName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.WiFi_RemoteSmall2
        Me.PictureBox2.Location = New System.Drawing.Point(229, 2)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(75, 146)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 9
        Me.PictureBox2.TabStop = False
        '
        'WiFiRemoteStatus
        '
        Me.WiFiRemoteStatus.BackColor = System.Drawing.Color.Black
        Me.WiFiRemoteStatus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.WiFiRemoteStatus.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WiFiRemoteStatus.ForeColor = System.Drawing.Color.LimeGreen
        Me.WiFiRemoteStatus.Location = New System.Drawing.Point(138, 62)
        Me.WiFiRemoteStatus.Margin = New System.Windows.Forms.Padding(0)
        Me.WiFiRemoteStatus.Name = "WiFiRemoteStatus"
        Me.WiFiRemoteStatus.Size = New System.Drawing.Size(88, 15)
        Me.WiFiRemoteStatus.TabIndex = 5
        Me.WiFiRemoteStatus.Text = "......................................."
        Me.WiFiRemoteStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NotifyIcon
        '
        Me.NotifyIcon.Text = "WiFi-Remote"
        Me.NotifyIcon.Visible = True
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(21, -56)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(385, 24)
        Me.Panel2.TabIndex = 6
        '
        'AutoStartTimer
        '
        Me.AutoStartTimer.AutoReset = False
        Me.AutoStartTimer.Interval = 1.0R
        Me.AutoStartTimer.SynchronizingObject = Me
        '
        'StopStartTimer
        '
        Me.StopStartTimer.Interval = 15000.0R
        Me.StopStartTimer.SynchronizingObject = Me
        '
        'SetUp
        '
        Me.SetUp.BackColor = System.Drawing.Color.Black
        Me.SetUp.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetUp.ForeColor = System.Drawing.Color.White
        Me.SetUp.Location = New System.Drawing.Point(238, 170)
        Me.SetUp.Name = "SetUp"
        Me.SetUp.Size = New System.Drawing.Size(75, 23)
        Me.SetUp.TabIndex = 9
        Me.SetUp.Text = "S&etup"
        Me.SetUp.UseVisualStyleBackColor = False
        '
        'WiFIRemoteStatusPanel
        '
        Me.WiFIRemoteStatusPanel.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.WiFIRemoteStatusPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WiFIRemoteStatusPanel.ForeColor = System.Drawing.Color.Black
        Me.WiFIRemoteStatusPanel.Location = New System.Drawing.Point(12, 170)
        Me.WiFIRemoteStatusPanel.Name = "WiFIRemoteStatusPanel"
        Me.WiFIRemoteStatusPanel.Size = New System.Drawing.Size(49, 23)
        Me.WiFIRemoteStatusPanel.TabIndex = 7
        Me.WiFIRemoteStatusPanel.Visible = False
        '
        'AboutHelp
        '
        Me.AboutHelp.BackColor = System.Drawing.Color.Transparent
        Me.AboutHelp.Image = My.Resources.Resources.HelpIconBlack
        Me.AboutHelp.ImageLocation = ""
        Me.AboutHelp.InitialImage = My.Resources.Resources.HelpIconBlack
        Me.AboutHelp.Location = New System.Drawing.Point(195, 174)
        Me.AboutHelp.Name = "AboutHelp"
        Me.AboutHelp.Size = New System.Drawing.Size(18, 18)
        Me.AboutHelp.TabIndex = 8
        Me.AboutHelp.TabStop = False
        '
        'WiFiRemoteForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(403, 202)
        Me.Controls.Add(Me.StopWiFiRemote)
        Me.Controls.Add(Me.AboutHelp)
        Me.Controls.Add(Me.WiFIRemoteStatusPanel)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.StartWiFiRemote)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.SetupPanel)
        Me.Controls.Add(Me.SetUp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WiFiRemoteForm"
        Me.Text = "WiFi-Remote"
        Me.SetupPanel.ResumeLayout(False)
        Me.SetupPanel.PerformLayout()
        Me.MainPanel.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AutoStartTimer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StopStartTimer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AboutHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents StartWiFiRemote As System.Windows.Forms.Button
    Friend WithEvents StopWiFiRemote As System.Windows.Forms.Button
    Friend WithEvents SetupPanel As System.Windows.Forms.Panel
    Friend WithEvents AutoPort As System.Windows.Forms.CheckBox
    Friend WithEvents AutoStart As System.Windows.Forms.CheckBox
    Friend WithEvents AutoPortText As System.Windows.Forms.TextBox
    Friend WithEvents AutoName As System.Windows.Forms.CheckBox
    Friend WithEvents AutoNameText As System.Windows.Forms.TextBox
    Friend WithEvents AutoStartText As System.Windows.Forms.TextBox
    Friend WithEvents NotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents AutoPortUpdate As System.Windows.Forms.Button
    Friend WithEvents AutoNameUpdate As System.Windows.Forms.Button
    Friend WithEvents WiFiRemoteStatus As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents AutoStartTimer As System.Timers.Timer
    Friend WithEvents AboutHelp As System.Windows.Forms.PictureBox
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents StopStartTimer As System.Timers.Timer
    Friend WithEvents SetUp As System.Windows.Forms.Button
    Friend WithEvents WiFIRemoteStatusPanel As System.Windows.Forms.Panel
    Friend WithEvents RemoteName As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
