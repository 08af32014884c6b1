' Handles form actions that tie the generator's two output channels together. These include making
' one channel track the other, keeping each arbitrary-waveform output window inside 4096 points,
' switching sync output, and sending manual burst and sweep triggers. The handlers that talk to
' the instrument share the IsSendOK flag. It is cleared before commands go out and controls are
' changed in code, so the ARB ValueChanged handlers here skip their own sends while it is False.
' It is set back afterwards and in every Catch. Tracking first copies the settings objects of the
' channel on the visible tab onto the other channel, then mirrors the on-screen controls.
Imports System.IO.Ports
Imports System.Globalization
Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns tracking on or off for the channel selected by the tab. Tracking on copies every
    ''' setting of the visible channel to the other one and clears amplitude and frequency coupling.
    ''' </summary>
    Private Sub CplRbTrack_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CplRbTrack.MouseClick
        Try
            ' The radio button is reset from TrackCpl, so the branch below depends on whether
            ' tracking was on before the click, whatever the click did to Checked.
            CplRbTrack.Checked = TrackCpl
            If IsSendOK Then
                IsSendOK = False
                ' Checked True means tracking was already on, so this click turns it off;
                ' otherwise the Else branch turns it on.
                If CplRbTrack.Checked Then
                    AFG.SendCMD(Channel & "track off")
                    Couple.Track = "OFF"
                    TrackCpl = False
                    AFG.Delay(200)
                    CplRbTrack.Checked = False
                Else
                    ' Index 5 is the waveform that ARBToolStripButton selects. If either channel
                    ' uses it, tracking is refused, and IsSendOK must be restored before Exit Sub
                    ' or every later send would stay blocked.
                    If CH1cobWaveform.SelectedIndex = 5 Or CH2cobWaveform.SelectedIndex = 5 Then
                        MessageBox.Show("Tracking Mod does not support ARB")
                        IsSendOK = True
                        Exit Sub
                    End If
                    AFG.SendCMD(Channel & "track on")
                    Couple.Track = "ON"
                    TrackCpl = True
                    ' Tracking excludes the other two couplings; both flags and Couple fields are
                    ' cleared here, and their radio buttons are unchecked once both branches
                    ' rejoin.
                    AmpCpl = False
                    Couple.Ampl = "OFF"
                    FreqCpl = False
                    Couple.Freq = "OFF"

                    ' Both phases are zeroed before copying, so the copied phase is 0; both phase
                    ' inputs are then disabled while tracking is on.
                    Ch1PhaseNum.Value = 0
                    Ch2PhaseNum.Value = 0

                    ' Tab 0 makes channel 1 the source. The settings objects are copied first,
                    ' then each channel-2 control takes its channel-1 value while IsSendOK is
                    ' still False.
                    If TabControl1.SelectedIndex = 0 Then
                        TrackCh1()
                        TrackMod1()
                        TrackSweep1()
                        TrackBurst1()

                        Ch2cobAmpl.SelectedIndex = Ch1cobAmpl.SelectedIndex
                        Ch2cobFreq.SelectedIndex = Ch1cobFreq.SelectedIndex
                        Ch2AmplNum.Value = Ch1AmplNum.Value
                        Ch2FreqNum.Value = Ch1FreqNum.Value
                        CH2cobWidth.SelectedIndex = CH1cobWidth.SelectedIndex
                        Ch2cobLoad.SelectedIndex = Ch1cobLoad.SelectedIndex
                        CH2cobWaveform.SelectedIndex = CH1cobWaveform.SelectedIndex
                        Ch2DCNum.Value = Ch1DCNum.Value
                        Ch2PhaseNum.Value = Ch1PhaseNum.Value

                        ' Sets up channel 2's controls for the copied waveform; index 5 was
                        ' refused above, and any other index outside 0 to 4 matches no case.
                        Select Case CH2cobWaveform.SelectedIndex
                            Case 0
                                AbleSine2()
                            Case 1
                                AbleSquare2()
                            Case 2
                                AbleRamp2()
                            Case 3
                                AblePulse2()
                            Case 4
                                AbleNoise2()
                        End Select
                        ' Duty/symmetry is copied only after the Able routine for the waveform has
                        ' run.
                        ch2DutySymmNum.Value = ch1DutySymmNum.Value
                    Else
                        ' Tab 1 makes channel 2 the source, with the same steps mirrored onto
                        ' channel 1.
                        TrackCh2()
                        TrackMod2()
                        TrackSweep2()
                        TrackBurst2()


                        Ch1cobAmpl.SelectedIndex = Ch2cobAmpl.SelectedIndex
                        Ch1cobFreq.SelectedIndex = Ch2cobFreq.SelectedIndex
                        Ch1AmplNum.Value = Ch2AmplNum.Value
                        Ch1FreqNum.Value = Ch2FreqNum.Value
                        CH1cobWidth.SelectedIndex = CH2cobWidth.SelectedIndex
                        Ch1cobLoad.SelectedIndex = Ch2cobLoad.SelectedIndex
                        CH1cobWaveform.SelectedIndex = CH2cobWaveform.SelectedIndex
                        Ch1DCNum.Value = Ch2DCNum.Value
                        Ch1PhaseNum.Value = Ch2PhaseNum.Value
                        Select Case CH1cobWaveform.SelectedIndex
                            Case 0
                                AbleSine1()
                            Case 1
                                AbleSquare1()
                            Case 2
                                AbleRamp1()
                            Case 3
                                AblePulse1()
                            Case 4
                                AbleNoise1()
                        End Select
                        ch1DutySymmNum.Value = ch2DutySymmNum.Value
                    End If

                    Ch1PhaseNum.Enabled = False
                    Ch2PhaseNum.Enabled = False
                    CplRbTrack.Checked = True
                    CplRbAmpl.Checked = False
                    CplRbFreq.Checked = False
                End If
                ' The flag is restored on both paths before both waveform previews are redrawn,
                ' channel 2 first.
                IsSendOK = True
                DrawPic(Pic2.CreateGraphics, 2)
                DrawPic(Pic1.CreateGraphics, 1)
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Keeps start plus length within 4096 points by shrinking the length; example: start 4000 with
    ''' length 200 makes the length 96.
    ''' </summary>
    Private Sub ARB1numStart_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ARB1numStart.ValueChanged
        Try
            If IsSendOK Then
                IsSendOK = False
                If ARB1numLength.Value + ARB1numStart.Value > 4096 Then
                    ARB1numLength.Value = 4096 - ARB1numStart.Value
                    ' The length changed, so the output frequency is recomputed with the same
                    ' formula as the length handler.
                    Arb1numFreq.Value = Convert.ToSingle(Arb1numRate.Value) * arbRateUnit1 / Convert.ToSingle(ARB1numLength.Value) / arbFreqUnit1

                End If
                ' Sends start and length as integers, formatted with cultureFormat, to source 1,
                ' for example "sour1:ARB:outp 4000,96".
                AFG.SendCMD("sour1:ARB:outp " & Convert.ToInt32(ARB1numStart.Value).ToString(cultureFormat) & "," & Convert.ToInt32(ARB1numLength.Value).ToString(cultureFormat))

                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A length that overflows the 4096-point window moves the start back instead; example: length
    ''' 4096 with start 10 makes the start 0.
    ''' </summary>
    Private Sub ARB1numLength_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ARB1numLength.ValueChanged
        Try
            If IsSendOK Then
                IsSendOK = False
                If ARB1numLength.Value + ARB1numStart.Value > 4096 Then

                    ' The start is changed while IsSendOK is False, so ARB1numStart_ValueChanged
                    ' does not send a second command.
                    ARB1numStart.Value = 4096 - ARB1numLength.Value
                End If
                AFG.SendCMD("sour1:ARB:outp " & Convert.ToInt32(ARB1numStart.Value).ToString(cultureFormat) & "," & Convert.ToInt32(ARB1numLength.Value).ToString(cultureFormat))
                ' Output frequency is sample rate over segment length, each scaled by its unit
                ' factor. Example: rate 200, both factors 1, length 100 gives 2. The start does not
                ' enter the formula, so it is recalculated only when the length changes.
                Arb1numFreq.Value = Convert.ToSingle(Arb1numRate.Value) * arbRateUnit1 / Convert.ToSingle(ARB1numLength.Value) / arbFreqUnit1
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same window rule as the channel-1 start handler, applied to source 2 and its own rate and
    ''' frequency unit factors.
    ''' </summary>
    Private Sub ARB2numStart_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ARB2numStart.ValueChanged
        Try
            If IsSendOK Then
                IsSendOK = False
                If ARB2numLength.Value + ARB2numStart.Value > 4096 Then

                    ARB2numLength.Value = 4096 - ARB2numStart.Value
                    Arb2numFreq.Value = Convert.ToSingle(Arb2numRate.Value) * arbRateUnit2 / Convert.ToSingle(ARB2numLength.Value) / arbFreqUnit2

                End If

                AFG.SendCMD("sour2:ARB:outp " & Convert.ToInt32((ARB2numStart).Value).ToString(cultureFormat) & "," & Convert.ToInt32(ARB2numLength.Value).ToString(cultureFormat))

                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Channel-2 counterpart of the length handler: the start is pulled back, then the command is
    ''' sent and the frequency is recomputed.
    ''' </summary>
    Private Sub ARB2numLength_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ARB2numLength.ValueChanged
        Try
            If IsSendOK Then
                IsSendOK = False
                If ARB2numLength.Value + ARB2numStart.Value > 4096 Then

                    ARB2numStart.Value = 4096 - ARB2numLength.Value

                End If
                AFG.SendCMD("sour2:ARB:outp " & Convert.ToInt32((ARB2numStart).Value).ToString(cultureFormat) & "," & Convert.ToInt32(ARB2numLength.Value).ToString(cultureFormat))
                Arb2numFreq.Value = Convert.ToSingle(Arb2numRate.Value) * arbRateUnit2 / Convert.ToSingle(ARB2numLength.Value) / arbFreqUnit2
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the toolbar button and the menu item. When connected and no send is in progress,
    ''' it selects index 5 in the waveform list of the channel on the current tab.
    ''' </summary>
    Private Sub ARBToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ARBToolStripButton.Click, ARBToolStripMenuItem.Click
        If IsConnect Then
            If IsSendOK Then
                If Me.TabControl1.SelectedIndex = 0 Then
                    CH1cobWaveform.SelectedIndex = 5
                Else
                    CH2cobWaveform.SelectedIndex = 5
                End If
            End If
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
    End Sub

    ''' <summary>
    ''' Copies channel 1's basic output settings onto channel 2's settings object, field by field.
    ''' It changes only these objects and sends no command.
    ''' </summary>
    Public Sub TrackCh1()


        ChannelTwo.Ampl = ChannelOne.Ampl
        ChannelTwo.Freq = ChannelOne.Freq
        ChannelTwo.Offset = ChannelOne.Offset
        ChannelTwo.Output = ChannelOne.Output
        ChannelTwo.OUTPutLoad = ChannelOne.OUTPutLoad
        ChannelTwo.OutputSYNC = ChannelOne.OutputSYNC
        ChannelTwo.Phase = ChannelOne.Phase
        ChannelTwo.PulseWidth = ChannelOne.PulseWidth
        ChannelTwo.RampSYMM = ChannelOne.RampSYMM
        ChannelTwo.SquDuty = ChannelOne.SquDuty
        ChannelTwo.Waveform = ChannelOne.Waveform


    End Sub
    ''' <summary>
    ''' Mirror of TrackCh1, copying channel 2's output settings onto channel 1.
    ''' </summary>
    Public Sub TrackCh2()


        ChannelOne.Ampl = ChannelTwo.Ampl
        ChannelOne.Freq = ChannelTwo.Freq
        ChannelOne.Offset = ChannelTwo.Offset
        ChannelOne.Output = ChannelTwo.Output
        ChannelOne.OUTPutLoad = ChannelTwo.OUTPutLoad
        ChannelOne.OutputSYNC = ChannelTwo.OutputSYNC
        ChannelOne.Phase = ChannelTwo.Phase
        ChannelOne.PulseWidth = ChannelTwo.PulseWidth
        ChannelOne.RampSYMM = ChannelTwo.RampSYMM
        ChannelOne.SquDuty = ChannelTwo.SquDuty
        ChannelOne.Waveform = ChannelTwo.Waveform


    End Sub

    ''' <summary>
    ''' Copies the AM, FM, FSK, PM and SUM parameters and the modulation state from channel 1 to
    ''' channel 2.
    ''' </summary>
    Public Sub TrackMod1()

        ' Each track routine copies Ch1Mode into Ch2Mode, so any of them alone leaves the
        ' selection matched.
        Ch2Mode = Ch1Mode
        Mod2.ModAM.AmFreq = Mod1.ModAM.AmFreq
        Mod2.ModAM.Depth = Mod1.ModAM.Depth
        Mod2.ModAM.Shape = Mod1.ModAM.Shape
        Mod2.ModAM.Source = Mod1.ModAM.Source

        Mod2.ModFM.FmFreq = Mod1.ModFM.FmFreq
        Mod2.ModFM.FreqDev = Mod1.ModFM.FreqDev
        Mod2.ModFM.Shape = Mod1.ModFM.Shape
        Mod2.ModFM.Source = Mod1.ModFM.Source

        Mod2.ModFSK.FSKRate = Mod1.ModFSK.FSKRate
        Mod2.ModFSK.HopFreq = Mod1.ModFSK.HopFreq
        Mod2.ModFSK.Source = Mod1.ModFSK.Source

        Mod2.ModPM.PhaseDev = Mod1.ModPM.PhaseDev
        Mod2.ModPM.PmFreq = Mod1.ModPM.PmFreq
        Mod2.ModPM.Shape = Mod1.ModPM.Shape
        Mod2.ModPM.Source = Mod1.ModPM.Source

        Mod2.ModSUM.Shape = Mod1.ModSUM.Shape
        Mod2.ModSUM.Source = Mod1.ModSUM.Source
        Mod2.ModSUM.SumAmpl = Mod1.ModSUM.SumAmpl
        Mod2.ModSUM.SumFreq = Mod1.ModSUM.SumFreq

        Mod2.State = Mod1.State



    End Sub
    ''' <summary>
    ''' Copies channel 1's sweep range, time, type, source and marker settings to channel 2.
    ''' </summary>
    Public Sub TrackSweep1()

        Ch2Mode = Ch1Mode
        Sweep2.Marker = Sweep1.Marker
        Sweep2.MarkerON = Sweep1.MarkerON
        Sweep2.Source = Sweep1.Source
        Sweep2.StartValue = Sweep1.StartValue
        Sweep2.State = Sweep1.State
        Sweep2.StopValue = Sweep1.StopValue
        Sweep2.SweepTime = Sweep1.SweepTime
        Sweep2.Type = Sweep1.Type

    End Sub
    ''' <summary>
    ''' Copies channel 1's burst cycles, period, delay, phase, trigger source and trigger-output
    ''' settings to channel 2.
    ''' </summary>
    Public Sub TrackBurst1()


        Ch2Mode = Ch1Mode
        Burst2.Cycles = Burst1.Cycles
        Burst2.Delay = Burst1.Delay
        Burst2.Infinite = Burst1.Infinite
        Burst2.Period = Burst1.Period
        Burst2.Phase = Burst1.Phase
        Burst2.Source = Burst1.Source
        Burst2.SourceEXT = Burst1.SourceEXT
        Burst2.State = Burst1.State
        Burst2.TRIGout = Burst1.TRIGout
        Burst2.TRIGoutON = Burst1.TRIGoutON

    End Sub
    ''' <summary>
    ''' Mirror of TrackMod1, from channel 2 to channel 1; it also copies Ch2Mode into Ch1Mode.
    ''' </summary>
    Public Sub TrackMod2()


        Ch1Mode = Ch2Mode

        Mod1.ModAM.AmFreq = Mod2.ModAM.AmFreq
        Mod1.ModAM.Depth = Mod2.ModAM.Depth
        Mod1.ModAM.Shape = Mod2.ModAM.Shape
        Mod1.ModAM.Source = Mod2.ModAM.Source

        Mod1.ModFM.FmFreq = Mod2.ModFM.FmFreq
        Mod1.ModFM.FreqDev = Mod2.ModFM.FreqDev
        Mod1.ModFM.Shape = Mod2.ModFM.Shape
        Mod1.ModFM.Source = Mod2.ModFM.Source

        Mod1.ModFSK.FSKRate = Mod2.ModFSK.FSKRate
        Mod1.ModFSK.HopFreq = Mod2.ModFSK.HopFreq
        Mod1.ModFSK.Source = Mod2.ModFSK.Source

        Mod1.ModPM.PhaseDev = Mod2.ModPM.PhaseDev
        Mod1.ModPM.PmFreq = Mod2.ModPM.PmFreq
        Mod1.ModPM.Shape = Mod2.ModPM.Shape
        Mod1.ModPM.Source = Mod2.ModPM.Source

        Mod1.ModSUM.Shape = Mod2.ModSUM.Shape
        Mod1.ModSUM.Source = Mod2.ModSUM.Source
        Mod1.ModSUM.SumAmpl = Mod2.ModSUM.SumAmpl
        Mod1.ModSUM.SumFreq = Mod2.ModSUM.SumFreq

        Mod1.State = Mod2.State

    End Sub
    ''' <summary>
    ''' Mirror of TrackSweep1, from channel 2 to channel 1.
    ''' </summary>
    Public Sub TrackSweep2()

        Ch1Mode = Ch2Mode
        Sweep1.Marker = Sweep2.Marker
        Sweep1.MarkerON = Sweep2.MarkerON
        Sweep1.Source = Sweep2.Source
        Sweep1.StartValue = Sweep2.StartValue
        Sweep1.State = Sweep2.State
        Sweep1.StopValue = Sweep2.StopValue
        Sweep1.SweepTime = Sweep2.SweepTime
        Sweep1.Type = Sweep2.Type


    End Sub

    ''' <summary>
    ''' Mirror of TrackBurst1, from channel 2 to channel 1.
    ''' </summary>
    Public Sub TrackBurst2()

        Ch1Mode = Ch2Mode

        Burst1.Cycles = Burst2.Cycles
        Burst1.Delay = Burst2.Delay
        Burst1.Infinite = Burst2.Infinite
        Burst1.Period = Burst2.Period
        Burst1.Phase = Burst2.Phase
        Burst1.Source = Burst2.Source
        Burst1.SourceEXT = Burst2.SourceEXT
        Burst1.State = Burst2.State
        Burst1.TRIGout = Burst2.TRIGout
        Burst1.TRIGoutON = Burst2.TRIGoutON

    End Sub
    Private Sub CplRbFreq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CplRbFreq.CheckedChanged

    End Sub

    Private Sub Label45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label45.Click

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentsToolStripMenuItem.Click
        ' Opens Help.pdf from the application's startup folder through Help.ShowHelp.
        System.Windows.Forms.Help.ShowHelp(Me, Application.StartupPath & "\Help.pdf")
    End Sub

    Private Sub MDIParentForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Runs each time the form is first shown, before any connection is made.
        MessageBox.Show("Need to be connected to the AFG")
    End Sub

    Private Sub Label35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label35.Click

    End Sub

    Private Sub SYNCONOFF_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SYNCONOFF.CheckedChanged

    End Sub


    ''' <summary>
    ''' Switches the instrument's sync output. It records the new state in ChannelOne.OutputSYNC,
    ''' which later clicks read back as the current state.
    ''' </summary>
    Private Sub SYNCONOFF_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SYNCONOFF.MouseClick
        Try
            ' Mono's RadioButton turns Checked over on a click even with AutoCheck off, before this
            ' event; OutputSYNC holds the state before the click.
            SYNCONOFF.Checked = (ChannelOne.OutputSYNC = "ON")
            If IsSendOK Then
                IsSendOK = False
                ' Checked holds the state before this click. Sync off disables both sync source
                ' buttons, and sync on enables them again on a two-channel model.
                If SYNCONOFF.Checked Then
                    OutputbutSYNCCH1.Enabled = False
                    OutputbutSYNCCH2.Enabled = False

                    AFG.SendCMD("output:sync off")
                    ChannelOne.OutputSYNC = "OFF"
                    ' Pauses 200 ms after the command before the display is updated, as the other
                    ' send paths here also do.
                    AFG.delay(200)

                    ' Only the button for the current sync source is recoloured: grey when sync
                    ' goes off, blue when it comes on.
                    If ChannelOne.SYNCSour = "CH1" Then
                        OutputbutSYNCCH1.BackColor = Color.SlateGray
                    Else
                        OutputbutSYNCCH2.BackColor = Color.SlateGray
                    End If
                    ' Checked is set explicitly so it matches OutputSYNC whatever the click did.
                    SYNCONOFF.Checked = False
                Else
                    OutputbutSYNCCH1.Enabled = DrawPic2
                    OutputbutSYNCCH2.Enabled = DrawPic2

                    AFG.SendCMD("output:sync on")
                    ChannelOne.OutputSYNC = "ON"
                    AFG.delay(200)

                    If ChannelOne.SYNCSour = "CH1" Then
                        OutputbutSYNCCH1.BackColor = Color.DeepSkyBlue
                    Else
                        OutputbutSYNCCH2.BackColor = Color.DeepSkyBlue
                    End If
                    SYNCONOFF.Checked = True
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a manual burst trigger to the selected channel. The button stays disabled during the
    ''' send and the 200 ms pause, so a second click cannot trigger again.
    ''' </summary>
    Private Sub BurstbutTrigger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BurstbutTrigger.Click
        Try
            If IsSendOK Then
                IsSendOK = False
                BurstbutTrigger.Enabled = False
                AFG.SendCMD(Channel & "BURSt:TRIGger:MANual")
                AFG.delay(200)
                IsSendOK = True
                BurstbutTrigger.Enabled = True
            End If
        Catch ex As Exception
            IsSendOK = True
            ' The button is re-enabled in the Catch too; otherwise a failed send would leave it
            ' disabled for good.
            BurstbutTrigger.Enabled = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Manual sweep trigger, with the same disable, send, pause and re-enable sequence as the burst
    ''' trigger.
    ''' </summary>
    Private Sub SweepbutTrigger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SweepbutTrigger.Click
        Try
            If IsSendOK Then
                IsSendOK = False
                SweepbutTrigger.Enabled = False
                AFG.SendCMD(Channel & "sweep:trigger:manual")
                AFG.delay(200)
                IsSendOK = True
                SweepbutTrigger.Enabled = True
            End If
        Catch ex As Exception
            IsSendOK = True
            ' Restores the button and the flag after a failure, as the normal path does.
            SweepbutTrigger.Enabled = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub


End Class
