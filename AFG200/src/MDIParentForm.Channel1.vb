' Handles edits to the channel-one controls on the main form. Each value handler scales the
' entered number by the selected unit factor, formats it with cultureFormat and passes command
' text to AFG.SendCMD. It then waits, reads the setting back through AFG.SendQuery, and puts the
' reported value into both the control and the ChannelOne state. The shared IsSendOK flag works as
' a reentrancy guard: a handler clears it before writing to controls, so the events those writes
' raise return without sending anything. When FreqCpl, AmpCpl or TrackCpl is set, results are
' copied to ChannelTwo and the channel-two controls. FreqUnit, AmplUnitcount and WidthUnit1 are
' set by the unit combos and must match them before a value is scaled.
Imports AFG200.InstrumentState
Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Frequency entry: multiplies the displayed number by FreqUnit, so 5 with FreqUnit 1000 sends
    ''' "Source1:freq 5000". It then redisplays the reported frequency in the same unit.
    ''' </summary>
    Private Sub Ch1FreqNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch1FreqNum.ValueChanged
        Dim str As String = ""
        Dim ScaledValue As Decimal
        Dim tempString As String
        Try
            ' If another handler is already updating controls, this one does nothing, so
            ' programmatic value changes are not resent.
            If IsSendOK = True Then
                IsSendOK = False
                ScaledValue = Ch1FreqNum.Value * CDec(FreqUnit)
                tempString = ScaledValue.ToString(cultureFormat)

                AFG.SendCMD("Source1:freq " & tempString)
                AFG.Delay(100)

                AFG.SendQuery("sour1:freq?", str)
                ' The queried value overwrites the entry, divided back into the current unit, so
                ' the box shows what the instrument reported rather than what was typed.
                Ch1FreqNum.Value = CType(Val(str) / FreqUnit, Decimal)
                ChannelOne.Freq = Val(str)

                AFG.delay(200)

                ' For waveform index 3, the pulse width is read again after the frequency change
                ' and shown in WidthUnit1 units. Coupling copies the width, its unit and its
                ' display to channel two.
                If CH1cobWaveform.SelectedIndex = 3 Then
                    AFG.SendQuery("sour1:pulse:width?", str)
                    ch1DutySymmNum.Value = CType(Val(str) / WidthUnit1, Decimal)
                    ChannelOne.PulseWidth = Val(str)
                    If FreqCpl = True Or TrackCpl = True Then
                        ChannelTwo.PulseWidth = ChannelOne.PulseWidth
                        CH2cobWidth.SelectedIndex = CH1cobWidth.SelectedIndex
                        ch2DutySymmNum.Value = ch1DutySymmNum.Value
                    End If
                End If

                If FreqCpl = True Or TrackCpl = True Then
                    ' With channel two on Ramp, its frequency is capped at 1,000,000. For example,
                    ' channel one at 2,000,000 leaves channel two at 1,000,000, turns frequency
                    ' coupling off and shows a warning. Otherwise channel two mirrors channel
                    ' one's frequency, unit index, display and FreqUnit2.
                    If ChannelTwo.Waveform = "Ramp" And ChannelOne.Freq > 1E+06 Then
                        If FreqCpl Then
                            FreqCpl = False
                            Couple.Freq = "OFF"
                            AFG.SendCMD("sour1:freq:coup:mode off")
                            CplRbFreq.Checked = False
                        End If
                        ChannelTwo.Freq = 1000000
                        Ch2cobFreq.SelectedIndex = Ch1cobFreq.SelectedIndex
                        Ch2FreqNum.Value = CType(1000000.0 / FreqUnit, Decimal)
                        FreqUnit2 = FreqUnit
                        MessageBox.Show("Data Out Of Rang:Frequency.")
                    Else
                        ChannelTwo.Freq = ChannelOne.Freq
                        Ch2cobFreq.SelectedIndex = Ch1cobFreq.SelectedIndex
                        Ch2FreqNum.Value = Ch1FreqNum.Value
                        FreqUnit2 = FreqUnit
                    End If
                End If
                ' The guard is restored here on success and in the catch block on failure, so an
                ' exception does not leave every handler disabled.
                IsSendOK = True
            Else
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Phase entry: the value is sent unscaled, then read back, and the reported value is stored as
    ''' a Single in ChannelOne.Phase.
    ''' </summary>
    Private Sub Ch1PhaseNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch1PhaseNum.ValueChanged
        Dim ScaledValue As Decimal
        Dim tempString As String
        Dim str As String
        Try
            If IsSendOK = True Then
                IsSendOK = False
                ScaledValue = Ch1PhaseNum.Value

                tempString = ScaledValue.ToString(cultureFormat)
                AFG.SendCMD("source1:phase " & tempString)
                AFG.Delay(100)

                str = ""
                AFG.SendQuery("sour1:phase?", str)
                Ch1PhaseNum.Value = CType(Val(str), Decimal)
                ChannelOne.Phase = CType(Ch1PhaseNum.Value, Single)

                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' A unit change only rescales the display from the stored ChannelOne.Freq; no command is sent.
    ''' For example, a stored 2500 at index 3 shows 2.5 and sets FreqUnit to 1000, so later entries
    ''' are multiplied by 1000. Decimal places grow with the unit so the same resolution stays
    ''' visible.
    ''' </summary>
    Private Sub Ch1cobFreq_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch1cobFreq.SelectedIndexChanged
        If IsSendOK = True Then
            ' Clearing the guard before setting Value keeps Ch1FreqNum_ValueChanged from sending
            ' the rescaled number as a new frequency.
            IsSendOK = False
            Select Case Ch1cobFreq.SelectedIndex
                Case 0
                    Ch1FreqNum.DecimalPlaces = 0
                    Ch1FreqNum.Value = CType(ChannelOne.Freq * 1000000, Decimal)
                    FreqUnit = 0.000001
                Case 1
                    Ch1FreqNum.DecimalPlaces = 3
                    Ch1FreqNum.Value = CType(ChannelOne.Freq * 1000, Decimal)
                    FreqUnit = 0.001
                Case 2
                    Ch1FreqNum.DecimalPlaces = 6
                    Ch1FreqNum.Value = CType(ChannelOne.Freq, Decimal)
                    FreqUnit = 1
                Case 3
                    Ch1FreqNum.DecimalPlaces = 9
                    Ch1FreqNum.Value = CType(ChannelOne.Freq * 0.001, Decimal)
                    FreqUnit = 1000
                Case 4
                    Ch1FreqNum.DecimalPlaces = 12
                    Ch1FreqNum.Value = CType(ChannelOne.Freq * 0.000001, Decimal)
                    FreqUnit = 1000000
            End Select
            ' Under coupling, channel two switches to the same unit and shows the same number.
            If FreqCpl = True Or TrackCpl = True Then
                Ch2cobFreq.SelectedIndex = Ch1cobFreq.SelectedIndex
                Ch2FreqNum.Value = Ch1FreqNum.Value
            End If
            IsSendOK = True
        Else
        End If
    End Sub

    ''' <summary>
    ''' Amplitude unit change: index 0 shows ChannelOne.Ampl times 1000 with AmplUnitcount 0.001,
    ''' and index 1 shows it unchanged with factor 1. For example, 1.5 is displayed as 1500 at index
    ''' 0. No command is sent.
    ''' </summary>
    Private Sub Ch1cobAmpl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch1cobAmpl.SelectedIndexChanged
        Try
            Dim MultiFactor As Integer = 1
            If IsSendOK = True Then
                IsSendOK = False
                If CH1cobWaveform.SelectedIndex = 0 Then
                    MultiFactor = 2
                ElseIf CH1cobWaveform.SelectedIndex = 2 Then
                    MultiFactor = 3
                Else
                    MultiFactor = 1
                End If
                Select Case Ch1cobAmpl.SelectedIndex
                    Case 0
                        Ch1AmplNum.DecimalPlaces = 0
                        Ch1AmplNum.Value = CType(ChannelOne.Ampl * 1000, Decimal)
                        AmplUnitcount = 0.001
                    Case 1
                        Ch1AmplNum.DecimalPlaces = 3
                        Ch1AmplNum.Value = CType(ChannelOne.Ampl, Decimal)
                        AmplUnitcount = 1
                End Select
                ' Under amplitude or track coupling, channel two's unit combo and display follow
                ' channel one.
                If AmpCpl = True Or TrackCpl = True Then
                    Ch2cobAmpl.SelectedIndex = Ch1cobAmpl.SelectedIndex
                    Ch2AmplNum.Value = Ch1AmplNum.Value
                End If
                IsSendOK = True
            Else
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Amplitude entry: multiplies by AmplUnitcount, so 250 at 0.001 sends 0.25, then stores the
    ''' reported amplitude in ChannelOne.Ampl.
    ''' </summary>
    Private Sub Ch1AmplNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch1AmplNum.ValueChanged
        Dim str As String = ""
        Dim ScaledValue As Decimal
        Dim tempString As String
        Try
            If IsSendOK = True Then
                IsSendOK = False
                ScaledValue = CType(Ch1AmplNum.Value * AmplUnitcount, Decimal)
                tempString = ScaledValue.ToString(cultureFormat)
                AFG.SendCMD("Source1:amp " & tempString)
                AFG.Delay(100)

                AFG.SendQuery("sour1:amp?", str)
                ChannelOne.Ampl = Val(str)
                ' The guard must be reset before the call; otherwise the unit handler would see
                ' IsSendOK False and skip refreshing the display from the reported amplitude.
                IsSendOK = True
                Call Ch1cobAmpl_SelectedIndexChanged(sender, e)
                ' Copies the amplitude and unit index to channel two, then runs its unit handler
                ' so channel two's display is rebuilt from the copied value.
                If AmpCpl = True Or TrackCpl = True Then
                    ChannelTwo.Ampl = ChannelOne.Ampl
                    Ch2cobAmpl.SelectedIndex = Ch1cobAmpl.SelectedIndex
                    Call Ch2cobAmpl_SelectedIndexChanged(sender, e)
                End If
            Else
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Offset entry: no unit scaling. The reported value goes to the control and to
    ''' ChannelOne.Offset, and AmpCpl or TrackCpl mirror it to channel two.
    ''' </summary>
    Private Sub Ch1DCNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch1DCNum.ValueChanged
        Dim ScaledValue As Decimal
        Dim tempString As String
        Dim str As String
        Try
            If IsSendOK = True Then
                IsSendOK = False
                ScaledValue = Ch1DCNum.Value
                tempString = ScaledValue.ToString(cultureFormat)
                AFG.SendCMD("source1:dco " & tempString)
                AFG.Delay(100)

                str = ""
                AFG.SendQuery("sour1:dco?", str)
                Ch1DCNum.Value = CType(Val(str), Decimal)
                ChannelOne.Offset = Val(str)
                If TrackCpl = True Or AmpCpl = True Then
                    ChannelTwo.Offset = ChannelOne.Offset
                    Ch2DCNum.Value = CType(ChannelTwo.Offset, Decimal)
                End If

                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Load index 0 sends DEF and any other index sends INF. Going from INF to DEF halves the
    ''' displayed and stored amplitude and offset; going from DEF to INF doubles them, so 2 becomes
    ''' 4. The previous OUTPutLoad is checked so that reselecting the same load does not scale
    ''' twice. Because the guard is cleared, these Value writes do not resend amplitude or offset.
    ''' </summary>
    Private Sub Ch1cobLoad_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch1cobLoad.SelectedIndexChanged
        Try
            If IsSendOK = True Then
                IsSendOK = False
                If Ch1cobLoad.SelectedIndex = 0 Then
                    AFG.SendCMD("output1:load DEF")
                    If ChannelOne.OUTPutLoad = "INF" Then
                        Ch1AmplNum.Value = Ch1AmplNum.Value / 2
                        Ch1DCNum.Value = Ch1DCNum.Value / 2
                        ChannelOne.Offset = ChannelOne.Offset / 2
                        ChannelOne.Ampl = ChannelOne.Ampl / 2
                    End If
                    ChannelOne.OUTPutLoad = "DEF"
                Else
                    AFG.SendCMD("output1:load INF")
                    If ChannelOne.OUTPutLoad = "DEF" Then
                        Ch1AmplNum.Value = Ch1AmplNum.Value * 2
                        Ch1DCNum.Value = Ch1DCNum.Value * 2
                        ChannelOne.Offset = ChannelOne.Offset * 2
                        ChannelOne.Ampl = ChannelOne.Ampl * 2
                    End If
                    ChannelOne.OUTPutLoad = "INF"

                End If
                ' Only track coupling carries the load setting to channel two.
                If TrackCpl = True Then
                    ChannelTwo.OUTPutLoad = ChannelOne.OUTPutLoad
                    Ch2cobLoad.SelectedIndex = Ch1cobLoad.SelectedIndex
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The meaning of this box depends on the waveform index: 1 is square duty cycle, 3 is pulse
    ''' width scaled by WidthUnit1, and any other index is ramp symmetry.
    ''' </summary>
    Private Sub ch1DutySymmNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ch1DutySymmNum.ValueChanged
        Dim str As String = ""
        Dim ScaledValue As Decimal
        Dim tempString As String
        Try
            If IsSendOK = True Then
                IsSendOK = False
                ' Duty is sent unscaled and read back, then kept in ch1Duty and
                ' ChannelOne.SquDuty.
                If CH1cobWaveform.SelectedIndex = 1 Then

                    ScaledValue = ch1DutySymmNum.Value
                    tempString = ScaledValue.ToString(cultureFormat)
                    AFG.SendCMD("source1:squ:dcyc " & tempString)
                    AFG.Delay(150)

                    AFG.SendQuery("source1:squ:dcyc?", str)
                    ch1DutySymmNum.Value = CType(Val(str), Decimal)
                    ch1Duty = Val(str)
                    ChannelOne.SquDuty = Val(str)

                    If TrackCpl = True Then
                        ChannelTwo.SquDuty = ChannelOne.SquDuty
                        ch2DutySymmNum.Value = CType(ChannelTwo.SquDuty, Decimal)
                    End If
                ElseIf CH1cobWaveform.SelectedIndex = 3 Then
                    ' Width is converted from the display unit, so 2 with WidthUnit1 0.001 sends
                    ' 0.002. The reported width is divided back for display.
                    ScaledValue = CType(ch1DutySymmNum.Value * WidthUnit1, Decimal)
                    tempString = ScaledValue.ToString(cultureFormat)
                    AFG.SendCMD("source1:pulse:width " & tempString)
                    AFG.Delay(150)

                    AFG.SendQuery("sour1:pulse:width?", str)
                    ch1DutySymmNum.Value = CType(Val(str) / WidthUnit1, Decimal)
                    ChannelOne.PulseWidth = Val(str)

                    If TrackCpl = True Then
                        ChannelTwo.PulseWidth = ChannelOne.PulseWidth
                        ch2DutySymmNum.Value = ch1DutySymmNum.Value
                        CH2cobWidth.SelectedIndex = CH1cobWidth.SelectedIndex
                        WidthUnit2 = WidthUnit1
                    End If

                Else
                    ' The ramp symmetry value is stored as entered, with no query, in ch1Symm and
                    ' ChannelOne.RampSYMM.
                    ScaledValue = ch1DutySymmNum.Value
                    tempString = ScaledValue.ToString(cultureFormat)
                    AFG.SendCMD("source1:ramp:symm " & tempString)
                    ch1Symm = ch1DutySymmNum.Value
                    ChannelOne.RampSYMM = ch1DutySymmNum.Value
                    If TrackCpl = True Then
                        ChannelTwo.RampSYMM = ChannelOne.RampSYMM
                        ch2DutySymmNum.Value = CType(ChannelTwo.RampSYMM, Decimal)
                    End If
                End If
                ' Both previews are redrawn because track coupling may also have changed channel
                ' two.
                Call DrawPic(Pic1.CreateGraphics, 1)
                Call DrawPic(Pic2.CreateGraphics, 2)

                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

End Class
