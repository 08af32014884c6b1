' Fills the shared modulation, sweep and burst panels from the stored settings of channel 1 or
' channel 2, and paints a waveform preview for one channel. Each Load routine clears IsSendOK
' before it writes controls and sets it True again at the end. It moves the unit combos to fixed
' indices and resets the matching factor fields to 1, so stored numbers are shown as stored. The
' same routines also enable or disable the Ch1 or Ch2 frequency and phase inputs for the mode
' their panel belongs to. DrawPic resizes Pts, hands the channel's duty, symmetry and waveform
' name to FunctionGen, then draws Pts through MP.MyGraphic in a fixed coordinate frame and copies
' MP.Mybmp onto the caller's Graphics.
Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Writes Mod1 into the modulation panel, with the branch chosen by Mod1.State. A State that
    ''' matches none of AM, FM, FSK, PM or SUM leaves labels and values as the previous load left
    ''' them. The rebuilt unit list then has no selected item.
    ''' </summary>
    Sub LoadMod1()
        IsSendOK = False
        ModcobType.Text = Mod1.State
        ' Rebuilt on every load, so the MHz entry that only FSK appends is gone again when another
        ' mode is shown. The order mHz, Hz, kHz is what each SelectedIndex = 1 below relies on.
        ModcobFreq.Items.Clear()
        ModcobFreq.Items.Add("mHz")
        ModcobFreq.Items.Add("Hz")
        ModcobFreq.Items.Add("kHz")
        ' Every case below shows its values in Hz (ModcobFreq index 1, ModcobDev index 2) while
        ' sending is off, when the unit handlers do not run, so their factors are set here.
        ModFreqUnit = 1
        DevUnit = 1
        ' Mode 1 enables the channel's frequency inputs and disables its phase input; any other
        ' mode leaves these controls as they are.
        If Ch1Mode = 1 Then
            Ch1FreqNum.Enabled = True
            Ch1cobFreq.Enabled = True
            Ch1PhaseNum.Enabled = False
        End If
        ' Shown again here because the FSK case hides them; without this, a switch from FSK to
        ' another mode would keep them hidden.
        Label16.Visible = True
        ModcobShape.Visible = True
        Select Case Mod1.State
            Case "AM"
                ModlabDepth.Text = "Depth"
                ModcobDev.Visible = False
                ModlabFreq.Text = "AM Freq"
                ' Any Source other than exactly "INT" selects EXT.
                If Mod1.ModAM.Source = "INT" Then
                    ModrbINT.Checked = True
                Else
                    ModrbEXT.Checked = True
                End If
                ModcobShape.Text = Mod1.ModAM.Shape
                ' Each Value assignment must lie within the control's Minimum and Maximum or it
                ' raises ArgumentOutOfRangeException; nothing here catches it, so IsSendOK would
                ' then stay False.
                ModnumDepth.Value = Mod1.ModAM.Depth
                ModcobFreq.SelectedIndex = 1
                ModnumFreq.Value = Mod1.ModAM.AmFreq
            Case "FM"

                ModlabDepth.Text = "Freq Dev"
                ' Only FM and FSK show the deviation unit combo; AM, PM and SUM hide it and leave
                ' its index untouched.
                ModcobDev.Visible = True
                ModlabFreq.Text = "FM Freq"
                If Mod1.ModFM.Source = "INT" Then
                    ModrbINT.Checked = True
                Else
                    ModrbEXT.Checked = True
                End If
                ModcobShape.Text = Mod1.ModFM.Shape
                ModcobDev.SelectedIndex = 2

                ModnumDepth.Value = Mod1.ModFM.FreqDev
                ModcobFreq.SelectedIndex = 1
                ModnumFreq.Value = Mod1.ModFM.FmFreq
            Case "FSK"
                ModlabDepth.Text = "Hop Freq"
                ModcobDev.Visible = True
                ModlabFreq.Text = "FSK Rate"
                ModcobFreq.Items.Add("MHz")
                ' FSK reads no Shape, so the shape combo and Label16 are hidden and
                ' ModcobShape.Text keeps whatever it held.
                Label16.Visible = False
                ModcobShape.Visible = False
                If Mod1.ModFSK.Source = "INT" Then
                    ModrbINT.Checked = True
                Else
                    ModrbEXT.Checked = True
                End If

                ModcobDev.SelectedIndex = 2
                ModnumDepth.Value = Mod1.ModFSK.HopFreq
                ' Index 1 selects Hz, the unit FSKRate is kept in. The "MHz" entry added above
                ' exists only in this case.
                ModcobFreq.SelectedIndex = 1
                ModnumFreq.Value = Mod1.ModFSK.FSKRate
            Case "PM"
                ModlabDepth.Text = "Phase Dev"
                ModcobDev.Visible = False
                ModlabFreq.Text = "PM Freq"
                If Mod1.ModPM.Source = "INT" Then
                    ModrbINT.Checked = True
                Else
                    ModrbEXT.Checked = True
                End If
                ModcobShape.Text = Mod1.ModPM.Shape
                ModnumDepth.Value = Mod1.ModPM.PhaseDev
                ModcobFreq.SelectedIndex = 1
                ModnumFreq.Value = Mod1.ModPM.PmFreq
            Case "SUM"
                ModlabDepth.Text = "SUM Ampl"
                ModcobDev.Visible = False
                ModlabFreq.Text = "SUM Freq"
                If Mod1.ModSUM.Source = "INT" Then
                    ModrbINT.Checked = True
                Else
                    ModrbEXT.Checked = True
                End If
                ModcobShape.Text = Mod1.ModSUM.Shape
                ModnumDepth.Value = Mod1.ModSUM.SumAmpl
                ModcobFreq.SelectedIndex = 1
                ModnumFreq.Value = Mod1.ModSUM.SumFreq
        End Select
        ' Reached only on normal exit; from here the handlers that test IsSendOK act on control
        ' changes again.
        IsSendOK = True
    End Sub
    ''' <summary>
    ''' Same as LoadMod1, but reads Mod2 and Ch2Mode. Keep the two routines in step.
    ''' </summary>
    Sub LoadMod2()
        IsSendOK = False
        ModcobType.Text = Mod2.State
        ' Same three-entry rebuild as in LoadMod1; the FSK case below appends MHz as index 3.
        ModcobFreq.Items.Clear()
        ModcobFreq.Items.Add("mHz")
        ModcobFreq.Items.Add("Hz")
        ModcobFreq.Items.Add("kHz")
        ModFreqUnit = 1
        DevUnit = 1

        If Ch2Mode = 1 Then
            Ch2FreqNum.Enabled = True
            Ch2cobFreq.Enabled = True
            Ch2PhaseNum.Enabled = False
        End If

        Label16.Visible = True
        ModcobShape.Visible = True
        Select Case Mod2.State
            Case "AM"
                ModlabDepth.Text = "Depth"
                ModcobDev.Visible = False
                ModlabFreq.Text = "AM Freq"
                If Mod2.ModAM.Source = "INT" Then
                    ModrbINT.Checked = True
                Else
                    ModrbEXT.Checked = True
                End If
                ModcobShape.Text = Mod2.ModAM.Shape
                ModnumDepth.Value = Mod2.ModAM.Depth
                ModcobFreq.SelectedIndex = 1
                ModnumFreq.Value = Mod2.ModAM.AmFreq
            Case "FM"

                ModlabDepth.Text = "Freq Dev"
                ModcobDev.Visible = True
                ModlabFreq.Text = "FM Freq"
                If Mod2.ModFM.Source = "INT" Then
                    ModrbINT.Checked = True
                Else
                    ModrbEXT.Checked = True
                End If
                ModcobShape.Text = Mod2.ModFM.Shape
                ModcobDev.SelectedIndex = 2
                ModnumDepth.Value = Mod2.ModFM.FreqDev
                ModcobFreq.SelectedIndex = 1
                ModnumFreq.Value = Mod2.ModFM.FmFreq
            Case "FSK"
                ModlabDepth.Text = "Hop Freq"
                ModcobDev.Visible = True
                ModlabFreq.Text = "FSK Rate"
                ModcobFreq.Items.Add("MHz")
                Label16.Visible = False
                ModcobShape.Visible = False
                If Mod2.ModFSK.Source = "INT" Then
                    ModrbINT.Checked = True
                Else
                    ModrbEXT.Checked = True
                End If
                ModcobDev.SelectedIndex = 2
                ModnumDepth.Value = Mod2.ModFSK.HopFreq
                ModcobFreq.SelectedIndex = 1
                ModnumFreq.Value = Mod2.ModFSK.FSKRate
            Case "PM"
                ModlabDepth.Text = "Phase Dev"
                ModcobDev.Visible = False
                ModlabFreq.Text = "PM Freq"
                If Mod2.ModPM.Source = "INT" Then
                    ModrbINT.Checked = True
                Else
                    ModrbEXT.Checked = True
                End If
                ModcobShape.Text = Mod2.ModPM.Shape
                ModnumDepth.Value = Mod2.ModPM.PhaseDev
                ModcobFreq.SelectedIndex = 1
                ModnumFreq.Value = Mod2.ModPM.PmFreq
            Case "SUM"
                ModlabDepth.Text = "SUM Ampl"
                ModcobDev.Visible = False
                ModlabFreq.Text = "SUM Freq"
                If Mod2.ModSUM.Source = "INT" Then
                    ModrbINT.Checked = True
                Else
                    ModrbEXT.Checked = True
                End If
                ModcobShape.Text = Mod2.ModSUM.Shape
                ModnumDepth.Value = Mod2.ModSUM.SumAmpl
                ModcobFreq.SelectedIndex = 1
                ModnumFreq.Value = Mod2.ModSUM.SumFreq
        End Select
        IsSendOK = True
    End Sub
    ''' <summary>
    ''' Fills the sweep controls from Sweep1, with IsSendOK False while they are set. The unit
    ''' handlers then do not run, so the units' factors are set here.
    ''' </summary>
    Sub LoadSweep1()
        IsSendOK = False
        ' Mode 2 disables both the frequency and the phase input of channel 1, where the Mod and
        ' Burst loads enable frequency instead.
        If InstrumentState.Ch1Mode = 2 Then
            Ch1FreqNum.Enabled = False
            Ch1cobFreq.Enabled = False
            Ch1PhaseNum.Enabled = False
        End If

        SweepcobSource.Text = Sweep1.Source
        ' The trigger button shows only for this channel's manual source.
        SweepbutTrigger.Visible = (Sweep1.Source = "MAN")
        ' Besides the text set above, a MAN source also selects index 1 of the source combo.
        If Sweep1.Source = "MAN" Then
            SweepcobSource.SelectedIndex = 1
        End If
        SweepcobType.Text = Sweep1.Type
        ' Start, stop and marker combos go to index 2 and the time combo to index 1, each with its
        ' factor set to 1. StartValue, StopValue, SweepTime and Marker are therefore shown without
        ' scaling.
        SweepcobStart.SelectedIndex = 2
        sweStartUnit = 1
        SweepnumStart.Value = Sweep1.StartValue
        SweepcobStop.SelectedIndex = 2
        sweStopUnit = 1
        SweepnumStop.Value = Sweep1.StopValue
        SweepcobSWPTime.SelectedIndex = 1
        sweTimeUnit = 1
        SweepnumSWPTime.Value = Sweep1.SweepTime
        ' Any MarkerON other than "ON" unchecks the marker and disables its unit and value inputs.
        ' The marker value is still loaded below, so it is in place when the inputs are enabled
        ' again.
        If Sweep1.MarkerON = "ON" Then
            SweeprbMarker.Checked = True
            SweepcobMarker.Enabled = True
            SweepnumMarker.Enabled = True
        Else
            SweeprbMarker.Checked = False
            SweepcobMarker.Enabled = False
            SweepnumMarker.Enabled = False
        End If
        SweepcobMarker.SelectedIndex = 2
        sweMarkUnit = 1
        SweepnumMarker.Value = Sweep1.Marker
        IsSendOK = True
    End Sub
    ''' <summary>
    ''' Same as LoadSweep1, for Sweep2 and Ch2Mode.
    ''' </summary>
    Sub LoadSweep2()
        IsSendOK = False
        ' Channel 2 counterpart of the mode 2 check in LoadSweep1, read from
        ' InstrumentState.Ch2Mode.
        If InstrumentState.Ch2Mode = 2 Then
            Ch2FreqNum.Enabled = False
            Ch2cobFreq.Enabled = False
            Ch2PhaseNum.Enabled = False
        End If

        SweepcobSource.Text = Sweep2.Source

        SweepbutTrigger.Visible = (Sweep2.Source = "MAN")
        If Sweep2.Source = "MAN" Then
            SweepcobSource.SelectedIndex = 1
        End If
        SweepcobType.Text = Sweep2.Type
        SweepcobStart.SelectedIndex = 2
        sweStartUnit = 1
        SweepnumStart.Value = Sweep2.StartValue
        SweepcobStop.SelectedIndex = 2
        sweStopUnit = 1
        SweepnumStop.Value = Sweep2.StopValue
        SweepcobSWPTime.SelectedIndex = 1
        sweTimeUnit = 1
        SweepnumSWPTime.Value = Sweep2.SweepTime
        If Sweep2.MarkerON = "ON" Then
            SweeprbMarker.Checked = True
            SweepcobMarker.Enabled = True
            SweepnumMarker.Enabled = True
        Else
            SweeprbMarker.Checked = False
            SweepcobMarker.Enabled = False
            SweepnumMarker.Enabled = False
        End If
        SweepcobMarker.SelectedIndex = 2
        sweMarkUnit = 1
        SweepnumMarker.Value = Sweep2.Marker
        IsSendOK = True
    End Sub
    ''' <summary>
    ''' Fills the burst controls from Burst1. BurstcobPeriod's index is set before IsSendOK is
    ''' cleared, so that one change happens while the flag still holds its earlier value. A
    ''' channel change calls this with the flag already False, so the units' decimal places and
    ''' factors are set here too.
    ''' </summary>
    Sub LoadBurst1()
        BurstcobPeriod.SelectedIndex = 2
        IsSendOK = False
        ' Mode 3 enables channel 1's frequency inputs and disables its phase input.
        If InstrumentState.Ch1Mode = 3 Then
            Ch1FreqNum.Enabled = True
            Ch1cobFreq.Enabled = True
            Ch1PhaseNum.Enabled = False
        End If

        BurstcobSource.Text = Burst1.Source
        BurstbutTrigger.Visible = (Burst1.Source = "MAN")
        ' Only the exact text "MARK" checks the trigger-out option; any other value unchecks it.
        If Burst1.TRIGoutON = "MARK" Then
            BurstrbTrigOUT.Checked = True
        Else
            BurstrbTrigOUT.Checked = False
        End If
        BurstcobTrigOUT.Text = Burst1.TRIGout
        BurstnumPhase.Value = Burst1.Phase
        ' When Infinite holds any text, the source combo moves to index 2, replacing the text set
        ' from Burst1.Source above; otherwise the source stays as set.
        If Burst1.Infinite = "" Then


        Else
            BurstcobSource.SelectedIndex = 2

        End If
        BurstnumCycle.Value = Burst1.Cycles
        ' DecimalPlaces is set before Value, so the period shows with 6 places and the delay with
        ' 9. The factors of 1 tie period unit index 2 and delay unit index 3 to unscaled values.
        BurstnumPeriod.DecimalPlaces = 6
        burPerUnit = 1
        BurstnumPeriod.Value = Burst1.Period
        BurstcobDelay.SelectedIndex = 3
        BurstnumDelay.DecimalPlaces = 9
        burDelUnit = 1
        BurstnumDelay.Value = Burst1.Delay
        IsSendOK = True
    End Sub
    ''' <summary>
    ''' Same as LoadBurst1, for Burst2 and Ch2Mode.
    ''' </summary>
    Sub LoadBurst2()
        ' Set before IsSendOK is cleared, the same order as in LoadBurst1.
        BurstcobPeriod.SelectedIndex = 2

        IsSendOK = False
        If InstrumentState.Ch2Mode = 3 Then
            Ch2FreqNum.Enabled = True
            Ch2cobFreq.Enabled = True
            Ch2PhaseNum.Enabled = False
        End If

        BurstcobSource.Text = Burst2.Source
        BurstbutTrigger.Visible = (Burst2.Source = "MAN")
        If Burst2.TRIGoutON = "MARK" Then
            BurstrbTrigOUT.Checked = True
        Else
            BurstrbTrigOUT.Checked = False
        End If
        BurstcobTrigOUT.Text = Burst2.TRIGout
        BurstnumPhase.Value = Burst2.Phase
        ' Same Infinite rule as LoadBurst1: any text moves the source combo to index 2.
        If Burst2.Infinite = "" Then


        Else
            BurstcobSource.SelectedIndex = 2

        End If
        BurstnumCycle.Value = Burst2.Cycles
        BurstnumPeriod.DecimalPlaces = 6
        burPerUnit = 1
        BurstnumPeriod.Value = Burst2.Period
        BurstcobDelay.SelectedIndex = 3
        BurstnumDelay.DecimalPlaces = 9
        burDelUnit = 1
        BurstnumDelay.Value = Burst2.Delay
        IsSendOK = True
    End Sub

    ''' <summary>
    ''' Paints channel CH's preview: 1 picks channel one's settings and colors, and any other value
    ''' picks channel two's.
    ''' </summary>
    Sub DrawPic(ByVal Pic As Graphics, ByVal CH As Integer)
        Dim MaxXValue As Integer
        Dim MinXValue As Integer
        Dim MaxYValue As Integer
        Dim MinYValue As Integer
        Dim TimeOffset As Double = 0
        Dim BackBrush As Brush
        Dim Pen As New Pen(Color.Black)
        Dim PTSFont As Font
        Dim FontContainer As Integer
        Dim Myold As Cursor
        ' Widens the frame beyond the 4000 samples; it is used only for CustomWidth and
        ' CustomLeft.
        Dim rate As Double = 0.12
        Dim VerTimeLine As Double
        FontContainer = 14
        Dim Font_Size As Single = 10


        Try
            Myold = Me.Cursor
            ' The wait cursor stays on while drawing; Finally restores the saved cursor even after
            ' an error.
            Me.Cursor = Cursors.WaitCursor
            ' Fixed frame: samples run over x 0 to 3999. Every trace point, tick mark and label
            ' below is placed from these four numbers, e.g. the amplitude ticks at y = 500 and y =
            ' -500.
            MaxYValue = 1000
            MaxXValue = 4000
            MinYValue = 500
            MinXValue = 0
            If MaxYValue = 0 Or MaxXValue = 0 Then Exit Sub
            ' ReDim without Preserve leaves Pts with 4000 zeroed entries; the loop below reads one
            ' entry for each x from 0 to 3999.
            ReDim Pts(3999) : 

            PTSFont = New Font("Arial", FontContainer)
            Dim PtsString(3999) As Point
            MP = New MyCanvas(Pic1.Width, Pic1.Height, Pic1.BackColor)
            MP.MyGraphic.Clear(Pic1.BackColor)
            ' With the constants these come to CustomHeight -1150, CustomWidth 4000 × 1.12 = 4480,
            ' CustomLeft -384 and CustomTop 550.
            MP.CustomHeight = -MaxYValue * 1.15
            MP.CustomWidth = MaxXValue * (rate + 1)
            MP.CustomLeft = -(MaxXValue * 0.8 * rate)
            MP.CustomTop = MinYValue + MaxYValue * 0.05
            Pen.Color = Color.Yellow

            If CH = 1 Then
                ' Duty and Symm are set before FunctionGen is called with the waveform name.
                ' RampSYMM is scaled by 0.9 first, e.g. 50 becomes 45.
                Duty = ChannelOne.SquDuty
                Symm = ChannelOne.RampSYMM * 0.9
                FunctionGen(CH1cobWaveform.Text)
                BackBrush = New SolidBrush(Color.Yellow)
                Pen.Color = Color.Yellow
                ' The channel label goes at x = 0 - 400 = -400, y = 500 + 50 = 550.
                MP.MyGraphic.DrawString("CH1", PTSFont, BackBrush, MP.CXtoPix(MinXValue - MaxXValue / 10), MP.CYtoPix(MinYValue + MaxYValue / 20))
            Else
                Duty = ChannelTwo.SquDuty
                Symm = ChannelTwo.RampSYMM * 0.9
                FunctionGen(CH2cobWaveform.Text)
                BackBrush = New SolidBrush(Color.YellowGreen)
                Pen.Color = Color.YellowGreen
                MP.MyGraphic.DrawString("CH2", PTSFont, BackBrush, MP.CXtoPix(MinXValue - MaxXValue / 10), MP.CYtoPix(MinYValue + MaxYValue / 20))
            End If


            ' Two points per sample: 8000 entries for the 4000 in Pts.
            Dim Pic2(2 * CInt(PtsString.Length) - 1) As Point
            ' The channel-colored brush served only the CH label; every label after this is white.
            BackBrush.Dispose()
            BackBrush = New SolidBrush(Color.White)

            ' Without IsConnect only the channel label is drawn before the bitmap is copied.
            If IsConnect Then
                ' Builds a step trace. Sample i gives a point at x = i and a second at x = i + 1
                ' with the same height, so DrawLines draws a flat run, then a vertical jump to the
                ' next sample. E.g. i = 0 fills Pic2(0) = (0, Pts(0)) and Pic2(1) = (1, Pts(0)); i
                ' = 1 starts at (1, Pts(1)).
                For i As Integer = 0 To UBound(Pts)
                    PtsString(i).X = MP.CXtoPix(i + MinXValue)
                    PtsString(i).Y = MP.CYtoPix(Pts(i + MinXValue))
                    Pic2(i * 2).X = MP.CXtoPix(i + MinXValue)
                    Pic2(i * 2).Y = MP.CYtoPix(Pts(i + MinXValue))
                    Pic2(i * 2 + 1).X = MP.CXtoPix(i + 1 + MinXValue)
                    Pic2(i * 2 + 1).Y = Pic2(i * 2).Y
                Next
                MP.MyGraphic.DrawLines(Pen, Pic2)

                Pen.Color = Color.White
                Pen.DashStyle = Drawing2D.DashStyle.Dot
                ' Dotted centre line at y = (500 - 1000) + 500 = 0, drawn from x = -200 to 4200.
                VerTimeLine = (MinYValue - MaxYValue) + MaxYValue / 2

                MP.MyGraphic.DrawLine(Pen, MP.CXtoPix(MinXValue - MaxXValue / 20), MP.CYtoPix(VerTimeLine), MP.CXtoPix(MaxXValue + MinXValue + MaxXValue / 20), MP.CYtoPix(VerTimeLine))

                Pen.DashStyle = Drawing2D.DashStyle.Solid
                'horizontal time line
                Dim Horztimeline As Double = (MinYValue - MaxYValue) - MaxYValue / 10

                ' Period bar at y = -500 - 100 = -600, drawn in two halves, 0 to 1333.3 and 2666.7
                ' to 4000. The gap holds the 1/FREQ text at x = 1600, y = -550.
                MP.MyGraphic.DrawLine(Pen, MP.CXtoPix(MinXValue), MP.CYtoPix(Horztimeline), MP.CXtoPix((MaxXValue + MinXValue) / 3), MP.CYtoPix(Horztimeline))
                MP.MyGraphic.DrawLine(Pen, MP.CXtoPix((MaxXValue + MinXValue) * 2 / 3), MP.CYtoPix(Horztimeline), MP.CXtoPix(MaxXValue + MinXValue), MP.CYtoPix(Horztimeline))
                MP.MyGraphic.DrawString("1/FREQ", PTSFont, BackBrush, MP.CXtoPix((MaxXValue + MinXValue) * 2 / 5), MP.CYtoPix(MinYValue - MaxYValue - MaxYValue / 20))
                'vertical time lines

                VerTimeLine = MinXValue
                ' End ticks of the period bar: at x = 0 from y = -250 down to -666.7, and at x =
                ' 4000 from -500 down to -666.7.
                MP.MyGraphic.DrawLine(Pen, MP.CXtoPix(VerTimeLine), MP.CYtoPix(MinYValue - MaxYValue + MaxYValue / 4), MP.CXtoPix(VerTimeLine), MP.CYtoPix(MinYValue - MaxYValue - MaxYValue / 6))
                VerTimeLine = MaxXValue + MinXValue
                MP.MyGraphic.DrawLine(Pen, MP.CXtoPix(VerTimeLine), MP.CYtoPix((MinYValue - MaxYValue)), MP.CXtoPix(VerTimeLine), MP.CYtoPix(MinYValue - MaxYValue - MaxYValue / 6))


                ' Amplitude bar at x = 4000 + 400 = 4400, drawn from y = 500 to 166.7 and from
                ' -166.7 to -500. The gap holds the Ampl and DC Offset labels.
                VerTimeLine = MaxXValue + MinXValue + MaxXValue / 10


                MP.MyGraphic.DrawLine(Pen, MP.CXtoPix(VerTimeLine), MP.CYtoPix(MinYValue), MP.CXtoPix(VerTimeLine), MP.CYtoPix(MinYValue - MaxYValue + MaxYValue * 2 / 3))
                MP.MyGraphic.DrawLine(Pen, MP.CXtoPix(VerTimeLine), MP.CYtoPix(MinYValue - MaxYValue + MaxYValue * 1 / 3), MP.CXtoPix(VerTimeLine), MP.CYtoPix(MinYValue - MaxYValue))
                MP.MyGraphic.DrawString("Ampl", PTSFont, BackBrush, MP.CXtoPix(MaxXValue + MinXValue + MaxXValue / 15), MP.CYtoPix(MinYValue - MaxYValue + MaxYValue * 2 / 3))

                MP.MyGraphic.DrawString("DC Offset", PTSFont, BackBrush, MP.CXtoPix(MaxXValue + MinXValue + MaxXValue / 25), MP.CYtoPix(MinYValue - MaxYValue + MaxYValue / 2))


                Dim VeramplLine As Double = MinYValue
                ' Short ticks at y = 500 and y = -500, from x = 4266.7 to 4533.3, mark the two
                ' ends of the amplitude bar.
                MP.MyGraphic.DrawLine(Pen, MP.CXtoPix(MaxXValue + MinXValue + MaxXValue / 15), MP.CYtoPix(VeramplLine), MP.CXtoPix(MaxXValue + MinXValue + MaxXValue / 7.5), MP.CYtoPix(VeramplLine))
                VeramplLine = MinYValue - MaxYValue
                MP.MyGraphic.DrawLine(Pen, MP.CXtoPix(MaxXValue + MinXValue + MaxXValue / 15), MP.CYtoPix(VeramplLine), MP.CXtoPix(MaxXValue + MinXValue + MaxXValue / 7.5), MP.CYtoPix(VeramplLine))

            End If


            ' Reached only if nothing above threw; the whole bitmap is copied at 0,0.
            Pic.DrawImage(MP.Mybmp, 0, 0)
        Catch ex As Exception

            ' Any drawing error is shown in a message box instead of reaching the caller.
            MsgBox(ex.ToString)
        Finally
            If Myold IsNot Nothing Then
                Me.Cursor = Myold

            End If
            ' Pen, font and brush are created in this routine and disposed here. The brush
            ' variable holds whichever brush it has at that point; the channel brush is disposed
            ' earlier.
            Pen.Dispose()
            If PTSFont IsNot Nothing Then PTSFont.Dispose()
            If BackBrush IsNot Nothing Then BackBrush.Dispose()
        End Try
    End Sub


End Class
