<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Me.components = New System.ComponentModel.Container()
        Me.gbxComsettings = New System.Windows.Forms.GroupBox()
        Me.btnSetcom = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbPort = New System.Windows.Forms.ComboBox()
        Me.cmbBaud = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblBusy = New System.Windows.Forms.Label()
        Me.btnDisconnect = New System.Windows.Forms.Button()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.lblONLINE = New System.Windows.Forms.Label()
        Me.SerialPort = New System.IO.Ports.SerialPort(Me.components)
        Me.RTimer = New System.Windows.Forms.Timer(Me.components)
        Me.gbxTestcommands = New System.Windows.Forms.GroupBox()
        Me.btnExitTest = New System.Windows.Forms.Button()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.rtbReceived = New System.Windows.Forms.RichTextBox()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.SNRCTimer = New System.Windows.Forms.Timer(Me.components)
        Me.BusyTimer = New System.Windows.Forms.Timer(Me.components)
        Me.CVerif = New System.Windows.Forms.Timer(Me.components)
        Me.gbxComsettings.SuspendLayout()
        Me.gbxTestcommands.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxComsettings
        '
        Me.gbxComsettings.Controls.Add(Me.btnSetcom)
        Me.gbxComsettings.Controls.Add(Me.Label1)
        Me.gbxComsettings.Controls.Add(Me.cmbPort)
        Me.gbxComsettings.Controls.Add(Me.cmbBaud)
        Me.gbxComsettings.Controls.Add(Me.Label2)
        Me.gbxComsettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxComsettings.Location = New System.Drawing.Point(10, 11)
        Me.gbxComsettings.Name = "gbxComsettings"
        Me.gbxComsettings.Size = New System.Drawing.Size(323, 133)
        Me.gbxComsettings.TabIndex = 16
        Me.gbxComsettings.TabStop = False
        Me.gbxComsettings.Text = "Com Settings"
        Me.gbxComsettings.Visible = False
        '
        'btnSetcom
        '
        Me.btnSetcom.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnSetcom.Location = New System.Drawing.Point(22, 94)
        Me.btnSetcom.Name = "btnSetcom"
        Me.btnSetcom.Size = New System.Drawing.Size(284, 23)
        Me.btnSetcom.TabIndex = 4
        Me.btnSetcom.Text = "Create Startup File Template for Unit Control"
        Me.btnSetcom.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "lblComPort"
        Me.Label1.Text = "Com Port"
        '
        'cmbPort
        '
        Me.cmbPort.BackColor = System.Drawing.Color.Silver
        Me.cmbPort.FormattingEnabled = True
        Me.cmbPort.Location = New System.Drawing.Point(96, 25)
        Me.cmbPort.Name = "cmbPort"
        Me.cmbPort.Size = New System.Drawing.Size(210, 21)
        Me.cmbPort.TabIndex = 2
        Me.cmbPort.Tag = ""
        '
        'cmbBaud
        '
        Me.cmbBaud.BackColor = System.Drawing.Color.Silver
        Me.cmbBaud.FormattingEnabled = True
        Me.cmbBaud.Location = New System.Drawing.Point(96, 59)
        Me.cmbBaud.Name = "cmbBaud"
        Me.cmbBaud.Size = New System.Drawing.Size(210, 21)
        Me.cmbBaud.TabIndex = 3
        Me.cmbBaud.Tag = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Tag = "lblBaudRate"
        Me.Label2.Text = "Baud Rate"
        '
        'lblBusy
        '
        Me.lblBusy.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(155, Byte), Integer))
        Me.lblBusy.Location = New System.Drawing.Point(596, 24)
        Me.lblBusy.Name = "lblBusy"
        Me.lblBusy.Size = New System.Drawing.Size(15, 23)
        Me.lblBusy.TabIndex = 21
        '
        'btnDisconnect
        '
        Me.btnDisconnect.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnDisconnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDisconnect.Location = New System.Drawing.Point(482, 54)
        Me.btnDisconnect.Name = "btnDisconnect"
        Me.btnDisconnect.Size = New System.Drawing.Size(128, 26)
        Me.btnDisconnect.TabIndex = 20
        Me.btnDisconnect.Text = "DisConnect"
        Me.btnDisconnect.UseVisualStyleBackColor = False
        '
        'btnConnect
        '
        Me.btnConnect.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnConnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConnect.Location = New System.Drawing.Point(482, 23)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(93, 26)
        Me.btnConnect.TabIndex = 19
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = False
        '
        'lblONLINE
        '
        Me.lblONLINE.BackColor = System.Drawing.Color.Red
        Me.lblONLINE.Location = New System.Drawing.Point(578, 24)
        Me.lblONLINE.Name = "lblONLINE"
        Me.lblONLINE.Size = New System.Drawing.Size(15, 23)
        Me.lblONLINE.TabIndex = 18
        '
        'RTimer
        '
        Me.RTimer.Interval = 250
        '
        'gbxTestcommands
        '
        Me.gbxTestcommands.Controls.Add(Me.btnExitTest)
        Me.gbxTestcommands.Controls.Add(Me.btnSend)
        Me.gbxTestcommands.Controls.Add(Me.rtbReceived)
        Me.gbxTestcommands.Controls.Add(Me.btnClear)
        Me.gbxTestcommands.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxTestcommands.Location = New System.Drawing.Point(10, 292)
        Me.gbxTestcommands.Name = "gbxTestcommands"
        Me.gbxTestcommands.Size = New System.Drawing.Size(562, 235)
        Me.gbxTestcommands.TabIndex = 22
        Me.gbxTestcommands.TabStop = False
        Me.gbxTestcommands.Text = "     Received Data"
        Me.gbxTestcommands.Visible = False
        '
        'btnExitTest
        '
        Me.btnExitTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExitTest.Location = New System.Drawing.Point(426, 196)
        Me.btnExitTest.Name = "btnExitTest"
        Me.btnExitTest.Size = New System.Drawing.Size(115, 23)
        Me.btnExitTest.TabIndex = 10
        Me.btnExitTest.Text = "Exit"
        Me.btnExitTest.UseVisualStyleBackColor = True
        '
        'btnSend
        '
        Me.btnSend.Enabled = False
        Me.btnSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSend.Location = New System.Drawing.Point(159, 196)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(228, 23)
        Me.btnSend.TabIndex = 1
        Me.btnSend.Text = "Enter Test Command"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'rtbReceived
        '
        Me.rtbReceived.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rtbReceived.Location = New System.Drawing.Point(11, 19)
        Me.rtbReceived.Name = "rtbReceived"
        Me.rtbReceived.Size = New System.Drawing.Size(530, 162)
        Me.rtbReceived.TabIndex = 0
        Me.rtbReceived.Text = ""
        '
        'btnClear
        '
        Me.btnClear.Enabled = False
        Me.btnClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Location = New System.Drawing.Point(11, 196)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(115, 23)
        Me.btnClear.TabIndex = 9
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'SNRCTimer
        '
        Me.SNRCTimer.Interval = 250
        '
        'BusyTimer
        '
        Me.BusyTimer.Enabled = True
        '
        'CVerif
        '
        Me.CVerif.Interval = 1000
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(623, 538)
        Me.Controls.Add(Me.gbxTestcommands)
        Me.Controls.Add(Me.lblBusy)
        Me.Controls.Add(Me.btnDisconnect)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.lblONLINE)
        Me.Controls.Add(Me.gbxComsettings)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "MainForm"
        Me.Text = "Form1"
        Me.gbxComsettings.ResumeLayout(False)
        Me.gbxComsettings.PerformLayout()
        Me.gbxTestcommands.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gbxComsettings As GroupBox
    Friend WithEvents btnSetcom As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents cmbPort As ComboBox
    Friend WithEvents cmbBaud As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents lblBusy As Label
    Friend WithEvents btnDisconnect As Button
    Friend WithEvents btnConnect As Button
    Friend WithEvents lblONLINE As Label
    Friend WithEvents SerialPort As IO.Ports.SerialPort
    Friend WithEvents RTimer As Timer
    Friend WithEvents gbxTestcommands As GroupBox
    Friend WithEvents btnExitTest As Button
    Friend WithEvents btnSend As Button
    Friend WithEvents rtbReceived As RichTextBox
    Friend WithEvents btnClear As Button
    Friend WithEvents SNRCTimer As Timer
    Friend WithEvents BusyTimer As Timer
    Friend WithEvents CVerif As Timer
End Class
