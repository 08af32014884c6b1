''' <summary>
''' The main window's instrument jobs (channel tabs, Output tab, MOD tab) against the instrument
''' stand-in: a value set through a control as its user sets it, then what the instrument holds
''' and what the form shows.
''' </summary>
Public Class MainWindowTests
    ''' <summary>Shows the main window and connects, with no coupling left over from another test.</summary>
    Private Shared Function Connect(Optional ByVal portName As String = Nothing) As MDIParentForm
        ' The coupling flags are shared state that outlives a test, so they are cleared before
        ' connecting. Left set, a copied frequency or amplitude would change what the other
        ' channel holds.
        FreqCpl = False : AmpCpl = False : TrackCpl = False
        ' With no port name, Ui.Connect uses its default port. Ui.Port125 is passed for the
        ' one-channel model.
        Assert.True(Ui.Connect(portName))
        Return Ui.App.MDIParentForm
    End Function

    ''' <summary>The number of pixels of the trace's colour in a preview picture as it paints.</summary>
    Private Shared Function Trace(ByVal pic As PictureBox, ByVal colour As Color) As Integer
        ' DrawToBitmap captures what the picture box paints, including its trace, not just its
        ' stored image.
        Dim shot As New Bitmap(pic.Width, pic.Height)
        pic.DrawToBitmap(shot, New Rectangle(0, 0, shot.Width, shot.Height))
        Dim n As Integer = 0
        ' Only every second column is scanned. The counts are only compared with other counts from
        ' this same function, so the sampling stays consistent.
        For x As Integer = 0 To shot.Width - 1 Step 2
            For y As Integer = 0 To shot.Height - 1
                ' Only exact ARGB matches count, so blended edge pixels of the trace are ignored.
                If shot.GetPixel(x, y).ToArgb = colour.ToArgb Then n += 1
            Next
        Next
        Return n
    End Function

    <Fact>
    Public Sub ChannelTabsSendEachSettingAndShowTheInstrumentsValue()
        Ui.Run(Sub()
                   Dim f As MDIParentForm = Connect()
                   ' The sine's pixel count is the baseline; switching to square has to change it.
                   Dim sine As Integer = Trace(f.Pic1, Color.Yellow)
                   Assert.True(sine > 100, "the preview draws the sine")
                   f.Ch1PhaseNum.Value = 90
                   Assert.Equal("90", Ui.Ask("sour1:phase?"))
                   f.CH1cobWaveform.SelectedIndex = 1
                   Assert.Equal("SQU", Ui.Ask("sour1:func?"))
                   Assert.NotEqual(sine, Trace(f.Pic1, Color.Yellow))
                   f.ch1DutySymmNum.Value = 30
                   Assert.Equal("30", Ui.Ask("sour1:squ:dcyc?"))
                   ' Frequency unit index 3 scales by 1000: 2.5 reads back as 2500 Hz, and the
                   ' control keeps showing 2.5.
                   f.Ch1cobFreq.SelectedIndex = 3
                   f.Ch1FreqNum.Value = 2.5D
                   Assert.Equal(2500.0, Val(Ui.Ask("sour1:freq?")))
                   Assert.Equal(2.5D, f.Ch1FreqNum.Value)
                   ' Amplitude unit index 0 scales by 0.001: 500 reads back as 0.5.
                   f.Ch1cobAmpl.SelectedIndex = 0
                   f.Ch1AmplNum.Value = 500
                   Assert.Equal(0.5, Val(Ui.Ask("sour1:amp?")))
                   f.Ch1DCNum.Value = 0.2D
                   Assert.Equal(0.2, Val(Ui.Ask("sour1:dco?")))
                   f.Ch1cobLoad.SelectedIndex = 1
                   Assert.Equal("INF", Ui.Ask("outp1:load?"))
                   f.RampToolStripButton.PerformClick()
                   Assert.Equal("RAMP", Ui.Ask("sour1:func?"))
                   ' With Ramp as the function, the same duty/symmetry control sends ramp symmetry
                   ' instead of square duty cycle.
                   f.ch1DutySymmNum.Value = 20
                   Assert.Equal(20.0, Val(Ui.Ask("sour1:ramp:symm?")))
                   ' The width shows in the unit picked, also on coming back to Pulse.
                   f.PulseleToolStripMenuItem.PerformClick()
                   Assert.Equal("PULS", Ui.Ask("sour1:func?"))
                   ' Width unit index 1 scales by 1e-6: 20 reads back as 0.00002 s.
                   f.CH1cobWidth.SelectedIndex = 1
                   f.ch1DutySymmNum.Value = 20
                   Assert.Equal(0.00002, Val(Ui.Ask("sour1:pulse:width?")))
                   f.SineToolStripMenuItem.PerformClick()
                   f.PulseToolStripButton.PerformClick()
                   ' The value is rounded to three places, so only the shown width is compared
                   ' after the unit round trip.
                   Assert.Equal(20D, Math.Round(f.ch1DutySymmNum.Value, 3))
                   ' The toolbar waveform buttons act on the shown channel tab, so channel 1 keeps
                   ' PULS while channel 2 becomes SQU. Amplitude unit index 1 sends the value as
                   ' typed, 2.
                   f.TabControl1.SelectedIndex = 1
                   f.SquareToolStripButton.PerformClick()
                   f.Ch2cobAmpl.SelectedIndex = 1
                   f.Ch2AmplNum.Value = 2
                   Assert.Equal("SQU", Ui.Ask("sour2:func?"))
                   Assert.Equal("2", Ui.Ask("sour2:amp?"))
                   Assert.Equal("PULS", Ui.Ask("sour1:func?"))
                   Assert.True(Trace(f.Pic2, Color.YellowGreen) > 100, "the second preview draws its channel")
                   Assert.Empty(Ui.Messages.Where(Function(m) m.Contains("Exception")))
               End Sub)
    End Sub

    <Fact>
    Public Sub OutputTabSwitchesOutputsSyncAndCoupling()
        Ui.Run(Sub()
                   Dim f As MDIParentForm = Connect()
                   ' Channel 2 is switched on and then off, leaving output 1 on and output 2 off.
                   ' Each button's text shows the resulting state.
                   f.OutputbutCH1ON.PerformClick()
                   f.OutputbutCH2ON.PerformClick()
                   f.OutputbutCH2OFF.PerformClick()
                   Assert.Equal({"1", "0"}, {Ui.Ask("outp1?"), Ui.Ask("outp2?")})
                   Assert.Equal({"ON", "OFF"}, {f.OutputbutCH1ON.Text, f.OutputbutCH2OFF.Text})
                   ' The sync check box turns sync on, and the CH2 button then sets channel 2 as
                   ' the sync source.
                   Ui.Click(f.SYNCONOFF)
                   f.OutputbutSYNCCH2.PerformClick()
                   Assert.Equal({"1", "CH2"}, {Ui.Ask("outp:sync?"), Ui.Ask("outp:sync:sour?")})
                   Assert.True(f.SYNCONOFF.Checked)
                   ' Frequency coupling sets RATIO mode, and channel 1's new frequency is copied
                   ' into channel 2's control.
                   Ui.Click(f.CplRbFreq)
                   Assert.Equal("RATIO", Ui.Ask("sour1:freq:coup:mode?"))
                   f.Ch1FreqNum.Value = 5000
                   Assert.Equal(5000D, f.Ch2FreqNum.Value)
                   ' Amplitude coupling can be checked together with frequency coupling, and it
                   ' copies channel 1's amplitude across.
                   Ui.Click(f.CplRbAmpl)
                   Assert.Equal("1", Ui.Ask("sour1:amp:coup:stat?"))
                   f.Ch1AmplNum.Value = 2
                   Assert.Equal(2D, f.Ch2AmplNum.Value)
                   Assert.True(f.CplRbFreq.Checked And f.CplRbAmpl.Checked)
                   ' Tracking unchecks both couplings. Clicking tracking and sync again turns both
                   ' off on the instrument and the form.
                   Ui.Click(f.CplRbTrack)
                   Assert.Equal("1", Ui.Ask("sour1:track?"))
                   Assert.Equal({True, False, False}, {f.CplRbTrack.Checked, f.CplRbFreq.Checked, f.CplRbAmpl.Checked})
                   Ui.Click(f.CplRbTrack)
                   Ui.Click(f.SYNCONOFF)
                   Assert.Equal({"0", "0"}, {Ui.Ask("sour1:track?"), Ui.Ask("outp:sync?")})
                   Assert.False(f.CplRbTrack.Checked Or f.SYNCONOFF.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub ModTabSendsTypeSourceDepthFrequencyAndShape()
        Ui.Run(Sub()
                   Dim f As MDIParentForm = Connect()
                   f.TabControl2.SelectedIndex = 1
                   f.ModbutstatON.PerformClick()
                   ' Turning modulation on starts with AM. Type index 3 is PM, and choosing it
                   ' carries the on state over to PM.
                   Assert.Equal("1", Ui.Ask("sour1:am:stat?"))
                   f.ModcobType.SelectedIndex = 3
                   Assert.Equal({"PM", "1"}, {f.ModcobType.Text, Ui.Ask("sour1:pm:stat?")})
                   f.ModnumDepth.Value = 90
                   ' The depth goes to PM deviation only; the FSK frequency stays at its 100
                   ' default.
                   Assert.Equal({"90", "100"}, {Ui.Ask("sour1:pm:dev?"), Ui.Ask("sour1:fsk:freq?")})
                   ' Modulation frequency unit index 2 scales by 1000: 2 reads back as 2000 Hz.
                   f.ModcobFreq.SelectedIndex = 2
                   f.ModnumFreq.Value = 2
                   Assert.Equal(2000.0, Val(Ui.Ask("sour1:pm:int:freq?")))
                   Assert.Equal(2D, f.ModnumFreq.Value)
                   f.ModcobShape.SelectedIndex = 2
                   Assert.Equal("TRI", Ui.Ask("sour1:pm:int:func?"))
                   ' Setting Checked in code, without a click, still sends the EXT source.
                   f.ModrbEXT.Checked = True
                   Assert.Equal("EXT", Ui.Ask("sour1:pm:sour?"))
                   f.ModbutStatOFF.PerformClick()
                   Assert.Equal("0", Ui.Ask("sour1:pm:stat?"))
                   ' A deviation unit that the shown deviation does not fit in is refused, and
                   ' the next edit still reaches the instrument.
                   f.ModbutstatON.PerformClick()
                   ' Type index 1 is FM, and deviation unit index 2 sends values as typed: 5000
                   ' reads back as 5000. The 100000 typed first is what unit index 0 has to
                   ' refuse.
                   f.ModcobType.SelectedIndex = 1
                   f.ModcobDev.SelectedIndex = 2
                   f.ModnumDepth.Value = 100000
                   f.ModcobDev.SelectedIndex = 0
                   f.ModcobDev.SelectedIndex = 2
                   f.ModnumDepth.Value = 5000
                   Assert.Equal(5000.0, Val(Ui.Ask("sour1:fm:dev?")))
               End Sub)
    End Sub

    <Fact>
    Public Sub WaveformIsRefusedUnderModulationSweepAndBurst()
        Ui.Run(Sub()
                   Dim f As MDIParentForm = Connect()
                   ' Each mode button's parent is its tab page, so that page is selected before
                   ' the button is pressed. The modes are left on as the loop moves to the next
                   ' one.
                   For Each mode As Button In {f.ModbutstatON, f.SweepbutStatON, f.BurstbutStatON}
                       f.TabControl2.SelectedTab = CType(mode.Parent, TabPage)
                       mode.PerformClick()
                       ' Waveform index 4 is refused, so the combo falls back to Sin and the
                       ' instrument keeps SIN.
                       f.CH1cobWaveform.SelectedIndex = 4
                       Assert.Equal({"Sin", "SIN"}, {f.CH1cobWaveform.Text, Ui.Ask("sour1:func?")})
                   Next
                   ' Pending window messages are pumped so that each refusal notice is recorded
                   ' before the checks.
                   Ui.Pump()
                   For Each name As String In {"Modulation", "Sweep", "Burst"}
                       Assert.Contains(name & " function can not be performed under current setting.", Ui.Messages)
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub OneChannelModelDropsChannel2AndPModelsSwitchThePowerSupply()
        Ui.Run(Sub()
                   ' The one-channel port leaves a single channel tab and disables or hides every
                   ' channel 2 control, while the power group is shown.
                   Dim f As MDIParentForm = Connect(Ui.Port125)
                   Assert.Equal(1, f.TabControl1.TabPages.Count)
                   Assert.False(f.Pic2.Visible Or f.OutputbutCH2ON.Enabled Or f.GroupBox3.Enabled)
                   Assert.True(f.GroupBox2.Visible)
                   ' With the power output on and the first voltage option checked, the instrument
                   ' reports output 1 at 3.3VDC.
                   f.OutputbutPowerON.PerformClick()
                   f.PowerRB1.Checked = True
                   Assert.Equal({"1", "3.3VDC"}, {Ui.Ask("vout?"), Ui.Ask("vset?")})
                   ' A two-channel model connected next gets its second channel back.
                   Connect()
                   Assert.Equal(2, f.TabControl1.TabPages.Count)
                   Assert.True(f.Pic2.Visible And f.OutputbutCH2OFF.Enabled And f.OutputbutSYNCCH1.Enabled)
                   Assert.False(f.GroupBox2.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub PresetSendsTypedValuesInTheUnitsItShows()
        Ui.Run(Sub()
                   Dim f As MDIParentForm = Connect()
                   ' Non-default width, frequency and amplitude units are picked on both channels
                   ' before the preset.
                   f.PulseToolStripButton.PerformClick()
                   f.CH1cobWidth.SelectedIndex = 1
                   f.TabControl1.SelectedIndex = 1
                   f.PulseToolStripButton.PerformClick()
                   f.CH2cobWidth.SelectedIndex = 1
                   f.Ch1cobFreq.SelectedIndex = 3
                   f.Ch1cobAmpl.SelectedIndex = 0
                   f.Ch2cobFreq.SelectedIndex = 3
                   f.Ch2cobAmpl.SelectedIndex = 0
                   f.NewToolStripMenuItem.PerformClick()
                   ' After New, the typed values reach the instrument unscaled, so the preset has
                   ' put the units back to volts and hertz.
                   f.Ch1AmplNum.Value = 2
                   f.Ch1FreqNum.Value = 500
                   f.Ch2AmplNum.Value = 3
                   f.Ch2FreqNum.Value = 700
                   f.PulseToolStripButton.PerformClick()
                   ' The preset pulse width shows as 0.00005 in seconds, and 0.001 typed reads
                   ' back as 0.001 s.
                   Assert.Equal(0.00005D, f.ch1DutySymmNum.Value)
                   f.ch1DutySymmNum.Value = 0.001D
                   f.TabControl1.SelectedIndex = 1
                   f.PulseToolStripButton.PerformClick()
                   f.ch2DutySymmNum.Value = 0.0002D
                   Assert.Equal({2.0, 500.0, 0.001, 3.0, 700.0, 0.0002}, {"sour1:amp?", "sour1:freq?", "sour1:pulse:width?", "sour2:amp?", "sour2:freq?", "sour2:pulse:width?"}.Select(Function(q) Val(Ui.Ask(q))))
               End Sub)
    End Sub

    <Fact>
    Public Sub TrackingCopiesARampSymmetryOntoASquareChannel()
        Ui.Run(Sub()
                   Dim f As MDIParentForm = Connect()
                   ' Channel 1 is a ramp at symmetry 100 and channel 2 is a square. Turning
                   ' tracking on from channel 1's tab copies the 100 into channel 2's control.
                   f.RampToolStripButton.PerformClick()
                   f.ch1DutySymmNum.Value = 100
                   f.TabControl1.SelectedIndex = 1
                   f.SquareToolStripButton.PerformClick()
                   f.TabControl1.SelectedIndex = 0
                   Ui.Click(f.CplRbTrack)
                   Assert.True(f.CplRbTrack.Checked)
                   Assert.Equal(100D, f.ch2DutySymmNum.Value)
                   ' The mirror case: channel 2's ramp tracked from its own tab onto a square channel 1.
                   Ui.Click(f.CplRbTrack)
                   f.SquareToolStripButton.PerformClick()
                   f.TabControl1.SelectedIndex = 1
                   Ui.Click(f.CplRbTrack)
                   Assert.True(f.CplRbTrack.Checked)
                   Assert.Equal(100D, f.ch1DutySymmNum.Value)
                   Ui.Pump()
                   Assert.Empty(Ui.Messages.Where(Function(m) m.Contains("Exception")))
               End Sub)
    End Sub

    <Fact>
    Public Sub TrackingCarriesAPulseWidthUnitToTheOtherChannel()
        Ui.Run(Sub()
                   Dim f As MDIParentForm = Connect()
                   f.PulseToolStripButton.PerformClick()
                   f.TabControl1.SelectedIndex = 1
                   f.PulseToolStripButton.PerformClick()
                   f.TabControl1.SelectedIndex = 0
                   ' With tracking on, channel 1's width unit index 2 is carried to channel 2.
                   ' There, 0.3 reads back as 0.0003 s, a factor of 0.001.
                   Ui.Click(f.CplRbTrack)
                   f.CH1cobWidth.SelectedIndex = 2
                   f.TabControl1.SelectedIndex = 1
                   f.ch2DutySymmNum.Value = 0.3D
                   Assert.Equal(0.0003, Val(Ui.Ask("sour2:pulse:width?")))
                   ' Channel 2's unit index 1 is carried back the other way: 20 on channel 1 reads
                   ' back as 0.00002 s.
                   f.CH2cobWidth.SelectedIndex = 1
                   f.TabControl1.SelectedIndex = 0
                   f.ch1DutySymmNum.Value = 20
                   Assert.Equal(0.00002, Val(Ui.Ask("sour1:pulse:width?")))
               End Sub)
    End Sub

    <Fact>
    Public Sub OneChannelModelKeepsTheSyncSourceButtonsOff()
        Ui.Run(Sub()
                   Dim f As MDIParentForm = Connect(Ui.Port125)
                   Ui.Click(f.SYNCONOFF)
                   ' On the one-channel model, pressing the CH2 sync button leaves the source at
                   ' CH1, and both source buttons stay disabled.
                   f.OutputbutSYNCCH2.PerformClick()
                   Assert.Equal({"1", "CH1"}, {Ui.Ask("outp:sync?"), Ui.Ask("outp:sync:sour?")})
                   Assert.False(f.OutputbutSYNCCH1.Enabled Or f.OutputbutSYNCCH2.Enabled)
                   Ui.Click(f.SYNCONOFF)
               End Sub)
    End Sub

    ''' <summary>The lowest row of a preview picture, as it paints, that the trace's colour reaches.</summary>
    Private Shared Function Bottom(ByVal pic As PictureBox, ByVal colour As Color) As Integer
        Dim shot As New Bitmap(pic.Width, pic.Height)
        pic.DrawToBitmap(shot, New Rectangle(0, 0, shot.Width, shot.Height))
        ' Scans from the bottom row upward and returns the first row holding the colour. If the
        ' colour never appears, the result is -1.
        For y As Integer = shot.Height - 1 To 0 Step -1
            For x As Integer = 0 To shot.Width - 1
                If shot.GetPixel(x, y).ToArgb = colour.ToArgb Then Return y
            Next
        Next
        Return -1
    End Function

    <Fact>
    Public Sub RampPreviewAtSymmetry100FallsAsLowAsTheSquare()
        Ui.Run(Sub()
                   Dim f As MDIParentForm = Connect()
                   For Each ch As Integer In {0, 1}
                       Dim pic As PictureBox = If(ch = 0, f.Pic1, f.Pic2)
                       Dim colour As Color = If(ch = 0, Color.Yellow, Color.YellowGreen)
                       f.TabControl1.SelectedIndex = ch
                       ' The square's lowest row is the reference, and the ramp at symmetry 100
                       ' has to reach it within one pixel on each channel.
                       f.SquareToolStripButton.PerformClick()
                       Dim low As Integer = Bottom(pic, colour)
                       f.RampToolStripButton.PerformClick()
                       If ch = 0 Then f.ch1DutySymmNum.Value = 100 Else f.ch2DutySymmNum.Value = 100
                       Assert.InRange(Bottom(pic, colour), low - 1, low + 1)
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub BurstSourceAfterInfiniteSendsTheShownCyclesAndShowsSecondsWithTheirDecimals()
        Ui.Run(Sub()
                   Dim f As MDIParentForm = Connect()
                   f.TabControl2.SelectedIndex = 3
                   f.BurstbutStatON.PerformClick()
                   ' The period uses unit index 1 (×0.001) and the delay unit index 1 (×1e-6): 2.5
                   ' gives 0.0025 s and 150 gives 0.00015 s.
                   f.BurstnumCycle.Value = 5
                   f.BurstcobPeriod.SelectedIndex = 1
                   f.BurstnumPeriod.Value = 2.5D
                   f.BurstcobDelay.SelectedIndex = 1
                   f.BurstnumDelay.Value = 150
                   ' For each source, index 2 is picked first and then the source. The cycle count
                   ' must come back as the shown 5 each time.
                   For Each source As Integer In {1, 0}
                       f.BurstcobSource.SelectedIndex = 2
                       f.BurstcobSource.SelectedIndex = source
                       Assert.Equal("5", Ui.Ask("sour1:burs:ncyc?"))
                   Next
                   ' Back on IMM, the controls show seconds with six and nine decimals.
                   Assert.Equal({"0.002500", "0.000150000"}, {f.BurstnumPeriod.Text, f.BurstnumDelay.Text})
                   ' Switching to channel 2 and back reloads channel 1's burst source as IMM.
                   f.TabControl1.SelectedIndex = 1
                   f.TabControl1.SelectedIndex = 0
                   Assert.Equal("IMM", f.BurstcobSource.Text)
                   Assert.Empty(Ui.Messages.Where(Function(m) m.Contains("Exception")))
               End Sub)
    End Sub

    <Fact>
    Public Sub TriggerButtonsShowOnlyForTheShownChannelsManualSource()
        Ui.Run(Sub()
                   Dim f As MDIParentForm = Connect()
                   ' Channel 1 gets manual sources for both sweep and burst. Channel 2 is left on
                   ' its defaults.
                   f.TabControl2.SelectedIndex = 2
                   f.SweepbutStatON.PerformClick()
                   f.SweepcobSource.SelectedIndex = 1
                   f.TabControl2.SelectedIndex = 3
                   f.BurstbutStatON.PerformClick()
                   f.BurstcobSource.SelectedIndex = 1
                   ' Channel 2 is on IMM for both.
                   f.TabControl1.SelectedIndex = 1
                   f.TabControl2.SelectedIndex = 2
                   Assert.False(f.SweepbutTrigger.Visible)
                   f.TabControl2.SelectedIndex = 3
                   Assert.False(f.BurstbutTrigger.Visible)
               End Sub)
    End Sub
End Class
