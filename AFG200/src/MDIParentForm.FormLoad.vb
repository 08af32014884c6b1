Option Strict Off
Option Explicit On
Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pushes the CH2 duty, pulse-width or symmetry value to the instrument. Where the instrument
    ''' is read back, its reply replaces what the user typed, so the control shows the value the
    ''' instrument actually accepted.
    ''' </summary>
    Private Sub ch2DutySymmNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ch2DutySymmNum.ValueChanged
        Dim sRet As String
        sRet = ""

        Try
            ' IsSendOK is a reentrancy guard. While it is False, value changes made by code, such
            ' as the read-back assignment below, pass through this handler without sending another
            ' command. The Catch block sets it back to True so an error does not leave every
            ' guarded handler blocked.
            If IsSendOK = True Then
                IsSendOK = False
                Dim num As Decimal
                Dim Str As String

                ' Waveform index 1 sets the square-wave duty cycle and index 3 sets the pulse
                ' width. Any other index falls through to the ramp-symmetry branch.
                If CH2cobWaveform.SelectedIndex = 1 Then
                    num = ch2DutySymmNum.Value
                    Str = num.ToString(cultureFormat) 'convert to String with no ","

                    AFG.SendCMD("source2:squ:dcyc " & Str)
                    ' Waits 100 ms between the set command and the query so the reply reflects the
                    ' new setting.
                    AFG.Delay(100)
                    AFG.SendQuery("source2:squ:dcyc?", sRet)

                    ' Val parses the leading number of the reply and yields 0 for an empty reply.
                    ' If the control rejects the parsed value, the exception goes to Catch, which
                    ' shows it and clears the guard.
                    ch2DutySymmNum.Value = Val(sRet)
                    ch2Duty = Val(sRet)
                    ChannelTwo.SquDuty = Val(sRet)

                    ' With channel coupling on, the value is copied to CH1. The CH1 control is set
                    ' while IsSendOK is still False, so a handler guarded by the same flag skips
                    ' sending.
                    If TrackCpl = True Then
                        ChannelOne.SquDuty = ChannelTwo.SquDuty
                        ch1DutySymmNum.Value = ChannelOne.SquDuty

                    End If
                ElseIf CH2cobWaveform.SelectedIndex = 3 Then
                    ' The control shows width in the unit picked in CH2cobWidth, and WidthUnit2
                    ' converts it for the instrument. For example, a display of 5 with a
                    ' WidthUnit2 of 0.001 sends "0.005", and a reply of "0.005" divides back to 5.
                    num = ch2DutySymmNum.Value * WidthUnit2
                    Str = num.ToString(cultureFormat) 'convert to String with no ","

                    AFG.SendCMD("source2:pulse:width " & Str)
                    AFG.Delay(100)
                    AFG.SendQuery("sour2:pulse:width?", sRet)

                    ch2DutySymmNum.Value = Val(sRet) / WidthUnit2
                    ' PulseWidth keeps the instrument's raw reply, not the scaled display value.
                    ChannelTwo.PulseWidth = Val(sRet)

                    If TrackCpl = True Then
                        ChannelOne.PulseWidth = ChannelTwo.PulseWidth
                        ch1DutySymmNum.Value = ChannelOne.PulseWidth / WidthUnit2
                        ' CH1 also takes CH2's width unit and scale, so dividing the copied width
                        ' by WidthUnit2 gives a display consistent with CH1's unit selection.
                        CH1cobWidth.SelectedIndex = CH2cobWidth.SelectedIndex
                        WidthUnit1 = WidthUnit2
                    End If
                Else
                    num = ch2DutySymmNum.Value
                    Str = num.ToString(cultureFormat) 'convert to String with no ","

                    ' This branch neither waits nor queries. The symmetry is stored from the
                    ' control's own value, not from an instrument reply.
                    AFG.SendCMD("source2:ramp:symm " & Str)

                    ch2Symm = ch2DutySymmNum.Value
                    ChannelTwo.RampSYMM = ch2DutySymmNum.Value
                    If TrackCpl = True Then
                        ChannelOne.RampSYMM = ChannelTwo.RampSYMM
                        ch1DutySymmNum.Value = ChannelOne.RampSYMM

                    End If
                End If
                ' Both channel previews are redrawn because coupling may have changed CH1 as well
                ' as CH2.
                DrawPic(Pic1.CreateGraphics, 1)
                DrawPic(Pic2.CreateGraphics, 2)
                IsSendOK = True
            End If
        Catch myerror As Exception
            IsSendOK = True
            MessageBox.Show(myerror.ToString)

        End Try
    End Sub

    Private Sub MDIParentForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    ''' <summary>
    ''' Disconnects from the instrument as the form closes. Any error is swallowed so that closing
    ''' always goes ahead.
    ''' </summary>
    Private Sub MDIParentForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            AFG.Disconnect()
        Catch myerror As Exception
        End Try
    End Sub

    Private Sub MDIParentForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sending stays off for the whole setup, so the defaults assigned below only set the
        ' controls and send no commands.
        IsSendOK = False
        Dim myRgn As Region
        ' One 77 by 20 region is shared by all the numeric inputs. It clips each control so that
        ' only that top-left area is drawn and can be clicked.
        Dim myRct As New Rectangle(0, 0, 77, 20)
        myRgn = New Region(myRct)

        Ch1FreqNum.Region = myRgn
        Ch1AmplNum.Region = myRgn
        Ch1DCNum.Region = myRgn
        Ch1PhaseNum.Region = myRgn
        ch1DutySymmNum.Region = myRgn
        ARB1numStart.Region = myRgn
        ARB1numLength.Region = myRgn

        Ch2FreqNum.Region = myRgn
        Ch2AmplNum.Region = myRgn
        Ch2DCNum.Region = myRgn
        Ch2PhaseNum.Region = myRgn
        ch2DutySymmNum.Region = myRgn
        ARB2numStart.Region = myRgn
        ARB2numLength.Region = myRgn

        ModnumDepth.Region = myRgn
        ModnumFreq.Region = myRgn

        SweepnumMarker.Region = myRgn
        SweepnumStart.Region = myRgn
        SweepnumStop.Region = myRgn
        SweepnumSWPTime.Region = myRgn

        BurstnumDelay.Region = myRgn
        BurstnumPeriod.Region = myRgn
        BurstnumPhase.Region = myRgn
        BurstnumCycle.Region = myRgn
        Arb1numFreq.Region = myRgn
        Arb1numRate.Region = myRgn
        Arb2numFreq.Region = myRgn
        Arb2numRate.Region = myRgn

        'OUTPUT control 
        OutputbutCH1OFF.Text = "OFF"
        ' Each on/off pair acts as one toggle. The active state's button carries the text and a
        ' SlateGray background, while the other is blank on white. Every output starts in the OFF
        ' state, and sync starts on CH1.
        OutputbutCH1OFF.BackColor = Color.SlateGray
        OutputbutCH1ON.Text = ""
        OutputbutCH1ON.BackColor = Color.White

        OutputbutCH2OFF.Text = "OFF"
        OutputbutCH2OFF.BackColor = Color.SlateGray
        OutputbutCH2ON.Text = ""
        OutputbutCH2ON.BackColor = Color.White

        OutputbutSYNCCH1.Text = "CH1"
        OutputbutSYNCCH1.BackColor = Color.SlateGray
        OutputbutSYNCCH2.Text = ""
        OutputbutSYNCCH2.BackColor = Color.White

        OutputbutPowerOFF.Text = "OFF"
        OutputbutPowerOFF.BackColor = Color.SlateGray
        OutputbutPowerON.Text = ""
        OutputbutPowerON.BackColor = Color.White

        TabControl2.SelectedIndex = 0
        'CH1 or CH2
        ModPanel.Enabled = False
        SweepPanel.Enabled = False
        BurstPanel.Enabled = False

        'mode on/off
        ModbutStatOFF.Text = "OFF"
        ModbutStatOFF.BackColor = Color.SlateGray
        ModbutstatON.Text = ""
        ModbutstatON.BackColor = Color.White

        SweepbutStatOFF.Text = "OFF"
        SweepbutStatOFF.BackColor = Color.SlateGray
        SweepbutStatON.Text = ""
        SweepbutStatON.BackColor = Color.White

        BurstbutStatOFF.Text = "OFF"
        BurstbutStatOFF.BackColor = Color.SlateGray
        BurstbutStatON.Text = ""
        BurstbutStatON.BackColor = Color.White


        ' The loaders run after the toggle buttons are set, and before the channel defaults so
        ' that the defaults are assigned last.
        Call NewLoad()

        Call LoadMod1()

        Call LoadSweep1()

        Call LoadBurst1()

        Call LoadARB1()
        Call LoadARB2()


        ' The guard is set to False again after the loader calls, so the channel defaults below
        ' are applied without sending.
        IsSendOK = False

        TabControl1.SelectedIndex = 0

        ' Selecting a waveform index and calling AbleSine1 prepares CH1 for a sine. The numeric
        ' defaults that follow are read against the unit indices chosen just before them; for
        ' example, 1000 is shown in the unit at Ch1cobFreq index 2.
        CH1cobWaveform.SelectedIndex = 0
        Call AbleSine1()

        Ch1cobFreq.SelectedIndex = 2
        Ch1FreqNum.Value = 1000

        Ch1cobAmpl.SelectedIndex = 1
        Ch1AmplNum.Value = 1
        Ch1DCNum.Value = 0
        Ch1PhaseNum.Value = 0
        Ch1cobLoad.SelectedIndex = 0
        ch1DutySymmNum.Value = 50
        CH1cobWidth.SelectedIndex = 3


        ' CH2 receives the same defaults as CH1.
        CH2cobWaveform.SelectedIndex = 0
        Call AbleSine2()
        Ch2cobFreq.SelectedIndex = 2
        Ch2FreqNum.Value = 1000
        Ch2cobAmpl.SelectedIndex = 1
        Ch2AmplNum.Value = 1
        Ch2DCNum.Value = 0
        Ch2PhaseNum.Value = 0
        Ch2cobLoad.SelectedIndex = 0
        ch2DutySymmNum.Value = 50
        CH2cobWidth.SelectedIndex = 3
        ' Sending is switched on only once every default is in place. From here, user changes
        ' reach the instrument.
        IsSendOK = True

        ' The title shows the running assembly's version.
        Me.Text = "Arbitrary Function Generator (" & My.Application.Info.Version.ToString & ")"
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when the button becomes checked and when it becomes unchecked.
    ''' Acting only on the checked side means that switching between EXT and INT sends one command.
    ''' </summary>
    Private Sub ModrbEXT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModrbEXT.CheckedChanged
        If ModrbEXT.Checked = True Then
            If IsSendOK = True Then
                IsSendOK = False

                ' The command is built from the Channel prefix, the modulation type's display text
                ' and ":sour EXT". With an external source, the internal shape and frequency
                ' inputs are disabled.
                AFG.SendCMD(Channel & ModcobType.Text & ":sour EXT")
                ModcobShape.Enabled = False
                ModnumFreq.Enabled = False
                ModcobFreq.Enabled = False
                IsSendOK = True
            End If
        End If

    End Sub

    Private Sub ModrbINT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModrbINT.CheckedChanged
        If ModrbINT.Checked = True Then
            If IsSendOK = True Then
                IsSendOK = False

                AFG.SendCMD(Channel & ModcobType.Text & ":sour INT")
                ' Waits 300 ms after selecting the internal source before the shape and frequency
                ' inputs are enabled again.
                AFG.Delay(300)
                ModcobShape.Enabled = True
                ModnumFreq.Enabled = True
                ModcobFreq.Enabled = True
                IsSendOK = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' One numeric input serves five modulation parameters. ModcobType picks the parameter, and the
    ''' channel tab picks sour1 or sour2. Each case sends the value, waits 100 ms, reads it back
    ''' into the control and stores it in Mod1 or Mod2.
    ''' </summary>
    Private Sub ModnumDepth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModnumDepth.ValueChanged
        Try
            If IsSendOK = True Then
                IsSendOK = False
                Dim num As Decimal
                Dim Str As String
                Select Case ModcobType.SelectedIndex
                    ' Case 0 sets the AM depth, sent and stored as shown in the control.
                    Case 0
                        If TabControl1.SelectedIndex = 0 Then
                            num = ModnumDepth.Value
                            Str = num.ToString(cultureFormat) 'convert to String with no ","
                            AFG.SendCMD("sour1:am:dept " & Str)
                            AFG.Delay(100)
                            Dim ssRet As String
                            ssRet = ""
                            AFG.SendQuery("sour1:am:dept?", ssRet)
                            ModnumDepth.Value = Val(ssRet)
                            Mod1.ModAM.Depth = ModnumDepth.Value
                        Else
                            num = ModnumDepth.Value
                            Str = num.ToString(cultureFormat) 'convert to String with no ","
                            AFG.SendCMD("sour2:am:dept " & Str)
                            AFG.Delay(100)
                            Dim ssRet As String
                            ssRet = ""
                            AFG.SendQuery("sour2:am:dept?", ssRet)
                            ModnumDepth.Value = Val(ssRet)
                            Mod2.ModAM.Depth = ModnumDepth.Value
                        End If
                    ' Case 1 sets the FM deviation. It is scaled by DevUnit on the way out and
                    ' divided by it on read-back, while FreqDev stores the unscaled reply. For
                    ' example, a display of 2 with a DevUnit of 1000 sends "2000".
                    Case 1
                        If TabControl1.SelectedIndex = 0 Then
                            num = ModnumDepth.Value * DevUnit
                            Str = num.ToString(cultureFormat) 'convert to String with no ","
                            AFG.SendCMD("sour1:fm:dev " & Str)
                            AFG.Delay(100)
                            Dim ssRet As String
                            ssRet = ""
                            AFG.SendQuery("sour1:fm:dev?", ssRet)
                            ModnumDepth.Value = Val(ssRet) / DevUnit
                            Mod1.ModFM.FreqDev = Val(ssRet)
                        Else
                            num = ModnumDepth.Value * DevUnit
                            Str = num.ToString(cultureFormat) 'convert to String with no ","
                            AFG.SendCMD("sour2:fm:dev " & Str)
                            AFG.Delay(100)
                            Dim ssRet As String
                            ssRet = ""
                            AFG.SendQuery("sour2:fm:dev?", ssRet)
                            ModnumDepth.Value = Val(ssRet) / DevUnit
                            Mod2.ModFM.FreqDev = Val(ssRet)
                        End If
                    ' Case 2 sets the FSK hop frequency, scaled by DevUnit the same way as the FM
                    ' deviation.
                    Case 2
                        If TabControl1.SelectedIndex = 0 Then
                            num = ModnumDepth.Value * DevUnit
                            Str = num.ToString(cultureFormat) 'convert to String with no ","
                            AFG.SendCMD("sour1:fsk:freq " & Str)
                            AFG.Delay(100)
                            Dim ssRet As String
                            ssRet = ""
                            AFG.SendQuery("sour1:fsk:freq?", ssRet)
                            ModnumDepth.Value = Val(ssRet) / DevUnit
                            Mod1.ModFSK.HopFreq = Val(ssRet)
                        Else
                            num = ModnumDepth.Value * DevUnit
                            Str = num.ToString(cultureFormat) 'convert to String with no ","
                            AFG.SendCMD("sour2:fsk:freq " & Str)
                            AFG.Delay(100)
                            Dim ssRet As String
                            ssRet = ""
                            AFG.SendQuery("sour2:fsk:freq?", ssRet)
                            ModnumDepth.Value = Val(ssRet) / DevUnit
                            Mod2.ModFSK.HopFreq = Val(ssRet)
                        End If
                    ' Case 3 sets the PM deviation, sent unscaled, with the read-back value
                    ' stored.
                    Case 3
                        If TabControl1.SelectedIndex = 0 Then
                            num = ModnumDepth.Value
                            Str = num.ToString(cultureFormat) 'convert to String with no ","
                            AFG.SendCMD("sour1:pm:dev " & Str)
                            AFG.Delay(100)
                            Dim ssRet As String
                            ssRet = ""
                            AFG.SendQuery("sour1:pm:dev?", ssRet)
                            ModnumDepth.Value = Val(ssRet)
                            Mod1.ModPM.PhaseDev = ModnumDepth.Value
                        Else
                            num = ModnumDepth.Value
                            Str = num.ToString(cultureFormat) 'convert to String with no ","
                            AFG.SendCMD("sour2:pm:dev " & Str)
                            AFG.Delay(100)
                            Dim ssRet As String
                            ssRet = ""
                            AFG.SendQuery("sour2:pm:dev?", ssRet)
                            ModnumDepth.Value = Val(ssRet)
                            Mod2.ModPM.PhaseDev = ModnumDepth.Value

                        End If
                    ' Case 4 sets the SUM amplitude, sent unscaled.
                    Case 4
                        If TabControl1.SelectedIndex = 0 Then
                            num = ModnumDepth.Value
                            Str = num.ToString(cultureFormat) 'convert to String with no ","
                            AFG.SendCMD("sour1:sum:ampl " & Str)
                            AFG.Delay(100)
                            Dim ssRet As String
                            ssRet = ""
                            AFG.SendQuery("sour1:sum:ampl?", ssRet)
                            ModnumDepth.Value = Val(ssRet)
                            Mod1.ModSUM.SumAmpl = ModnumDepth.Value
                        Else
                            num = ModnumDepth.Value
                            Str = num.ToString(cultureFormat) 'convert to String with no ","
                            AFG.SendCMD("sour2:sum:ampl " & Str)
                            AFG.Delay(100)
                            Dim ssRet As String
                            ssRet = ""
                            AFG.SendQuery("sour2:sum:ampl?", ssRet)
                            ModnumDepth.Value = Val(ssRet)
                            Mod2.ModSUM.SumAmpl = ModnumDepth.Value
                        End If
                End Select

                ' The guard is restored before tracking, so the coupled-channel update runs with
                ' sending allowed. With coupling on, the tab that was just edited decides which
                ' channel's settings are mirrored.
                IsSendOK = True
                If TabControl1.SelectedIndex = 0 Then
                    If TrackCpl = True Then TrackMod1()
                Else
                    If TrackCpl = True Then TrackMod2()
                End If
            End If
        Catch myerror As Exception
            ' Restores sending after a failed command, query or out-of-range read-back, so later
            ' edits still reach the instrument.
            IsSendOK = True
            MessageBox.Show(myerror.ToString)
        End Try
    End Sub
End Class
