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

    ''' <summary>Opens the waveform editor as the ARB "Waveform Edit" button does, with its first window.</summary>
    Public Function OpenEditor() As Form1
        App.mdiMain.Show()
        Pump()
        App.dlgSampleRate.Close()
        Return ActiveForm1
    End Function
End Module
