''' <summary>
''' Test helper: runs a test body on a thread of its own, as the program's UI thread, and closes
''' every message box that comes up meanwhile, keeping its text in Messages.
''' </summary>
Friend Module Ui
    Public Messages As New List(Of String)
    ''' <summary>The button that answers the message boxes (Yes, No...); None just closes them.</summary>
    Public Answer As DialogResult

    Public Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Threading.Thread(
            Sub()
                Dim timer As New Timer With {.Interval = 100}
                AddHandler timer.Tick, AddressOf CloseMessageBoxes
                timer.Start()
                Try
                    body()
                Catch ex As Exception
                    failure = ex
                Finally
                    timer.Stop()
                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                        f.Dispose()
                    Next
                End Try
            End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        Messages.Clear()
        Answer = DialogResult.None
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Private Sub CloseMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType.Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                If Answer = DialogResult.None Then f.Close() Else f.DialogResult = Answer
            End If
        Next
    End Sub

    ''' <summary>The program's default form instances (My.Forms of AFG200), those of this thread.</summary>
    Public ReadOnly Property App As Global.AFG200.My.MyProject.MyForms
        Get
            Return Global.AFG200.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>Pumps messages for the given time, so shown forms load and paint.</summary>
    Public Sub Pump(Optional ByVal ms As Integer = 300)
        Dim stopAt As Date = Now.AddMilliseconds(ms)
        Do While Now < stopAt
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>The instrument stand-in's port, and one where nothing answers (test.sh starts both).</summary>
    Public ReadOnly Port As String = If(Environment.GetEnvironmentVariable("AFG_PORT"), "/dev/ttyUSB0")
    Public ReadOnly SilentPort As String = If(Environment.GetEnvironmentVariable("AFG_SILENT_PORT"), "/dev/ttyUSB9")
    ''' <summary>A one-channel model with the power group (AFG-2125P), that test.sh starts as well.</summary>
    Public ReadOnly Port125 As String = If(Environment.GetEnvironmentVariable("AFG_PORT_125"), "/dev/ttyUSB8")

    ''' <summary>
    ''' Shows the main window and connects as its user does: Connect, pick the port, OK. Connect
    ''' reads the instrument's settings back, so the stand-in is reset (*RST) first unless keepState.
    ''' </summary>
    Public Function Connect(Optional ByVal portName As String = Nothing, Optional ByVal keepState As Boolean = False) As Boolean
        App.MDIParentForm.Show()
        Pump()
        If portName Is Nothing And Not keepState Then
            AFG.Disconnect()
            AFG.Portname = Port
            AFG.Connect()
            AFG.SendCMD("*RST")
        End If
        App.ConForm.Show()
        App.ConForm.cobCOM.Text = If(portName, Port)
        App.ConForm.ButtOK.PerformClick()
        Pump()
        Return IsConnect
    End Function

    ''' <summary>What the instrument answers to a query, through the program's own port.</summary>
    Public Function Ask(ByVal query As String) As String
        Dim reply As String = ""
        AFG.SendQuery(query, reply)
        Return reply.Trim
    End Function

    ''' <summary>A mouse click as the control gets it from the window system: Click, then MouseClick.</summary>
    Public Sub Click(ByVal c As Control)
        For Each name As String In {"OnClick", "OnMouseClick"}
            Dim m As Reflection.MethodInfo = c.GetType.GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            m.Invoke(c, {If(name = "OnClick", EventArgs.Empty, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))})
        Next
    End Sub

    ''' <summary>Answers the next file dialog as its user does: types the file name, clicks Save or Open.</summary>
    Public Sub AnswerFile(ByVal fileName As String)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(d) d.GetType.Name = "DialogForm").ToList()
                                       timer.Stop()
                                       f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                                       CType(f.AcceptButton, Button).PerformClick()
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Opens the waveform editor as the ARB "Waveform Edit" button does, with its first window.</summary>
    Public Function OpenEditor() As Form1
        App.mdiMain.Show()
        Pump()
        App.dlgSampleRate.Close()
        Return ActiveForm1
    End Function
End Module
