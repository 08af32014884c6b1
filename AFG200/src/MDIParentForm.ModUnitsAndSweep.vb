' Handles the unit-selection and value-entry events of the modulation and sweep panels for a
' two-channel instrument. TabControl1.SelectedIndex 0 works on channel one's models (Mod1,
' Sweep1), and any other tab works on Mod2 and Sweep2. The unit combo handlers only rescale a
' stored model value into the numeric control and record a multiplier (ModFreqUnit, sweStartUnit,
' sweStopUnit, sweTimeUnit). The value handlers multiply the control by that multiplier, send the
' command through AFG, read back what the instrument accepted, store it in the model and redisplay
' it. The shared IsSendOK flag is cleared while a handler runs, so the ValueChanged and
' SelectedIndexChanged events raised by its own control writes return at once instead of sending
' again. When TrackCpl is set, the TrackMod or TrackSweep routines run after each change that was
' sent.
Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only redisplays the current modulation frequency in the newly chosen unit and sends nothing
    ''' to the instrument. Display and multiplier are set as a pair so that control value times
    ''' ModFreqUnit gives the stored value back. For example, a stored 2500 shows as 2500000 with
    ''' unit 0.001 at index 0, as 2500 with unit 1 at index 1, and as 2.5 with unit 1000 at index 2.
    ''' </summary>
    Private Sub ModcobFreq_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModcobFreq.SelectedIndexChanged
        ' Writing ModnumFreq.Value below raises that control's own change event, and clearing the
        ' flag first makes that nested call do nothing.
        If (IsSendOK = True) Then
            IsSendOK = False

            Try
            ' The outer index picks which model field is shown. Index 0 is ModAM.AmFreq, 1 is
            ' ModFM.FmFreq, 2 is ModFSK.FSKRate, 3 is ModPM.PmFreq and 4 is ModSUM.SumFreq.
            Select Case ModcobType.SelectedIndex
            Case 0
                Select Case ModcobFreq.SelectedIndex
                Case 0
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModAM.AmFreq * 1000
                        ModFreqUnit = 0.001
                    Else
                        ModnumFreq.Value = Mod2.ModAM.AmFreq * 1000
                        ModFreqUnit = 0.001
                    End If

                Case 1
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModAM.AmFreq
                        ModFreqUnit = 1
                    Else
                        ModnumFreq.Value = Mod2.ModAM.AmFreq
                        ModFreqUnit = 1
                    End If
                Case 2
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModAM.AmFreq * 0.001
                        ModFreqUnit = 1000
                    Else
                        ModnumFreq.Value = Mod2.ModAM.AmFreq * 0.001
                        ModFreqUnit = 1000
                    End If

                End Select
            Case 1
                Select Case ModcobFreq.SelectedIndex
                Case 0
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModFM.FmFreq * 1000
                        ModFreqUnit = 0.001
                    Else
                        ModnumFreq.Value = Mod2.ModFM.FmFreq * 1000
                        ModFreqUnit = 0.001
                    End If

                Case 1
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModFM.FmFreq
                        ModFreqUnit = 1
                    Else
                        ModnumFreq.Value = Mod2.ModFM.FmFreq
                        ModFreqUnit = 1
                    End If
                Case 2
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModFM.FmFreq * 0.001
                        ModFreqUnit = 1000
                    Else
                        ModnumFreq.Value = Mod2.ModFM.FmFreq * 0.001
                        ModFreqUnit = 1000
                    End If
                End Select
            Case 2
                Select Case ModcobFreq.SelectedIndex
                Case 0
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModFSK.FSKRate * 1000
                        ModFreqUnit = 0.001
                    Else
                        ModnumFreq.Value = Mod2.ModFSK.FSKRate * 1000
                        ModFreqUnit = 0.001
                    End If

                Case 1
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModFSK.FSKRate
                        ModFreqUnit = 1
                    Else
                        ModnumFreq.Value = Mod2.ModFSK.FSKRate
                        ModFreqUnit = 1
                    End If
                Case 2
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModFSK.FSKRate * 0.001
                        ModFreqUnit = 1000
                    Else
                        ModnumFreq.Value = Mod2.ModFSK.FSKRate * 0.001
                        ModFreqUnit = 1000
                    End If
                ' Only the FSK rate has a fourth unit. It divides by a million and records a
                ' multiplier of 1000000, so a stored 3000000 shows as 3.
                Case 3
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModFSK.FSKRate * 0.000001
                        ModFreqUnit = 1000000
                    Else
                        ModnumFreq.Value = Mod2.ModFSK.FSKRate * 0.000001
                        ModFreqUnit = 1000000
                    End If
                End Select
            Case 3
                Select Case ModcobFreq.SelectedIndex
                Case 0
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModPM.PmFreq * 1000
                        ModFreqUnit = 0.001
                    Else
                        ModnumFreq.Value = Mod2.ModPM.PmFreq * 1000
                        ModFreqUnit = 0.001
                    End If

                Case 1
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModPM.PmFreq
                        ModFreqUnit = 1
                    Else
                        ModnumFreq.Value = Mod2.ModPM.PmFreq
                        ModFreqUnit = 1
                    End If
                Case 2
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModPM.PmFreq * 0.001
                        ModFreqUnit = 1000
                    Else
                        ModnumFreq.Value = Mod2.ModPM.PmFreq * 0.001
                        ModFreqUnit = 1000
                    End If
                End Select
            Case 4
                Select Case ModcobFreq.SelectedIndex
                Case 0
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModSUM.SumFreq * 1000
                        ModFreqUnit = 0.001
                    Else
                        ModnumFreq.Value = Mod2.ModSUM.SumFreq * 1000
                        ModFreqUnit = 0.001
                    End If

                Case 1
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModSUM.SumFreq
                        ModFreqUnit = 1
                    Else
                        ModnumFreq.Value = Mod2.ModSUM.SumFreq
                        ModFreqUnit = 1
                    End If
                Case 2
                    If TabControl1.SelectedIndex = 0 Then
                        ModnumFreq.Value = Mod1.ModSUM.SumFreq * 0.001
                        ModFreqUnit = 1000
                    Else
                        ModnumFreq.Value = Mod2.ModSUM.SumFreq * 0.001
                        ModFreqUnit = 1000
                    End If
                End Select
            End Select


            ' The guard is restored in Finally, so a throw from the Value assignments still
            ' leaves IsSendOK True.
            Finally
                IsSendOK = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sends the chosen modulation shape as "&lt;Channel&gt;&lt;type text&gt;:int:func &lt;shape
    ''' text&gt;" and then copies the shape text into the model for the selected type. Type index 2
    ''' has no branch here, so the command is still sent for it but no model field changes. An
    ''' exception shows a message box, and the Catch puts the guard back so later events are not
    ''' blocked.
    ''' </summary>
    Private Sub ModcobShape_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModcobShape.SelectedIndexChanged
        Try
            If (IsSendOK = True) Then
                IsSendOK = False
                ' The command is built straight from the combo box texts, so the item texts of
                ' ModcobType and ModcobShape must be tokens the instrument accepts.
                AFG.SendCMD(Channel & ModcobType.Text & ":int:func " & ModcobShape.Text)
                If TabControl1.SelectedIndex = 0 Then

                    Select Case ModcobType.SelectedIndex
                    Case 0
                        Mod1.ModAM.Shape = ModcobShape.Text
                    Case 1
                        Mod1.ModFM.Shape = ModcobShape.Text
                    Case 3
                        Mod1.ModPM.Shape = ModcobShape.Text
                    Case 4
                        Mod1.ModSUM.Shape = ModcobShape.Text
                    End Select
                    ' Tracking runs only after the model has been updated, so it sees the new
                    ' shape.
                    If TrackCpl Then
                        TrackMod1()
                    End If
                Else
                    Select Case ModcobType.SelectedIndex
                    Case 0
                        Mod2.ModAM.Shape = ModcobShape.Text
                    Case 1
                        Mod2.ModFM.Shape = ModcobShape.Text
                    Case 3
                        Mod2.ModPM.Shape = ModcobShape.Text
                    Case 4
                        Mod2.ModSUM.Shape = ModcobShape.Text
                    End Select
                    If TrackCpl Then
                        TrackMod2()
                    End If
                End If

                IsSendOK = True
            End If
        Catch Ex As Exception
            IsSendOK = True
            MessageBox.Show(Ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Converts the displayed stop frequency to the stored unit, sends it, and then reads back the
    ''' value the instrument actually applied. That read-back value replaces both the control and
    ''' Sweep1 or Sweep2.StopValue, so the screen shows any clamping or rounding done by the
    ''' instrument. The marker frequency is then re-read and stored as well, so the marker display
    ''' follows whatever the instrument now reports after the stop change.
    ''' </summary>
    Private Sub SweepnumStop_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SweepnumStop.ValueChanged
        Dim retString As String = ""

        Try
            If (IsSendOK = True) Then
                IsSendOK = False
                ' The multiplication is done in Decimal. A display of 5 with sweStopUnit 1000
                ' gives 5000.
                Dim decVal As Decimal = SweepnumStop.Value * CDec(sweStopUnit)
                ' Formatting with cultureFormat keeps the decimal separator in the command fixed,
                ' whatever the user's locale is.
                Dim decString As String = decVal.ToString(cultureFormat)
                AFG.SendCMD(Channel & "freq:stop " & decString)
                If TabControl1.SelectedIndex = 0 Then
                    ' The pause before the query gives the instrument time to apply the new stop
                    ' value before it is read back.
                    AFG.Delay(100)
                    Dim retString1 As String = ""
                    AFG.SendQuery("sour1:freq:stop?", retString1)
                    ' Val reads the leading number of the reply and gives 0 if there is none. If
                    ' the scaled result falls outside the control's Minimum and Maximum, the
                    ' NumericUpDown throws. The model line below is then skipped, and the Catch
                    ' shows the error.
                    SweepnumStop.Value = Val(retString1) / sweStopUnit
                    Sweep1.StopValue = Val(retString1)
                Else
                    AFG.Delay(100)
                    Dim retString2 As String = ""
                    AFG.SendQuery("sour2:freq:stop?", retString2)
                    SweepnumStop.Value = Val(retString2) / sweStopUnit
                    Sweep2.StopValue = Val(retString2)
                End If

                ' The marker query uses the Channel prefix rather than an explicit source, unlike
                ' the stop query above.
                AFG.SendQuery(Channel & "mark:freq?", retString)
                ' The marker is shown in its own unit, sweMarkUnit, which is separate from the
                ' stop unit.
                SweepnumMarker.Value = Val(retString) / sweMarkUnit

                If TabControl1.SelectedIndex = 0 Then
                    Sweep1.Marker = Val(retString)
                Else
                    Sweep2.Marker = Val(retString)
                End If


                If TabControl1.SelectedIndex = 0 Then
                    If TrackCpl Then
                        TrackSweep1()
                    End If
                Else
                    If TrackCpl Then
                        TrackSweep2()
                    End If
                End If
                IsSendOK = True
            End If
        Catch Ex As Exception
            IsSendOK = True
            MessageBox.Show(Ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Sends the sweep time in seconds scaled by sweTimeUnit, waits, then reads the time back
    ''' through the Channel prefix. The control and Sweep1 or Sweep2.SweepTime then take the
    ''' instrument's value. For example, 250 shown with unit 0.001 is sent as 0.25.
    ''' </summary>
    Private Sub SweepnumSWPTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SweepnumSWPTime.ValueChanged
        Dim retString As String = ""

        Try
            If (IsSendOK = True) Then
                IsSendOK = False
                ' The control value passes through Single before it is widened back to Decimal, so
                ' the digits sent carry Single precision.
                Dim decVal As Decimal = CSng(SweepnumSWPTime.Value) * sweTimeUnit
                Dim decString As String = decVal.ToString(cultureFormat)
                AFG.SendCMD(Channel & "swe:time " & decString)
                ' This handler waits longer than the start and stop handlers before it reads back.
                AFG.Delay(200)
                AFG.SendQuery(Channel & "swe:time?", retString)
                ' Writing the control here raises ValueChanged again, but the guard is still
                ' False, so no second command goes out.
                SweepnumSWPTime.Value = Val(retString) / sweTimeUnit

                If TabControl1.SelectedIndex = 0 Then
                    Sweep1.SweepTime = Val(retString)
                Else
                    Sweep2.SweepTime = Val(retString)
                End If


                If TabControl1.SelectedIndex = 0 Then
                    If TrackCpl Then
                        TrackSweep1()
                    End If
                Else
                    If TrackCpl Then
                        TrackSweep2()
                    End If
                End If
                IsSendOK = True
            End If
        Catch Ex As Exception
            IsSendOK = True
            MessageBox.Show(Ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the sweep trigger source from the combo index. Index 0 sends IMM and hides the manual
    ''' trigger button, 1 sends MAN and shows it, and 2 sends EXT without touching the button. The
    ''' model records the same token that was sent.
    ''' </summary>
    Private Sub SweepcobSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SweepcobSource.SelectedIndexChanged
        Try
            If (IsSendOK = True) Then
                IsSendOK = False

                Select Case SweepcobSource.SelectedIndex
                Case 0
                    SweepbutTrigger.Visible = False
                    AFG.SendCMD(Channel & "sweep:sour IMM")
                    If TabControl1.SelectedIndex = 0 Then
                        Sweep1.Source = "IMM"
                    Else
                        Sweep2.Source = "IMM"
                    End If
                Case 1
                    SweepbutTrigger.Visible = True
                    AFG.SendCMD(Channel & "sweep:sour MAN")
                    If TabControl1.SelectedIndex = 0 Then
                        Sweep1.Source = "MAN"
                    Else
                        Sweep2.Source = "MAN"
                    End If
                Case 2
                    AFG.SendCMD(Channel & "sweep:sour EXT")
                    If TabControl1.SelectedIndex = 0 Then
                        Sweep1.Source = "EXT"
                    Else
                        Sweep2.Source = "EXT"
                    End If
                End Select

                If TabControl1.SelectedIndex = 0 Then
                    If TrackCpl Then
                        TrackSweep1()
                    End If
                Else
                    If TrackCpl Then
                        TrackSweep2()
                    End If
                End If
                IsSendOK = True
            End If
        Catch Ex As Exception
            IsSendOK = True
            MessageBox.Show(Ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sets linear or logarithmic sweep spacing. The command token is LIN or LOG, but the model
    ''' stores "Linear" for index 0 and "LOG" for index 1, so any code reading Sweep.Type must
    ''' compare against those exact strings.
    ''' </summary>
    Private Sub SweepcobType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SweepcobType.SelectedIndexChanged
        Try
            If (IsSendOK = True) Then
                IsSendOK = False

                Select Case SweepcobType.SelectedIndex
                Case 0
                    AFG.SendCMD(Channel & "sweep:spac LIN")
                    If TabControl1.SelectedIndex = 0 Then
                        Sweep1.Type = "Linear"
                    Else
                        Sweep2.Type = "Linear"
                    End If
                Case 1
                    AFG.SendCMD(Channel & "sweep:spac LOG")
                    If TabControl1.SelectedIndex = 0 Then
                        Sweep1.Type = "LOG"
                    Else
                        Sweep2.Type = "LOG"
                    End If
                End Select

                If TabControl1.SelectedIndex = 0 Then
                    If TrackCpl Then
                        TrackSweep1()
                    End If
                Else
                    If TrackCpl Then
                        TrackSweep2()
                    End If
                End If
                IsSendOK = True
            End If
        Catch Ex As Exception
            IsSendOK = True
            MessageBox.Show(Ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as the stop-frequency handler, using freq:start and sweStartUnit. The
    ''' value is scaled, sent, read back from the explicit source, stored in StartValue, and then
    ''' the marker is re-read.
    ''' </summary>
    Private Sub SweepnumStart_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SweepnumStart.ValueChanged
        Dim retString As String = ""

        Try
            If (IsSendOK = True) Then
                IsSendOK = False
                ' A display of 1.5 with sweStartUnit 1000 sends 1500.
                Dim decVal As Decimal = SweepnumStart.Value * CDec(sweStartUnit)
                Dim decString As String = decVal.ToString(cultureFormat)
                AFG.SendCMD(Channel & "freq:start " & decString)
                If TabControl1.SelectedIndex = 0 Then
                    AFG.Delay(100)
                    Dim retString1 As String = ""
                    AFG.SendQuery("sour1:freq:start?", retString1)
                    SweepnumStart.Value = Val(retString1) / sweStartUnit
                    Sweep1.StartValue = Val(retString1)
                Else
                    AFG.Delay(100)
                    Dim retString2 As String = ""
                    AFG.SendQuery("sour2:freq:start?", retString2)
                    SweepnumStart.Value = Val(retString2) / sweStartUnit
                    Sweep2.StartValue = Val(retString2)
                End If

                ' The marker is refreshed after a start change, just as after a stop change.
                AFG.SendQuery(Channel & "mark:freq?", retString)
                SweepnumMarker.Value = Val(retString) / sweMarkUnit

                If TabControl1.SelectedIndex = 0 Then
                    Sweep1.Marker = Val(retString)
                Else
                    Sweep2.Marker = Val(retString)
                End If


                If TabControl1.SelectedIndex = 0 Then
                    If TrackCpl Then
                        TrackSweep1()
                    End If
                Else
                    If TrackCpl Then
                        TrackSweep2()
                    End If
                End If
                IsSendOK = True
            End If
        Catch Ex As Exception
            IsSendOK = True
            MessageBox.Show(Ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Only rescales the stored start frequency into the chosen unit and nothing goes to the
    ''' instrument. The five indexes multiply by 1e6 or 1000, leave the value as is, or divide by
    ''' 1000 or 1e6, and sweStartUnit is set to the inverse factor. For example, StartValue 1500 at
    ''' index 3 shows 1.5 with unit 1000, and typing 2 afterwards sends 2000.
    ''' </summary>
    Private Sub SweepcobStart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SweepcobStart.SelectedIndexChanged
        If (IsSendOK = True) Then
            IsSendOK = False
            If TabControl1.SelectedIndex = 0 Then
                Select Case SweepcobStart.SelectedIndex
                Case 0
                    ' The Value write would normally fire SweepnumStart_ValueChanged, and the
                    ' cleared guard keeps that from sending the value back.
                    SweepnumStart.Value = (Sweep1.StartValue) * 1000000.0
                    sweStartUnit = 0.000001
                Case 1
                    SweepnumStart.Value = (Sweep1.StartValue) * 1000.0
                    sweStartUnit = 0.001
                Case 2
                    SweepnumStart.Value = (Sweep1.StartValue)
                    sweStartUnit = 1
                Case 3
                    SweepnumStart.Value = (Sweep1.StartValue) / 1000.0
                    sweStartUnit = 1000
                Case 4
                    SweepnumStart.Value = (Sweep1.StartValue) / 1000000.0
                    sweStartUnit = 1000000
                End Select
            Else
                Select Case SweepcobStart.SelectedIndex
                Case 0
                    SweepnumStart.Value = (Sweep2.StartValue) * 1000000.0
                    sweStartUnit = 0.000001
                Case 1
                    SweepnumStart.Value = (Sweep2.StartValue) * 1000.0
                    sweStartUnit = 0.001
                Case 2
                    SweepnumStart.Value = (Sweep2.StartValue)
                    sweStartUnit = 1
                Case 3
                    SweepnumStart.Value = (Sweep2.StartValue) / 1000.0
                    sweStartUnit = 1000
                Case 4
                    SweepnumStart.Value = (Sweep2.StartValue) / 1000000.0
                    sweStartUnit = 1000000
                End Select
            End If
            IsSendOK = True
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the start unit handler for the stop frequency. The display is scaled by the inverse
    ''' of sweStopUnit. For example, StopValue 2000000 at index 4 shows 2 with a multiplier of
    ''' 1000000.
    ''' </summary>
    Private Sub SweepcobStop_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SweepcobStop.SelectedIndexChanged
        If (IsSendOK = True) Then
            IsSendOK = False
            If TabControl1.SelectedIndex = 0 Then
                Select Case SweepcobStop.SelectedIndex
                Case 0
                    SweepnumStop.Value = (Sweep1.StopValue) * 1000000.0
                    sweStopUnit = 0.000001
                Case 1
                    SweepnumStop.Value = (Sweep1.StopValue) * 1000.0
                    sweStopUnit = 0.001
                Case 2
                    SweepnumStop.Value = (Sweep1.StopValue)
                    sweStopUnit = 1
                Case 3
                    SweepnumStop.Value = (Sweep1.StopValue) / 1000.0
                    sweStopUnit = 1000
                Case 4
                    SweepnumStop.Value = (Sweep1.StopValue) / 1000000.0
                    sweStopUnit = 1000000
                End Select
            Else
                Select Case SweepcobStop.SelectedIndex
                Case 0
                    SweepnumStop.Value = (Sweep2.StopValue) * 1000000.0
                    sweStopUnit = 0.000001
                Case 1
                    SweepnumStop.Value = (Sweep2.StopValue) * 1000.0
                    sweStopUnit = 0.001
                Case 2
                    SweepnumStop.Value = (Sweep2.StopValue)
                    sweStopUnit = 1
                Case 3
                    SweepnumStop.Value = (Sweep2.StopValue) / 1000.0
                    sweStopUnit = 1000
                Case 4
                    SweepnumStop.Value = (Sweep2.StopValue) / 1000000.0
                    sweStopUnit = 1000000
                End Select
            End If
            IsSendOK = True
        End If
    End Sub

    ''' <summary>
    ''' Two time units are offered. Index 0 shows the stored time times 1000 with multiplier 0.001,
    ''' so a stored 0.5 shows as 500. Index 1 shows the stored value with multiplier 1.
    ''' </summary>
    Private Sub SweepcobSWPTime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SweepcobSWPTime.SelectedIndexChanged
        If (IsSendOK = True) Then
            IsSendOK = False
            If TabControl1.SelectedIndex = 0 Then
                Select Case SweepcobSWPTime.SelectedIndex
                Case 0
                    SweepnumSWPTime.Value = (Sweep1.SweepTime) * 1000
                    sweTimeUnit = 0.001
                Case 1
                    SweepnumSWPTime.Value = (Sweep1.SweepTime)
                    sweTimeUnit = 1
                End Select
            Else
                ' The second channel uses the same two scalings, taken from Sweep2.SweepTime.
                Select Case SweepcobSWPTime.SelectedIndex
                Case 0
                    SweepnumSWPTime.Value = (Sweep2.SweepTime) * 1000
                    sweTimeUnit = 0.001
                Case 1
                    SweepnumSWPTime.Value = (Sweep2.SweepTime)
                    sweTimeUnit = 1
                End Select
            End If
            IsSendOK = True
        End If
    End Sub

End Class
