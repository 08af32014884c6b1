' Pulls the live settings of each instrument channel back into the form: ReadSource1 and
' ReadSource2 send the same fixed series of queries through AFG.SendQuery, one method per channel,
' and copy each reply into that channel's record and its on-screen controls. IsSendOK is false for
' the whole read and is set back to true both on success and in the error handler. The waveform
' reply picks one of the Able helpers, which reshape the shared duty, symmetry or width box and
' the phase control before any value is placed in them. The reply strings such as Waveform, Freq
' and Ampl are shared by both methods and are overwritten on every read.
Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

#Region " Read Source1 "

    '******************************************************************************
    ' Function Name		: ReadSource1
    ' Description		: Read state of front channel of instrument.
    ' Return type		: void 
    ' Arguments			: void
    '******************************************************************************
    Public Sub ReadSource1()
        ' Scratch replies that are only queried in the square and ramp cases; otherwise they stay
        ' empty.
        Dim DutyCycle As String = ""
        Dim Symetry As String = ""

        Try
            ' Cleared first so every control assignment below happens with sending off; both exit
            ' paths set it back.
            IsSendOK = False
            ConForm.Label1.Text = "Read Source1:Func"
            AFG.SendQuery("source1:func?", Waveform)  '讀取目前波形設定
            ' Trim drops surrounding whitespace before matching; a reply that matches none of the
            ' six names leaves the waveform combo and the parameter box as they were.
            Select Case Waveform.Trim
                Case "SIN"
                    CH1cobWaveform.SelectedIndex = 0
                    AbleSine1()
                Case "SQU"
                    CH1cobWaveform.SelectedIndex = 1
                    ConForm.Label1.Text = "Read Source1:SQU:DCYC"
                    AFG.SendQuery("sour1:squ:dcyc?", DutyCycle)  '讀取Duty值
                    ' Val turns the reply into a number and yields 0 for an empty or non-numeric
                    ' reply; the same number goes to both the box and the stored duty.
                    ch1DutySymmNum.Value = Val(DutyCycle)
                    ch1Duty = Val(DutyCycle)
                    AbleSquare1()
                Case "RAMP"
                    CH1cobWaveform.SelectedIndex = 2
                    ConForm.Label1.Text = "Read Source1:RAMP:SYMM"
                    AFG.SendQuery("sour1:ramp:symm?", Symetry)  '讀取SYMM值
                    ' The ramp helper runs before the value is assigned so the box already has its
                    ' 0 to 100 range; a NumericUpDown throws when given a value outside Minimum
                    ' and Maximum, which would land in the Catch.
                    AbleRamp1()
                    ch1DutySymmNum.Value = Val(Symetry)
                    ch1Symm = Val(Symetry)
                Case "PULS"
                    CH1cobWaveform.SelectedIndex = 3
                    AblePulse1()
                Case "NOIS"
                    CH1cobWaveform.SelectedIndex = 4
                    AbleNoise1()
                Case "USER"
                    CH1cobWaveform.SelectedIndex = 5
                    AbleARB1()
            End Select
            ' Stores the combo's caption at the chosen index, not the raw reply text.
            ChannelOne.Waveform = CH1cobWaveform.Text
            AFG.Delay(200) 'set the response

            ConForm.Label1.Text = "Read Source1:Freq"
            AFG.SendQuery("source1:freq?", Freq)   '讀取目前頻率設定
            ChannelOne.Freq = Val(Freq)
            Ch1FreqNum.Value = ChannelOne.Freq
            Ch1cobFreq.SelectedIndex = 2
            ' Picks the frequency unit index from the value in hertz: 0.0005 gives 0, 0.5 gives 1,
            ' 2500 gives a ratio of 2.5 and so 3, and 5,000,000 gives a ratio of 5000 and so 4.
            ' Values from 1 up to exactly 1000 fall to the Else and keep index 2, as does exactly
            ' 1,000,000, whose ratio of 1000 is neither below nor above 1000.
            If ChannelOne.Freq < 0.001 Then
                Ch1cobFreq.SelectedIndex = 0
            ElseIf ChannelOne.Freq < 1 Then
                Ch1cobFreq.SelectedIndex = 1
            ElseIf ChannelOne.Freq / 1000 > 1 And ChannelOne.Freq / 1000 < 1000 Then
                Ch1cobFreq.SelectedIndex = 3
            ElseIf ChannelOne.Freq / 1000 > 1000 Then
                Ch1cobFreq.SelectedIndex = 4
            Else
                Ch1cobFreq.SelectedIndex = 2
            End If
            AFG.Delay(200) 'set the response

            ConForm.Label1.Text = "Read Source1:AMP"
            AFG.SendQuery("source1:amp?", Ampl)    '讀取目前幅值設定
            ' Only the number is kept here; the unit reply that follows decides which amplitude
            ' index is shown.
            ChannelOne.Ampl = Val(Ampl)
            AFG.Delay(200) 'set the response

            ConForm.Label1.Text = "Read Source1:VOLT:UNIT"
            AFG.SendQuery("source1:volt:unit?", AmplUnit)  '讀取目前幅值單位設定
            ' A unit reply other than DBM, VRMS or VPP leaves the amplitude combo at its previous
            ' index.
            Select Case AmplUnit.Trim
                Case "DBM"
                    Ch1cobAmpl.SelectedIndex = 0
                Case "VRMS"
                    ' The combo offers only mVPP (index 0) and VPP (index 1).
                    If ChannelOne.Ampl * 0.3535 > 1 Then
                        Ch1cobAmpl.SelectedIndex = 1
                    Else
                        Ch1cobAmpl.SelectedIndex = 1
                    End If
                Case "VPP"
                    ' In peak-to-peak volts, 0.5 keeps index 0 while 2 moves to index 1; exactly 1
                    ' also stays at index 0.
                    If ChannelOne.Ampl > 1 Then
                        Ch1cobAmpl.SelectedIndex = 1
                    Else
                        Ch1cobAmpl.SelectedIndex = 0
                    End If
            End Select
            AFG.Delay(200) 'set the response

            ConForm.Label1.Text = "Read Source1:DCO"
            AFG.SendQuery("source1:dco?", DcOffset)    '讀取目前直流準位值
            ' An empty reply gives 0 through Val, so the offset box then shows 0.
            ChannelOne.Offset = Val(DcOffset)
            Ch1DCNum.Value = ChannelOne.Offset
            AFG.Delay(200) 'set the response

            ConForm.Label1.Text = "Read OUTP1"
            AFG.SendQuery("outp1?", OUTP)      '讀取目前輸出狀態標誌
            ' Only a reply whose numeric value is exactly 1 counts as on; an empty or unreadable
            ' reply gives 0 and is recorded as OFF.
            ChannelOne.Output = IIf(Val(OUTP) = 1, "ON", "OFF")
            AFG.Delay(200) 'set the response

            ConForm.Label1.Text = "Read OUTP1:LOAD"
            AFG.SendQuery("outp1:load?", OUTPLoad)     '讀取目前負載值
            ' Only the exact text DEF selects index 0; any other reply, including a numeric load
            ' or an empty string, selects index 1.
            Select Case OUTPLoad.Trim
                Case "DEF"
                    Ch1cobLoad.SelectedIndex = 0
                Case Else
                    Ch1cobLoad.SelectedIndex = 1
            End Select
            ' Taken from the combo index rather than the reply, so any non-DEF load reply is
            ' stored as INF.
            ChannelOne.OUTPutLoad = IIf(Ch1cobLoad.SelectedIndex = 0, "DEF", "INF")
            AFG.Delay(300) 'set the response
            IsSendOK = True
            ' The unit combos were set while sending was off, so their handlers now show the
            ' frequency and amplitude in the chosen units and set the matching factors.
            Ch1cobFreq_SelectedIndexChanged(Me, EventArgs.Empty)
            Ch1cobAmpl_SelectedIndexChanged(Me, EventArgs.Empty)

        Catch ex As System.Exception
            ' Restores the flag so later sends are not blocked after a failed read; fields reached
            ' before the failure keep their new values, the rest keep their old ones, and the
            ' unit-combo handlers are not run.
            IsSendOK = True
            ' Err.Number and Err.Description report the exception that was just caught.
            MsgBox("Error Occured. Error=" & vbTab & Err.Number & " , " & Err.Description)
        End Try
    End Sub

#End Region   '讀取CH1即時參數

#Region " Read Source2 "

    '******************************************************************************
    ' Function Name		: ReadSource2
    ' Description		: Read state of front channel of instrument.
    ' Return type		: void 
    ' Arguments			: void
    '******************************************************************************
    Public Sub ReadSource2()
        ' Mirrors ReadSource1 for the second channel with the source2 and outp2 queries and the
        ' Ch2 controls; a change to the sequence or thresholds in one method needs the same change
        ' in the other.
        Dim DutyCycle As String = ""
        Dim Symetry As String = ""
        Try
            IsSendOK = False
            ConForm.Label1.Text = "Read Source2:Func"
            AFG.SendQuery("source2:func?", Waveform)  '讀取目前波形
            Select Case Waveform.Trim
                Case "SIN"
                    CH2cobWaveform.SelectedIndex = 0
                    AbleSine2()
                Case "SQU"
                    CH2cobWaveform.SelectedIndex = 1
                    ConForm.Label1.Text = "Read Source2:SQU:DCYC"
                    AFG.SendQuery("sour2:squ:dcyc?", DutyCycle)  '讀取Duty值
                    ch2DutySymmNum.Value = Val(DutyCycle)
                    ch2Duty = Val(DutyCycle)
                    AbleSquare2()
                Case "RAMP"
                    CH2cobWaveform.SelectedIndex = 2
                    ConForm.Label1.Text = "Read Source2:RAMP:SYMM"
                    AFG.SendQuery("sour2:ramp:symm?", Symetry)  '讀取SYMM值
                    ' As for the first channel, the range is set before the value so the symmetry
                    ' fits 0 to 100.
                    AbleRamp2()
                    ch2DutySymmNum.Value = Val(Symetry)
                    ch2Symm = Val(Symetry)
                Case "PULS"
                    CH2cobWaveform.SelectedIndex = 3
                    AblePulse2()
                Case "NOIS"
                    CH2cobWaveform.SelectedIndex = 4
                    AbleNoise2()
                Case "USER"
                    CH2cobWaveform.SelectedIndex = 5
                    AbleARB2()
            End Select
            ChannelTwo.Waveform = CH2cobWaveform.Text
            AFG.Delay(200) 'set the response

            ConForm.Label1.Text = "Read Source2:Freq"
            AFG.SendQuery("source2:freq?", Freq)  '讀取目前頻率
            ChannelTwo.Freq = Val(Freq)
            Ch2FreqNum.Value = ChannelTwo.Freq
            Ch2cobFreq.SelectedIndex = 2
            ' Same unit thresholds as the first channel, for example 2500 gives index 3 and
            ' exactly 1000 keeps index 2.
            If ChannelTwo.Freq < 0.001 Then
                Ch2cobFreq.SelectedIndex = 0
            ElseIf ChannelTwo.Freq < 1 Then
                Ch2cobFreq.SelectedIndex = 1
            ElseIf ChannelTwo.Freq / 1000 > 1 And ChannelTwo.Freq / 1000 < 1000 Then
                Ch2cobFreq.SelectedIndex = 3
            ElseIf ChannelTwo.Freq / 1000 > 1000 Then
                Ch2cobFreq.SelectedIndex = 4
            Else
                Ch2cobFreq.SelectedIndex = 2
            End If
            AFG.Delay(200) 'set the response

            ConForm.Label1.Text = "Read Source2:AMP"
            AFG.SendQuery("source2:amp?", Ampl)   '讀取目前幅值設定
            ChannelTwo.Ampl = Val(Ampl)
            AFG.Delay(200) 'set the response

            ConForm.Label1.Text = "Read Source2:VOLT:UNIT"
            AFG.SendQuery("source2:volt:unit?", AmplUnit)  '讀取目前幅值單位設定
            Select Case AmplUnit.Trim
                Case "DBM"
                    Ch2cobAmpl.SelectedIndex = 0
                Case "VRMS"
                    If ChannelTwo.Ampl * 0.3535 > 1 Then
                        Ch2cobAmpl.SelectedIndex = 1
                    Else
                        Ch2cobAmpl.SelectedIndex = 1
                    End If
                Case "VPP"
                    If ChannelTwo.Ampl > 1 Then
                        Ch2cobAmpl.SelectedIndex = 1
                    Else
                        Ch2cobAmpl.SelectedIndex = 0
                    End If
            End Select
            AFG.Delay(200) 'set the response

            ConForm.Label1.Text = "Read Source2:DCO"
            AFG.SendQuery("source2:dco?", DcOffset)    '讀取目前直流準位值
            ChannelTwo.Offset = Val(DcOffset)
            Ch2DCNum.Value = ChannelTwo.Offset
            AFG.Delay(200) 'set the response

            '顯示輸出狀態
            ConForm.Label1.Text = "Read OUTP2"
            AFG.SendQuery("outp2?", OUTP)      '讀取目前輸出狀態標誌
            ' Only a numeric value of exactly 1 is recorded as ON.
            ChannelTwo.Output = IIf(Val(OUTP) = 1, "ON", "OFF")
            AFG.Delay(200) 'set the response

            '顯示負載值
            ConForm.Label1.Text = "Read OUTP2:LOAD"
            AFG.SendQuery("outp2:load?", OUTPLoad)     '讀取目前負載值
            Select Case OUTPLoad.Trim
                Case "DEF"
                    Ch2cobLoad.SelectedIndex = 0
                Case Else
                    Ch2cobLoad.SelectedIndex = 1
            End Select
            ' Derived from the combo index, so any reply other than DEF is stored as INF.
            ChannelTwo.OUTPutLoad = IIf(Ch2cobLoad.SelectedIndex = 0, "DEF", "INF")
            AFG.Delay(300)   'set the response
            IsSendOK = True
            ' Run only after IsSendOK is true again, in the same order as in ReadSource1.
            Ch2cobFreq_SelectedIndexChanged(Me, EventArgs.Empty)
            Ch2cobAmpl_SelectedIndexChanged(Me, EventArgs.Empty)
        Catch ex As System.Exception
            ' Same recovery as the first channel: the flag comes back on and the unit handlers are
            ' skipped.
            IsSendOK = True
            MsgBox("Error Occured. Error=" & vbTab & Err.Number & " , " & Err.Description)
        End Try
    End Sub

#End Region   '讀取CH2即時參數

#Region " Adjust Dialog Box "

    ''' <summary>
    ''' Sine shows no duty, symmetry or width entry and, with ramp, is one of the waveforms here
    ''' that keep the phase box enabled.
    ''' </summary>
    Public Sub AbleSine1()
        ch1LabDutySymm.Visible = False
        ch1DutySymmNum.Visible = False
        CH1cobWidth.Visible = False
        Ch1PhaseNum.Enabled = True
        Ch1cobLoad.Enabled = True
        ' Every helper shown hides this panel and enables the load combo.
        Panel1.Visible = False
    End Sub

    ''' <summary>
    ''' Channel-two counterpart of AbleSine1.
    ''' </summary>
    Public Sub AbleSine2()
        CH2cobWidth.Visible = False
        ch2LabDutySymm.Visible = False
        ch2DutySymmNum.Visible = False
        Ch2PhaseNum.Enabled = True
        Ch2cobLoad.Enabled = True
        Panel2.Visible = False
    End Sub

    ''' <summary>
    ''' Square reuses the shared box as DUTY with one decimal and a 1 to 99 range, and disables
    ''' phase.
    ''' </summary>
    Public Sub AbleSquare1()
        ch1LabDutySymm.Visible = True
        ch1DutySymmNum.Visible = True
        ch1LabDutySymm.Text = "DUTY"
        ch1DutySymmNum.DecimalPlaces = 1
        ch1DutySymmNum.Minimum = 1
        ch1DutySymmNum.Maximum = 99
        CH1cobWidth.Visible = False
        Ch1PhaseNum.Enabled = False
        Ch1cobLoad.Enabled = True
        Panel1.Visible = False
    End Sub

    ''' <summary>
    ''' Channel-two counterpart of AbleSquare1, with the same 1 to 99 range.
    ''' </summary>
    Public Sub AbleSquare2()
        CH2cobWidth.Visible = False
        ch2LabDutySymm.Visible = True
        ch2DutySymmNum.Visible = True
        ch2LabDutySymm.Text = "DUTY"
        ch2DutySymmNum.DecimalPlaces = 1
        ch2DutySymmNum.Minimum = 1
        ch2DutySymmNum.Maximum = 99
        Ch2PhaseNum.Enabled = False
        Ch2cobLoad.Enabled = True
        Panel2.Visible = False
    End Sub

    ''' <summary>
    ''' Pulse turns the shared box into a width entry with six decimals and a range of 0 to
    ''' 2,000,000,000,000, shows the width unit combo and disables phase.
    ''' </summary>
    Public Sub AblePulse1()
        ch1LabDutySymm.Visible = True
        ch1DutySymmNum.Visible = True
        ch1LabDutySymm.Text = "Width"
        ch1DutySymmNum.DecimalPlaces = 6
        ch1DutySymmNum.Maximum = 2000000000000D
        ch1DutySymmNum.Minimum = 0
        CH1cobWidth.Visible = True
        Ch1PhaseNum.Enabled = False
        Ch1cobLoad.Enabled = True
        Panel1.Visible = False
    End Sub

    ''' <summary>
    ''' Channel-two counterpart of AblePulse1.
    ''' </summary>
    Public Sub AblePulse2()
        CH2cobWidth.Visible = True
        ch2LabDutySymm.Visible = True
        ch2DutySymmNum.Visible = True
        ch2LabDutySymm.Text = "Width"
        ch2DutySymmNum.DecimalPlaces = 6
        ch2DutySymmNum.Maximum = 2000000000000D
        ch2DutySymmNum.Minimum = 0
        Ch2PhaseNum.Enabled = False
        Ch2cobLoad.Enabled = True
        Panel2.Visible = False
    End Sub

    ''' <summary>
    ''' Ramp labels the shared box SYMM with a 0 to 100 range and keeps phase enabled.
    ''' </summary>
    Public Sub AbleRamp1()
        ch1LabDutySymm.Visible = True
        ch1DutySymmNum.Visible = True
        ch1LabDutySymm.Text = "SYMM"
        ch1DutySymmNum.DecimalPlaces = 1
        ch1DutySymmNum.Minimum = 0
        ch1DutySymmNum.Maximum = 100
        CH1cobWidth.Visible = False
        Ch1PhaseNum.Enabled = True
        Ch1cobLoad.Enabled = True
        Panel1.Visible = False
    End Sub

    ''' <summary>
    ''' Channel-two counterpart of AbleRamp1.
    ''' </summary>
    Public Sub AbleRamp2()
        CH2cobWidth.Visible = False
        ch2LabDutySymm.Visible = True
        ch2DutySymmNum.Visible = True
        ch2LabDutySymm.Text = "SYMM"
        ch2DutySymmNum.DecimalPlaces = 1
        ch2DutySymmNum.Minimum = 0
        ch2DutySymmNum.Maximum = 100
        Ch2PhaseNum.Enabled = True
        Ch2cobLoad.Enabled = True
        Panel2.Visible = False
    End Sub

#End Region


End Class
