' Event handlers for the second channel's controls send each edit to the instrument through AFG,
' read the applied value back, and store it in ChannelTwo so the display shows what the device
' accepted. They share the IsSendOK flag as a re-entrancy guard. A handler clears it before
' changing other controls in code, so the handlers those changes fire skip their send logic, and
' sets it again on exit or in its Catch. When a coupling flag (TrackCpl, FreqCpl or AmpCpl) is
' set, the handlers copy the new channel 2 setting into ChannelOne and the channel 1 controls.
' Frequency and amplitude are shown in a chosen unit, and FreqUnit2 and AmplUnitcount2 hold the
' factor that turns the displayed number into Hz or volts.
Partial Public Class MDIParentForm

    ''' <summary>
    ''' On a waveform pick, the handler clamps the frequency to the new waveform's range and rejects
    ''' waveforms the current Ch2Mode forbids. It then sends the waveform, adjusts which controls
    ''' are enabled, and mirrors the choice to channel 1 under track coupling.
    ''' </summary>
    Private Sub CH2cobWaveform_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CH2cobWaveform.SelectedIndexChanged
        Try
            Select Case CH2cobWaveform.SelectedIndex
                ' For index 2 (sent as "ramp"), every unit's cap comes to 1 MHz. With FreqUnit2
                ' factors of 1e-6, 1e-3, 1, 1000 and 1e6, the limits 1e12, 1e9, 1e6, 1000 and 1
                ' all give 1,000,000 Hz. This clamp runs before the IsSendOK check, so when the
                ' flag is True the changed value fires Ch2FreqNum_ValueChanged, which sends it.
                Case 2
                    'Check Channel Frequency in Allowance Range
                    Select Case Ch2cobFreq.SelectedIndex
                        Case 0
                            If CType(Ch2FreqNum.Value, Double) > 1000000000000L Then
                                Ch2FreqNum.Value = 1000000000000
                            End If
                        Case 1
                            If CType(Ch2FreqNum.Value, Double) > 1000000000L Then
                                Ch2FreqNum.Value = 1000000000
                            End If
                        Case 2
                            If CType(Ch2FreqNum.Value, Double) > 1000000L Then
                                Ch2FreqNum.Value = 1000000
                            End If
                        Case 3
                            If CType(Ch2FreqNum.Value, Double) > 1000L Then
                                Ch2FreqNum.Value = 1000
                            End If
                        Case 4
                            If Ch2FreqNum.Value > 1 Then
                                Ch2FreqNum.Value = 1
                            End If
                    End Select
                ' For index 3 (sent as "pulse"), each bound is the same floor. 500 × 1e-6, 0.5 ×
                ' 1e-3, 0.0005 × 1, 5e-7 × 1000 and 5e-10 × 1e6 all equal 0.0005 Hz.
                Case 3
                    Select Case Ch2cobFreq.SelectedIndex
                        Case 0
                            If Ch2FreqNum.Value < 500 Then
                                Ch2FreqNum.Value = 500
                            End If
                        Case 1
                            If CType(Ch2FreqNum.Value, Double) < 0.5 Then
                                Ch2FreqNum.Value = 0.5
                            End If
                        Case 2
                            If CType(Ch2FreqNum.Value, Double) < 0.0005 Then
                                Ch2FreqNum.Value = 5 * 10 ^ -4
                            End If
                        Case 3
                            If CType(Ch2FreqNum.Value, Double) < 5 * 10 ^ -7 Then
                                Ch2FreqNum.Value = 5 * 10 ^ -7
                            End If
                        Case 4
                            If CType(Ch2FreqNum.Value, Double) < 0.0000000005 Then
                                Ch2FreqNum.Value = 5 * 10 ^ -10
                            End If
                    End Select
            End Select
            If IsSendOK Then
                ' Clearing the flag lets the code below reset CH2cobWaveform.Text and other
                ' controls without their handlers sending commands. If this handler is re-entered,
                ' only the clamp section above runs.
                IsSendOK = False
                Select Case Ch2Mode
                    Case 0
                    Case 1
                        ' In mode 1, index 3 is refused when ModcobType is 1 or 2, index 4 is
                        ' allowed only with ModcobType 4, and index 5 only with ModcobType 0. Each
                        ' refusal restores the previous text from ChannelTwo.Waveform and sets
                        ' IsSendOK before the message, because Exit Sub skips the reset at the
                        ' end.
                        If ((CH2cobWaveform.SelectedIndex = 3) And ((ModcobType.SelectedIndex = 1) Or (ModcobType.SelectedIndex = 2))) Then
                            CH2cobWaveform.Text = ChannelTwo.Waveform
                            IsSendOK = True
                            MessageBox.Show("Modulation function can not be performed under current setting.")
                            Exit Sub
                        End If
                        If ((CH2cobWaveform.SelectedIndex = 4) And (Not (ModcobType.SelectedIndex = 4))) Then
                            CH2cobWaveform.Text = ChannelTwo.Waveform
                            IsSendOK = True
                            MessageBox.Show("Modulation function can not be performed under current setting.")
                            Exit Sub
                        End If
                        If ((CH2cobWaveform.SelectedIndex = 5) And (Not (ModcobType.SelectedIndex = 0))) Then
                            CH2cobWaveform.Text = ChannelTwo.Waveform
                            IsSendOK = True
                            MessageBox.Show("Modulation function can not be performed under current setting.")
                            Exit Sub
                        End If
                    Case 2
                        ' Modes 2 and 3 refuse indices 3, 4 and 5 alike, using the same
                        ' restore-and-exit pattern.
                        If ((CH2cobWaveform.SelectedIndex = 4) Or (CH2cobWaveform.SelectedIndex = 3) Or (CH2cobWaveform.SelectedIndex = 5)) Then
                            CH2cobWaveform.Text = ChannelTwo.Waveform
                            IsSendOK = True
                            MessageBox.Show("Sweep function can not be performed under current setting.")
                            Exit Sub
                        End If
                    Case 3
                        If ((CH2cobWaveform.SelectedIndex = 4) Or (CH2cobWaveform.SelectedIndex = 3) Or ((CH2cobWaveform.SelectedIndex = 5))) Then
                            CH2cobWaveform.Text = ChannelTwo.Waveform
                            IsSendOK = True
                            MessageBox.Show("Burst function can not be performed under current setting.")
                            Exit Sub
                        End If
                    Case 4
                    Case Else
                End Select
                ' Each case sends its command and enables its controls. The duty/symmetry box is
                ' reloaded from the value stored for that waveform, so square and ramp each keep
                ' their own setting.
                Select Case CH2cobWaveform.SelectedIndex
                    Case 0
                        SendWaveform("source2", "sin")
                        AbleSine2()
                    Case 1
                        SendWaveform("source2", "square")
                        AbleSquare2()
                        ch2DutySymmNum.Value = ChannelTwo.SquDuty
                        ch2Duty = ChannelTwo.SquDuty
                    Case 2
                        SendWaveform("source2", "ramp")
                        AbleRamp2()

                        ch2DutySymmNum.Value = ChannelTwo.RampSYMM
                        ch2Symm = ChannelTwo.RampSYMM
                    Case 3
                        SendWaveform("source2", "pulse")
                        AblePulse2()
                        ' ChannelTwo.PulseWidth holds the width as read from the instrument, and
                        ' dividing by WidthUnit2 gives the display unit.
                        ch2DutySymmNum.Value = ChannelTwo.PulseWidth / WidthUnit2
                    Case 4
                        SendWaveform("source2", "noise")
                        AbleNoise2()
                        ' Both frequency controls are disabled for index 4, and the check below
                        ' keeps them disabled.
                        Ch2FreqNum.Enabled = False
                        Ch2cobFreq.Enabled = False
                    Case 5
                        SendWaveform("source2", "user")
                        AbleARB2()
                        ' Index 5 switches off track and frequency coupling in the flags, the
                        ' check boxes and Couple, so the TrackCpl block below is skipped for this
                        ' waveform.
                        TrackCpl = False
                        CplRbTrack.Checked = False
                        FreqCpl = False
                        CplRbFreq.Checked = False
                        Couple.Freq = "OFF"
                        Couple.Track = "OFF"
                End Select
                ' Frequency controls are re-enabled for every waveform except noise, and except when Ch2Mode is 2.
                If Not (Ch2Mode = 2) And Not (CH2cobWaveform.SelectedIndex = 4) Then
                    Ch2FreqNum.Enabled = True
                    Ch2cobFreq.Enabled = True
                End If

                If Not (Ch2Mode = 0) Then
                    Ch2PhaseNum.Enabled = False
                End If

                ' ChannelTwo.Waveform is the value restored on a refused selection, so it is
                ' updated only after the checks passed and the command was issued.
                ChannelTwo.Waveform = CH2cobWaveform.Text
                ' Under track coupling, channel 1 gets the same index and channel 2's duty,
                ' symmetry or pulse width. Index 5 needs no case because that branch already
                ' cleared TrackCpl.
                If TrackCpl = True Then
                    ChannelOne.Waveform = ChannelTwo.Waveform
                    CH1cobWaveform.SelectedIndex = CH2cobWaveform.SelectedIndex
                    Select Case CH1cobWaveform.SelectedIndex
                        Case 0
                            AbleSine1()
                        Case 1
                            AbleSquare1()
                            ChannelOne.SquDuty = ChannelTwo.SquDuty
                            ch1DutySymmNum.Value = ChannelTwo.SquDuty
                        Case 2
                            AbleRamp1()
                            ChannelOne.RampSYMM = ChannelTwo.RampSYMM
                            ch1DutySymmNum.Value = ChannelTwo.RampSYMM
                        Case 3
                            AblePulse1()
                            ChannelOne.PulseWidth = ChannelTwo.PulseWidth
                            ch1DutySymmNum.Value = ChannelTwo.PulseWidth / WidthUnit1
                        Case 4
                            AbleNoise1()
                    End Select
                    DrawPic(Pic1.CreateGraphics, 1)
                End If
                ' The flag is set before the amplitude handlers are called, because
                ' Ch2cobAmpl_SelectedIndexChanged does nothing while it is False.
                IsSendOK = True
                DrawPic(Pic2.CreateGraphics, 2)
                DrawPic(Pic1.CreateGraphics, 1)
                Ch2cobAmpl_SelectedIndexChanged(sender, e)
                Ch1cobAmpl_SelectedIndexChanged(sender, e)
            End If
        Catch ex As Exception
            ' Restoring the guard keeps a failure from leaving these handlers ignoring all later
            ' input.
            IsSendOK = True
            MessageBox.Show(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Sends the displayed frequency in Hz, then reads back what the instrument applied and shows
    ''' that instead. For example, 2.5 with FreqUnit2 1000 is sent as 2500, and the read-back
    ''' divided by 1000 is redisplayed.
    ''' </summary>
    Private Sub Ch2FreqNum_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ch2FreqNum.ValueChanged
        Dim Result1 As String
        Result1 = ""
        Try
            If IsSendOK Then
                IsSendOK = False
                ' The display value times FreqUnit2 gives Hz. For example, 2.5 with FreqUnit2 1000
                ' sends 2500.
                Dim FreqToSend2 As Decimal = Ch2FreqNum.Value * CDec(FreqUnit2)
                Dim StrFreqToSend2 As String = FreqToSend2.ToString(cultureFormat)
                AFG.SendCMD("Source2:freq " + StrFreqToSend2)
                AFG.Delay(100)
                AFG.SendQuery("sour2:freq?", Result1)
                ' IsSendOK is False here, so this assignment does not trigger a second send.
                Ch2FreqNum.Value = Val(Result1) / FreqUnit2
                ChannelTwo.Freq = Val(Result1)
                AFG.delay(200)
                ' For index 3, the pulse width is re-read after the frequency change and shown in
                ' WidthUnit2.
                If CH2cobWaveform.SelectedIndex = 3 Then
                    AFG.SendQuery("sour2:pulse:width?", Result1)
                    ch2DutySymmNum.Value = Val(Result1) / WidthUnit2
                    ChannelTwo.PulseWidth = Val(Result1)
                End If

                If FreqCpl Or TrackCpl Then
                    ' When channel 1 is on "Ramp" and channel 2 exceeds 1 MHz, channel 1 is held
                    ' at 1 MHz and frequency coupling is switched off. For example, channel 2 at 5
                    ' MHz with FreqUnit2 1e6 leaves Ch1FreqNum at 1e6 / 1e6 = 1.
                    If ((ChannelOne.Waveform = "Ramp") And ((ChannelTwo.Freq) > 1000000)) Then
                        If FreqCpl Then
                            FreqCpl = False
                            Couple.Freq = "OFF"
                            AFG.SendCMD("sour2:freq:coup:mode off")
                            CplRbFreq.Checked = False
                        End If
                        ChannelOne.Freq = 1000000
                        Ch1cobFreq.SelectedIndex = Ch2cobFreq.SelectedIndex
                        Ch1FreqNum.Value = 1000000.0 / FreqUnit2
                        ' FreqUnit must follow FreqUnit2 because Ch1cobFreq now shows channel 2's
                        ' unit index.
                        FreqUnit = FreqUnit2
                        MessageBox.Show("Data Out Of Rang:Frequency.")
                   
                    Else
                        ChannelOne.Freq = ChannelTwo.Freq
                        Ch1cobFreq.SelectedIndex = Ch2cobFreq.SelectedIndex
                        Ch1FreqNum.Value = Ch2FreqNum.Value
                        FreqUnit = FreqUnit2
                    End If


                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Changing the unit only rescales the display from ChannelTwo.Freq in Hz and sets FreqUnit2.
    ''' Ch2FreqNum_ValueChanged does not send the rescaled value because IsSendOK is False. The
    ''' decimal places grow with the unit so the step stays 1e-6 Hz in every unit (for example, 12
    ''' places of MHz). With 2500 Hz, index 3 shows 2.5 and sets FreqUnit2 to 1000.
    ''' </summary>
    Private Sub Ch2cobFreq_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ch2cobFreq.SelectedIndexChanged
        If IsSendOK Then
            IsSendOK = False
            Select Case Ch2cobFreq.SelectedIndex
                Case 0
                    Ch2FreqNum.DecimalPlaces = 0
                    Ch2FreqNum.Value = ChannelTwo.Freq * 1000000
                    FreqUnit2 = 0.000001
                Case 1
                    Ch2FreqNum.DecimalPlaces = 3
                    Ch2FreqNum.Value = ChannelTwo.Freq * 1000
                    FreqUnit2 = 0.001
                Case 2
                    Ch2FreqNum.DecimalPlaces = 6
                    Ch2FreqNum.Value = ChannelTwo.Freq
                    FreqUnit2 = 1
                Case 3
                    Ch2FreqNum.DecimalPlaces = 9
                    Ch2FreqNum.Value = ChannelTwo.Freq / 1000
                    FreqUnit2 = 1000
                Case 4
                    Ch2FreqNum.DecimalPlaces = 12
                    Ch2FreqNum.Value = ChannelTwo.Freq / 1000000
                    FreqUnit2 = 1000000
            End Select
            If (FreqCpl Or TrackCpl) Then
                Ch1cobFreq.SelectedIndex = Ch2cobFreq.SelectedIndex
                Ch1FreqNum.Value = Ch2FreqNum.Value
            End If
            IsSendOK = True
        End If
    End Sub
    ''' <summary>
    ''' Sends the amplitude in volts. AmplUnitcount2 is 0.001 for index 0, so 250 becomes 0.25. The
    ''' read-back is stored, then IsSendOK is set True before calling
    ''' Ch2cobAmpl_SelectedIndexChanged, which needs it True to redisplay ChannelTwo.Ampl in the
    ''' current unit.
    ''' </summary>
    Private Sub Ch2AmplNum_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ch2AmplNum.ValueChanged
        Dim Result1 As String
        Result1 = ""
        Try
            If IsSendOK Then
                IsSendOK = False
                Dim AmplToSend2 As Decimal = CType(Ch2AmplNum.Value, Single) * AmplUnitcount2
                Dim StrAmplToSend2 As String = AmplToSend2.ToString(cultureFormat)
                AFG.SendCMD("Source2:amp " + StrAmplToSend2)
                AFG.Delay(100)
                AFG.SendQuery("sour2:amp?", Result1)
                ChannelTwo.Ampl = Val(Result1)
                IsSendOK = True
                Ch2cobAmpl_SelectedIndexChanged(sender, e)
                ' Under amplitude or track coupling, channel 1 takes the same amplitude and unit
                ' index, and its unit handler refreshes its display.
                If AmpCpl Or TrackCpl Then
                    ChannelOne.Ampl = ChannelTwo.Ampl
                    Ch1cobAmpl.SelectedIndex = Ch2cobAmpl.SelectedIndex
                    Ch1cobAmpl_SelectedIndexChanged(sender, e)
                End If
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Redisplays ChannelTwo.Ampl in the chosen unit without sending anything. Index 0 multiplies
    ''' volts by 1000 with no decimals, and index 1 shows volts to three places, so both resolve 1
    ''' mV.
    ''' </summary>
    Private Sub Ch2cobAmpl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ch2cobAmpl.SelectedIndexChanged
        Try
            If (IsSendOK) Then
                IsSendOK = False
                Select Case Ch2cobAmpl.SelectedIndex
                    Case 0
                        Ch2AmplNum.DecimalPlaces = 0
                        Ch2AmplNum.Value = ChannelTwo.Ampl * 1000
                        AmplUnitcount2 = 0.001
                    Case 1
                        Ch2AmplNum.DecimalPlaces = 3
                        Ch2AmplNum.Value = ChannelTwo.Ampl
                        AmplUnitcount2 = 1
                End Select
                If (AmpCpl Or TrackCpl) Then
                    Ch1cobAmpl.SelectedIndex = Ch2cobAmpl.SelectedIndex
                    Ch1AmplNum.Value = Ch2AmplNum.Value
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' The offset is sent as displayed, with no unit factor, and the read-back replaces the control
    ''' value. It is copied to channel 1 under TrackCpl or AmpCpl, but not under FreqCpl.
    ''' </summary>
    Private Sub Ch2DCNum_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ch2DCNum.ValueChanged
        Dim Result2 As String
        Try
            If IsSendOK Then
                IsSendOK = False
                Dim toSendOffset2 As Decimal = Ch2DCNum.Value
                Dim strOffsetToSend2 As String = toSendOffset2.ToString(cultureFormat)
                AFG.SendCMD("source2:dco " + strOffsetToSend2)
                AFG.Delay(100)
                Result2 = ""
                AFG.SendQuery("sour2:dco?", Result2)
                Ch2DCNum.Value = Val(Result2)
                ChannelTwo.Offset = Val(Result2)
                If TrackCpl Or AmpCpl Then
                    ChannelOne.Offset = ChannelTwo.Offset
                    Ch1DCNum.Value = Ch2DCNum.Value
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Phase follows the same send, read-back and redisplay pattern. ChannelTwo.Phase is taken from
    ''' the control after the assignment, and no coupling copy is made.
    ''' </summary>
    Private Sub Ch2PhaseNum_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ch2PhaseNum.ValueChanged
        Dim Result2 As String
        Try
            If IsSendOK Then
                IsSendOK = False
                Dim toSendPhase2 As Decimal = Ch2PhaseNum.Value
                Dim strphase2 As String = toSendPhase2.ToString(cultureFormat)
                AFG.SendCMD("source2:phase " + strphase2)
                AFG.Delay(100)
                Result2 = ""
                AFG.SendQuery("sour2:phase?", Result2)
                Ch2PhaseNum.Value = Val(Result2)
                ChannelTwo.Phase = Ch2PhaseNum.Value
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Index 0 selects DEF and any other index selects INF. Amplitude and offset are halved or
    ''' doubled only when the stored load actually changes, so reselecting the same load leaves them
    ''' alone; for example, 1 V on DEF shows 2 V after switching to INF. Only the load command is
    ''' sent, and the scaled values are written to the controls and ChannelTwo while IsSendOK is
    ''' False.
    ''' </summary>
    Private Sub Ch2cobLoad_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch2cobLoad.SelectedIndexChanged
        Try
            If IsSendOK Then
                IsSendOK = False
                If (Ch2cobLoad.SelectedIndex = 0) Then
                    AFG.SendCMD("output2:load DEF")
                    If (ChannelTwo.OUTPutLoad = "INF") Then
                        Ch2AmplNum.Value = Ch2AmplNum.Value / 2
                        Ch2DCNum.Value = Ch2DCNum.Value / 2
                        ChannelTwo.Offset = ChannelTwo.Offset / 2
                        ChannelTwo.Ampl = ChannelTwo.Ampl / 2
                    End If
                    ChannelTwo.OUTPutLoad = "DEF"
                Else
                    AFG.SendCMD("output2:load INF")
                    If (ChannelTwo.OUTPutLoad = "DEF") Then
                        Ch2AmplNum.Value = Ch2AmplNum.Value * 2
                        Ch2DCNum.Value = Ch2DCNum.Value * 2
                        ChannelTwo.Offset = ChannelTwo.Offset * 2
                        ChannelTwo.Ampl = ChannelTwo.Ampl * 2
                    End If
                    ChannelTwo.OUTPutLoad = "INF"
                End If

                ' Track coupling copies the load to ChannelOne and to the channel 1 combo box.
                If TrackCpl Then
                    ChannelOne.OUTPutLoad = ChannelTwo.OUTPutLoad
                    Ch1cobLoad.SelectedIndex = Ch2cobLoad.SelectedIndex
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

End Class
