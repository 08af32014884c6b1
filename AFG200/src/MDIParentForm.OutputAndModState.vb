' Click and CheckedChanged handlers on the main form that switch instrument settings by sending
' text commands through AFG.SendCMD: channel outputs, the sync source, a supply voltage and its
' output, and the modulation and sweep modes. Every handler is gated by the shared IsSendOK flag,
' which is cleared before sending and set back at the end or in the Catch, so any handler entered
' while it is False returns without sending. Paired ON/OFF buttons keep their state in their Text:
' only the button with empty Text acts, and acting fills its own Text and empties its partner's.
' For the mode buttons, TabControl1's selected tab chooses channel 1 (index 0) or channel 2 (any
' other index), and Ch1Mode/Ch2Mode record each channel's active mode.
Partial Public Class MDIParentForm
    Inherits Form

    ''' <summary>
    ''' Three radio buttons pick the voltage sent with Vset. CheckedChanged is raised both for the
    ''' button being unchecked and for the one being checked, and the Checked test lets only the
    ''' newly selected one send. Example: moving from PowerRB0 to PowerRB1 raises both handlers, but
    ''' only PowerRB1's sends "Vset 3.3Vdc".
    ''' </summary>
    Private Sub PowerRB0_CheckedChanged(sender As Object, e As EventArgs) Handles PowerRB0.CheckedChanged
        Try
            If IsSendOK Then
                IsSendOK = False
                If PowerRB0.Checked Then
                    AFG.SendCMD("Vset 2.5Vdc")
                    ' The AFG.Delay(200) pause runs while IsSendOK is still False, so no other
                    ' guarded handler can send until it ends.
                    AFG.Delay(200)
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            ' Restoring IsSendOK here matters: without it one failed send would leave the flag
            ' False and every guarded handler in this form would silently do nothing from then on.
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as PowerRB0, for the 3.3 V level.
    ''' </summary>
    Private Sub PowerRB1_CheckedChanged(sender As Object, e As EventArgs) Handles PowerRB1.CheckedChanged
        Try
            If IsSendOK Then
                IsSendOK = False
                If PowerRB1.Checked Then
                    AFG.SendCMD("Vset 3.3Vdc")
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
    ''' Same pattern for the 5 V level. All three level buttons are disabled by
    ''' OutputbutPowerOFF_Click and enabled by OutputbutPowerON_Click, so the user can pick a level
    ''' only while the power output shows ON.
    ''' </summary>
    Private Sub PowerRB2_CheckedChanged(sender As Object, e As EventArgs) Handles PowerRB2.CheckedChanged
        Try
            If IsSendOK Then
                IsSendOK = False
                If PowerRB2.Checked Then
                    AFG.SendCMD("Vset 5Vdc")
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
    ''' Turns channel 1 output off. ChannelOne.Output is updated together with the buttons, so it
    ''' mirrors what was last sent.
    ''' </summary>
    Private Sub OutputbutCH1OFF_Click(sender As Object, e As EventArgs) Handles OutputbutCH1OFF.Click
        Try
            If IsSendOK Then
                IsSendOK = False
                ' An empty Text means this side is not the current state. A click on a button that
                ' already shows "OFF" passes the guard but sends nothing.
                If OutputbutCH1OFF.Text = "" Then
                    AFG.SendCMD("outp1 off")
                    OutputbutCH1OFF.BackColor = Drawing.Color.SlateGray  '背景颜色
                    OutputbutCH1OFF.Text = "OFF"
                    ChannelOne.Output = "OFF"
                    ' Emptying the ON button's Text is what makes it the button that can act on
                    ' the next click.
                    OutputbutCH1ON.BackColor = Drawing.Color.White  '背景颜色
                    OutputbutCH1ON.Text = ""
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Channel 2 counterpart of OutputbutCH1OFF_Click, kept in ChannelTwo.Output.
    ''' </summary>
    Private Sub OutputbutCH2OFF_Click(sender As Object, e As EventArgs) Handles OutputbutCH2OFF.Click
        Try
            If IsSendOK Then
                IsSendOK = False
                If OutputbutCH2OFF.Text = "" Then
                    AFG.SendCMD("outp2 off")
                    OutputbutCH2OFF.BackColor = Drawing.Color.SlateGray  '背景颜色
                    OutputbutCH2OFF.Text = "OFF"
                    ChannelTwo.Output = "OFF"
                    OutputbutCH2ON.BackColor = Drawing.Color.White  '背景颜色
                    OutputbutCH2ON.Text = ""
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Together with OutputbutCH2OFF_Click this forms a two-button toggle. Its only state is the
    ''' two Text values, so they must always be set as a pair.
    ''' </summary>
    Private Sub OutputbutCH2ON_Click(sender As Object, e As EventArgs) Handles OutputbutCH2ON.Click
        Try
            If IsSendOK Then
                IsSendOK = False
                If OutputbutCH2ON.Text = "" Then
                    AFG.SendCMD("outp2 on")
                    OutputbutCH2ON.BackColor = Drawing.Color.DeepSkyBlue  '背景颜色
                    OutputbutCH2ON.Text = "ON"
                    ChannelTwo.Output = "ON"
                    OutputbutCH2OFF.BackColor = Drawing.Color.White
                    OutputbutCH2OFF.Text = ""
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Chooses channel 1 as the sync output source. This handler and OutputbutSYNCCH2_Click each
    ''' empty the other's Text.
    ''' </summary>
    Private Sub OutputbutSYNCCH1_Click(sender As Object, e As EventArgs) Handles OutputbutSYNCCH1.Click
        Try
            If IsSendOK Then
                IsSendOK = False
                If OutputbutSYNCCH1.Text = "" Then
                    AFG.SendCMD("outp:sync:sour CH1")
                    OutputbutSYNCCH1.BackColor = Drawing.Color.DeepSkyBlue  '背景颜色
                    OutputbutSYNCCH1.Text = "CH1"
                    ChannelOne.SYNCSour = "CH1"
                    OutputbutSYNCCH2.BackColor = Drawing.Color.White  '背景颜色
                    OutputbutSYNCCH2.Text = ""
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
    Private Sub OutputbutSYNCCH2_Click(sender As Object, e As EventArgs) Handles OutputbutSYNCCH2.Click
        Try
            If IsSendOK Then
                IsSendOK = False
                If OutputbutSYNCCH2.Text = "" Then
                    AFG.SendCMD("outp:sync:sour CH2")
                    OutputbutSYNCCH2.BackColor = Drawing.Color.DeepSkyBlue  '背景颜色
                    OutputbutSYNCCH2.Text = "CH2"
                    ' Both sync buttons write ChannelOne.SYNCSour, so that one field holds the
                    ' sync source whichever channel is chosen.
                    ChannelOne.SYNCSour = "CH2"
                    OutputbutSYNCCH1.BackColor = Drawing.Color.White  '背景颜色
                    OutputbutSYNCCH1.Text = ""
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Switches the supply output off and disables the three voltage radio buttons, so no Vset can
    ''' be chosen while it is off.
    ''' </summary>
    Private Sub OutputbutPowerOFF_Click(sender As Object, e As EventArgs) Handles OutputbutPowerOFF.Click
        Try
            If IsSendOK Then
                IsSendOK = False
                If OutputbutPowerOFF.Text = "" Then
                    AFG.SendCMD("vout off")
                    OutputbutPowerOFF.BackColor = Drawing.Color.SlateGray  '背景颜色
                    OutputbutPowerOFF.Text = "OFF"
                    OutputbutPowerON.BackColor = Drawing.Color.White  '背景颜色
                    OutputbutPowerON.Text = ""
                    PowerRB0.Enabled = False
                    PowerRB1.Enabled = False
                    PowerRB2.Enabled = False
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Switches the supply output on and enables the voltage radio buttons again. The voltage level
    ''' itself is not re-sent here.
    ''' </summary>
    Private Sub OutputbutPowerON_Click(sender As Object, e As EventArgs) Handles OutputbutPowerON.Click
        Try
            If IsSendOK Then
                IsSendOK = False
                If OutputbutPowerON.Text = "" Then
                    AFG.SendCMD("vout on")
                    OutputbutPowerON.BackColor = Drawing.Color.DeepSkyBlue  '背景颜色
                    OutputbutPowerON.Text = "ON"
                    OutputbutPowerOFF.BackColor = Drawing.Color.White  '背景颜色
                    OutputbutPowerOFF.Text = ""
                    PowerRB0.Enabled = True
                    PowerRB1.Enabled = True
                    PowerRB2.Enabled = True
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Turns modulation off for the channel of the selected tab. The command is built by inserting
    ''' Mod1.State or Mod2.State between "sour1:"/"sour2:" and ":stat OFF", so it targets whichever
    ''' modulation type that object holds.
    ''' </summary>
    Private Sub ModbutStatOFF_Click(sender As Object, e As EventArgs) Handles ModbutStatOFF.Click
        Try
            If IsSendOK Then
                IsSendOK = False
                If ModbutStatOFF.Text = "" Then   '状态为ON 则用OFF
                    If TabControl1.SelectedIndex = 0 Then
                        AFG.SendCMD("sour1:" & Mod1.State & ":stat OFF")
                        ModbutStatOFF.Text = "OFF"
                        ModbutStatOFF.BackColor = Drawing.Color.SlateGray  '背景颜色
                        ModbutstatON.Text = ""
                        ModbutstatON.BackColor = Drawing.Color.White   '背景颜色
                        AFG.Delay(200)
                        ' With the mode back to 0, the tracking copy (TrackMod1, run only when
                        ' TrackCpl is set) works from the new state.
                        Ch1Mode = 0
                        If TrackCpl Then TrackMod1()
                        ' The phase control is enabled again unless waveform index 1 or 3 is
                        ' selected. Those two indices leave it as it was.
                        If Not (CH1cobWaveform.SelectedIndex = 1 Or CH1cobWaveform.SelectedIndex = 3) Then
                            Ch1PhaseNum.Enabled = True
                        End If
                    Else
                        AFG.SendCMD("sour2:" & Mod2.State & ":stat OFF")
                        ModbutStatOFF.Text = "OFF"
                        ModbutStatOFF.BackColor = Drawing.Color.SlateGray  '背景颜色
                        ModbutstatON.Text = ""
                        ModbutstatON.BackColor = Drawing.Color.White  '背景颜色
                        AFG.Delay(200)
                        Ch2Mode = 0
                        If TrackCpl Then TrackMod2()
                        If Not (CH2cobWaveform.SelectedIndex = 1 Or CH2cobWaveform.SelectedIndex = 3) Then
                            Ch2PhaseNum.Enabled = True
                        End If
                    End If
                    ' ModPanel is disabled after either channel branch, but only when an OFF
                    ' command was actually sent.
                    ModPanel.Enabled = False
                End If
                Cursor = Cursors.Default
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Turns modulation on for the channel of the selected tab. It first checks the waveform
    ''' against the modulation type, then takes over from sweep or burst, then sends the ON command
    ''' and records the mode.
    ''' </summary>
    Private Sub ModbutstatON_Click(sender As Object, e As EventArgs) Handles ModbutstatON.Click
        Try
            If IsSendOK Then
                IsSendOK = False
                Cursor = Cursors.WaitCursor

                If ModbutstatON.Text = "" Then '状态为OFF则用ON
                    If TabControl1.SelectedIndex = 0 Then
                        ' Allowed combinations: waveform index 3 rejects modulation types 1 and 2,
                        ' index 4 accepts only type 4, index 5 accepts only type 0, and any other
                        ' index passes. Example: waveform 4 with type 0 shows the message and
                        ' sends nothing.
                        Select Case CH1cobWaveform.SelectedIndex
                            Case 3
                                If ModcobType.SelectedIndex = 1 Or ModcobType.SelectedIndex = 2 Then
                                    ' Exit Sub skips the restore at the end of the method, so each
                                    ' rejection must set IsSendOK and the cursor back itself or
                                    ' later handlers stay blocked.
                                    IsSendOK = True
                                    Cursor = Cursors.Default
                                    MessageBox.Show("Modulation function can not be performed under current setting.")
                                    Exit Sub
                                End If
                            Case 4
                                If Not ModcobType.SelectedIndex = 4 Then
                                    IsSendOK = True
                                    Cursor = Cursors.Default
                                    MessageBox.Show("Modulation function can not be performed under current setting.")
                                    Exit Sub
                                End If
                            Case 5
                                If Not ModcobType.SelectedIndex = 0 Then
                                    IsSendOK = True
                                    Cursor = Cursors.Default
                                    MessageBox.Show("Modulation function can not be performed under current setting.")
                                    Exit Sub
                                End If
                        End Select
                        ' Ch1Mode holds the channel 1 mode: 0 none, 1 modulation, 2 sweep, 3
                        ' burst. Turning modulation on replaces sweep or burst, so their buttons
                        ' and panels are set back to OFF. On this path only the sync mode command
                        ' is sent, not a sweep or burst stat OFF.
                        If Ch1Mode = 2 Then   '之前开了扫频
                            SweepbutStatOFF.BackColor = Drawing.Color.SlateGray   '背景颜色
                            SweepbutStatOFF.Text = "OFF"
                            SweepbutStatON.BackColor = Drawing.Color.White   '背景颜色
                            SweepbutStatON.Text = ""
                            SweepPanel.Enabled = False
                            Ch1FreqNum.Enabled = True
                            Ch1cobFreq.Enabled = True
                            AFG.SendCMD("OUTP1:SYNC:MODE CARR")
                            AFG.Delay(200)
                        ElseIf Ch1Mode = 3 Then  '之前开了扫追
                            BurstbutStatOFF.Text = "OFF"
                            BurstbutStatOFF.BackColor = Drawing.Color.SlateGray   '背景颜色
                            BurstbutStatON.Text = ""
                            BurstbutStatON.BackColor = Drawing.Color.White   '背景颜色
                            BurstPanel.Enabled = False
                        End If
                        ' The ON command is sent only after the waveform check has passed and the
                        ' sweep or burst controls have been cleared.
                        AFG.SendCMD("sour1:" & Mod1.State & ":stat ON")
                        ModbutstatON.Text = "ON"
                        ModbutstatON.BackColor = Drawing.Color.DeepSkyBlue  '背景颜色
                        ModbutStatOFF.Text = ""
                        ModbutStatOFF.BackColor = Drawing.Color.White   '背景颜色
                        AFG.Delay(200)

                        ' Ch1Mode is set only after the ON command, so a failed send leaves the
                        ' earlier mode recorded.
                        Ch1Mode = 1

                        ' LoadMod1 and then TrackMod1 run only after Ch1Mode is 1, so both see the
                        ' new mode.
                        LoadMod1()
                        If TrackCpl Then TrackMod1()
                    Else
                        ' Channel 2 applies the same waveform rules and mode hand-over as channel
                        ' 1, using Ch2Mode and the CH2 controls.
                        Select Case CH2cobWaveform.SelectedIndex
                            ' Same rule table as the channel 1 check above.
                            Case 3
                                If ModcobType.SelectedIndex = 1 Or ModcobType.SelectedIndex = 2 Then
                                    IsSendOK = True
                                    Cursor = Cursors.Default
                                    MessageBox.Show("Modulation function can not be performed under current setting.")
                                    Exit Sub
                                End If
                            Case 4
                                If Not ModcobType.SelectedIndex = 4 Then
                                    IsSendOK = True
                                    Cursor = Cursors.Default
                                    MessageBox.Show("Modulation function can not be performed under current setting.")
                                    Exit Sub
                                End If
                            Case 5
                                If Not ModcobType.SelectedIndex = 0 Then
                                    IsSendOK = True
                                    Cursor = Cursors.Default
                                    MessageBox.Show("Modulation function can not be performed under current setting.")
                                    Exit Sub
                                End If
                        End Select
                        ' Same sweep hand-over as channel 1, sending the OUTP2 sync mode command.
                        If Ch2Mode = 2 Then   '之前开了扫频
                            SweepbutStatOFF.BackColor = Drawing.Color.SlateGray   '背景颜色
                            SweepbutStatOFF.Text = "OFF"
                            SweepbutStatON.BackColor = Drawing.Color.White   '背景颜色
                            SweepbutStatON.Text = ""
                            SweepPanel.Enabled = False
                            Ch2FreqNum.Enabled = True
                            Ch2cobFreq.Enabled = True
                            AFG.SendCMD("OUTP2:SYNC:MODE CARR")
                            AFG.Delay(200)
                        ElseIf Ch2Mode = 3 Then  '之前开了扫追
                            BurstbutStatOFF.Text = "OFF"
                            BurstbutStatOFF.BackColor = Drawing.Color.SlateGray   '背景颜色
                            BurstbutStatON.Text = ""
                            BurstbutStatON.BackColor = Drawing.Color.White   '背景颜色
                            BurstPanel.Enabled = False
                        End If
                        ' Channel 2 ON command, built from Mod2.State.
                        AFG.SendCMD("sour2:" & Mod2.State & ":stat ON")
                        ModbutstatON.Text = "ON"
                        ModbutstatON.BackColor = Drawing.Color.DeepSkyBlue  '背景颜色
                        ModbutStatOFF.Text = ""
                        ModbutStatOFF.BackColor = Drawing.Color.White   '背景颜色
                        AFG.Delay(200)
                        ' Ch2Mode is set only after the ON command, so a failed send keeps the
                        ' earlier mode.
                        Ch2Mode = 1
                        ' LoadMod2 and TrackMod2 run after Ch2Mode is 1, as on channel 1.
                        LoadMod2()
                        If TrackCpl Then TrackMod2()
                    End If
                    ' ModPanel is enabled only when an ON command was sent.
                    ModPanel.Enabled = True
                End If

                ' This block sits outside the Text check, so frequency coupling is cleared on
                ' every guarded click, even one on a button that already shows ON. FreqCpl,
                ' Couple.Freq and CplRbFreq are reset together, and IsSendOK is still False when
                ' CplRbFreq changes.
                If FreqCpl Then   '频率的操作方式不一样
                    FreqCpl = False
                    Couple.Freq = "OFF"
                    CplRbFreq.Checked = False
                End If
                Cursor = Cursors.Default
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            Cursor = Cursors.Default
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Turns sweep off for the channel of the selected tab. It resets that channel's mode to 0 and
    ''' enables the frequency controls again, the same controls ModbutstatON_Click enables when it
    ''' replaces a sweep.
    ''' </summary>
    Private Sub SweepbutStatOFF_Click(sender As Object, e As EventArgs) Handles SweepbutStatOFF.Click
        Try
            If IsSendOK Then
                IsSendOK = False
                If SweepbutStatOFF.Text = "" Then   '状态为ON 则用OFF
                    If TabControl1.SelectedIndex = 0 Then
                        ' The sweep is stopped before the sync mode is set to CARR, and each
                        ' command is followed by its own 200 pause.
                        AFG.SendCMD("sour1:sweep:stat OFF")
                        AFG.Delay(200)
                        AFG.SendCMD("OUTP1:SYNC:MODE CARR")
                        AFG.Delay(200)
                        SweepbutStatOFF.BackColor = Drawing.Color.SlateGray   '背景颜色
                        SweepbutStatOFF.Text = "OFF"
                        SweepbutStatON.BackColor = Drawing.Color.White   '背景颜色
                        SweepbutStatON.Text = ""
                        Ch1Mode = 0
                        ' Same phase rule as ModbutStatOFF_Click: waveform indices 1 and 3 leave
                        ' Ch1PhaseNum as it was.
                        If Not (CH1cobWaveform.SelectedIndex = 1 Or CH1cobWaveform.SelectedIndex = 3) Then
                            Ch1PhaseNum.Enabled = True
                        End If
                        Ch1FreqNum.Enabled = True
                        Ch1cobFreq.Enabled = True
                    Else
                        ' Channel 2 version of the same two-command sequence.
                        AFG.SendCMD("sour2:sweep:stat OFF")
                        AFG.Delay(200)
                        AFG.SendCMD("OUTP2:SYNC:MODE CARR")
                        AFG.Delay(200)
                        SweepbutStatOFF.BackColor = Drawing.Color.SlateGray   '背景颜色
                        SweepbutStatOFF.Text = "OFF"
                        SweepbutStatON.BackColor = Drawing.Color.White   '背景颜色
                        SweepbutStatON.Text = ""
                        Ch2Mode = 0
                        If Not (CH2cobWaveform.SelectedIndex = 1 Or CH2cobWaveform.SelectedIndex = 3) Then
                            Ch2PhaseNum.Enabled = True
                        End If
                        Ch2FreqNum.Enabled = True
                        Ch2cobFreq.Enabled = True
                    End If
                    ' SweepPanel is disabled only when an OFF command was sent.
                    SweepPanel.Enabled = False
                End If

                Cursor = Cursors.Default

                ' Sweep tracking sits outside the Text check, so it runs on every guarded click
                ' while TrackCpl is set, even when the sweep was already off and nothing was sent.
                If TabControl1.SelectedIndex = 0 Then
                    If TrackCpl Then TrackSweep1()
                Else
                    If TrackCpl Then TrackSweep2()
                End If


                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
