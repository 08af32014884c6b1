' Drives the sweep and burst on/off buttons and the frequency and amplitude coupling radio
' buttons. Each click becomes commands sent through AFG, and the new state shows in button
' colours, panels and per-channel fields. Every handler uses IsSendOK as a busy flag: it is
' cleared on entry, and each exit path, including the Catch, sets it back so later clicks are not
' ignored. The selected tab picks channel 1 or 2, and Ch1Mode and Ch2Mode record the one active
' mode, which the frequency coupling handler checks. Turning sweep or burst on drops frequency
' coupling, and when TrackCpl is set each mode change ends by calling the matching Track routine.
Option Explicit On

Imports System.Windows.Forms.RichTextBox
Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

    ''' <summary>
    ''' Switches the channel on the selected tab into sweep. A button whose Text is empty is the
    ''' inactive one, so the command block runs only when sweep is not already on. The coupling and
    ''' tracking steps after that block run on every click that gets past the busy flag, including a
    ''' click on an already-active sweep.
    ''' </summary>
    Private Sub SweepbutStatON_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SweepbutStatON.Click
        Try
            If IsSendOK = True Then
                IsSendOK = False
                If Me.SweepbutStatON.Text = "" Then
                    If TabControl1.SelectedIndex = 0 Then
                        ' Waveform indexes 3, 4 and 5 are refused with a message. IsSendOK is
                        ' restored before Exit Sub because the Catch block does not run on this
                        ' path, and without the reset every handler guarded by the flag would stop
                        ' responding.
                        If CH1cobWaveform.SelectedIndex = 3 Or CH1cobWaveform.SelectedIndex = 4 Or CH1cobWaveform.SelectedIndex = 5 Then
                            IsSendOK = True
                            Me.Cursor = Cursors.Default
                            MessageBox.Show("Sweep function can not be performed under current setting.")
                            Exit Sub
                        End If
                        ' Ch1Mode holds channel 1's mode: 0 none, 1 modulation, 2 sweep, 3 burst.
                        ' Only one is kept. The previous mode's buttons and panel are reset on
                        ' screen, but no command for that mode is sent here.
                        If Ch1Mode = 1 Then
                            ModbutStatOFF.Text = "OFF"
                            ModbutStatOFF.BackColor = Color.SlateGray
                            ModbutstatON.Text = ""
                            ModbutstatON.BackColor = Color.White
                            ModPanel.Enabled = False
                        ElseIf Ch1Mode = 3 Then
                            BurstbutStatOFF.Text = "OFF"
                            BurstbutStatOFF.BackColor = Color.SlateGray
                            BurstbutStatON.Text = ""
                            BurstbutStatON.BackColor = Color.White
                            BurstPanel.Enabled = False
                        End If
                        ' Each instrument write is followed by AFG.delay(200). The sweep state is
                        ' switched on first, and only then is the sync output set to Mark.
                        AFG.SendCMD("sour1:sweep:stat ON")
                        AFG.delay(200)

                        AFG.SendCMD("OUTP1:SYNC:MODE Mark")
                        AFG.delay(200)
                        ' Blanking the OFF button and filling the ON button makes the Text = ""
                        ' test above treat sweep as active on the next click, so a repeated click
                        ' sends nothing.
                        SweepbutStatOFF.BackColor = Color.White
                        SweepbutStatOFF.Text = ""
                        SweepbutStatON.BackColor = Color.DeepSkyBlue
                        SweepbutStatON.Text = "ON"
                        ' Ch1Mode is set only after the instrument commands, so a failing SendCMD
                        ' leaves the recorded mode unchanged.
                        Ch1Mode = 2
                        ' LoadSweep1 runs after Ch1Mode has become 2, so any reading of Ch1Mode
                        ' inside it sees sweep as the recorded mode.
                        LoadSweep1()
                    Else
                        ' The channel 2 path mirrors channel 1, using the sour2 and OUTP2
                        ' commands, Ch2Mode and LoadSweep2.
                        If CH2cobWaveform.SelectedIndex = 3 Or CH2cobWaveform.SelectedIndex = 4 Or CH2cobWaveform.SelectedIndex = 5 Then
                            IsSendOK = True
                            Me.Cursor = Cursors.Default
                            MessageBox.Show("Sweep function can not be performed under current setting.")
                            Exit Sub
                        End If
                        If Ch2Mode = 1 Then
                            ModbutStatOFF.Text = "OFF"
                            ModbutStatOFF.BackColor = Color.SlateGray
                            ModbutstatON.Text = ""
                            ModbutstatON.BackColor = Color.White
                            ModPanel.Enabled = False
                        ElseIf Ch2Mode = 3 Then
                            BurstbutStatOFF.Text = "OFF"
                            BurstbutStatOFF.BackColor = Color.SlateGray
                            BurstbutStatON.Text = ""
                            BurstbutStatON.BackColor = Color.White
                            BurstPanel.Enabled = False
                        End If
                        AFG.SendCMD("sour2:sweep:stat ON")
                        AFG.delay(200)


                        AFG.SendCMD("OUTP2:SYNC:MODE Mark")
                        AFG.delay(200)
                        SweepbutStatOFF.BackColor = Color.White
                        SweepbutStatOFF.Text = ""
                        SweepbutStatON.BackColor = Color.DeepSkyBlue
                        SweepbutStatON.Text = "ON"
                        Ch2Mode = 2
                        LoadSweep2()
                    End If

                    ' SweepPanel is enabled only when a mode change actually happened. A click on
                    ' sweep that is already on leaves the panel as it was.
                    SweepPanel.Enabled = True  '----Enable Sweep Panel
                End If
                ' Frequency coupling is cleared only in the form's state and radio button. This
                ' handler sends no coupling-off command to the instrument.
                If FreqCpl = True Then
                    FreqCpl = False
                    Couple.Freq = "OFF"
                    CplRbFreq.Checked = False
                End If
                Me.Cursor = Cursors.Default     ' Change mouse to Defaut state.

                ' With tracking coupling on, TrackSweep1 or TrackSweep2 is called for the shown
                ' channel, even when sweep was already on before the click.
                If TabControl1.SelectedIndex = 0 Then
                    If TrackCpl = True Then
                        TrackSweep1()
                    End If
                Else
                    If TrackCpl = True Then
                        TrackSweep2()
                    End If
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Turns burst off for the shown channel. It sends burst state OFF, sets the sync output back
    ''' to CARR, marks the channel as having no mode and disables BurstPanel.
    ''' </summary>
    Private Sub BurstbutStatOFF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BurstbutStatOFF.Click
        Try
            If IsSendOK = True Then
                IsSendOK = False

                Me.Cursor = Cursors.WaitCursor

                '-----Test button clicked by off-state
                If Me.BurstbutStatOFF.Text = "" Then

                    If TabControl1.SelectedIndex = 0 Then
                        ' For waveform indexes 3, 4 and 5 the handler returns with no message and
                        ' no command, so burst stays as the buttons show it.
                        If CH1cobWaveform.SelectedIndex = 3 Or CH1cobWaveform.SelectedIndex = 4 Or CH1cobWaveform.SelectedIndex = 5 Then
                            IsSendOK = True
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If

                        AFG.SendCMD("sour1:burst:stat OFF")
                        AFG.delay(200)
                        AFG.SendCMD("OUTP1:SYNC:MODE CARR")
                        AFG.delay(200)
                        ' Swapping the texts makes the OFF button the filled one, so the Text = ""
                        ' guard skips a second OFF click.
                        BurstbutStatOFF.Text = "OFF"             ' ---OFF mode
                        BurstbutStatOFF.BackColor = Color.SlateGray
                        BurstbutStatON.Text = ""
                        BurstbutStatON.BackColor = Color.White
                        ' Ch1Mode = 0 records that channel 1 has no mode, which allows frequency
                        ' coupling again.
                        Ch1Mode = 0

                        ' Leaving burst is where phase entry is turned back on. For indexes 1 and
                        ' 3 the control's enabled state is left as it was.
                        If Not (CH1cobWaveform.SelectedIndex = 1 Or CH1cobWaveform.SelectedIndex = 3) Then   '------Disable phase when Acos or Asin
                            Ch1PhaseNum.Enabled = True '------Enable phase
                        End If

                    Else
                        If CH2cobWaveform.SelectedIndex = 3 Or CH2cobWaveform.SelectedIndex = 4 Or CH2cobWaveform.SelectedIndex = 5 Then
                            IsSendOK = True
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                        AFG.SendCMD("sour2:burst:stat OFF")
                        AFG.delay(200)
                        AFG.SendCMD("OUTP2:SYNC:MODE CARR")
                        AFG.delay(200)
                        BurstbutStatOFF.Text = "OFF"             ' ---OFF mode
                        BurstbutStatOFF.BackColor = Color.SlateGray
                        BurstbutStatON.Text = ""
                        BurstbutStatON.BackColor = Color.White
                        Ch2Mode = 0

                        If Not (CH2cobWaveform.SelectedIndex = 1 Or CH2cobWaveform.SelectedIndex = 3) Then   '------Disable phase when Acos or Asin
                            Ch2PhaseNum.Enabled = True '------Enable phase
                        End If

                    End If
                    ' BurstPanel is disabled only when burst was actually on before the click.
                    BurstPanel.Enabled = False  '------Disable Burst Panel
                End If
                Me.Cursor = Cursors.Default

            ' TrackBurst1 or TrackBurst2 is called under tracking coupling on every accepted
            ' click, even when burst was already off.
            If TabControl1.SelectedIndex = 0 Then
                If TrackCpl = True Then
                    TrackBurst1()
                End If
            Else
                If TrackCpl = True Then
                    TrackBurst2()
                End If
            End If
            IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Turns burst on for the shown channel. It clears any modulation or sweep display for that
    ''' channel, enables burst on the instrument and clamps the channel's frequency to burst limits.
    ''' It then sets sync to CARR, records mode 3 and loads the burst settings.
    ''' </summary>
    Private Sub BurstbutStatON_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BurstbutStatON.Click
        Try

            If IsSendOK = True Then
                IsSendOK = False
                Me.Cursor = Cursors.WaitCursor

                '-----Test button clicked by on-state
                If Me.BurstbutStatON.Text = "" Then
                    If TabControl1.SelectedIndex = 0 Then
                        If CH1cobWaveform.SelectedIndex = 3 Or CH1cobWaveform.SelectedIndex = 4 Or CH1cobWaveform.SelectedIndex = 5 Then
                            IsSendOK = True
                            Me.Cursor = Cursors.Default
                            MessageBox.Show("Burst function can not be performed under current setting.")
                            Exit Sub
                        End If
                        If Ch1Mode = 1 Then
                            ModbutStatOFF.Text = "OFF"
                            ModbutStatOFF.BackColor = Color.SlateGray
                            ModbutstatON.Text = ""
                            ModbutstatON.BackColor = Color.White
                            ModPanel.Enabled = False
                        ElseIf Ch1Mode = 2 Then
                            SweepbutStatOFF.BackColor = Color.SlateGray
                            SweepbutStatOFF.Text = "OFF"
                            SweepbutStatON.BackColor = Color.White
                            SweepbutStatON.Text = ""
                            SweepPanel.Enabled = False
                            Ch1FreqNum.Enabled = True  '------Enable Freq Num
                            Ch1cobFreq.Enabled = True  '------Enable Freq Unit
                        End If
                        AFG.SendCMD("sour1:burst:stat ON")
                        AFG.delay(200)
                        ' Burst frequency limits: a Ramp above 1 MHz goes to 1 MHz, and any other
                        ' waveform above 15 MHz goes to 15 MHz. For example, a Ramp at 3 MHz
                        ' becomes 1000000, and a sine at 20 MHz becomes 15000000. A Ramp at 20 MHz
                        ' takes only the first branch and ends at 1 MHz. Both limits change
                        ' ChannelOne.Freq and the numeric box, but no frequency command is sent
                        ' here.
                        If ChannelOne.Waveform = "Ramp" And ChannelOne.Freq > 1000000 Then  ' Set frequency to 1MHz when switching from Ramp 
                            ChannelOne.Freq = 1000000
                            ' The box shows the Hz value divided by FreqUnit. With FreqUnit at
                            ' 1000, 1 MHz shows as 1000. The unit combo is left unchanged.
                            Ch1FreqNum.Value = CDec(1000000.0 / FreqUnit)
                            ' Under tracking coupling, channel two receives the same clamped
                            ' frequency, unit index, displayed number and FreqUnit, so both
                            ' channels' records stay equal.
                            If TrackCpl = True Then
                                ChannelTwo.Freq = ChannelOne.Freq
                                Ch2cobFreq.SelectedIndex = Ch1cobFreq.SelectedIndex
                                Ch2FreqNum.Value = Ch1FreqNum.Value
                                FreqUnit2 = FreqUnit
                            End If
                        ElseIf ChannelOne.Freq > 15000000 Then      '-------Set frequency to 15MHz when switching from frequncy over 15MHZ
                            ChannelOne.Freq = 15000000
                            Ch1FreqNum.Value = CDec(15000000.0 / FreqUnit)
                            If TrackCpl = True Then
                                ChannelTwo.Freq = ChannelOne.Freq
                                Ch2cobFreq.SelectedIndex = Ch1cobFreq.SelectedIndex
                                Ch2FreqNum.Value = Ch1FreqNum.Value
                                FreqUnit2 = FreqUnit
                            End If
                        End If

                        ' In burst the sync output is set to CARR, while turning sweep on sets
                        ' Mark.
                        AFG.SendCMD("OUTP1:SYNC:MODE CARR")
                        AFG.delay(200)
                        BurstbutStatOFF.Text = ""  '-------ON mode
                        BurstbutStatOFF.BackColor = Color.White
                        BurstbutStatON.Text = "ON"
                        BurstbutStatON.BackColor = Color.DeepSkyBlue
                        ' Ch1Mode is set to 3 before LoadBurst1 runs, after both commands have
                        ' been sent.
                        Ch1Mode = 3
                        ' LoadBurst1 runs with Ch1Mode already set to 3.
                        LoadBurst1()
                    Else
                        If CH2cobWaveform.SelectedIndex = 3 Or CH2cobWaveform.SelectedIndex = 4 Or CH2cobWaveform.SelectedIndex = 5 Then
                            IsSendOK = True
                            Me.Cursor = Cursors.Default
                            MessageBox.Show("Burst function can not be performed under current setting.")
                            Exit Sub
                        End If
                        If Ch2Mode = 1 Then
                            ModbutStatOFF.Text = "OFF"
                            ModbutStatOFF.BackColor = Color.SlateGray
                            ModbutstatON.Text = ""
                            ModbutstatON.BackColor = Color.White
                            ModPanel.Enabled = False
                        ElseIf Ch2Mode = 2 Then
                            SweepbutStatOFF.BackColor = Color.SlateGray
                            SweepbutStatOFF.Text = "OFF"
                            SweepbutStatON.BackColor = Color.White
                            SweepbutStatON.Text = ""
                            SweepPanel.Enabled = False
                            Ch2FreqNum.Enabled = True
                            Ch2cobFreq.Enabled = True
                        End If
                        ' The channel 2 path applies the same limits using FreqUnit2. Under
                        ' tracking coupling, the clamped values are copied back onto channel one
                        ' and FreqUnit.
                        AFG.SendCMD("sour2:burst:stat ON")
                        AFG.delay(200)
                        If ChannelTwo.Waveform = "Ramp" And ChannelTwo.Freq > 1000000 Then  ' Set frequency to 1MHz when switching from Ramp 
                            ChannelTwo.Freq = 1000000
                            Ch2FreqNum.Value = CDec(1000000.0 / FreqUnit2)
                            If TrackCpl = True Then
                                ChannelOne.Freq = ChannelTwo.Freq
                                Ch1cobFreq.SelectedIndex = Ch2cobFreq.SelectedIndex
                                Ch1FreqNum.Value = Ch2FreqNum.Value
                                FreqUnit = FreqUnit2
                            End If
                        ElseIf ChannelTwo.Freq > 15000000 Then      '-------Set frequency to 15MHz when switching from frequncy over 15MHZ
                            ChannelTwo.Freq = 15000000
                            Ch2FreqNum.Value = CDec(15000000.0 / FreqUnit2)
                            If TrackCpl = True Then
                                ChannelOne.Freq = ChannelTwo.Freq
                                Ch1cobFreq.SelectedIndex = Ch2cobFreq.SelectedIndex
                                Ch1FreqNum.Value = Ch2FreqNum.Value
                                FreqUnit = FreqUnit2
                            End If
                        End If


                        AFG.SendCMD("OUTP2:SYNC:MODE CARR")
                        AFG.delay(200)
                        BurstbutStatOFF.Text = ""
                        BurstbutStatOFF.BackColor = Color.White
                        BurstbutStatON.Text = "ON"
                        BurstbutStatON.BackColor = Color.DeepSkyBlue
                        Ch2Mode = 3
                        LoadBurst2()
                    End If
                    ' BurstPanel is enabled only after a real switch into burst.
                    BurstPanel.Enabled = True  '------Enable Burst Panel
                End If
                ' Turning burst on clears frequency coupling in the same way sweep does, again
                ' without sending a command.
                If FreqCpl = True Then
                    FreqCpl = False
                    Couple.Freq = "OFF"
                    CplRbFreq.Checked = False
                End If
                Me.Cursor = Cursors.Default ' Change mouse back to default state.

                If TabControl1.SelectedIndex = 0 Then
                    If TrackCpl = True Then
                        TrackBurst1()
                    End If
                Else
                    If TrackCpl = True Then
                        TrackBurst2()
                    End If
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles frequency coupling. Because Checked is reset from FreqCpl first, a checked button
    ''' below means coupling was on, so the click turns it off.
    ''' </summary>
    Private Sub CplRbFreq_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CplRbFreq.MouseClick
        Try
            ' Mono's RadioButton turns Checked over on a click even with AutoCheck off, before this
            ' event; the flag holds the state before the click.
            CplRbFreq.Checked = FreqCpl
            If IsSendOK = True Then
                IsSendOK = False
                If CplRbFreq.Checked = True Then  '-------Cancel Freq Couple
                    CplRbFreq.Checked = False
                    ' The coupling-off command is built from the Channel prefix. Couple.Freq and
                    ' FreqCpl are cleared together so the flag and the record agree.
                    AFG.SendCMD(Channel + "Freq:coup:mode off")
                    Couple.Freq = "OFF"
                    FreqCpl = False
                    AFG.Delay(200)
                Else  '-------Set Freq Couple
                    ' Coupling is refused when either channel shows waveform index 4 or 5, or when
                    ' either channel has any mode recorded: modulation, sweep or burst. Each
                    ' refusal shows a message and restores IsSendOK before exiting.
                    If CH1cobWaveform.SelectedIndex = 5 Or CH1cobWaveform.SelectedIndex = 4 Then
                        MessageBox.Show("NOISE and ARB does not support frequency coupling")
                        IsSendOK = True
                        Exit Sub
                    End If
                    If Ch1Mode <> 0 Or Ch2Mode <> 0 Then
                        MessageBox.Show("Modulation mode does not support frequency coupling")
                        IsSendOK = True
                        Exit Sub
                    End If
                    If CH2cobWaveform.SelectedIndex = 5 Or CH2cobWaveform.SelectedIndex = 4 Then
                        MessageBox.Show("NOISE and ARB does not support frequency coupling")
                        IsSendOK = True
                        Exit Sub
                    End If

                    ' Setting frequency coupling unchecks the track radio button. Ratio mode is
                    ' sent and FreqCpl is set before the range check below, so that check may have
                    ' to undo them.
                    CplRbFreq.Checked = True '--Freq couple Radiobutton on
                    CplRbTrack.Checked = False

                    AFG.SendCMD(Channel + "Freq:coup:mode ratio")
                    Couple.Freq = "Ratio"

                    FreqCpl = True
                    AFG.delay(200)

                    If TabControl1.SelectedIndex = 0 Then
                        ' If the other channel is a Ramp and the shown channel is above 1 MHz, the
                        ' coupling just set is undone with an off command. The other channel's
                        ' record and display are set to 1 MHz, and an error is shown. For example,
                        ' channel 1 at 2 MHz with channel 2 on Ramp leaves channel 2 at 1000000
                        ' with coupling off.
                        If ChannelTwo.Waveform = "Ramp" And ChannelOne.Freq > 1000000 Then  ' Set frequency to 1MHz when switching from Ramp 
                            ' FreqCpl was set True just above, so this undo block always runs when
                            ' the range test hits.
                            If FreqCpl = True Then
                                FreqCpl = False
                                Couple.Freq = "OFF"
                                AFG.SendCMD("sour1:freq:coup:mode off")
                                CplRbFreq.Checked = False
                            End If
                            ChannelTwo.Freq = 1000000
                            Ch2cobFreq.SelectedIndex = Ch1cobFreq.SelectedIndex
                            ' The other channel takes the shown channel's unit index and FreqUnit,
                            ' so 1 MHz is displayed in the same unit on both tabs.
                            Ch2FreqNum.Value = CDec(1000000.0 / FreqUnit)
                            FreqUnit2 = FreqUnit
                            IsSendOK = True
                            MessageBox.Show("Data Out Of Rang:Frequency.")
                            Exit Sub
                        End If
                    Else
                        If ChannelOne.Waveform = "Ramp" And ChannelTwo.Freq > 1000000 Then  ' Set frequency to 1MHz when switching from Ramp 
                            If FreqCpl = True Then
                                FreqCpl = False
                                Couple.Freq = "OFF"
                                AFG.SendCMD("sour2:freq:coup:mode off")
                                CplRbFreq.Checked = False
                            End If
                            ChannelOne.Freq = 1000000
                            Ch1cobFreq.SelectedIndex = Ch2cobFreq.SelectedIndex
                            Ch1FreqNum.Value = CDec(1000000.0 / FreqUnit2)
                            FreqUnit = FreqUnit2
                            IsSendOK = True
                            MessageBox.Show("Data Out Of Rang:Frequency.")
                            Exit Sub
                        End If
                    End If

                    ' The coupling ratio of 1 is sent only after the range check has passed.
                    ' Tracking coupling is then dropped in state, matching the radio button
                    ' cleared earlier.
                    AFG.SendCMD(Channel + "Freq:coup:ratio 1")
                    '--------Disable Track couple
                    TrackCpl = False
                    Couple.Track = "OFF"
                    ' The shown channel's frequency, unit index and number are copied onto the
                    ' other channel, so both channels read the same value under a 1:1 ratio.
                    If TabControl1.SelectedIndex = 0 Then
                        ChannelTwo.Freq = ChannelOne.Freq
                        Ch2cobFreq.SelectedIndex = Ch1cobFreq.SelectedIndex
                        Ch2FreqNum.Value = Ch1FreqNum.Value
                    Else
                        ChannelOne.Freq = ChannelTwo.Freq
                        Ch1cobFreq.SelectedIndex = Ch2cobFreq.SelectedIndex
                        Ch1FreqNum.Value = Ch2FreqNum.Value
                    End If
                    AFG.Delay(200)
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This handler has no body. Amplitude coupling changes are handled in CplRbAmpl_MouseClick.
    ''' </summary>
    Private Sub CplRbAmpl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CplRbAmpl.CheckedChanged

    End Sub

    ''' <summary>
    ''' Toggles amplitude coupling with the same Checked-from-flag pattern as frequency coupling.
    ''' Unlike frequency coupling, it performs no waveform or mode checks before enabling.
    ''' </summary>
    Private Sub CplRbAmpl_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CplRbAmpl.MouseClick
        Try
            CplRbAmpl.Checked = AmpCpl
            If IsSendOK = True Then
                IsSendOK = False
                If CplRbAmpl.Checked = True Then  '-------Cancel Amplitude Couple
                    CplRbAmpl.Checked = False
                    ' Turning amplitude coupling off sends the off command with the Channel prefix
                    ' and clears Couple.Ampl and AmpCpl.
                    AFG.SendCMD(Channel + "amp:coup:stat off")
                    Couple.Ampl = "OFF"
                    AmpCpl = False

                    AFG.Delay(200)
                Else                             '----Set Amplitude Couple
                    CplRbTrack.Checked = False
                    CplRbAmpl.Checked = True '--Amplitude couple Radiobutton on
                    ' Turning it on sends the state command, records ON and drops tracking
                    ' coupling, both in state and by unchecking the track radio button.
                    AFG.SendCMD(Channel + "amp:coup:stat on")
                    Couple.Ampl = "ON"
                    AmpCpl = True
                    '--------Disable Track couple

                    TrackCpl = False
                    Couple.Track = "OFF"

                    ' The shown tab's amplitude, unit index, amplitude number, offset and DC
                    ' number are copied onto the other channel, so both start equal once coupled.
                    If TabControl1.SelectedIndex = 0 Then
                        ChannelTwo.Ampl = ChannelOne.Ampl
                        Ch2cobAmpl.SelectedIndex = Ch1cobAmpl.SelectedIndex
                        Ch2AmplNum.Value = Ch1AmplNum.Value
                        ChannelTwo.Offset = ChannelOne.Offset
                        Ch2DCNum.Value = Ch1DCNum.Value

                    Else
                        ChannelOne.Ampl = ChannelTwo.Ampl
                        Ch1cobAmpl.SelectedIndex = Ch2cobAmpl.SelectedIndex
                        Ch1AmplNum.Value = Ch2AmplNum.Value
                        ChannelOne.Offset = ChannelTwo.Offset
                        Ch1DCNum.Value = Ch2DCNum.Value
                    End If
                    AFG.Delay(200)
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This handler has no body. The track radio button is changed by the coupling handlers above.
    ''' </summary>
    Private Sub CplRbTrack_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CplRbTrack.CheckedChanged

    End Sub

End Class
