''' <summary>The waveform editor's instrument jobs: Send, Import, machine sample rate, amplitude box.</summary>
Public Class EditorInstrumentTests

    ''' <summary>Connects, opens the editor and puts a known wave of n points into its window.</summary>
    Private Function EditorWithWave(ByVal n As Integer) As Form1
        Assert.True(Ui.Connect())
        Dim f As Form1 = Ui.OpenEditor()
        For i As Integer = 0 To n - 1
            ' Each point is (i*37) Mod 1000 - 500, so i=0 gives -500, i=1 gives -463 and i=30
            ' gives 1110 Mod 1000 - 500 = -390. Values stay within -500..499 and change from point
            ' to point.
            f.Pts(i) = (i * 37) Mod 1000 - 500
        Next
        ' EndPosition is the last index in use, so n points end at n - 1, as the import test later
        ' expects with 299 for 300 points.
        f.EndPosition = n - 1
        f.RedrawForm()
        ' Messages from connecting and opening are dropped, so each test's Assert.Empty sees only
        ' what its own steps raised.
        Ui.Messages.Clear()
        Return f
    End Function

    ''' <summary>Does what a user does in a modal dialog, once it is up and its Shown has run.</summary>
    Private Sub WhenShown(ByVal dialog As Form, ByVal action As Action)
        Dim handler As EventHandler = Nothing
        ' The handler removes itself so the action runs on the next showing only; the same dialog
        ' object is shown again later with a different action.
        handler = Sub()
                      RemoveHandler dialog.Shown, handler
                      ' BeginInvoke posts the action to run after Shown returns, inside the
                      ' dialog's message loop; the assertions after the menu click rely on it
                      ' having run by then.
                      dialog.BeginInvoke(action)
                  End Sub
        AddHandler dialog.Shown, handler
    End Sub

    ''' <summary>What the instrument's waveform memory holds, read with DATA:READ.</summary>
    Private Function Memory(ByVal channel As String, ByVal start As Integer, ByVal count As Integer) As Short()
        ' The instrument answers DATA:READ start,count with 2*count raw bytes, each value a signed
        ' 16-bit little-endian pair, and no line end.
        AFG.SendCMD(channel & "DATA:READ " & start & "," & count)
        Dim bytes(-1) As Byte, all As New List(Of Byte)
        ' Polls up to 20 times with 50 ms pumps, about one second, and stops once 2*count bytes
        ' have come; a short read returns fewer values rather than failing.
        For i As Integer = 1 To 20
            Ui.Pump(50)
            If AFG.ReadByBytes(bytes) Then all.AddRange(bytes)
            If all.Count >= 2 * count Then Exit For
        Next
        ' Bytes are paired into Int16 values; an odd trailing byte is dropped by the integer
        ' division.
        Return Enumerable.Range(0, all.Count \ 2).Select(Function(i) BitConverter.ToInt16(all.ToArray, 2 * i)).ToArray
    End Function

    <Fact>
    Public Sub SendPutsTheSelectionIntoTheChosenChannel()
        Ui.Run(Sub()
                   Dim f As Form1 = EditorWithWave(100)
                   ' The first 100 addresses of channel 2 are filled with 7, so cells just outside
                   ' the sent range can be told from written ones.
                   AFG.SendCMD("SOUR2:DATA:DAC VOLATILE,0" & String.Concat(Enumerable.Repeat(",7", 100)))
                   ' Selecting 10 through 59 inclusive is 50 points, which the dialog must offer
                   ' as start 10, length 50, memory address 10.
                   f.SelectStartX = 10 : f.SelectEndX = 59
                   Dim d As frmSendOutProgress = Ui.App.frmSendOutProgress
                   Dim shown As String = ""
                   WhenShown(d, Sub()
                                    shown = d.nupSendStartpoint.Value & "," & d.nupSendLength.Value & "," & d.nipSendMemory.Value
                                    d.ComboBox2.Text = "CH2"
                                    d.btnSend.PerformClick()
                                End Sub)
                   Ui.App.mdiMain.SendOutToolStripMenuItem.PerformClick()
                   Assert.Equal("10,50,10", shown)
                   ' Reading 52 values from address 9 puts address 9 at held(0) and address 60 at
                   ' held(51), one untouched cell on each side of the 50 written at 10..59.
                   Dim held As Short() = Memory("SOUR2:", 9, 52)
                   Assert.Equal(7, held(0))
                   Assert.Equal(f.Pts.Skip(10).Take(50).Select(Function(v) CShort(v)), held.Skip(1).Take(50))
                   Assert.Equal(7, held(51))
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Public Sub SentWaveImportsBackIntoAClearedWindow()
        Ui.Run(Sub()
                   Dim f As Form1 = EditorWithWave(300)
                   Dim wave As Double() = f.Pts.Take(300).ToArray
                   Dim d As frmSendOutProgress = Ui.App.frmSendOutProgress
                   WhenShown(d, Sub() d.btnSend.PerformClick())
                   Ui.App.mdiMain.SendToAFGToolStripButton.PerformClick()
                   Ui.App.mdiMain.ClearAllToolStripMenuItem.PerformClick()
                   ' Cancel leaves the window as it was.
                   WhenShown(d, Sub() d.btnIMCancel.PerformClick())
                   Ui.App.mdiMain.ImportAFGToolStripMenuItem.PerformClick()
                   ' After Clear All, and with the import cancelled, the window is empty:
                   ' EndPosition 0 and every point 0.
                   Assert.Equal(0, f.EndPosition)
                   Assert.All(f.Pts, Sub(v) Assert.Equal(0.0, v))
                   WhenShown(d, Sub()
                                    ' Importing exactly 300 points brings back only what was sent;
                                    ' it is compared with the copy taken before clearing.
                                    d.nupLength.Value = 300
                                    d.btnImport.PerformClick()
                                End Sub)
                   Ui.App.mdiMain.ImportAFGToolStripButton.PerformClick()
                   Assert.Equal(wave, f.Pts.Take(300))
                   Assert.Equal(299, f.EndPosition)
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Public Sub SendAndImportRangesStayWithinTheMemory()
        Ui.Run(Sub()
                   Dim f As Form1 = EditorWithWave(4096)
                   Dim d As frmSendOutProgress = Ui.App.frmSendOutProgress
                   Dim shown As New List(Of String)
                   Dim look As Action = Sub()
                                            shown.Add(d.nupSendStartpoint.Value & "," & d.nupSendLength.Value & "," & d.nipSendMemory.Value)
                                            d.btnCancel.PerformClick()
                                        End Sub
                   ' A selection at the end of the memory, then none (the whole wave).
                   f.SelectStartX = 4000 : f.SelectEndX = 4095
                   WhenShown(d, look)
                   Ui.App.mdiMain.SendOutToolStripMenuItem.PerformClick()
                   f.SelectEndX = f.SelectStartX
                   WhenShown(d, look)
                   Ui.App.mdiMain.SendOutToolStripMenuItem.PerformClick()
                   Assert.Equal({"4000,96,4000", "0,4096,0"}, shown)
                   ' A start, length or address typed past the 4096 points of memory is pulled back.
                   d.Show()
                   d.nupSendLength.Value = 20
                   ' With length 20, the start may go no further than 4096 - 20 = 4076, so 5000 is
                   ' pulled back to 4076.
                   d.nupSendStartpoint.Value = 5000
                   Assert.Equal(4076, d.nupSendStartpoint.Value)
                   d.nupSendLength.Value = 100
                   ' From start 4076 only 20 points remain, so a length of 100 ends at 20.
                   Assert.Equal(20, d.nupSendLength.Value)
                   d.nipSendMemory.Value = 4090
                   ' The memory address is held to the same room: 4090 plus 20 points would pass
                   ' 4096, so it falls back to 4076.
                   Assert.Equal(4076, d.nipSendMemory.Value)
                   ' The import start and length follow the same rule as the send fields.
                   d.nupStartpoint.Value = 4090
                   Assert.Equal(4076, d.nupStartpoint.Value)
                   d.nupLength.Value = 100
                   Assert.Equal(20, d.nupLength.Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub MachineSampleRateShowsAndSetsTheArbRate()
        Ui.Run(Sub()
                   EditorWithWave(10)
                   ' The rate is set on the instrument directly, so the dialog must read it back:
                   ' 48000 Sa/s shows as 48 in KSa/s.
                   AFG.SendCMD("SOUR1:ARB:RATE 48000")
                   Dim d As dlgSetDUTSampleRate = Ui.App.dlgSetDUTSampleRate
                   Dim shown As String = ""
                   WhenShown(d, Sub()
                                    shown = d.nupdnSamplerate.Value & " " & d.cboFreqUnit.Text
                                    d.cboFreqUnit.Text = "MSa/s"
                                    ' 2.5 MSa/s is 2,500,000 Sa/s. It is checked on the instrument
                                    ' and in the editor's SampleRate, using Val so the number
                                    ' compares whatever numeric form was sent.
                                    d.nupdnSamplerate.Value = 2.5D
                                    d.OK_Button.PerformClick()
                                End Sub)
                   Ui.App.mdiMain.MachineSampleRateToolStripMenuItem.PerformClick()
                   Assert.Equal("48 KSa/s", shown)
                   Dim reply As String = ""
                   AFG.SendQuery("SOUR1:ARB:RATE?", reply)
                   Assert.Equal(2500000, Val(reply))
                   Assert.Equal(2500000, ActiveForm1.SampleRate)
               End Sub)
    End Sub

    <Fact>
    Public Sub AmplitudeBoxShowsAndSendsTheClampedAmplitude()
        Ui.Run(Sub()
                   Assert.True(Ui.Connect())
                   ' Set before the editor opens, so the box's 2.5 must come from the instrument.
                   AFG.SendCMD("SOUR1:AMP 2.5")
                   Ui.OpenEditor()
                   Ui.Pump()
                   Ui.Messages.Clear()
                   Dim box As ToolStripTextBox = Ui.App.mdiMain.AmpToolStripTextBox
                   Assert.Equal("2.5", box.Text)
                   box.Text = "12"
                   ' Control.OnKeyPress is protected, so it is invoked by reflection with Enter,
                   ' as a key press on the box would raise it.
                   GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box.TextBox, {New KeyPressEventArgs(ControlChars.Cr)})
                   ' 12 is above 10, the maximum the instrument answers to SOUR1:AMP? MAX, so both
                   ' the box and the instrument end at 10.
                   Assert.Equal("10", box.Text)
                   Dim reply As String = ""
                   AFG.SendQuery("SOUR1:AMP?", reply)
                   Assert.Equal(10, Val(reply))
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Public Sub SendRoundsTheTextValuesAsSaveDoes()
        Ui.Run(Sub()
                   Dim f As Form1 = EditorWithWave(20)
                   For i As Integer = 0 To 19
                       ' A sine of amplitude 400 gives fractional values such as 400*sin(pi/10),
                       ' about 123.6. The expected memory uses CShort, which rounds to the nearest
                       ' integer with halves to even.
                       f.Pts(i) = 400 * Math.Sin(2 * Math.PI * i / 20)
                   Next
                   Dim d As frmSendOutProgress = Ui.App.frmSendOutProgress
                   WhenShown(d, Sub() d.btnSend.PerformClick())
                   Ui.App.mdiMain.SendOutToolStripMenuItem.PerformClick()
                   ' With no selection, the whole 20 points go to channel 1 from address 0, the
                   ' dialog's defaults when Send is clicked untouched.
                   Assert.Equal(f.Pts.Take(20).Select(Function(v) CShort(v)), Memory("SOUR1:", 0, 20))
               End Sub)
    End Sub
End Class
