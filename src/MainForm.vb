' A Windows Forms serial terminal. On load it fills the port and baud lists, and Set Com applies
' the chosen pair plus fixed 8-N-1 settings to the one shared SerialPort, so Set Com must run
' before Connect. Connect opens the port and sends "id;". DataReceived collects incoming text into
' RBuffer on the port's thread, and a ";" publishes it to UResponse and OnlineV. One-shot timers
' then show the reply (RTimer), decide online status (CVerif) or release a replyless wait
' (SNRCTimer).
Imports System
Imports System.Threading.Timer
Imports System.IO.Ports

Public Class MainForm

    Public SPResponse As String
    Public DSPResponse As String
    Public Ready As Boolean
    Public Busy As Boolean
    Public SPort As String
    Public SBaud As String
    Public OK2Save As Boolean
    ''' <summary>
    ''' Copy of RBuffer taken once it holds a ";". RTimer shows it, and it stays empty until then.
    ''' </summary>
    Public UResponse As String
    ''' <summary>
    ''' Raw text gathered across DataReceived calls, and cleared before every send.
    ''' </summary>
    Public RBuffer As String
    ''' <summary>
    ''' Reset by Send_Command and set by DataReceived. RWait and CVerif read it.
    ''' </summary>
    Public OnlineV As Boolean
    ''' <summary>
    ''' Index 0 is unused. Entries 1 to 6 are padded with leading spaces to six characters, and that
    ''' padded text reaches SBaud and CInt.
    ''' </summary>
    Private BRS(6) As String
    Private DP As String
    Friend comPort As IO.Ports.SerialPort = New IO.Ports.SerialPort
    Private Delegate Sub AccessFormMarshalDelegate(textToDisplay As String)
    Friend Delegate Sub SerialDataReceivedEventHandlerDelegate(sender As Object, e As System.IO.Ports.SerialDataReceivedEventArgs)

    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Wired once, before any port is opened, so each later Open reuses this handler.
        AddHandler comPort.DataReceived, AddressOf DataReceived
        SPBaudInitializations()
        GComputerPorts()
        gbxComsettings.Visible = True
        gbxTestcommands.Visible = True
    End Sub
    Private Sub GComputerPorts()
        Dim ColIndex As Integer
        Dim PortList() As String
        ' With no ports, UBound is -1 and the loop adds nothing. The string sort places "COM10"
        ' before "COM2".
        PortList = IO.Ports.SerialPort.GetPortNames
        Array.Sort(PortList)
        For ColIndex = 0 To UBound(PortList)
            cmbPort.Items.Add(PortList(ColIndex))
        Next ColIndex
    End Sub

    Private Sub SPBaudInitializations()

        BRS(1) = "  4800"
        BRS(2) = "  9600"
        BRS(3) = " 19200"
        BRS(4) = " 38400"
        BRS(5) = " 57600"
        BRS(6) = "115200"

        Dim ColIndex As Integer
        ' Starts at 1 to skip BRS(0).
        For ColIndex = 1 To UBound(BRS)
            cmbBaud.Items.Add(BRS(ColIndex))
        Next ColIndex
    End Sub

    Private Sub cmbPort_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPort.SelectedIndexChanged
        SPort = cmbPort.Text
    End Sub

    Private Sub cmbBaud_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBaud.SelectedIndexChanged
        SBaud = cmbBaud.Text
    End Sub

    Private Sub btnSetcom_Click(sender As Object, e As EventArgs) Handles btnSetcom.Click
        OK2Save = True
        Try
            ' If no port or baud was picked, one of these assignments throws, and the fixed
            ' settings below are then never applied.
            comPort.PortName = SPort
            comPort.BaudRate = CInt(SBaud)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        comPort.DataBits = 8
        comPort.Parity = IO.Ports.Parity.None
        comPort.StopBits = IO.Ports.StopBits.One
        comPort.RtsEnable = False
        comPort.DtrEnable = False
        ' A threshold of 1 raises DataReceived as soon as any byte arrives, so a reply can come in
        ' several pieces.
        comPort.ReceivedBytesThreshold = 1
        comPort.DiscardNull = True
        ' These bound only blocking calls such as Write. ReadExisting does not wait.
        comPort.ReadTimeout = 5000
        comPort.WriteTimeout = 5000
        ' Pink means configured but not yet open.
        lblONLINE.BackColor = Color.Pink
    End Sub

    Private Sub btnDisconnect_Click(sender As Object, e As EventArgs) Handles btnDisconnect.Click
        Try
            comPort.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Dispose closes the port, so IsOpen normally reads False here and the red branch runs.
        If comPort.IsOpen = False Then
            lblONLINE.BackColor = Color.Red
            Online = False
            btnDisconnect.Enabled = False
            btnConnect.Enabled = True
            Exit Sub
        Else
            lblONLINE.BackColor = Color.Green
            Online = True
            btnSend.Enabled = True
            btnDisconnect.Enabled = True
            btnConnect.Enabled = False
        End If
    End Sub

    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        Try
            ' A failed Open only shows a message, and the IsOpen test below picks the outcome.
            comPort.Open()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        If comPort.IsOpen Then
            btnConnect.Enabled = False
            btnClear.Enabled = True
            ' Appended on every successful connect, so the title grows with each reconnect.
            ActiveForm.Text &= Space(20) & "Communications Port Settings are: " & SPort & " using BaudRate of: " & SBaud
            VComm()

        Else
            MsgBox("Com Port is Closed")
            Online = False
            btnDisconnect.Enabled = False
            btnConnect.Enabled = True
        End If

    End Sub
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        btnSend.Enabled = True
        RBuffer = ""
        UResponse = ""
        rtbReceived.Clear()
    End Sub

    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
        Dim UC As String = ""
        Dim UCCursHorizontal As Long = 300
        Dim UCCursVertical As Long = 754
        ' InputBox positions are in twips. Cancel returns "", which writes nothing.
        UC = InputBox("Enter Command to Send:", "User Command", "", UCCursHorizontal, UCCursVertical)
        RBuffer = ""
        UResponse = ""
        Try
            ' Sent exactly as typed, with no terminator added. The display fills only if the reply
            ' contains ";".
            comPort.Write(UC)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        btnSend.Enabled = False
        btnClear.Enabled = True
        RTimer.Enabled = True
    End Sub

    Private Sub btnExitTest_Click(sender As Object, e As EventArgs) Handles btnExitTest.Click
        gbxTestcommands.Visible = False
    End Sub
    Private Sub VComm()
        ' Order matters. CVerif must be enabled before RWait, because RWait loops only while
        ' CVerif is enabled.
        SCommand = "id;"
        Send_Command()
        CVerif.Enabled = True
        RWait()
    End Sub

    Public Sub Send_Command()
        ' Clears the old reply before writing, so RBuffer holds only the answer to SCommand.
        rtbReceived.Clear()
        OnlineV = False
        RBuffer = ""
        UResponse = ""
        comPort.Write(SCommand)
        btnSend.Enabled = True
        btnClear.Enabled = True
        RTimer.Enabled = True

    End Sub

    ''' <summary>
    ''' Waits a fixed SNRCTimer interval instead of waiting for a reply. DoEvents lets that tick
    ''' run.
    ''' </summary>
    Private Sub SendReplylessCommand()
        GlobalVariables.Ready = False
        Send_Command()
        SNRCTimer.Enabled = True
        While GlobalVariables.Ready = False
            Application.DoEvents()
        End While
    End Sub

    Private Sub RTimer_Tick(sender As Object, e As EventArgs) Handles RTimer.Tick
        ' One-shot. It shows whatever UResponse holds at this moment, which is blank if no ";"
        ' arrived yet.
        RTimer.Enabled = False
        rtbReceived.Text = UResponse
    End Sub

    Private Sub SNRCTimer_Tick(sender As Object, e As EventArgs) Handles SNRCTimer.Tick
        SNRCTimer.Enabled = False
        GlobalVariables.Ready = True
    End Sub

    Private Sub CVerif_Tick(sender As Object, e As EventArgs) Handles CVerif.Tick
        ' Disabling CVerif also ends the RWait loop whether or not a reply came.
        CVerif.Enabled = False
        If OnlineV = False Then
            lblONLINE.BackColor = Color.Red
            MsgBox("Unit Settings must be correct! Serial Port / Baud Rate And           (RTS - Disabled) before unit can connect! The Program will now end.",
                    MsgBoxStyle.Critical, "Communications Error!")
            Exit Sub
        Else
            lblONLINE.BackColor = Color.Green
            Online = True
            btnDisconnect.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Repaints the busy lamp on each tick from GlobalVariables.Busy.
    ''' </summary>
    Private Sub BusyTimer_Tick(sender As Object, e As EventArgs) Handles BusyTimer.Tick
        If GlobalVariables.Busy = True Then
            lblBusy.BackColor = Color.Yellow
        Else
            lblBusy.BackColor = Color.Green
        End If
    End Sub

    Public Sub RWait()
        ' Pumps UI messages until DataReceived sets OnlineV or the CVerif tick has given up, so the
        ' CVerif and RTimer ticks can still run while this waits.
        While OnlineV = False AndAlso CVerif.Enabled
            Application.DoEvents()
        End While
    End Sub

    ''' <summary>
    ''' Runs on the serial port's worker thread, not the UI thread. Each call adds the bytes read
    ''' this time to RBuffer. UResponse and OnlineV are set only when RBuffer contains ";".
    ''' </summary>
    Friend Sub DataReceived(sender As Object, e As IO.Ports.SerialDataReceivedEventArgs)
        Try
            RBuffer &= comPort.ReadExisting()
            ' InStr returns a position, and any nonzero value counts as True. Example: reads of
            ' "AB" then "12;" leave RBuffer as "AB12;", and only the second read sets UResponse.
            If InStr(RBuffer, ";") Then
                UResponse = RBuffer
                OnlineV = True
                GlobalVariables.DSPResponse = UResponse
            End If
        Catch ex As Exception
            ' This message box is raised from the port thread.
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
