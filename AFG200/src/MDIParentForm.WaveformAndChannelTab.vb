' These form handlers link the burst trigger-source box, the channel 1 waveform box and the
' channel tabs to commands sent through AFG. Each one does its work only while the shared IsSendOK
' flag is True. It clears the flag while it runs, so that handlers raised by its own control
' updates, if they check the flag, skip their sends, and it sets the flag back on every exit, the
' Catch included. The channel tab handler sets the Channel prefix and restores the mode indicators
' that the other handlers rely on. Burst1/Burst2, ChannelOne/ChannelTwo and Couple keep the last
' accepted settings, which are used to revert a rejected choice and to mirror channel 1 to channel
' 2 under tracking coupling.
Imports System.IO.Ports
Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

    '*****************************************************************************************************************************
    '****************************************************FRAME RIGHT DOWN*********************************************************
    '*****************************************************************************************************************************

#Region "BURST"
    '----------------------------------------------------SELECTEDINDEXCHANGED---------------------------------------------------
    Private Sub BurstcobSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BurstcobSource.SelectedIndexChanged
        ' Applies a new burst trigger source to the channel whose tab is shown. Index 0 selects
        ' immediate triggering, 1 manual triggering and 2 an infinite cycle count. For 0 and 1 the
        ' handler reads the period and/or delay back from the instrument and shows them, so the
        ' spin boxes match what the instrument now holds.
        Dim per As String
        Dim del As String
        Try
            ' If the flag is False, the whole change is ignored. This happens when the box is
            ' changed by code during another handler's work.
            If IsSendOK = True Then
                IsSendOK = False
                Select Case BurstcobSource.SelectedIndex
                    Case 0 'INT
                        BurstbutTrigger.Visible = False
                        BurstnumCycle.Enabled = True
                        If (TabControl1.SelectedIndex = 0) Then
                            AFG.SendCMD("sour1:burst:trig:sour IMM")
                            Burst1.Source = "IMM"
                            ' When leaving infinite mode, the instrument still holds an INF cycle
                            ' count, so the finite count from the spin box is sent again before
                            ' the marker is cleared. If Infinite is already empty, nothing is
                            ' sent.
                            If Burst1.Infinite <> "" Then AFG.SendCMD("sour1:burst:ncyc " & BurstnumCycle.Value.ToString(cultureFormat))
                            Burst1.Infinite = ""
                            BurstnumPeriod.Enabled = True
                            BurstcobPeriod.Enabled = True
                            BurstnumDelay.Enabled = True
                            BurstcobDelay.Enabled = True
                            'Period
                            AFG.Delay(100)
                            ' AFG.Delay(100) separates the source command from this query, and
                            ' each query from the next step.
                            AFG.SendQuery("sour1:burst:int:per?", per)
                            ' The unit box is fixed to index 2 (seconds) before the number is
                            ' written, so the read-back period is always shown in seconds,
                            ' whatever the user had picked. The box's own handler does not run
                            ' while sending is off, so its decimal places and factor are set here
                            ' with it.
                            BurstcobPeriod.SelectedIndex = 2
                            BurstnumPeriod.DecimalPlaces = 6
                            burPerUnit = 1
                            ' Val takes the leading number of the reply and yields 0 if there is
                            ' none. A value outside the spin box's Minimum and Maximum raises an
                            ' ArgumentOutOfRangeException, which ends in the Catch with the flag
                            ' reopened.
                            BurstnumPeriod.Value = Val(per)
                            Burst1.Period = Val(per)
                            'Delay
                            AFG.Delay(100)
                            AFG.SendQuery("sour1:burst:trig:del?", del)
                            ' The delay unit box is fixed the same way as the period box, at index
                            ' 3 with nine decimal places and a factor of 1. This lets the
                            ' read-back delay go in unscaled.
                            BurstcobDelay.SelectedIndex = 3
                            BurstnumDelay.DecimalPlaces = 9
                            burDelUnit = 1
                            BurstnumDelay.Value = Val(del)
                            Burst1.Delay = Val(del)
                            AFG.Delay(100)
                        Else
                            ' This is the same sequence for channel 2, with the sour2 prefix and
                            ' the Burst2 record.
                            AFG.SendCMD("sour2:burst:trig:sour IMM")
                            Burst2.Source = "IMM"
                            If Burst2.Infinite <> "" Then AFG.SendCMD("sour2:burst:ncyc " & BurstnumCycle.Value.ToString(cultureFormat))
                            Burst2.Infinite = ""
                            BurstnumPeriod.Enabled = True
                            BurstcobPeriod.Enabled = True
                            BurstnumDelay.Enabled = True
                            BurstcobDelay.Enabled = True
                            AFG.Delay(100)
                            AFG.SendQuery("sour2:burst:int:per?", per)
                            BurstcobPeriod.SelectedIndex = 2
                            BurstnumPeriod.DecimalPlaces = 6
                            burPerUnit = 1
                            BurstnumPeriod.Value = Val(per)
                            Burst2.Period = Val(per)
                            AFG.Delay(100)
                            AFG.SendQuery("sour2:burst:trig:del?", del)
                            BurstcobDelay.SelectedIndex = 3
                            BurstnumDelay.DecimalPlaces = 9
                            burDelUnit = 1
                            BurstnumDelay.Value = Val(del)
                            Burst2.Delay = Val(del)
                            AFG.Delay(100)
                        End If
                    ' With a manual source, only the delay is read back. The period controls are
                    ' disabled and keep whatever they last showed.
                    Case 1
                        BurstnumCycle.Enabled = True
                        ' The manual trigger button is visible only in this case; the other two
                        ' sources hide it.
                        BurstbutTrigger.Visible = True
                        If (TabControl1.SelectedIndex = 0) Then
                            AFG.SendCMD("sour1:burst:trig:sour man")
                            Burst1.Source = "MAN"
                            If Burst1.Infinite <> "" Then AFG.SendCMD("sour1:burst:ncyc " & BurstnumCycle.Value.ToString(cultureFormat))
                            Burst1.Infinite = ""
                            BurstnumPeriod.Enabled = False
                            BurstcobPeriod.Enabled = False
                            BurstnumDelay.Enabled = True
                            BurstcobDelay.Enabled = True
                            AFG.Delay(100)
                            ' The short header form "burs" is used here, while the immediate case
                            ' spells out "burst".
                            AFG.SendQuery("sour1:burs:trig:del?", del)
                            BurstcobDelay.SelectedIndex = 3
                            BurstnumDelay.DecimalPlaces = 9
                            burDelUnit = 1
                            BurstnumDelay.Value = Val(del)
                            Burst1.Delay = Val(del)
                            AFG.Delay(100)
                        Else
                            AFG.SendCMD("sour2:burst:trig:sour man")
                            Burst2.Source = "MAN"
                            If Burst2.Infinite <> "" Then AFG.SendCMD("sour2:burst:ncyc " & BurstnumCycle.Value.ToString(cultureFormat))
                            Burst2.Infinite = ""
                            BurstnumPeriod.Enabled = False
                            BurstcobPeriod.Enabled = False
                            BurstnumDelay.Enabled = True
                            BurstcobDelay.Enabled = True
                            AFG.Delay(100)
                            AFG.SendQuery("sour2:burs:trig:del?", del)
                            BurstcobDelay.SelectedIndex = 3
                            BurstnumDelay.DecimalPlaces = 9
                            burDelUnit = 1
                            BurstnumDelay.Value = Val(del)
                            Burst2.Delay = Val(del)
                            AFG.Delay(100)
                        End If
                    ' The infinite case sends no trigger-source command and no queries. It only
                    ' sets the cycle count to INF and disables the cycle box, so the finite count
                    ' stays in the box for a later switch back.
                    Case 2
                        BurstbutTrigger.Visible = False
                        BurstnumCycle.Enabled = False
                        ' The target comes from the Channel prefix, which the tab handler sets to
                        ' "Source1:" or "Source2:", not from a literal prefix. The command then
                        ' becomes, for example, "Source1:burst:ncyc INF".
                        AFG.SendCMD(Channel & "burst:ncyc INF")
                        If (TabControl1.SelectedIndex = 0) Then
                            ' The record's Source is set to "MAN" locally. Infinite = "INF" is the
                            ' marker that cases 0 and 1 test when they decide to resend the finite
                            ' count.
                            Burst1.Source = "MAN"
                            Burst1.Infinite = "INF"
                        Else
                            Burst2.Source = "MAN"
                            Burst2.Infinite = "INF"
                        End If
                        BurstnumPeriod.Enabled = False
                        BurstcobPeriod.Enabled = False
                        BurstnumDelay.Enabled = True
                        BurstcobDelay.Enabled = True
                        AFG.Delay(100)
                End Select
                ' When tracking coupling is on, only the routine for the shown channel is called,
                ' after the local record has been updated.
                If (TabControl1.SelectedIndex = 0) Then
                    If TrackCpl Then
                        Call TrackBurst1()
                    End If
                Else
                    If TrackCpl Then
                        Call TrackBurst2()
                    End If
                End If

                IsSendOK = True
            End If
        Catch ex As Exception
            ' The flag is reopened here because otherwise every guarded handler would stay idle
            ' after the first error.
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region
#Region "WaveformSelect"
    ''' <summary>
    ''' Handles a new waveform choice for channel 1. It first clamps the frequency to the chosen
    ''' waveform's range, then rejects waveforms that the active modulation, sweep or burst mode
    ''' cannot use. After that it sends the waveform, sets the controls, mirrors the result to
    ''' channel 2 under tracking, and refreshes the amplitude and drawings.
    ''' </summary>
    Private Sub CH1cobWaveform_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CH1cobWaveform.SelectedIndexChanged
        Dim waveform As String = ""
        Dim freq As String = ""
        Try
            ' This clamp sits outside the IsSendOK guard, so it also runs when the waveform box is
            ' changed by code while the flag is False.
            Select Case CH1cobWaveform.SelectedIndex
                ' Ramp sets a ceiling that depends on the frequency unit index. Each index's cap
                ' is a thousandth of the one before: index 3 caps at 1000 and index 4 at 1, the
                ' same limit expressed in successive units.
                Case 2
                    Select Case Ch1cobFreq.SelectedIndex
                        Case 0
                            If CDbl(Ch1FreqNum.Value) > 1000000000000 Then
                                Ch1FreqNum.Value = 1000000000000
                            End If
                        Case 1
                            If CDbl(Ch1FreqNum.Value) > 1000000000 Then
                                Ch1FreqNum.Value = 1000000000
                            End If
                        Case 2
                            If CDbl(Ch1FreqNum.Value) > 1000000 Then
                                Ch1FreqNum.Value = 1000000
                            End If
                        Case 3
                            If CDbl(Ch1FreqNum.Value) > 1000 Then
                                Ch1FreqNum.Value = 1000
                            End If
                        Case 4
                            If Ch1FreqNum.Value > 1 Then
                                Ch1FreqNum.Value = 1
                            End If
                    End Select
                ' Pulse sets a floor instead. Values below it are raised, from 500 at index 0 down
                ' to 5E-10 at index 4, each a thousandth of the previous one.
                Case 3
                    Select Case Ch1cobFreq.SelectedIndex
                        Case 0
                            If Ch1FreqNum.Value < 500 Then
                                Ch1FreqNum.Value = 500
                            End If
                        Case 1
                            If CDbl(Ch1FreqNum.Value) < 0.5 Then
                                Ch1FreqNum.Value = 0.5
                            End If
                        Case 2
                            If CDbl(Ch1FreqNum.Value) < 0.0005 Then
                                Ch1FreqNum.Value = 0.0005
                            End If
                        Case 3
                            ' 5 * 10 ^ -7 is computed as the Double 5E-07. It is converted to
                            ' Decimal when assigned to the spin box.
                            If CDbl(Ch1FreqNum.Value) < 5 * 10 ^ -7 Then
                                Ch1FreqNum.Value = 5 * 10 ^ -7
                            End If
                        Case 4
                            If CDbl(Ch1FreqNum.Value) < 5 * 10 ^ -10 Then
                                Ch1FreqNum.Value = 5 * 10 ^ -10
                            End If
                    End Select
            End Select
            If IsSendOK = True Then
                IsSendOK = False
                ' Ch1Mode mirrors TabControl2 for channel 1: 0 means nothing is active, 1
                ' modulation, 2 sweep and 3 burst. Waveform indexes are 0 sine, 1 square, 2 ramp,
                ' 3 pulse, 4 noise and 5 user.
                Select Case Ch1Mode
                    Case 0
                    Case 1
                        ' In modulation mode, pulse is refused for modulation types 1 and 2, noise
                        ' is allowed only with type 4, and user only with type 0. Cases 0 and 4 of
                        ' Ch1Mode impose no rule.
                        If ((CH1cobWaveform.SelectedIndex = 3) And (ModcobType.SelectedIndex = 1 Or ModcobType.SelectedIndex = 2)) Then
                            ' Restoring the stored text puts the previous waveform back in the
                            ' box. If this changes the index and re-raises this event, the nested
                            ' call finds the flag still False and only runs the clamp.
                            CH1cobWaveform.Text = ChannelOne.Waveform
                            ' The flag is reopened before the message and Exit Sub, because the
                            ' early exit skips the reset at the end of the guarded block.
                            IsSendOK = True
                            MessageBox.Show("Modulation function can not be performed under current setting.")
                            Exit Sub
                        End If
                        If ((CH1cobWaveform.SelectedIndex = 4) And (ModcobType.SelectedIndex <> 4)) Then
                            CH1cobWaveform.Text = ChannelOne.Waveform
                            IsSendOK = True
                            MessageBox.Show("Modulation function can not be performed under current setting.")
                            Exit Sub
                        End If
                        If ((CH1cobWaveform.SelectedIndex = 5) And (ModcobType.SelectedIndex <> 0)) Then
                            CH1cobWaveform.Text = ChannelOne.Waveform
                            IsSendOK = True
                            MessageBox.Show("Modulation function can not be performed under current setting.")
                            Exit Sub
                        End If
                    Case 2
                        ' Sweep mode refuses noise, pulse and user waveforms; other choices fall
                        ' through unchecked.
                        If (CH1cobWaveform.SelectedIndex = 4 Or CH1cobWaveform.SelectedIndex = 3 Or CH1cobWaveform.SelectedIndex = 5) Then
                            CH1cobWaveform.Text = ChannelOne.Waveform
                            IsSendOK = True
                            MessageBox.Show("Sweep function can not be performed under current setting.")
                            Exit Sub
                        End If
                    Case 3
                        ' Burst mode refuses the same three waveforms as sweep.
                        If (CH1cobWaveform.SelectedIndex = 4 Or CH1cobWaveform.SelectedIndex = 3 Or CH1cobWaveform.SelectedIndex = 5) Then
                            CH1cobWaveform.Text = ChannelOne.Waveform
                            IsSendOK = True
                            MessageBox.Show("Burst function can not be performed under current setting.")
                            Exit Sub
                        End If
                    Case 4
                End Select
                Select Case CH1cobWaveform.SelectedIndex
                    Case 0
                        ' The literal "source1" is used instead of Channel, so channel 1 receives
                        ' the waveform whichever tab is shown.
                        Call SendWaveform("source1", "sin")
                        Call AbleSine1()
                    Case 1
                        Call SendWaveform("source1", "square")
                        Call AbleSquare1()
                        ' The same spin box holds the duty, the symmetry or the pulse width. Each
                        ' branch therefore reloads it from the stored value for the new waveform,
                        ' not from what it last showed.
                        ch1DutySymmNum.Value = ChannelOne.SquDuty
                        ch1Duty = ChannelOne.SquDuty
                    Case 2
                        Call SendWaveform("source1", "ramp")
                        Call AbleRamp1()
                        ch1DutySymmNum.Value = ChannelOne.RampSYMM
                        ch1Symm = ChannelOne.RampSYMM
                    Case 3
                        Call SendWaveform("source1", "pulse")
                        Call AblePulse1()
                        ' Pulse width is stored unscaled and divided by WidthUnit1 for display.
                        ' For example, 0.002 with WidthUnit1 = 0.001 shows 2.
                        ch1DutySymmNum.Value = ChannelOne.PulseWidth / WidthUnit1
                    Case 4
                        Call SendWaveform("source1", "noise")
                        Call AbleNoise1()
                        ' Noise disables the frequency controls. The later re-enable step skips
                        ' index 4, so they stay off.
                        Ch1FreqNum.Enabled = False
                        Ch1cobFreq.Enabled = False
                    Case 5
                        Call SendWaveform("source1", "user")
                        Call AbleARB1()
                        ' The user waveform switches off both tracking and frequency coupling, in
                        ' the flags, the Couple record and the radio buttons. Because of this, the
                        ' tracking block below is not reached with index 5.
                        TrackCpl = False
                        CplRbTrack.Checked = False
                        FreqCpl = False
                        Couple.Freq = "OFF"
                        Couple.Track = "OFF"
                        CplRbFreq.Checked = False
                End Select
                ' Frequency is re-enabled unless channel 1 is in sweep mode or noise is selected.
                ' In those cases the boxes keep the state set above.
                If Ch1Mode <> 2 And CH1cobWaveform.SelectedIndex <> 4 Then
                    Ch1FreqNum.Enabled = True
                    Ch1cobFreq.Enabled = True
                End If
                ' Phase is disabled while any mode is active, and is left as it was when the mode
                ' is 0.
                If Ch1Mode <> 0 Then
                    Ch1PhaseNum.Enabled = False
                End If
                ' The text is stored only after every rejection check has passed. Later rejections
                ' revert to this last accepted waveform.
                ChannelOne.Waveform = CH1cobWaveform.Text
                If TrackCpl Then
                    ChannelTwo.Waveform = ChannelOne.Waveform
                    ' Channel 2's box is set while the flag is still False, so no commands are
                    ' sent for channel 2. Only the local controls and the ChannelTwo record follow
                    ' channel 1.
                    CH2cobWaveform.SelectedIndex = CH1cobWaveform.SelectedIndex
                    ' There is no case for index 5 because the user branch has already cleared
                    ' TrackCpl.
                    Select Case CH1cobWaveform.SelectedIndex
                        Case 0
                            Call AbleSine2()
                        Case 1
                            Call AbleSquare2()
                            ChannelTwo.SquDuty = ChannelOne.SquDuty
                            ch2DutySymmNum.Value = ChannelTwo.SquDuty
                        Case 2
                            Call AbleRamp2()
                            ChannelTwo.RampSYMM = ChannelOne.RampSYMM
                            ch2DutySymmNum.Value = ChannelTwo.RampSYMM
                        Case 3
                            Call AblePulse2()
                            ChannelTwo.PulseWidth = ChannelOne.PulseWidth
                            ' Channel 2 divides by its own WidthUnit2, so the same stored width
                            ' can show a different number if the two units differ.
                            ch2DutySymmNum.Value = ChannelTwo.PulseWidth / WidthUnit2
                        Case 4
                            Call AbleNoise2()
                    End Select
                    ' Under tracking, both phase boxes are disabled, whatever the mode.
                    Ch1PhaseNum.Enabled = False
                    Ch2PhaseNum.Enabled = False
                    Call DrawPic(Pic2.CreateGraphics(), 2)
                End If
                ' The flag is reopened before the two amplitude handlers are called, so the guard
                ' is open while they run.
                IsSendOK = True
                ' Both amplitude handlers are invoked directly with this event's sender and
                ' arguments, not through their own controls.
                Call Ch1cobAmpl_SelectedIndexChanged(sender, e)
                Call Ch2cobAmpl_SelectedIndexChanged(sender, e)
                ' Both pictures are redrawn to show the new waveform.
                Call DrawPic(Pic1.CreateGraphics(), 1)
                Call DrawPic(Pic2.CreateGraphics(), 2)
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region
#Region "CHEANGE"
    ''' <summary>
    ''' Switches the form between channels. It sets the command prefix, restores that channel's mode
    ''' tab and ON/OFF indicators, reloads its settings, and enables only its picture box. Connect
    ''' calls it too, after reading the instrument's settings back.
    ''' </summary>
    Friend Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Try
            ' When the flag is False, the switch does nothing at all: Channel, the mode tab and
            ' the indicators keep the previous channel's state.
            If IsSendOK = True Then
                IsSendOK = False
                If TabControl1.SelectedIndex = 0 Then
                    AFG.SendCMD("sour1")
                    ' Channel is the prefix that other handlers put in front of commands, such as
                    ' the burst handler's infinite-cycle command.
                    Channel = "Source1:"
                    ' The mode tab is restored from Ch1Mode, which follows the same 0 to 3
                    ' numbering as TabControl2.
                    TabControl2.SelectedIndex = Ch1Mode
                    ' Each case lights the matching ON button in DeepSkyBlue with the text "ON",
                    ' shows the other two as slate-grey OFF, and enables only that mode's panel.
                    ' Case 0 shows all three as OFF and disables every panel. A value outside 0 to
                    ' 3 leaves the indicators and panels as they were.
                    Select Case Ch1Mode
                        Case 0
                            SweepbutStatOFF.BackColor = Color.SlateGray
                            SweepbutStatOFF.Text = "OFF"
                            SweepbutStatON.BackColor = Color.White
                            SweepbutStatON.Text = ""
                            BurstbutStatOFF.Text = "OFF"
                            BurstbutStatOFF.BackColor = Color.SlateGray
                            BurstbutStatON.Text = ""
                            BurstbutStatON.BackColor = Color.White
                            ModbutStatOFF.Text = "OFF"
                            ModbutStatOFF.BackColor = Color.SlateGray
                            ModbutstatON.Text = ""
                            ModbutstatON.BackColor = Color.White
                            ModPanel.Enabled = False
                            SweepPanel.Enabled = False
                            BurstPanel.Enabled = False
                        Case 1
                            ModbutstatON.Text = "ON"
                            ModbutstatON.BackColor = Color.DeepSkyBlue
                            ModbutStatOFF.Text = ""
                            ModbutStatOFF.BackColor = Color.White
                            SweepbutStatOFF.BackColor = Color.SlateGray
                            SweepbutStatOFF.Text = "OFF"
                            SweepbutStatON.BackColor = Color.White
                            SweepbutStatON.Text = ""
                            BurstbutStatOFF.Text = "OFF"
                            BurstbutStatOFF.BackColor = Color.SlateGray
                            BurstbutStatON.Text = ""
                            BurstbutStatON.BackColor = Color.White
                            ModPanel.Enabled = True
                            SweepPanel.Enabled = False
                            BurstPanel.Enabled = False
                        Case 2
                            SweepbutStatOFF.BackColor = Color.White
                            SweepbutStatOFF.Text = ""
                            SweepbutStatON.BackColor = Color.DeepSkyBlue
                            SweepbutStatON.Text = "ON"
                            ModbutStatOFF.Text = "OFF"
                            ModbutStatOFF.BackColor = Color.SlateGray
                            ModbutstatON.Text = ""
                            ModbutstatON.BackColor = Color.White
                            BurstbutStatOFF.Text = "OFF"
                            BurstbutStatOFF.BackColor = Color.SlateGray
                            BurstbutStatON.Text = ""
                            BurstbutStatON.BackColor = Color.White
                            ModPanel.Enabled = False
                            SweepPanel.Enabled = True
                            BurstPanel.Enabled = False
                        Case 3
                            BurstbutStatOFF.Text = ""
                            BurstbutStatOFF.BackColor = Color.White
                            BurstbutStatON.Text = "ON"
                            BurstbutStatON.BackColor = Color.DeepSkyBlue
                            SweepbutStatOFF.BackColor = Color.SlateGray
                            SweepbutStatOFF.Text = "OFF"
                            SweepbutStatON.BackColor = Color.White
                            SweepbutStatON.Text = ""
                            ModbutStatOFF.Text = "OFF"
                            ModbutStatOFF.BackColor = Color.SlateGray
                            ModbutstatON.Text = ""
                            ModbutstatON.BackColor = Color.White
                            ModPanel.Enabled = False
                            SweepPanel.Enabled = False
                            BurstPanel.Enabled = True
                    End Select
                    ' The panels are refilled from channel 1's stored settings after the
                    ' indicators are set, while the flag is still False.
                    Call LoadMod1()
                    Call LoadSweep1()
                    Call LoadBurst1()
                    ' Only the shown channel's picture box is enabled.
                    Pic1.Enabled = True
                    Pic2.Enabled = False
                Else
                    ' For channel 2, Channel is updated before the command is sent. The order
                    ' makes no difference to the local state.
                    Channel = "Source2:"
                    AFG.SendCMD("sour2")
                    ' The mode tab and indicators follow Ch2Mode, with the same case layout as for
                    ' channel 1.
                    TabControl2.SelectedIndex = Ch2Mode
                    Select Case Ch2Mode
                        Case 0
                            SweepbutStatOFF.BackColor = Color.SlateGray
                            SweepbutStatOFF.Text = "OFF"
                            SweepbutStatON.BackColor = Color.White
                            SweepbutStatON.Text = ""
                            BurstbutStatOFF.Text = "OFF"
                            BurstbutStatOFF.BackColor = Color.SlateGray
                            BurstbutStatON.Text = ""
                            BurstbutStatON.BackColor = Color.White
                            ModbutStatOFF.Text = "OFF"
                            ModbutStatOFF.BackColor = Color.SlateGray
                            ModbutstatON.Text = ""
                            ModbutstatON.BackColor = Color.White
                            ModPanel.Enabled = False
                            SweepPanel.Enabled = False
                            BurstPanel.Enabled = False
                        Case 1
                            ModbutstatON.Text = "ON"
                            ModbutstatON.BackColor = Color.DeepSkyBlue
                            ModbutStatOFF.Text = ""
                            ModbutStatOFF.BackColor = Color.White
                            SweepbutStatOFF.BackColor = Color.SlateGray
                            SweepbutStatOFF.Text = "OFF"
                            SweepbutStatON.BackColor = Color.White
                            SweepbutStatON.Text = ""
                            BurstbutStatOFF.Text = "OFF"
                            BurstbutStatOFF.BackColor = Color.SlateGray
                            BurstbutStatON.Text = ""
                            BurstbutStatON.BackColor = Color.White
                            ModPanel.Enabled = True
                            SweepPanel.Enabled = False
                            BurstPanel.Enabled = False
                        Case 2
                            SweepbutStatOFF.BackColor = Color.White
                            SweepbutStatOFF.Text = ""
                            SweepbutStatON.BackColor = Color.DeepSkyBlue
                            SweepbutStatON.Text = "ON"
                            ModbutStatOFF.Text = "OFF"
                            ModbutStatOFF.BackColor = Color.SlateGray
                            ModbutstatON.Text = ""
                            ModbutstatON.BackColor = Color.White
                            BurstbutStatOFF.Text = "OFF"
                            BurstbutStatOFF.BackColor = Color.SlateGray
                            BurstbutStatON.Text = ""
                            BurstbutStatON.BackColor = Color.White
                            ModPanel.Enabled = False
                            SweepPanel.Enabled = True
                            BurstPanel.Enabled = False
                        Case 3
                            BurstbutStatOFF.Text = ""
                            BurstbutStatOFF.BackColor = Color.White
                            BurstbutStatON.Text = "ON"
                            BurstbutStatON.BackColor = Color.DeepSkyBlue
                            SweepbutStatOFF.BackColor = Color.SlateGray
                            SweepbutStatOFF.Text = "OFF"
                            SweepbutStatON.BackColor = Color.White
                            SweepbutStatON.Text = ""
                            ModbutStatOFF.Text = "OFF"
                            ModbutStatOFF.BackColor = Color.SlateGray
                            ModbutstatON.Text = ""
                            ModbutstatON.BackColor = Color.White
                            ModPanel.Enabled = False
                            SweepPanel.Enabled = False
                            BurstPanel.Enabled = True
                    End Select
                    ' The panels are refilled from channel 2's stored settings.
                    Call LoadMod2()
                    Call LoadSweep2()
                    Call LoadBurst2()
                    Pic1.Enabled = False
                    Pic2.Enabled = True
                End If
                ' The flag is reopened only after every control update and reload has finished.
                IsSendOK = True
            End If
        Catch ex As Exception
            ' The flag is reopened so the form stays usable after an error during the switch.
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region
End Class
