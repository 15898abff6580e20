''' <summary>
''' What the tests need to act as a user: the unit stand-in on a serial line, the form shown and
''' given time to run its timers, and the dialog boxes read and answered.
''' </summary>
Public Class Unit
    Implements IDisposable

    Public ReadOnly Link As String
    Private ReadOnly socat As Process

    Public Sub New()
        Me.New("/dev/ttyUSB9")
    End Sub

    Friend Sub New(link As String)
        Me.Link = link
        socat = Process.Start(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/unit"), link)
        UserSteps.Pump(Function() IO.File.Exists(link))
    End Sub

    ''' <summary>Sends the unit a signal: STOP keeps it from answering until CONT.</summary>
    Public Sub Signal(name As String)
        Process.Start("kill", "-" & name & " " & socat.Id).WaitForExit()
    End Sub

    ''' <summary>Stops the unit with TERM, so that socat removes its link.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Signal("TERM")
        socat.WaitForExit()
    End Sub
End Class

''' <summary>
''' Answers every dialog box that opens while it lives, as a user would: types the answer into its
''' text box, if it has one, and clicks OK. Keeps what each message box said.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly answer As String
    Private ReadOnly answered As New List(Of Form)
    Private WithEvents Watch As New Timer With {.Interval = 100, .Enabled = True}

    Public Sub New(Optional answer As String = "")
        Me.answer = answer
    End Sub

    Private Sub Watch_Tick(sender As Object, e As EventArgs) Handles Watch.Tick
        For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) Not TypeOf f Is MainForm AndAlso Not answered.Contains(f)).ToList()
            answered.Add(dialog)
            ' Mono's message box draws its text itself rather than in a control.
            Dim message = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If message IsNot Nothing Then Messages.Add(CStr(message.GetValue(dialog)))
            For Each box In dialog.Controls.OfType(Of TextBox)()
                box.Text = answer
            Next
            dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Watch.Dispose()
    End Sub
End Class

Friend Module UserSteps

    ''' <summary>Lets the form's events and timers run until done is True or seconds pass.</summary>
    Public Sub Pump(done As Func(Of Boolean), Optional seconds As Double = 5)
        Dim deadline = Date.Now.AddSeconds(seconds)
        While Not done() AndAlso Date.Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Public Function ShowMainForm() As MainForm
        Dim shown As New MainForm
        shown.Show()
        Pump(Function() Form.ActiveForm Is shown)
        Return shown
    End Function

    ''' <summary>Chooses the port and "  9600" and clicks Set.</summary>
    Public Sub SetPort(form As MainForm, port As String)
        form.cmbPort.SelectedItem = port
        form.cmbBaud.SelectedItem = "  9600"
        form.btnSetcom.PerformClick()
    End Sub

    Public Sub Connect(form As MainForm, port As String)
        SetPort(form, port)
        form.btnConnect.PerformClick()
        Pump(Function() form.lblONLINE.BackColor = Color.Green)
    End Sub

    ''' <summary>Clicks Enter Test Command, answers the box with command and waits for the RTimer tick.</summary>
    Public Sub Send(form As MainForm, command As String)
        Using New Dialogs(command)
            form.btnSend.PerformClick()
        End Using
        Pump(Function() Not form.RTimer.Enabled)
    End Sub

End Module
