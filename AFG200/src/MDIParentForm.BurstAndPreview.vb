' Handles the form's settings controls for the sweep marker, burst and pulse-width values, turns
' each edit into a command string sent through AFG, and builds the preview points drawn in the two
' picture boxes. The shared IsSendOK flag is cleared while a handler runs, so that control changes
' the handler makes itself return at once when they re-enter their own handlers; examples are
' writing a read-back or rescaled number into a NumericUpDown. Each handler sets IsSendOK True
' again when done, and the Try-wrapped ones also do so in Catch. Stored values in Sweep1/Sweep2,
' Burst1/Burst2 and ChannelOne/ChannelTwo are kept as sent, while sweMarkUnit, burPerUnit,
' burDelUnit and WidthUnit1/WidthUnit2 scale them for display. TabControl1's index picks which
' channel's copy is updated, and TrackCpl makes the matching Track routine or the other channel's
' controls follow.
Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

    '一些设置

#Region "设置选项卡"
    '=================================================
    '扫频设置
    '-------------------------------------------------

    '更改频率间隔时间
    Private Sub SweepnumMarker_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SweepnumMarker.ValueChanged
        Dim strSweMark As String, str As String, d As Decimal
        strSweMark = ""

        Try
            ' The guard stops recursion: the read-back assignment to SweepnumMarker.Value below
            ' fires this handler again, and that nested call then does nothing.
            If IsSendOK Then
                IsSendOK = False
                ' The display number times the unit factor gives the value sent, e.g. 2.5 shown
                ' with sweMarkUnit 1000 sends 2500; cultureFormat fixes how the decimal is written
                ' into the command text.
                d = SweepnumMarker.Value * sweMarkUnit
                str = d.ToString(cultureFormat)
                AFG.SendCMD(Channel & "mark:freq " & str)
                ' The pause sits between the write and the query, so the instrument gets that time
                ' before the value is read back.
                AFG.Delay(200)
                AFG.SendQuery(Channel & "mark:freq?", strSweMark)
                ' The instrument's reply, not the typed number, becomes the shown value, so
                ' whatever the device accepted is what the user sees; Val reads the leading number
                ' of the reply. A reply of 2500 with unit 1000 shows 2.5. A result outside the
                ' control's Minimum to Maximum range throws, and the Catch restores IsSendOK.
                SweepnumMarker.Value = Val(strSweMark) / sweMarkUnit
                ' The command went to the prefix held in Channel, but the stored copy is chosen by
                ' TabControl1: index 0 updates Sweep1, any other index Sweep2.
                If TabControl1.SelectedIndex = 0 Then
                    Sweep1.Marker = CType(Val(strSweMark), Single)
                Else
                    Sweep2.Marker = CType(Val(strSweMark), Single)
                End If

                ' With TrackCpl set, the Track routine for the current tab runs only after the
                ' stored value has been updated.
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
        Catch ex As Exception
            ' Resetting the flag here keeps the form usable after a failed send or query; the full
            ' exception text is shown.
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
    '更改频率间隔时间单位
    Private Sub SweepcobMarker_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SweepcobMarker.SelectedIndexChanged
        ' Only the display changes here and nothing is sent: the stored value is rescaled for the
        ' new unit and sweMarkUnit is set for the next ValueChanged conversion, while IsSendOK
        ' False keeps the Value assignment from resending.
        If IsSendOK Then
            IsSendOK = False

            If TabControl1.SelectedIndex = 0 Then
                Select Case SweepcobMarker.SelectedIndex
                    Case 0
                        ' A stored 2500 shows as 2.5 at index 3 (factor 1000) and 0.0025 at index
                        ' 4; unlike the burst unit handlers, DecimalPlaces is left unchanged here.
                        SweepnumMarker.Value = Sweep1.Marker * 1000000.0
                        sweMarkUnit = 0.000001
                    Case 1
                        SweepnumMarker.Value = Sweep1.Marker * 1000.0
                        sweMarkUnit = 0.001
                    Case 2
                        SweepnumMarker.Value = Sweep1.Marker
                        sweMarkUnit = 1
                    Case 3
                        SweepnumMarker.Value = Sweep1.Marker / 1000.0
                        sweMarkUnit = 1000
                    Case 4
                        SweepnumMarker.Value = Sweep1.Marker / 1000000.0
                        sweMarkUnit = 1000000
                End Select
            Else
                Select Case SweepcobMarker.SelectedIndex
                    Case 0
                        SweepnumMarker.Value = Sweep2.Marker * 1000000.0
                        sweMarkUnit = 0.000001
                    Case 1
                        SweepnumMarker.Value = Sweep2.Marker * 1000.0
                        sweMarkUnit = 0.001
                    Case 2
                        SweepnumMarker.Value = Sweep2.Marker
                        sweMarkUnit = 1
                    Case 3
                        SweepnumMarker.Value = Sweep2.Marker / 1000.0
                        sweMarkUnit = 1000
                    Case 4
                        SweepnumMarker.Value = Sweep2.Marker / 1000000.0
                        sweMarkUnit = 1000000
                End Select
            End If

            IsSendOK = True
        End If
    End Sub

    '=================================================
    '脉冲串设置
    '-------------------------------------------------
    '更改外部触发
    Private Sub BurstcobEXT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    '更改外部触发极性
    Private Sub BurstcobTrigOUT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BurstcobTrigOUT.SelectedIndexChanged
        Try
            If IsSendOK Then
                IsSendOK = False

                ' Unlike the other burst handlers, the command prefix is picked from TabControl1
                ' (OUTP1 or OUTP2) rather than from Channel, and the combo's visible Text is sent
                ' and stored exactly as shown.
                If TabControl1.SelectedIndex = 0 Then
                    AFG.SendCMD("OUTP1:SYNC:POLarity " & BurstcobTrigOUT.Text)
                    Burst1.TRIGout = BurstcobTrigOUT.Text
                Else
                    AFG.SendCMD("OUTP2:SYNC:POLarity " & BurstcobTrigOUT.Text)
                    Burst2.TRIGout = BurstcobTrigOUT.Text
                End If

                If TabControl1.SelectedIndex = 0 Then
                    If TrackCpl Then
                        TrackBurst1()
                    End If
                Else
                    If TrackCpl Then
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

    '更改脉冲启始相位
    Private Sub BurstnumPhase_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BurstnumPhase.ValueChanged
        Dim d As Decimal, str As String
        Try
            If IsSendOK Then
                IsSendOK = False
                ' Phase has no unit factor and is not read back; the typed value is sent and
                ' stored as a Single.
                d = BurstnumPhase.Value
                str = d.ToString(cultureFormat)
                AFG.SendCMD(Channel & "burst:phase " & str)
                If TabControl1.SelectedIndex = 0 Then
                    Burst1.Phase = Convert.ToSingle(BurstnumPhase.Value)
                Else
                    Burst2.Phase = Convert.ToSingle(BurstnumPhase.Value)
                End If
                If TabControl1.SelectedIndex = 0 Then
                    If TrackCpl Then
                        TrackBurst1()
                    End If
                Else
                    If TrackCpl Then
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

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    '更改循环次数
    Private Sub BurstnumCycle_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BurstnumCycle.ValueChanged
        Dim d As Decimal, str As String
        Try
            If IsSendOK Then
                IsSendOK = False
                d = BurstnumCycle.Value
                str = d.ToString(cultureFormat)
                AFG.SendCMD(Channel & "burst:ncyc " & str)
                If TabControl1.SelectedIndex = 0 Then
                    ' Convert.ToInt32 on a Decimal rounds to the nearest whole number with halves
                    ' going to even, so 2.5 would store 2.
                    Burst1.Cycles = Convert.ToInt32(BurstnumCycle.Value)
                Else
                    Burst2.Cycles = Convert.ToInt32(BurstnumCycle.Value)
                End If
                If TabControl1.SelectedIndex = 0 Then
                    If TrackCpl Then
                        TrackBurst1()
                    End If
                Else
                    If TrackCpl Then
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

    '更改脉冲序列周期
    Private Sub BurstnumPeriod_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BurstnumPeriod.ValueChanged
        Dim strCHP As String, str As String, d As Decimal
        strCHP = ""

        Try
            If IsSendOK Then
                IsSendOK = False
                ' Same send, wait and read-back sequence as the sweep marker, using burPerUnit:
                ' 1.5 shown with factor 0.001 sends 0.0015.
                d = BurstnumPeriod.Value * burPerUnit
                str = d.ToString(cultureFormat)
                AFG.SendCMD(Channel & "burst:int:per " & str)
                AFG.Delay(200)
                AFG.SendQuery(Channel & "burst:int:per?", strCHP)
                BurstnumPeriod.Value = Val(strCHP) / burPerUnit

                If TabControl1.SelectedIndex = 0 Then
                    ' The stored Period is the unscaled reply, which the unit handler below
                    ' rescales whenever the unit changes.
                    Burst1.Period = CType(Val(strCHP), Single)
                Else
                    Burst2.Period = CType(Val(strCHP), Single)
                End If
                If TabControl1.SelectedIndex = 0 Then
                    If TrackCpl Then
                        TrackBurst1()
                    End If
                Else
                    If TrackCpl Then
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
    '更改脉冲序列周期时间单位
    Private Sub BurstcobPeriod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BurstcobPeriod.SelectedIndexChanged
        If IsSendOK Then
            IsSendOK = False

            If TabControl1.SelectedIndex = 0 Then
                ' DecimalPlaces is set before Value so the rescaled number appears with the
                ' precision of the new unit. A stored Period of 0.0015 shows as 1500 with 0
                ' decimals at index 0, as 1.5 with 3 at index 1, and as 0.0015 with 6 at index 2.
                Select Case BurstcobPeriod.SelectedIndex
                    Case 0
                        BurstnumPeriod.DecimalPlaces = 0
                        BurstnumPeriod.Value = Burst1.Period * 1000000.0
                        burPerUnit = 0.000001
                    Case 1
                        BurstnumPeriod.DecimalPlaces = 3
                        BurstnumPeriod.Value = Burst1.Period * 1000.0
                        burPerUnit = 0.001
                    Case 2
                        BurstnumPeriod.DecimalPlaces = 6
                        BurstnumPeriod.Value = Burst1.Period
                        burPerUnit = 1
                End Select
            Else
                Select Case BurstcobPeriod.SelectedIndex
                    Case 0
                        BurstnumPeriod.DecimalPlaces = 0
                        BurstnumPeriod.Value = Burst2.Period * 1000000.0
                        burPerUnit = 0.000001
                    Case 1
                        BurstnumPeriod.DecimalPlaces = 3
                        BurstnumPeriod.Value = Burst2.Period * 1000.0
                        burPerUnit = 0.001
                    Case 2
                        BurstnumPeriod.DecimalPlaces = 6
                        BurstnumPeriod.Value = Burst2.Period
                        burPerUnit = 1
                End Select
            End If

            IsSendOK = True
        End If
    End Sub

    '更改脉冲延迟
    Private Sub BurstnumDelay_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BurstnumDelay.ValueChanged
        Dim d As Decimal, str As String, strCHD As String, strCHD2 As String
        Try
            If IsSendOK Then
                IsSendOK = False
                d = BurstnumDelay.Value * burDelUnit
                str = d.ToString(cultureFormat)
                ' The set command uses the Channel prefix, but the read-back below names sour1 or
                ' sour2 by TabControl1's index and waits 100 rather than 200.
                AFG.SendCMD(Channel & "burst:trig:del " & str)
                If TabControl1.SelectedIndex = 0 Then
                    AFG.Delay(100)
                    strCHD = ""
                    AFG.SendQuery("sour1:burst:trig:del?", strCHD)
                    ' A reply of 0.000002 with burDelUnit 0.000001 shows 2; the control is updated
                    ' before the stored Delay.
                    BurstnumDelay.Value = Val(strCHD) / burDelUnit
                    Burst1.Delay = CType(Val(strCHD), Single)
                Else
                    AFG.Delay(100)
                    strCHD2 = ""
                    AFG.SendQuery("sour2:burst:trig:del?", strCHD2)
                    BurstnumDelay.Value = Val(strCHD2) / burDelUnit
                    Burst2.Delay = CType(Val(strCHD2), Single)
                End If
                If TabControl1.SelectedIndex = 0 Then
                    If TrackCpl Then
                        TrackBurst1()
                    End If
                Else
                    If TrackCpl Then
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

    '更改脉冲延迟时间单位
    Private Sub BurstcobDelay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BurstcobDelay.SelectedIndexChanged
        If IsSendOK Then
            IsSendOK = False

            If TabControl1.SelectedIndex = 0 Then
                ' Four units with factors 1e-9 to 1 and 0, 3, 6 or 9 decimals: a stored Delay of
                ' 0.000002 shows 2000 at index 0, 2 at index 1, 0.002 at index 2 and 0.000002 at
                ' index 3.
                Select Case BurstcobDelay.SelectedIndex
                    Case 0
                        BurstnumDelay.DecimalPlaces = 0
                        BurstnumDelay.Value = Burst1.Delay * 1000000000.0
                        burDelUnit = 0.000000001
                    Case 1
                        BurstnumDelay.DecimalPlaces = 3
                        BurstnumDelay.Value = Burst1.Delay * 1000000.0
                        burDelUnit = 0.000001
                    Case 2
                        BurstnumDelay.DecimalPlaces = 6
                        BurstnumDelay.Value = Burst1.Delay * 1000.0
                        burDelUnit = 0.001
                    Case 3
                        BurstnumDelay.DecimalPlaces = 9
                        BurstnumDelay.Value = Burst1.Delay
                        burDelUnit = 1
                End Select
            Else
                Select Case BurstcobDelay.SelectedIndex
                    Case 0
                        BurstnumDelay.DecimalPlaces = 0
                        BurstnumDelay.Value = Burst2.Delay * 1000000000.0
                        burDelUnit = 0.000000001
                    Case 1
                        BurstnumDelay.DecimalPlaces = 3
                        BurstnumDelay.Value = Burst2.Delay * 1000000.0
                        burDelUnit = 0.000001
                    Case 2
                        BurstnumDelay.DecimalPlaces = 6
                        BurstnumDelay.Value = Burst2.Delay * 1000.0
                        burDelUnit = 0.001
                    Case 3
                        BurstnumDelay.DecimalPlaces = 9
                        BurstnumDelay.Value = Burst2.Delay
                        burDelUnit = 1
                End Select
            End If

            IsSendOK = True
        End If
    End Sub

#End Region

#Region "通道设置"
    '=================================================
    '函数操作与绘图函数
    '-------------------------------------------------
    '函数发生器
    Private Sub FunctionGen(ByVal Waveform As String)
        ' Fills the shared Pts array with one period of the named waveform for the preview. Case
        ' and surrounding spaces in Waveform are ignored, and an unmatched name leaves Pts as it
        ' was. Sample i maps to the angle i*360/Pts.Length in degrees, so index 0 is 0° and the
        ' last sample is just under 360°.
        Dim i As Integer
        Dim RadianFor As Double                            '波形节点角度，用于研究
        Dim FuncStr As String

        Try
            '将偏置项和振幅项转为波形模式	
            Offset = ((VHi + VLo) / 2)
            ' Offset is the midpoint and Vp the half-swing of VHi and VLo: VHi 3 and VLo -1 give
            ' Offset 1 and Vp 2, so the shapes span -1 to 3.
            Vp = ((VHi - VLo) / 2)
            ' Randomize seeds Rnd from the system timer, so the noise preview differs on each
            ' call.
            Randomize()

            FuncStr = Trim(LCase(Waveform))
            Select Case FuncStr
                Case "sin"
                    For i = 0 To UBound(Pts)
                        ' With 360 points, i = 90 gives 90° and the sample Vp + Offset.
                        RadianFor = ((i * 360) / Pts.Length) Mod 360  ' 转换为角度
                        Pts(i) = Vp * Math.Sin(RadianFor * Math.PI / 180) + Offset
                    Next

                Case "pulse"
                    For i = 0 To UBound(Pts)
                        ' VB's Mod keeps the sign of the dividend, so the -45° shift yields
                        ' negative angles for the first eighth of the samples, and the next line
                        ' moves them into 0 to 360. Sample 0 lands on 315°, giving -Vp + Offset,
                        ' so the preview starts low, crosses Offset at i = Pts.Length/8 and
                        ' reaches the top at Pts.Length/4.
                        RadianFor = (-45 + ((i * 1 * 360) / Pts.Length)) Mod 360   ' 变换，设置为与正弦波相似的函数
                        If RadianFor < 0 Then      ' 角度转换为正值
                            RadianFor = 360 + RadianFor
                        End If

                        ' Where Case ranges overlap, the first match wins. With Offset 0 the shape
                        ' rises from 0 to Vp over 0 to 45°, holds Vp until 135°, falls to -Vp at
                        ' 225°, holds until 315°, and climbs back to 0 at 360°. The clamps cut
                        ' each linear segment at Offset ± Vp.
                        Select Case RadianFor
                            Case 0 To 90
                                ' The raw line overshoots inside this range, e.g. 2·Vp at 90°, so
                                ' the clamp is what produces the flat top.
                                Pts(i) = (2 * Vp / 90) * (RadianFor) + Offset ' 0; Vp;
                                If Pts(i) > Vp + Offset Then Pts(i) = Vp + Offset
                                If Pts(i) < -Vp + Offset Then Pts(i) = -Vp + Offset
                            Case 90 To 270
                                Pts(i) = (4 * Vp - (2 * Vp / 90) * RadianFor) + Offset 'Vp; 2*Vp; -Vp;
                                If Pts(i) > Vp + Offset Then Pts(i) = Vp + Offset
                                If Pts(i) < -Vp + Offset Then Pts(i) = -Vp + Offset
                            Case 270 To 360
                                Pts(i) = (-8 * Vp + (2 * Vp / 90) * RadianFor) + Offset '-Vp; 0
                                If Pts(i) > Vp + Offset Then Pts(i) = Vp + Offset
                                If Pts(i) < -Vp + Offset Then Pts(i) = -Vp + Offset
                        End Select
                    Next

                Case "square"
                    ' Both end samples are pinned to 0, not to Offset, and the loop fills only the
                    ' interior samples.
                    Pts(0) = 0                         ' Begin defining values
                    For i = 1 To UBound(Pts) - 1
                        RadianFor = ((i * 360) / Pts.Length) Mod 360

                        If RadianFor < 0 Then RadianFor = 360 + RadianFor

                        ' Duty is a percentage of the period: Duty 25 puts the switch at 90°, so
                        ' with 360 points samples 1 to 89 are high (Vp + Offset) and 90 to 358 are
                        ' low.
                        Select Case RadianFor
                            Case 0 To ((Duty / 100) * 360) - 0.0000001
                                Pts(i) = Vp + Offset
                            Case ((Duty / 100) * 360) To 360
                                Pts(i) = -Vp + Offset
                        End Select
                    Next
                    Pts(UBound(Pts)) = 0
                Case "ramp"
                    For i = 0 To UBound(Pts) - 1
                        RadianFor = ((i * 360) / Pts.Length) Mod 360
                        If RadianFor < 0 Then RadianFor = 360 + RadianFor
                        ' A zero Symm is replaced by 0.18 so the divisions by Symm below stay
                        ' defined; the replacement is written to the shared field and stays there.
                        If Symm = 0 Then Symm = 0.18
                        ' Symm sets the corners in degrees: the trace rises from Offset to Vp +
                        ' Offset at 2·Symm, falls to -Vp + Offset at 360 - 2·Symm, and climbs back
                        ' to Offset at 360. With Symm 45 and Vp 1 the middle segment is 2 - R/90,
                        ' giving 1 at 90° and -1 at 270°, a symmetric triangle. The middle Case
                        ' starts at Symm, but angles below 2·Symm already match the first Case.
                        Select Case RadianFor
                            Case 0 To (Symm * 2)
                                Pts(i) = (Vp / Symm / 2) * RadianFor + Offset
                            Case Symm To (360 - (Symm * 2))
                                Pts(i) = ((360 / (360 - (4 * Symm))) * Vp) - ((4 * (Symm)) / (360 - (4 * Symm))) * Vp / Symm / 2 * RadianFor + Offset
                            Case (360 - (Symm * 2)) To 360
                                Pts(i) = (-(360 / Symm / 2) * Vp + (Vp / Symm / 2) * RadianFor) + Offset
                        End Select
                    Next
                    ' The loop stopped one short, so the last sample is pinned to 0, as in the
                    ' square case.
                    Pts(UBound(Pts)) = 0
                Case "noise"
                    For i = 0 To UBound(Pts)
                        RadianFor = ((i * 360) / Pts.Length) Mod 360
                        ' Rnd returns a value in [0, 1), so the samples are spread evenly over
                        ' [Offset - Vp, Offset + Vp).
                        Pts(i) = 2 * Vp * (Rnd() - 0.5) + Offset
                    Next
            End Select
        Catch ex As Exception
            ' A failure leaves Pts partly rewritten and shows the exception text.
            MsgBox(ex.ToString)
        End Try

    End Sub

    '=================================================
    ' 绘图
    '-------------------------------------------------
    Private Sub Pic1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pic1.Paint
        ' Each repaint redraws from the current Pts-based drawing routine with the paint Graphics
        ' and channel number 1.
        DrawPic(e.Graphics, 1)
    End Sub

    Private Sub Pic2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pic2.Paint
        ' Channel 2 is drawn only while DrawPic2 is set, so clearing that flag leaves Pic2 blank
        ' on repaint.
        If DrawPic2 Then '如果可以显示才绘制
            DrawPic(e.Graphics, 2)
        End If
    End Sub

#End Region

    '=================================================
    '设置选项卡发生变化
    '-------------------------------------------------
    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl2.SelectedIndexChanged
    End Sub

    '更改通道2脉冲宽度单位
    Private Sub CH2cobWidth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CH2cobWidth.SelectedIndexChanged
        If IsSendOK Then
            IsSendOK = False

            ' Rescales the stored ChannelTwo.PulseWidth for the chosen unit without sending
            ' anything: a width of 0.00005 shows 50000 with 0 decimals at index 0 and 50 with 3
            ' decimals at index 1.
            Select Case CH2cobWidth.SelectedIndex
                Case 0
                    ch2DutySymmNum.DecimalPlaces = 0
                    ch2DutySymmNum.Value = ChannelTwo.PulseWidth * 1000000000.0
                    WidthUnit2 = 0.000000001
                Case 1
                    ch2DutySymmNum.DecimalPlaces = 3
                    ch2DutySymmNum.Value = ChannelTwo.PulseWidth * 1000000.0
                    WidthUnit2 = 0.000001
                Case 2
                    ch2DutySymmNum.DecimalPlaces = 6
                    ch2DutySymmNum.Value = ChannelTwo.PulseWidth * 1000.0
                    WidthUnit2 = 0.001
                Case 3
                    ch2DutySymmNum.DecimalPlaces = 9
                    ch2DutySymmNum.Value = ChannelTwo.PulseWidth
                    WidthUnit2 = 1
            End Select

            ' With tracking on, channel 1 copies the unit index and the displayed value.
            ' CH1cobWidth_SelectedIndexChanged returns at once because IsSendOK is still False,
            ' so the unit factor and decimal places are copied here too.
            If TrackCpl Then
                CH1cobWidth.SelectedIndex = CH2cobWidth.SelectedIndex
                WidthUnit1 = WidthUnit2
                ch1DutySymmNum.DecimalPlaces = ch2DutySymmNum.DecimalPlaces
                ch1DutySymmNum.Value = ch2DutySymmNum.Value
            End If

            IsSendOK = True
        End If
    End Sub

    '更改通道1脉冲宽度单位
    Private Sub CH1cobWidth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CH1cobWidth.SelectedIndexChanged
        If IsSendOK Then
            IsSendOK = False

            ' Same four units and decimal places as the channel 2 handler, read from
            ' ChannelOne.PulseWidth into ch1DutySymmNum.
            Select Case CH1cobWidth.SelectedIndex
                Case 0
                    ch1DutySymmNum.DecimalPlaces = 0
                    ch1DutySymmNum.Value = ChannelOne.PulseWidth * 1000000000.0
                    WidthUnit1 = 0.000000001
                Case 1
                    ch1DutySymmNum.DecimalPlaces = 3
                    ch1DutySymmNum.Value = ChannelOne.PulseWidth * 1000000.0
                    WidthUnit1 = 0.000001
                Case 2
                    ch1DutySymmNum.DecimalPlaces = 6
                    ch1DutySymmNum.Value = ChannelOne.PulseWidth * 1000.0
                    WidthUnit1 = 0.001
                Case 3
                    ch1DutySymmNum.DecimalPlaces = 9
                    ch1DutySymmNum.Value = ChannelOne.PulseWidth
                    WidthUnit1 = 1
            End Select

            ' Copies the unit index, factor, decimals and value straight to channel 2, because
            ' CH2cobWidth's own handler does nothing while IsSendOK is False.
            If TrackCpl Then
                CH2cobWidth.SelectedIndex = CH1cobWidth.SelectedIndex
                WidthUnit2 = WidthUnit1
                ch2DutySymmNum.DecimalPlaces = ch1DutySymmNum.DecimalPlaces
                ch2DutySymmNum.Value = ch1DutySymmNum.Value
            End If

            IsSendOK = True
        End If
    End Sub

    '=================================================
    '工具栏波形选择
    '-------------------------------------------------
    Private Sub SineToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SineToolStripMenuItem.Click, SineToolStripButton.Click
        ' Toolbar and menu items only select an entry in the waveform combo of the channel on the
        ' current tab, here 0 for sine; nothing is sent from this handler. The click is ignored
        ' when not connected or while another handler holds IsSendOK.
        If IsConnect AndAlso IsSendOK Then
            If TabControl1.SelectedIndex = 0 Then
                CH1cobWaveform.SelectedIndex = 0
            Else
                CH2cobWaveform.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub SquareToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SquareToolStripMenuItem.Click, SquareToolStripButton.Click
        ' Same pattern, selecting entry 1 for square.
        If IsConnect AndAlso IsSendOK Then
            If TabControl1.SelectedIndex = 0 Then
                CH1cobWaveform.SelectedIndex = 1
            Else
                CH2cobWaveform.SelectedIndex = 1
            End If
        End If
    End Sub

    Private Sub RampToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RampToolStripMenuItem.Click, RampToolStripButton.Click
        ' Same pattern, selecting entry 2 for ramp.
        If IsConnect AndAlso IsSendOK Then
            If TabControl1.SelectedIndex = 0 Then
                CH1cobWaveform.SelectedIndex = 2
            Else
                CH2cobWaveform.SelectedIndex = 2
            End If
        End If
    End Sub

    Private Sub PulseToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PulseleToolStripMenuItem.Click, PulseToolStripButton.Click
        ' Same pattern, selecting entry 3 for pulse.
        If IsConnect AndAlso IsSendOK Then
            If TabControl1.SelectedIndex = 0 Then
                CH1cobWaveform.SelectedIndex = 3
            Else
                CH2cobWaveform.SelectedIndex = 3
            End If
        End If
    End Sub

    Private Sub NoiseToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoiseToolStripMenuItem.Click, NoiseToolStripButton.Click
        ' Same pattern, selecting entry 4 for noise.
        If IsConnect AndAlso IsSendOK Then
            If TabControl1.SelectedIndex = 0 Then
                CH1cobWaveform.SelectedIndex = 4
            Else
                CH2cobWaveform.SelectedIndex = 4
            End If
        End If
    End Sub

    '打开任意波形编辑窗口
    Private Sub SubArb1buttWaveEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Arb1buttWaveEdit.Click, Arb2buttWaveForm.Click
        ' Both arbitrary-waveform buttons open the same mdiMain default instance without blocking
        ' this form, and only while connected; IsSendOK is not checked here.
        If IsConnect Then
            My.Forms.mdiMain.Show()
        End If
    End Sub

    Private Sub OUTPToolStripButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ARB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub buttOUTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    '打开命令发送窗口
    Private Sub SendCommandsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendCommandsToolStripMenuItem.Click
        ' Opens SendForm modally with this form as owner, so this form takes no input until the
        ' dialog closes; the request is skipped while IsSendOK is False.
        If IsSendOK Then
            My.Forms.SendForm.ShowDialog(Me)
        End If
    End Sub
End Class
