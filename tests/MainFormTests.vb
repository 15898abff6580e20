''' <summary>
''' xUnit tests that drive MainForm as a user would, by clicking its buttons, answering its dialog
''' boxes through Dialogs and pumping events until a condition holds. A single Unit fixture serves
''' every test in the class and keeps a serial link open to the unit, while the constructor builds
''' and shows a new form for each test. The tests read and set GlobalVariables directly, and Dispose
''' releases the port before the form.
''' </summary>
Public Class MainFormTests
    Implements IClassFixture(Of Unit), IDisposable

    ''' <summary>
    ''' One Unit, created once by xUnit and passed to each test instance, owns the /dev/ttyUSB9 link
    ''' process.
    ''' </summary>
    Private ReadOnly unit As Unit
    Private ReadOnly form As MainForm

    Public Sub New(unit As Unit)
        Me.unit = unit
        form = ShowMainForm()
    End Sub

    ''' <summary>
    ''' Disposing the port first ends the stub's reader thread, which Dispose joins, before the form
    ''' goes away.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        form.comPort.Dispose()
        form.Dispose()
    End Sub

    <Fact>
    Public Sub Start_ShowsSettingsAndListsPortsAndRates()
        Assert.True(form.gbxComsettings.Visible)
        Assert.True(form.gbxTestcommands.Visible)
        ' The rates are padded to six characters, so SetPort must select "  9600" exactly.
        Assert.Equal({"  4800", "  9600", " 19200", " 38400", " 57600", "115200"}, form.cmbBaud.Items.Cast(Of String)())
        Dim ports = form.comPort.GetPortNames()
        ' Sorting the real list lets the comparison check both the contents and the order of the
        ' combo box.
        Array.Sort(ports)
        Assert.Contains(unit.Link, ports)
        Assert.Equal(ports, form.cmbPort.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub Exit_HidesReceivedData()
        form.btnExitTest.PerformClick()
        Assert.False(form.gbxTestcommands.Visible)
    End Sub

    <Fact>
    Public Sub BusyLight_FollowsBusy()
        GlobalVariables.Busy = True
        ' The light changes only after the form's events run, so Pump waits for it for up to five
        ' seconds before the assert.
        Pump(Function() form.lblBusy.BackColor = Color.Yellow)
        Assert.Equal(Color.Yellow, form.lblBusy.BackColor)
        GlobalVariables.Busy = False
        Pump(Function() form.lblBusy.BackColor = Color.Green)
        Assert.Equal(Color.Green, form.lblBusy.BackColor)
    End Sub

    <Fact>
    Public Sub Set_AppliesPortAndBaudRate()
        SetPort(form, unit.Link)
        Assert.Equal(unit.Link, form.comPort.PortName)
        Assert.Equal(9600, form.comPort.BaudRate)
        ' After Set, the online light is pink even though the port has not been opened yet.
        Assert.Equal(Color.Pink, form.lblONLINE.BackColor)
    End Sub

    <Fact>
    Public Sub Set_BeforeChoosingPortAndRate_ShowsErrorAndAppliesNothing()
        Using dialogs As New Dialogs()
            form.btnSetcom.PerformClick()
            ' With no port chosen, the empty name makes the PortName setter throw, and the form
            ' shows that message.
            Assert.Equal({"The port name is empty."}, dialogs.Messages)
        End Using
        Assert.NotEqual(Color.Pink, form.lblONLINE.BackColor)
    End Sub

    <Fact>
    Public Sub Connect_SendsIdAndTurnsGreenOnReply()
        Connect(form, unit.Link)
        Assert.True(form.comPort.IsOpen)
        ' The title shows the baud rate padded, as "  9600".
        Assert.EndsWith("Communications Port Settings are: " & unit.Link & " using BaudRate of:   9600", form.Text)
        Assert.Equal("id;", form.rtbReceived.Text)
        Assert.Equal(Color.Green, form.lblONLINE.BackColor)
        Assert.True(GlobalVariables.Online)
        Assert.True(form.btnDisconnect.Enabled)
    End Sub

    <Fact>
    Public Sub Connect_UnitNeverAnswers_TurnsRedAndReturns()
        SetPort(form, unit.Link)
        ' STOP freezes the unit's process, so the id request gets no reply and the form gives up.
        unit.Signal("STOP")
        Try
            Using dialogs As New Dialogs()
                form.btnConnect.PerformClick()
                Assert.StartsWith("Unit Settings must be correct!", dialogs.Messages.Single())
            End Using
            Assert.Equal(Color.Red, form.lblONLINE.BackColor)
        Finally
            ' CONT runs in Finally so that the unit is never left frozen for the later tests that
            ' share it.
            unit.Signal("CONT")
        End Try
        ' The unit now sends back the "id;" it held; read it before the port closes.
        Pump(Function() form.OnlineV)
    End Sub

    <Fact>
    Public Sub Send_ShowsOnlyRepliesWithSemicolon()
        Connect(form, unit.Link)
        Send(form, "hello")
        ' A reply without a semicolon is not shown.
        Assert.Equal("", form.rtbReceived.Text)
        form.btnClear.PerformClick()
        Send(form, "hello;")
        Assert.Equal("hello;", form.rtbReceived.Text)
        Assert.Equal("hello;", GlobalVariables.DSPResponse)

        ' A reply that arrives in two pieces is shown whole.
        form.btnClear.PerformClick()
        Using New Dialogs("hel")
            form.btnSend.PerformClick()
        End Using
        ' Wait until the unit's echo of "hel" sits in the form's buffer before sending the rest.
        Pump(Function() form.RBuffer = "hel")
        ' Writing "lo;" on the same port makes the unit echo it, which completes the buffered
        ' reply.
        form.comPort.Write("lo;")
        Pump(Function() Not form.RTimer.Enabled)
        Assert.Equal("hello;", form.rtbReceived.Text)
    End Sub

    <Fact>
    Public Sub Clear_EmptiesReplyAndEnablesSend()
        Connect(form, unit.Link)
        Send(form, "hello;")
        form.btnClear.PerformClick()
        Assert.Equal("", form.rtbReceived.Text)
        Assert.Equal("", form.RBuffer)
        Assert.Equal("", form.UResponse)
        Assert.True(form.btnSend.Enabled)
    End Sub

    <Fact>
    Public Sub Disconnect_ClosesPortAndTurnsRed()
        Connect(form, unit.Link)
        form.btnDisconnect.PerformClick()
        Assert.False(form.comPort.IsOpen)
        Assert.Equal(Color.Red, form.lblONLINE.BackColor)
        Assert.False(GlobalVariables.Online)
        Assert.False(form.btnDisconnect.Enabled)
        Assert.True(form.btnConnect.Enabled)

        form.btnClear.PerformClick()
        Using dialogs As New Dialogs("hello;")
            form.btnSend.PerformClick()
            ' After disconnect, Write on the closed port throws, and the form shows the message.
            Assert.Equal({"The port is closed."}, dialogs.Messages)
        End Using

        ' Connecting again proves that the same port object reopens after Disconnect.
        Connect(form, unit.Link)
        Assert.True(form.comPort.IsOpen)
    End Sub

    <Fact>
    Public Sub Connect_ToPortGoneSinceListed_ShowsErrorAndStaysOffline()
        ' A separate link keeps the shared unit intact, and it exists before the form so the port
        ' list includes it.
        Dim goneUnit As New Unit("/dev/ttyUSB8")
        Using gone = ShowMainForm()
            SetPort(gone, goneUnit.Link)
            ' Removing the link after Set makes Open fail, so the form reports the path, then that
            ' the port is closed.
            goneUnit.Dispose()
            Using dialogs As New Dialogs()
                gone.btnConnect.PerformClick()
                Assert.Equal(2, dialogs.Messages.Count)
                Assert.Contains(goneUnit.Link, dialogs.Messages(0))
                Assert.Equal("Com Port is Closed", dialogs.Messages(1))
            End Using
            Assert.False(GlobalVariables.Online)
            Assert.True(gone.btnConnect.Enabled)
        End Using
    End Sub

End Class
