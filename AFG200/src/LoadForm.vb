''' <summary>
''' Replays a saved instrument setup held in a flat string array. Each entry is appended to an
''' AFG.SendCMD command string, parsed with Val into the shared ChannelOne/ChannelTwo, Mod, Sweep,
''' Burst and ARB objects, and mirrored onto MDIParentForm controls. LoadData must store the array
''' before the form is shown, because the Shown handler runs the whole load and then closes the
''' form. LoadCH1 and LoadCH2 set the carrier first, then call the modulation, sweep and burst
''' loaders in an order set by the saved mode. Channel 2 reads the same layout as channel 1, 43
''' positions higher, and indices 88 to 92 hold shared sync and coupling settings.
''' </summary>
Public Class LoadForm
    ''' <summary>
    ''' Holds the array handed to LoadData and is read only by the Shown handler. It stays Nothing
    ''' until LoadData runs, and a Nothing buffer fails inside that handler's Try.
    ''' </summary>
    Dim StrBuff() As String
    Private Sub LoadForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Only stores the reference and sends nothing; loading starts when the Shown event fires, so
    ''' call this before Show. A full load reads indices up to 92, and index 0 is never read.
    ''' </summary>
    Public Sub LoadData(ByVal strs() As String)
        StrBuff = strs
    End Sub

    ''' <summary>
    ''' Pushes channel 1's saved setup to the instrument and the UI. Layout: 1 channel tab, 2
    ''' amplitude, 3 frequency, 4 offset, 5 phase, 6 load, 7 output state, 8 waveform, 9 square
    ''' duty, 10 pulse width, 11 ramp symmetry, 12 mode, 13 modulation keyword, 14 to 27 modulation
    ''' parameters, 28 to 34 sweep, 35 to 42 burst, 43 and 44 ARB frequency and rate. Each command
    ''' is spaced from the next by AFG.delay(200).
    ''' </summary>
    Public Sub LoadCH1(ByVal Strs() As String)
        ' Val reads only the leading number of the text and returns 0 for non-numeric text, so an
        ' unreadable entry selects the first tab rather than throwing.
        MDIParentForm.TabControl1.SelectedIndex = Val(Strs(1))

        AFG.delay(200)
        ' The raw saved text goes into the command, while Val's number goes into ChannelOne. For
        ' example, "2.5" is sent as is and stored as 2.5. Any text after the number reaches the
        ' instrument but is dropped from the stored value.
        AFG.SendCMD("sour1:ampl " + Strs(2))
        ChannelOne.Ampl = Val(Strs(2))
        ' A fixed combo index is selected (1 here, 2 for frequency) before the number is written,
        ' so the numeric control always shows the stored value under that index, whatever the
        ' saved text contained.
        MDIParentForm.Ch1cobAmpl.SelectedIndex = 1
        MDIParentForm.Ch1AmplNum.Value = ChannelOne.Ampl

        AFG.delay(200)
        ' The frequency from index 3 is sent here for every waveform; the ARB branch below sends a
        ' second frequency afterwards.
        AFG.SendCMD("sour1:freq " + Strs(3))
        ChannelOne.Freq = Val(Strs(3))
        MDIParentForm.Ch1cobFreq.SelectedIndex = 2
        MDIParentForm.Ch1FreqNum.Value = ChannelOne.Freq

        AFG.delay(200)
        AFG.SendCMD("sour1:dco " + Strs(4))
        ChannelOne.Offset = Val(Strs(4))
        MDIParentForm.Ch1DCNum.Value = ChannelOne.Offset

        AFG.delay(200)
        AFG.SendCMD("sour1:phase " + Strs(5))
        ChannelOne.Phase = (Val(Strs(5)))
        MDIParentForm.Ch1PhaseNum.Value = ChannelOne.Phase

        AFG.delay(200)
        ' The load setting is kept as text rather than parsed.
        AFG.SendCMD("output1:load " + Strs(6))
        ChannelOne.OUTPutLoad = Strs(6)
        ' Exactly "DEF" selects combo index 0, and any other text, such as a number, selects index
        ' 1.
        MDIParentForm.Ch1cobLoad.SelectedIndex = IIf(ChannelOne.OUTPutLoad = "DEF", 0, 1)

        AFG.delay(200)
        AFG.SendCMD("output1 " + Strs(7))
        ChannelOne.Output = Strs(7)
        ' Only the exact text "ON" lights the ON button; every other value, including an empty
        ' string, paints the pair in the OFF state.
        If ChannelOne.Output = "ON" Then
            MDIParentForm.OutputbutCH1ON.BackColor = Color.DeepSkyBlue
            MDIParentForm.OutputbutCH1ON.Text = "ON"
            MDIParentForm.OutputbutCH1OFF.BackColor = Color.White
            MDIParentForm.OutputbutCH1OFF.Text = ""
        Else
            MDIParentForm.OutputbutCH1OFF.BackColor = Color.SlateGray
            MDIParentForm.OutputbutCH1OFF.Text = "OFF"
            MDIParentForm.OutputbutCH1ON.BackColor = Color.White
            MDIParentForm.OutputbutCH1ON.Text = ""
        End If

        ' Duty cycle, pulse width and ramp symmetry are all sent and stored before the waveform is
        ' chosen, whatever the waveform is. This lets the Select below copy the matching stored
        ' value into the control.
        AFG.delay(200)
        AFG.SendCMD("source1:squ:dcyc " + Strs(9))
        ChannelOne.SquDuty = Val(Strs(9))

        AFG.delay(200)
        AFG.SendCMD("source1:pulse:width " + Strs(10))
        ChannelOne.PulseWidth = Val(Strs(10))

        AFG.delay(200)
        AFG.SendCMD("source1:ramp:symm " + Strs(11))
        ChannelOne.RampSYMM = Val(Strs(11))


        AFG.delay(200)
        ' The waveform name is sent and also written as the combo's text. The Select below matches
        ' it exactly against Sin, Square, Ramp, Pulse, Noise and ARB; any other text enables
        ' nothing and leaves the controls as they were.
        AFG.SendCMD("sour1:func " + Strs(8))
        ChannelOne.Waveform = Strs(8)
        MDIParentForm.CH1cobWaveform.Text = ChannelOne.Waveform

        AFG.delay(200)
        Select Case ChannelOne.Waveform
            Case "Sin"
                MDIParentForm.AbleSine1()
            Case "Square"
                MDIParentForm.AbleSquare1()
                ' ch1DutySymmNum is shared by three waveforms and shows duty for Square, symmetry
                ' for Ramp and width for Pulse. Sin and Noise leave it untouched.
                MDIParentForm.ch1DutySymmNum.Value = ChannelOne.SquDuty
            Case "Ramp"
                MDIParentForm.AbleRamp1()
                MDIParentForm.ch1DutySymmNum.Value = ChannelOne.RampSYMM
            Case "Pulse"
                MDIParentForm.AblePulse1()
                MDIParentForm.ch1DutySymmNum.Value = ChannelOne.PulseWidth
            Case "Noise"
                MDIParentForm.AbleNoise1()
            Case "ARB"
                MDIParentForm.AbleARB1()
                ' For ARB a second sour1:freq command carries index 43. Because it is sent after
                ' the index 3 frequency, the ARB value is the last frequency channel 1 receives.
                AFG.SendCMD("sour1:freq " + Strs(43))
                ARB1.ARBFreq = Val(Strs(43))
                MDIParentForm.Arb1cobFreq.SelectedIndex = 2
                MDIParentForm.Arb1numFreq.Value = ARB1.ARBFreq
                AFG.delay(200)
                AFG.SendCMD("sour1:arb:rate " + Strs(44))
                ARB1.ARBRate = Val(Strs(44))
                MDIParentForm.Arb1cobRate.SelectedIndex = 2
                MDIParentForm.Arb1numRate.Value = ARB1.ARBRate
                AFG.delay(200)
        End Select
        If Val(Strs(1)) = 0 Then
            MDIParentForm.TabControl2.SelectedIndex = Val(Strs(12))
        End If
        ' Ch1Mode keeps the saved mode. 0 shows Mod, Sweep and Burst all OFF; 1 shows Mod ON, 2
        ' Sweep ON and 3 Burst ON, and only the matching panel is enabled. A value outside 0 to 3
        ' matches no case here or in the command Select below, so buttons and panels keep their
        ' old state and no mode commands are sent.
        Ch1Mode = Val(Strs(12))
        ' TabControl2 and the Mod/Sweep/Burst buttons and panels are also written by LoadCH2, so
        ' whichever channel loads last decides what they show.
        MDIParentForm.TabControl2.SelectedIndex = Ch1Mode
        Select Case Ch1Mode
            Case 0
                MDIParentForm.SweepbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.SweepbutStatOFF.Text = "OFF"
                MDIParentForm.SweepbutStatON.BackColor = Color.White
                MDIParentForm.SweepbutStatON.Text = ""
                MDIParentForm.BurstbutStatOFF.Text = "OFF"
                MDIParentForm.BurstbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.BurstbutStatON.Text = ""
                MDIParentForm.BurstbutStatON.BackColor = Color.White
                MDIParentForm.ModbutStatOFF.Text = "OFF"
                MDIParentForm.ModbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.ModbutstatON.Text = ""
                MDIParentForm.ModbutstatON.BackColor = Color.White
                MDIParentForm.ModPanel.Enabled = False
                MDIParentForm.SweepPanel.Enabled = False
                MDIParentForm.BurstPanel.Enabled = False
            Case 1
                MDIParentForm.ModbutstatON.Text = "ON"
                MDIParentForm.ModbutstatON.BackColor = Color.DeepSkyBlue
                MDIParentForm.ModbutStatOFF.Text = ""
                MDIParentForm.ModbutStatOFF.BackColor = Color.White
                MDIParentForm.SweepbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.SweepbutStatOFF.Text = "OFF"
                MDIParentForm.SweepbutStatON.BackColor = Color.White
                MDIParentForm.SweepbutStatON.Text = ""
                MDIParentForm.BurstbutStatOFF.Text = "OFF"
                MDIParentForm.BurstbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.BurstbutStatON.Text = ""
                MDIParentForm.BurstbutStatON.BackColor = Color.White
                MDIParentForm.ModPanel.Enabled = True
                MDIParentForm.SweepPanel.Enabled = False
                MDIParentForm.BurstPanel.Enabled = False
            Case 2
                MDIParentForm.SweepbutStatOFF.BackColor = Color.White
                MDIParentForm.SweepbutStatOFF.Text = ""
                MDIParentForm.SweepbutStatON.BackColor = Color.DeepSkyBlue
                MDIParentForm.SweepbutStatON.Text = "ON"
                MDIParentForm.ModbutStatOFF.Text = "OFF"
                MDIParentForm.ModbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.ModbutstatON.Text = ""
                MDIParentForm.ModbutstatON.BackColor = Color.White
                MDIParentForm.BurstbutStatOFF.Text = "OFF"
                MDIParentForm.BurstbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.BurstbutStatON.Text = ""
                MDIParentForm.BurstbutStatON.BackColor = Color.White
                MDIParentForm.ModPanel.Enabled = False
                MDIParentForm.SweepPanel.Enabled = True
                MDIParentForm.BurstPanel.Enabled = False
            Case 3
                MDIParentForm.BurstbutStatOFF.Text = ""
                MDIParentForm.BurstbutStatOFF.BackColor = Color.White
                MDIParentForm.BurstbutStatON.Text = "ON"
                MDIParentForm.BurstbutStatON.BackColor = Color.DeepSkyBlue
                MDIParentForm.SweepbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.SweepbutStatOFF.Text = "OFF"
                MDIParentForm.SweepbutStatON.BackColor = Color.White
                MDIParentForm.SweepbutStatON.Text = ""
                MDIParentForm.ModbutStatOFF.Text = "OFF"
                MDIParentForm.ModbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.ModbutstatON.Text = ""
                MDIParentForm.ModbutstatON.BackColor = Color.White
                MDIParentForm.ModPanel.Enabled = False
                MDIParentForm.SweepPanel.Enabled = False
                MDIParentForm.BurstPanel.Enabled = True
        End Select
        ' Every case loads all three parameter groups (modulation, sweep, burst). The cases differ
        ' only in order: the state command for the saved mode is the last of the three, modulation
        ' in case 1, sweep in case 2 and burst in case 3.
        Select Case Val(Strs(12))
            Case 0
                ' Index 13 is spliced into the command path; for example, "am" gives
                ' "source1:am:stat on". The five loaders that follow send the parameters of every
                ' modulation type, not just the active one.
                AFG.SendCMD("source1:" + Strs(13) + ":stat on")
                AFG.delay(200)
                LoadFM1(Strs)
                LoadFSK1(Strs)
                LoadPM1(Strs)
                LoadSUM1(Strs)
                LoadAM1(Strs)

                AFG.SendCMD("source1:sweep:stat on")
                AFG.delay(200)
                LoadSendSweep1(Strs)

                ' In mode 0 burst is switched on only to take its parameters, then switched off,
                ' so the last state command of this case is burst off.
                AFG.SendCMD("source1:burst:stat on")
                AFG.delay(200)
                LoadSendBurst1(Strs)

                AFG.SendCMD("source1:burst:stat off")
                AFG.delay(200)
                ' CARR is sent after LoadSendBurst1, so it replaces the sync mode that the burst
                ' loader sent from index 42; case 1 keeps the same order.
                AFG.SendCMD("OUTP1:SYNC:MODE CARR")
                AFG.delay(200)
            Case 1
                ' Sweep and burst are switched on and loaded first, so the modulation state
                ' command below is the last of the three.
                AFG.SendCMD("source1:sweep:stat on")
                AFG.delay(200)
                LoadSendSweep1(Strs)

                AFG.SendCMD("source1:burst:stat on")
                AFG.delay(200)
                LoadSendBurst1(Strs)


                AFG.SendCMD("source1:" + Strs(13) + ":stat on")
                ' Mod1.State is recorded only in this case; the other modes leave it as it was.
                Mod1.State = Strs(13)

                AFG.delay(200)
                AFG.SendCMD("OUTP1:SYNC:MODE CARR")
                AFG.delay(200)
                LoadFM1(Strs)
                LoadFSK1(Strs)
                LoadPM1(Strs)
                LoadSUM1(Strs)
                LoadAM1(Strs)
            Case 2
                AFG.SendCMD("source1:" + Strs(13) + ":stat on")
                AFG.delay(200)
                LoadFM1(Strs)
                LoadFSK1(Strs)
                LoadPM1(Strs)
                LoadSUM1(Strs)
                LoadAM1(Strs)
                AFG.SendCMD("source1:burst:stat on")
                AFG.delay(200)
                LoadSendBurst1(Strs)
                AFG.SendCMD("source1:sweep:stat on")
                AFG.delay(200)
                ' MARK is sent after the burst loader here, so it replaces index 42's sync mode
                ' until the sweep loader runs.
                AFG.SendCMD("OUTP1:SYNC:MODE MARK")
                AFG.delay(200)
                LoadSendSweep1(Strs)
            Case 3
                AFG.SendCMD("source1:" + Strs(13) + ":stat on")
                AFG.delay(200)
                LoadFM1(Strs)
                LoadFSK1(Strs)
                LoadPM1(Strs)
                LoadSUM1(Strs)
                LoadAM1(Strs)
                AFG.SendCMD("source1:sweep:stat on")
                AFG.delay(200)
                LoadSendSweep1(Strs)
                AFG.SendCMD("source1:burst:stat on")
                AFG.delay(200)
                ' This MARK is sent before LoadSendBurst1, whose own OUTP1:SYNC:MODE command then
                ' sends index 42's value after it.
                AFG.SendCMD("OUTP1:SYNC:MODE MARK")
                AFG.delay(200)
                LoadSendBurst1(Strs)
        End Select
    End Sub
    ''' <summary>
    ''' Does for channel 2 what LoadCH1 does for channel 1, with each per-channel index 43 higher:
    ''' amplitude 2+43=45, mode 12+43=55, ARB rate 44+43=87. It also sends the shared sync output
    ''' and coupling settings from indices 88 to 92. It does not change TabControl1.
    ''' </summary>
    Public Sub LoadCH2(ByVal Strs() As String)
        AFG.delay(200)
        AFG.SendCMD("sour2:ampl " + Strs(45))
        ChannelTwo.Ampl = Val(Strs(45))
        MDIParentForm.Ch2cobAmpl.SelectedIndex = 1
        MDIParentForm.Ch2AmplNum.Value = ChannelTwo.Ampl

        AFG.delay(200)
        AFG.SendCMD("sour2:freq " + Strs(46))
        ChannelTwo.Freq = Val(Strs(46))
        MDIParentForm.Ch2cobFreq.SelectedIndex = 2
        MDIParentForm.Ch2FreqNum.Value = ChannelTwo.Freq

        AFG.delay(200)
        AFG.SendCMD("sour2:dco " + Strs(47))
        ChannelTwo.Offset = Val(Strs(47))
        MDIParentForm.Ch2DCNum.Value = ChannelTwo.Offset

        AFG.delay(200)
        AFG.SendCMD("sour2:phase " + Strs(48))
        ChannelTwo.Phase = (Val(Strs(48)))
        MDIParentForm.Ch2PhaseNum.Value = ChannelTwo.Phase

        AFG.delay(200)
        AFG.SendCMD("output2:load " + Strs(49))
        ChannelTwo.OUTPutLoad = Strs(49)
        MDIParentForm.Ch2cobLoad.SelectedIndex = IIf(ChannelTwo.OUTPutLoad = "DEF", 0, 1)

        AFG.delay(200)
        AFG.SendCMD("output2 " + Strs(50))
        ChannelTwo.Output = Strs(50)
        If ChannelTwo.Output = "ON" Then
            MDIParentForm.OutputbutCH2ON.BackColor = Color.DeepSkyBlue
            MDIParentForm.OutputbutCH2ON.Text = "ON"
            MDIParentForm.OutputbutCH2OFF.BackColor = Color.White
            MDIParentForm.OutputbutCH2OFF.Text = ""
        Else
            MDIParentForm.OutputbutCH2OFF.BackColor = Color.SlateGray
            MDIParentForm.OutputbutCH2OFF.Text = "OFF"
            MDIParentForm.OutputbutCH2ON.BackColor = Color.White
            MDIParentForm.OutputbutCH2ON.Text = ""
        End If

        AFG.delay(200)
        AFG.SendCMD("source2:squ:dcyc " + Strs(52))
        ChannelTwo.SquDuty = Val(Strs(52))

        AFG.delay(200)
        AFG.SendCMD("source2:pulse:width " + Strs(53))
        ChannelTwo.PulseWidth = Val(Strs(53))

        AFG.delay(200)
        AFG.SendCMD("source2:ramp:symm " + Strs(54))
        ChannelTwo.RampSYMM = Val(Strs(54))


        AFG.delay(200)
        AFG.SendCMD("sour2:func " + Strs(51))
        ChannelTwo.Waveform = Strs(51)
        MDIParentForm.CH2cobWaveform.Text = ChannelTwo.Waveform

        AFG.delay(200)
        ' Sync source and sync on/off apply to the instrument as a whole but are stored on
        ' ChannelOne. Only the text "CH1" highlights the CH1 button; any other value highlights
        ' CH2.
        AFG.SendCMD("outp:sync:sour " + Strs(92))
        ChannelOne.SYNCSour = Strs(92)
        If ChannelOne.SYNCSour = "CH1" Then
            MDIParentForm.OutputbutSYNCCH1.BackColor = Color.DeepSkyBlue
            MDIParentForm.OutputbutSYNCCH1.Text = "CH1"
            MDIParentForm.OutputbutSYNCCH2.BackColor = Color.White
            MDIParentForm.OutputbutSYNCCH2.Text = ""
        Else
            MDIParentForm.OutputbutSYNCCH2.BackColor = Color.DeepSkyBlue
            MDIParentForm.OutputbutSYNCCH2.Text = "CH2"
            MDIParentForm.OutputbutSYNCCH1.BackColor = Color.White
            MDIParentForm.OutputbutSYNCCH1.Text = ""
        End If

        AFG.delay(200)
        AFG.SendCMD("outp:sync " + Strs(88))
        ChannelOne.OutputSYNC = Strs(88)
        ' With sync ON both source buttons stay enabled and keep the blue set above. With sync off
        ' both are disabled, and the selected one, chosen by the same CH1-or-other rule, is
        ' painted grey instead.
        If ChannelOne.OutputSYNC = "ON" Then
            MDIParentForm.SYNCONOFF.Checked = True
            MDIParentForm.OutputbutSYNCCH2.Enabled = True
            MDIParentForm.OutputbutSYNCCH1.Enabled = True
        Else
            MDIParentForm.SYNCONOFF.Checked = False
            MDIParentForm.OutputbutSYNCCH2.Enabled = False
            MDIParentForm.OutputbutSYNCCH1.Enabled = False
            If ChannelOne.SYNCSour = "CH1" Then
                MDIParentForm.OutputbutSYNCCH1.BackColor = Color.SlateGray
            Else
                MDIParentForm.OutputbutSYNCCH2.BackColor = Color.SlateGray
            End If
        End If

        AFG.delay(200)
        ' Each coupling setting counts as on for any text except exactly "OFF". The commands
        ' address sour1 only. The globals FreqCpl, AmpCpl and TrackCpl mirror the three
        ' checkboxes.
        AFG.SendCMD("sour1:Freq:coup:mode " + Strs(89))
        Couple.Freq = Strs(89)
        If Couple.Freq = "OFF" Then
            FreqCpl = False
            MDIParentForm.CplRbFreq.Checked = False
        Else
            FreqCpl = True
            MDIParentForm.CplRbFreq.Checked = True
            AFG.delay(200)
            ' When frequency coupling is on, a fixed ratio of 1 is sent after the mode; the saved
            ' data holds no ratio.
            AFG.SendCMD("sour1:Freq:coup:ratio 1")
        End If

        AFG.delay(200)
        AFG.SendCMD("sour1:amp:coup:stat " + Strs(90))
        Couple.Ampl = Strs(90)
        If Couple.Ampl = "OFF" Then
            AmpCpl = False
            MDIParentForm.CplRbAmpl.Checked = False
        Else
            AmpCpl = True
            MDIParentForm.CplRbAmpl.Checked = True
        End If

        AFG.delay(200)
        AFG.SendCMD("sour1:track " + Strs(91))
        Couple.Track = Strs(91)
        If Couple.Track = "OFF" Then
            TrackCpl = False
            MDIParentForm.CplRbTrack.Checked = False
        Else
            TrackCpl = True
            MDIParentForm.CplRbTrack.Checked = True
        End If

        AFG.delay(200)
        ' Uses the same waveform matching as channel 1; the control shows duty, symmetry or width,
        ' and Sin and Noise leave it unchanged.
        Select Case ChannelTwo.Waveform
            Case "Sin"
                MDIParentForm.AbleSine2()
            Case "Square"
                MDIParentForm.AbleSquare2()
                MDIParentForm.ch2DutySymmNum.Value = ChannelTwo.SquDuty
            Case "Ramp"
                MDIParentForm.AbleRamp2()
                MDIParentForm.ch2DutySymmNum.Value = ChannelTwo.RampSYMM
            Case "Pulse"
                MDIParentForm.AblePulse2()
                MDIParentForm.ch2DutySymmNum.Value = ChannelTwo.PulseWidth
            Case "Noise"
                MDIParentForm.AbleNoise2()
            Case "ARB"
                MDIParentForm.AbleARB2()
                ' For ARB, sour2:freq is sent again with index 86, after the index 46 value, so
                ' the ARB frequency is the last one channel 2 receives.
                AFG.SendCMD("sour2:freq " + Strs(86))
                ARB2.ARBFreq = Val(Strs(86))
                MDIParentForm.Arb2cobFreq.SelectedIndex = 2
                MDIParentForm.Arb2numFreq.Value = ARB2.ARBFreq
                AFG.delay(200)
                AFG.SendCMD("sour2:arb:rate " + Strs(87))
                ARB2.ARBRate = Val(Strs(87))
                MDIParentForm.Arb2cobRate.SelectedIndex = 2
                MDIParentForm.Arb2numRate.Value = ARB2.ARBRate
                AFG.delay(200)
        End Select

        If Val(Strs(1)) = 0 Then
            MDIParentForm.TabControl2.SelectedIndex = Val(Strs(55))
        End If
        ' Uses the same 0 to 3 mode scheme as Ch1Mode, read from index 55, and writes the same
        ' shared buttons and panels.
        Ch2Mode = Val(Strs(55))
        MDIParentForm.TabControl2.SelectedIndex = Ch2Mode
        Select Case Ch2Mode
            Case 0
                MDIParentForm.SweepbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.SweepbutStatOFF.Text = "OFF"
                MDIParentForm.SweepbutStatON.BackColor = Color.White
                MDIParentForm.SweepbutStatON.Text = ""
                MDIParentForm.BurstbutStatOFF.Text = "OFF"
                MDIParentForm.BurstbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.BurstbutStatON.Text = ""
                MDIParentForm.BurstbutStatON.BackColor = Color.White
                MDIParentForm.ModbutStatOFF.Text = "OFF"
                MDIParentForm.ModbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.ModbutstatON.Text = ""
                MDIParentForm.ModbutstatON.BackColor = Color.White
                MDIParentForm.ModPanel.Enabled = False
                MDIParentForm.SweepPanel.Enabled = False
                MDIParentForm.BurstPanel.Enabled = False
            Case 1
                MDIParentForm.ModbutstatON.Text = "ON"
                MDIParentForm.ModbutstatON.BackColor = Color.DeepSkyBlue
                MDIParentForm.ModbutStatOFF.Text = ""
                MDIParentForm.ModbutStatOFF.BackColor = Color.White
                MDIParentForm.SweepbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.SweepbutStatOFF.Text = "OFF"
                MDIParentForm.SweepbutStatON.BackColor = Color.White
                MDIParentForm.SweepbutStatON.Text = ""
                MDIParentForm.BurstbutStatOFF.Text = "OFF"
                MDIParentForm.BurstbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.BurstbutStatON.Text = ""
                MDIParentForm.BurstbutStatON.BackColor = Color.White
                MDIParentForm.ModPanel.Enabled = True
                MDIParentForm.SweepPanel.Enabled = False
                MDIParentForm.BurstPanel.Enabled = False
            Case 2
                MDIParentForm.SweepbutStatOFF.BackColor = Color.White
                MDIParentForm.SweepbutStatOFF.Text = ""
                MDIParentForm.SweepbutStatON.BackColor = Color.DeepSkyBlue
                MDIParentForm.SweepbutStatON.Text = "ON"
                MDIParentForm.ModbutStatOFF.Text = "OFF"
                MDIParentForm.ModbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.ModbutstatON.Text = ""
                MDIParentForm.ModbutstatON.BackColor = Color.White
                MDIParentForm.BurstbutStatOFF.Text = "OFF"
                MDIParentForm.BurstbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.BurstbutStatON.Text = ""
                MDIParentForm.BurstbutStatON.BackColor = Color.White
                MDIParentForm.ModPanel.Enabled = False
                MDIParentForm.SweepPanel.Enabled = True
                MDIParentForm.BurstPanel.Enabled = False
            Case 3
                MDIParentForm.BurstbutStatOFF.Text = ""
                MDIParentForm.BurstbutStatOFF.BackColor = Color.White
                MDIParentForm.BurstbutStatON.Text = "ON"
                MDIParentForm.BurstbutStatON.BackColor = Color.DeepSkyBlue
                MDIParentForm.SweepbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.SweepbutStatOFF.Text = "OFF"
                MDIParentForm.SweepbutStatON.BackColor = Color.White
                MDIParentForm.SweepbutStatON.Text = ""
                MDIParentForm.ModbutStatOFF.Text = "OFF"
                MDIParentForm.ModbutStatOFF.BackColor = Color.SlateGray
                MDIParentForm.ModbutstatON.Text = ""
                MDIParentForm.ModbutstatON.BackColor = Color.White
                MDIParentForm.ModPanel.Enabled = False
                MDIParentForm.SweepPanel.Enabled = False
                MDIParentForm.BurstPanel.Enabled = True
        End Select
        ' Uses the same ordering rules as channel 1's command Select, with the modulation keyword
        ' from index 56. CARR follows the burst loader in cases 0 and 1, MARK follows it in case
        ' 2, and in case 3 index 85's sync mode is sent after MARK.
        Select Case Val(Strs(55))
            Case 0
                AFG.SendCMD("source2:" + Strs(56) + ":stat on")
                AFG.delay(200)
                LoadFM2(Strs)
                LoadFSK2(Strs)
                LoadPM2(Strs)
                LoadSUM2(Strs)
                LoadAM2(Strs)

                AFG.SendCMD("source2:sweep:stat on")
                AFG.delay(200)
                LoadSendSweep2(Strs)

                AFG.SendCMD("source2:burst:stat on")
                AFG.delay(200)
                LoadSendBurst2(Strs)

                AFG.SendCMD("source2:burst:stat off")
                AFG.delay(200)
                AFG.SendCMD("OUTP2:SYNC:MODE CARR")
                AFG.delay(200)
            Case 1
                AFG.SendCMD("source2:sweep:stat on")
                AFG.delay(200)
                LoadSendSweep2(Strs)

                AFG.SendCMD("source2:burst:stat on")
                AFG.delay(200)
                LoadSendBurst2(Strs)


                AFG.SendCMD("source2:" + Strs(56) + ":stat on")
                Mod2.State = Strs(56)

                AFG.delay(200)
                AFG.SendCMD("OUTP2:SYNC:MODE CARR")
                AFG.delay(200)
                LoadFM2(Strs)
                LoadFSK2(Strs)
                LoadPM2(Strs)
                LoadSUM2(Strs)
                LoadAM2(Strs)
            Case 2
                AFG.SendCMD("source2:" + Strs(56) + ":stat on")
                AFG.delay(200)
                LoadFM2(Strs)
                LoadFSK2(Strs)
                LoadPM2(Strs)
                LoadSUM2(Strs)
                LoadAM2(Strs)
                AFG.SendCMD("source2:burst:stat on")
                AFG.delay(200)
                LoadSendBurst2(Strs)
                AFG.SendCMD("source2:sweep:stat on")
                AFG.delay(200)
                AFG.SendCMD("OUTP2:SYNC:MODE MARK")
                AFG.delay(200)
                LoadSendSweep2(Strs)
            Case 3
                AFG.SendCMD("source2:" + Strs(56) + ":stat on")
                AFG.delay(200)
                LoadFM2(Strs)
                LoadFSK2(Strs)
                LoadPM2(Strs)
                LoadSUM2(Strs)
                LoadAM2(Strs)
                AFG.SendCMD("source2:sweep:stat on")
                AFG.delay(200)
                LoadSendSweep2(Strs)
                AFG.SendCMD("source2:burst:stat on")
                AFG.delay(200)
                AFG.SendCMD("OUTP2:SYNC:MODE MARK")
                AFG.delay(200)
                LoadSendBurst2(Strs)
        End Select
    End Sub
    ''' <summary>
    ''' Sends eight burst settings from indices 35 to 42, then stores them in Burst1. Cycles, delay,
    ''' period and phase pass through Val, while Infinite, Source, TRIGout and TRIGoutON keep the
    ''' raw text. Index 42 feeds the sync mode command and index 41 the polarity command.
    ''' </summary>
    Public Sub LoadSendBurst1(ByVal strs() As String)
        AFG.SendCMD("sour1:burst:ncyc " + strs(35))
        AFG.delay(200)
        AFG.SendCMD("sour1:burst:trig:del " + strs(36))
        AFG.delay(200)
        ' Index 37, stored below as Burst1.Infinite, is sent through the same ncyc command as
        ' index 35, and after it.
        AFG.SendCMD("sour1:burst:ncyc " + strs(37))
        AFG.delay(200)
        AFG.SendCMD("sour1:burst:int:per " + strs(38))
        AFG.delay(200)
        AFG.SendCMD("sour1:burst:phase " + strs(39))
        AFG.delay(200)
        AFG.SendCMD("sour1:burst:trig:sour " + strs(40))
        AFG.delay(200)
        AFG.SendCMD("OUTP1:SYNC:MODE " + strs(42))
        AFG.delay(200)
        AFG.SendCMD("OUTP1:SYNC:POLarity " + strs(41))
        AFG.delay(200)
        ' Stored values are written only after every send returns, so if a send throws partway,
        ' Burst1 keeps its previous values.
        Burst1.Cycles = Val(strs(35))
        Burst1.Delay = Val(strs(36))
        Burst1.Infinite = strs(37)
        Burst1.Period = Val(strs(38))
        Burst1.Phase = Val(strs(39))
        Burst1.Source = strs(40)
        Burst1.TRIGout = strs(41)
        Burst1.TRIGoutON = strs(42)
    End Sub
    ''' <summary>
    ''' Does for channel 2 what LoadSendBurst1 does for channel 1, reading indices 78 to 85 (35 to
    ''' 42 plus 43) into Burst2.
    ''' </summary>
    Public Sub LoadSendBurst2(ByVal strs() As String)
        AFG.SendCMD("sour2:burst:ncyc " + strs(78))
        AFG.delay(200)
        AFG.SendCMD("sour2:burst:trig:del " + strs(79))
        AFG.delay(200)
        AFG.SendCMD("sour2:burst:ncyc " + strs(80))
        AFG.delay(200)
        AFG.SendCMD("sour2:burst:int:per " + strs(81))
        AFG.delay(200)
        AFG.SendCMD("sour2:burst:phase " + strs(82))
        AFG.delay(200)
        AFG.SendCMD("sour2:burst:trig:sour " + strs(83))
        AFG.delay(200)
        AFG.SendCMD("OUTP2:SYNC:MODE " + strs(85))
        AFG.delay(200)
        AFG.SendCMD("OUTP2:SYNC:POLarity " + strs(84))
        AFG.delay(200)
        Burst2.Cycles = Val(strs(78))
        Burst2.Delay = Val(strs(79))
        Burst2.Infinite = strs(80)
        Burst2.Period = Val(strs(81))
        Burst2.Phase = Val(strs(82))
        Burst2.Source = strs(83)
        Burst2.TRIGout = strs(84)
        Burst2.TRIGoutON = strs(85)
    End Sub
    ''' <summary>
    ''' Sends seven sweep settings from indices 28 to 34: marker frequency, marker state, source,
    ''' start, stop, time and spacing. It then stores them in Sweep1; marker frequency, start, stop
    ''' and time go through Val, and the rest stay text.
    ''' </summary>
    Public Sub LoadSendSweep1(ByVal strs() As String)
        AFG.SendCMD("sour1:mark:freq " + strs(28))
        AFG.delay(200)
        AFG.SendCMD("sour1:mark " + strs(29))
        AFG.delay(200)
        AFG.SendCMD("sour1:sweep:sour " + strs(30))
        AFG.delay(200)
        AFG.SendCMD("sour1:freq:start " + strs(31))
        AFG.delay(200)
        AFG.SendCMD("sour1:freq:stop " + strs(32))
        AFG.delay(200)
        AFG.SendCMD("sour1:sweep:time " + strs(33))
        AFG.delay(200)
        AFG.SendCMD("sour1:sweep:spac " + strs(34))
        AFG.delay(200)
        Sweep1.Marker = Val(strs(28))
        Sweep1.MarkerON = strs(29)
        Sweep1.Source = strs(30)
        Sweep1.StartValue = Val(strs(31))
        Sweep1.StopValue = Val(strs(32))
        Sweep1.SweepTime = Val(strs(33))
        Sweep1.Type = strs(34)
    End Sub
    ''' <summary>
    ''' Does for channel 2 what LoadSendSweep1 does for channel 1, reading indices 71 to 77 into
    ''' Sweep2.
    ''' </summary>
    Public Sub LoadSendSweep2(ByVal strs() As String)
        AFG.SendCMD("sour2:mark:freq " + strs(71))
        AFG.delay(200)
        AFG.SendCMD("sour2:mark " + strs(72))
        AFG.delay(200)
        AFG.SendCMD("sour2:sweep:sour " + strs(73))
        AFG.delay(200)
        AFG.SendCMD("sour2:freq:start " + strs(74))
        AFG.delay(200)
        AFG.SendCMD("sour2:freq:stop " + strs(75))
        AFG.delay(200)
        AFG.SendCMD("sour2:sweep:time " + strs(76))
        AFG.delay(200)
        AFG.SendCMD("sour2:sweep:spac " + strs(77))
        AFG.delay(200)
        Sweep2.Marker = Val(strs(71))
        Sweep2.MarkerON = strs(72)
        Sweep2.Source = strs(73)
        Sweep2.StartValue = Val(strs(74))
        Sweep2.StopValue = Val(strs(75))
        Sweep2.SweepTime = Val(strs(76))
        Sweep2.Type = strs(77)
    End Sub
    ''' <summary>
    ''' Sends AM shape, depth and internal frequency from indices 14 to 16, then stores them in
    ''' Mod1.ModAM with the shape kept as text. Callers in this class ignore the Boolean result.
    ''' </summary>
    Public Function LoadAM1(ByVal Strs() As String) As Boolean
        AFG.SendCMD("source1:am:int:func " + Strs(14))
        AFG.delay(200)
        AFG.SendCMD("sour1:am:dept " + Strs(15))
        AFG.delay(200)
        AFG.SendCMD("sour1:am:int:freq " + Strs(16))
        AFG.delay(200)
        Mod1.ModAM.Shape = Strs(14)
        Mod1.ModAM.Depth = Val(Strs(15))
        Mod1.ModAM.AmFreq = Val(Strs(16))
    End Function
    ''' <summary>
    ''' Does for channel 2 what LoadAM1 does, with indices 57 to 59 stored in Mod2.ModAM.
    ''' </summary>
    Public Function LoadAM2(ByVal Strs() As String) As Boolean
        AFG.SendCMD("source2:am:int:func " + Strs(57))
        AFG.delay(200)
        AFG.SendCMD("sour2:am:dept " + Strs(58))
        AFG.delay(200)
        AFG.SendCMD("sour2:am:int:freq " + Strs(59))
        AFG.delay(200)
        Mod2.ModAM.Shape = Strs(57)
        Mod2.ModAM.Depth = Val(Strs(58))
        Mod2.ModAM.AmFreq = Val(Strs(59))
    End Function
    ''' <summary>
    ''' Sends FM shape, internal frequency and deviation from indices 17 to 19, then stores them in
    ''' Mod1.ModFM; only the shape stays text.
    ''' </summary>
    Public Function LoadFM1(ByVal Strs() As String) As Boolean
        AFG.SendCMD("source1:fm:int:func " + Strs(17))
        AFG.delay(200)
        AFG.SendCMD("sour1:fm:int:freq " + Strs(18))
        AFG.delay(200)
        AFG.SendCMD("sour1:fm:dev " + Strs(19))
        AFG.delay(200)
        Mod1.ModFM.Shape = Strs(17)
        Mod1.ModFM.FmFreq = Val(Strs(18))
        Mod1.ModFM.FreqDev = Val(Strs(19))
    End Function
    ''' <summary>
    ''' Does for channel 2 what LoadFM1 does, with indices 60 to 62 stored in Mod2.ModFM.
    ''' </summary>
    Public Function LoadFM2(ByVal Strs() As String) As Boolean
        AFG.SendCMD("source2:fm:int:func " + Strs(60))
        AFG.delay(200)
        AFG.SendCMD("sour2:fm:int:freq " + Strs(61))
        AFG.delay(200)
        AFG.SendCMD("sour2:fm:dev " + Strs(62))
        AFG.delay(200)
        Mod2.ModFM.Shape = Strs(60)
        Mod2.ModFM.FmFreq = Val(Strs(61))
        Mod2.ModFM.FreqDev = Val(Strs(62))
    End Function
    ''' <summary>
    ''' FSK has no shape setting, so only the hop frequency (index 20) and rate (index 21) are sent
    ''' and stored as numbers.
    ''' </summary>
    Public Function LoadFSK1(ByVal Strs() As String) As Boolean
        AFG.SendCMD("sour1:fsk:freq " + Strs(20))
        AFG.delay(200)
        AFG.SendCMD("sour1:fsk:int:rate " + Strs(21))
        AFG.delay(200)
        Mod1.ModFSK.HopFreq = Val(Strs(20))
        Mod1.ModFSK.FSKRate = Val(Strs(21))
    End Function
    ''' <summary>
    ''' Does for channel 2 what LoadFSK1 does, with indices 63 and 64 stored in Mod2.ModFSK.
    ''' </summary>
    Public Function LoadFSK2(ByVal Strs() As String) As Boolean
        AFG.SendCMD("sour2:fsk:freq " + Strs(63))
        AFG.delay(200)
        AFG.SendCMD("sour2:fsk:int:rate " + Strs(64))
        AFG.delay(200)
        Mod2.ModFSK.HopFreq = Val(Strs(63))
        Mod2.ModFSK.FSKRate = Val(Strs(64))
    End Function
    ''' <summary>
    ''' Sends PM shape, deviation and internal frequency from indices 22 to 24, with deviation sent
    ''' before frequency, then stores them in Mod1.ModPM.
    ''' </summary>
    Public Function LoadPM1(ByVal Strs() As String) As Boolean
        AFG.SendCMD("source1:pm:int:func " + Strs(22))
        AFG.delay(200)
        AFG.SendCMD("sour1:pm:dev " + Strs(23))
        AFG.delay(200)
        AFG.SendCMD("sour1:pm:int:freq " + Strs(24))
        AFG.delay(200)
        Mod1.ModPM.Shape = Strs(22)
        Mod1.ModPM.PhaseDev = Val(Strs(23))
        Mod1.ModPM.PmFreq = Val(Strs(24))
    End Function
    ''' <summary>
    ''' Does for channel 2 what LoadPM1 does, with indices 65 to 67 stored in Mod2.ModPM.
    ''' </summary>
    Public Function LoadPM2(ByVal Strs() As String) As Boolean
        AFG.SendCMD("source2:pm:int:func " + Strs(65))
        AFG.delay(200)
        AFG.SendCMD("sour2:pm:dev " + Strs(66))
        AFG.delay(200)
        AFG.SendCMD("sour2:pm:int:freq " + Strs(67))
        AFG.delay(200)
        Mod2.ModPM.Shape = Strs(65)
        Mod2.ModPM.PhaseDev = Val(Strs(66))
        Mod2.ModPM.PmFreq = Val(Strs(67))
    End Function
    ''' <summary>
    ''' Sends SUM shape, amplitude and internal frequency from indices 25 to 27, then stores them in
    ''' Mod1.ModSUM.
    ''' </summary>
    Public Function LoadSUM1(ByVal Strs() As String) As Boolean
        AFG.SendCMD("source1:sum:int:func " + Strs(25))
        AFG.delay(200)
        AFG.SendCMD("sour1:sum:ampl " + Strs(26))
        AFG.delay(200)
        AFG.SendCMD("sour1:sum:int:freq " + Strs(27))
        AFG.delay(200)
        Mod1.ModSUM.Shape = Strs(25)
        Mod1.ModSUM.SumAmpl = Val(Strs(26))
        Mod1.ModSUM.SumFreq = Val(Strs(27))
    End Function
    ''' <summary>
    ''' Does for channel 2 what LoadSUM1 does, with indices 68 to 70 stored in Mod2.ModSUM.
    ''' </summary>
    Public Function LoadSUM2(ByVal Strs() As String) As Boolean
        AFG.SendCMD("source2:sum:int:func " + Strs(68))
        AFG.delay(200)
        AFG.SendCMD("sour2:sum:ampl " + Strs(69))
        AFG.delay(200)
        AFG.SendCMD("sour2:sum:int:freq " + Strs(70))
        AFG.delay(200)
        Mod2.ModSUM.Shape = Strs(68)
        Mod2.ModSUM.SumAmpl = Val(Strs(69))
        Mod2.ModSUM.SumFreq = Val(Strs(70))
    End Function

    ''' <summary>
    ''' Runs the whole load once the form is visible. The channel picked by index 1 is loaded last,
    ''' so its mode decides the shared TabControl2 and Mod/Sweep/Burst controls. Index 1 equal to 0
    ''' loads CH2, then CH1, then MDIParentForm's channel 1 loaders; any other value loads CH1, then
    ''' CH2, then the channel 2 loaders.
    ''' </summary>
    Private Sub LoadForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            ' VB's implicit conversion compares the string with 0 as a number. Text that is not a
            ' number throws and ends in the Catch, as does a buffer that is Nothing or too short.
            If StrBuff(1) = 0 Then
                LoadCH2(StrBuff)
                LoadCH1(StrBuff)
                MDIParentForm.LoadMod1()
                MDIParentForm.LoadSweep1()
                MDIParentForm.LoadBurst1()
            Else
                LoadCH1(StrBuff)
                LoadCH2(StrBuff)
                MDIParentForm.LoadMod2()
                MDIParentForm.LoadSweep2()
                MDIParentForm.LoadBurst2()
            End If
        Catch ex As Exception
            ' On any exception the form is closed and the full exception text shown. Finally
            ' closes it again, so the form closes after both a normal and a failed load.
            Me.Close()
            MessageBox.Show(ex.ToString())
        Finally
            Me.Close()
        End Try
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
End Class
