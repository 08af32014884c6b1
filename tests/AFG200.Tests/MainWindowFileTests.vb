''' <summary>
''' The main window's Sweep, Burst, ARB, File and Help jobs against the instrument stand-in.
''' </summary>
Public Class MainWindowFileTests
    <Fact>
    Public Sub SweepTabSendsItsSettings()
        Ui.Run(Sub()
                   Assert.True(Ui.Connect())
                   Dim f As MDIParentForm = Ui.App.MDIParentForm
                   ' Index 2 of the lower tab strip is the Sweep page; the channel tab is left at
                   ' channel 1, so every query below reads sour1 or outp1.
                   f.TabControl2.SelectedIndex = 2
                   f.SweepbutStatON.PerformClick()
                   Assert.Equal("1", Ui.Ask("sour1:swe:stat?"))
                   Assert.Equal("MARK", Ui.Ask("outp1:sync:mode?"))
                   Assert.Equal("ON", f.SweepbutStatON.Text)
                   ' The sweep time is typed as 250 with unit index 0 and reads back as 0.25 s, so
                   ' index 0 scales by 0.001: 250 × 0.001 = 0.25.
                   f.SweepnumStart.Value = 200
                   f.SweepnumStop.Value = 3000
                   f.SweepcobSWPTime.SelectedIndex = 0
                   f.SweepnumSWPTime.Value = 250
                   f.SweepcobType.SelectedIndex = 1
                   ' The marker option is clicked once before the marker combo changes and twice
                   ' after it; the marker state must still read back as 1 afterwards.
                   Ui.Click(f.SweeprbMarker)
                   f.SweepcobMarker.SelectedIndex = 3
                   Ui.Click(f.SweeprbMarker)
                   Ui.Click(f.SweeprbMarker)
                   f.SweepnumMarker.Value = 700
                   ' Source index 1 reads back as MAN, and that choice is what makes the trigger
                   ' button visible below.
                   f.SweepcobSource.SelectedIndex = 1
                   f.SweepbutTrigger.PerformClick()
                   ' The instrument keeps a manual trigger's header with an empty value.
                   Assert.Equal({"200", "3000", "0.25", "LOG", "1", "700", "MAN", ""},
                                {Ui.Ask("sour1:freq:start?"), Ui.Ask("sour1:freq:stop?"), Ui.Ask("sour1:swe:time?"), Ui.Ask("sour1:swe:spac?"),
                                 Ui.Ask("sour1:mark?"), Ui.Ask("sour1:mark:freq?"), Ui.Ask("sour1:swe:sour?"), Ui.Ask("sour1:swe:trig:man?")})
                   ' The instrument holds 0.25 s, but the control still shows the value in the
                   ' unit picked, with three decimals.
                   Assert.Equal("250.000", f.SweepnumSWPTime.Text)
                   Assert.True(f.SweepbutTrigger.Visible)
                   f.SweepbutStatOFF.PerformClick()
                   Assert.Equal("0", Ui.Ask("sour1:swe:stat?"))
                   Assert.Equal("OFF", f.SweepbutStatOFF.Text)
                   ' The not-connected notice is filtered out, so any other message raised during
                   ' the run fails the test.
                   Assert.Empty(Ui.Messages.Where(Function(m) m <> "Need to be connected to the AFG"))
               End Sub)
    End Sub

    <Fact>
    Public Sub BurstTabSendsItsSettingsForChannel2()
        Ui.Run(Sub()
                   Assert.True(Ui.Connect())
                   Dim f As MDIParentForm = Ui.App.MDIParentForm
                   ' Channel tab index 1 routes the burst commands to sour2 only; the paired query
                   ' below checks that channel 1's burst state stays at 0.
                   f.TabControl1.SelectedIndex = 1
                   f.TabControl2.SelectedIndex = 3
                   f.BurstbutStatON.PerformClick()
                   Assert.Equal({"0", "1"}, {Ui.Ask("sour1:burs:stat?"), Ui.Ask("sour2:burs:stat?")})
                   f.BurstnumCycle.Value = 5
                   f.BurstnumPhase.Value = 90
                   ' Period unit index 1 scales by 0.001: typing 30 reads back as 0.03 s.
                   f.BurstcobPeriod.SelectedIndex = 1
                   f.BurstnumPeriod.Value = 30
                   Assert.Equal("0.03", Ui.Ask("sour2:burs:int:per?"))
                   f.BurstcobDelay.SelectedIndex = 2
                   ' The trigger-out option and combo index 1 set output 2's sync to MARK with INV
                   ' polarity, while output 1's polarity stays NORM.
                   Ui.Click(f.BurstrbTrigOUT)
                   f.BurstcobTrigOUT.SelectedIndex = 1
                   f.BurstcobSource.SelectedIndex = 1
                   Assert.True(f.BurstbutTrigger.Visible)
                   f.BurstbutTrigger.PerformClick()
                   Assert.Equal({"MAN", ""}, {Ui.Ask("sour2:burs:trig:sour?"), Ui.Ask("sour2:burs:trig:man?")})
                   ' Back to IMM, the period and delay are read back and shown in seconds.
                   f.BurstcobSource.SelectedIndex = 0
                   ' With the source back on IMM, the values are typed in seconds and reach the
                   ' instrument unchanged: 0.02 and 0.001.
                   f.BurstnumPeriod.Value = 0.02D
                   f.BurstnumDelay.Value = 0.001D
                   Assert.Equal({"5", "90", "0.02", "0.001", "MARK", "INV", "NORM", "IMM"},
                                {Ui.Ask("sour2:burs:ncyc?"), Ui.Ask("sour2:burs:phas?"), Ui.Ask("sour2:burs:int:per?"), Ui.Ask("sour2:burs:trig:del?"),
                                 Ui.Ask("outp2:sync:mode?"), Ui.Ask("outp2:sync:pol?"), Ui.Ask("outp1:sync:pol?"), Ui.Ask("sour2:burs:trig:sour?")})
                   ' The delay control keeps the exact decimal it was given, without rescaling.
                   Assert.Equal(0.001D, f.BurstnumDelay.Value)
                   f.BurstbutStatOFF.PerformClick()
                   Assert.Equal("0", Ui.Ask("sour2:burs:stat?"))
                   Assert.Empty(Ui.Messages.Where(Function(m) m <> "Need to be connected to the AFG"))
               End Sub)
    End Sub

    <Fact>
    Public Sub ArbPanelSendsFrequencyRateAndSegmentAndOpensTheEditor()
        Ui.Run(Sub()
                   Assert.True(Ui.Connect())
                   Dim f As MDIParentForm = Ui.App.MDIParentForm
                   ' The ARB button switches channel 1 to the USER function and shows the ARB
                   ' panel.
                   f.ARBToolStripButton.PerformClick()
                   Assert.Equal("USER", Ui.Ask("sour1:func?"))
                   Assert.True(f.Panel1.Visible)
                   ' Frequency, rate and segment length are tied as frequency = rate / length. The
                   ' starting length is 2, so 500 Hz gives a rate of 1000 and a rate of 4000 gives
                   ' 2000 Hz.
                   f.Arb1numFreq.Value = 500
                   Assert.Equal("500", Ui.Ask("sour1:freq?"))
                   Assert.Equal(1000D, f.Arb1numRate.Value)
                   f.Arb1numRate.Value = 4000
                   Assert.Equal("4000", Ui.Ask("sour1:arb:rate?"))
                   Assert.Equal(2000D, f.Arb1numFreq.Value)
                   ' With a length of 100, the frequency becomes 4000 / 100 = 40. The segment
                   ' reads back as "start,length", that is "10,100".
                   f.ARB1numLength.Value = 100
                   f.ARB1numStart.Value = 10
                   Assert.Equal("10,100", Ui.Ask("sour1:arb:outp?"))
                   Assert.Equal(40D, f.Arb1numFreq.Value)
                   f.Arb1buttWaveEdit.PerformClick()
                   ' The editor window only becomes visible after pending window messages are
                   ' pumped.
                   Ui.Pump()
                   Assert.True(Ui.App.mdiMain.Visible)
                   Assert.Empty(Ui.Messages.Where(Function(m) m <> "Need to be connected to the AFG"))
               End Sub)
    End Sub

    <Fact>
    Public Sub PresetResetsTheInstrumentAndTheWindow()
        Ui.Run(Sub()
                   Assert.True(Ui.Connect())
                   Dim f As MDIParentForm = Ui.App.MDIParentForm
                   f.TabControl1.SelectedIndex = 1
                   f.TabControl2.SelectedIndex = 2
                   ' The sweep is turned on and its start is moved off the default on channel 2,
                   ' so the preset has something to undo on both the instrument and the form.
                   f.SweepbutStatON.PerformClick()
                   f.SweepnumStart.Value = 300
                   ' New resets channel 2's sweep to off with a start of 100, and moves the window
                   ' back to the channel 1 tab.
                   f.NewToolStripMenuItem.PerformClick()
                   Assert.Equal({"0", "100"}, {Ui.Ask("sour2:swe:stat?"), Ui.Ask("sour2:freq:start?")})
                   Assert.Equal("OFF", f.SweepbutStatOFF.Text)
                   Assert.Equal(100D, f.SweepnumStart.Value)
                   ' The window is back on channel 1, and so are its commands.
                   Assert.Equal(0, f.TabControl1.SelectedIndex)
                   ' After the preset, the same sweep controls must address sour1, not channel 2
                   ' as they did before.
                   f.TabControl2.SelectedIndex = 2
                   f.SweepbutStatON.PerformClick()
                   f.SweepnumStop.Value = 3000
                   Assert.Equal({"1", "3000"}, {Ui.Ask("sour1:swe:stat?"), Ui.Ask("sour1:freq:stop?")})
                   Assert.Equal(3000D, f.SweepnumStop.Value)
                   Assert.Empty(Ui.Messages.Where(Function(m) m <> "Need to be connected to the AFG"))
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveThenOpenRestoresTheSettings()
        ' A unique temp name keeps runs apart. The file is removed once the run returns.
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath, "afg-settings-" & Guid.NewGuid.ToString("N") & ".BIN")
        Ui.Run(Sub()
                   Assert.True(Ui.Connect())
                   Dim f As MDIParentForm = Ui.App.MDIParentForm
                   ' The burst is set up on channel 1 and the sweep on channel 2, so the saved
                   ' file has to carry settings for both channels and the shown tab.
                   f.TabControl2.SelectedIndex = 3
                   f.BurstbutStatON.PerformClick()
                   f.BurstnumCycle.Value = 5
                   f.TabControl1.SelectedIndex = 1
                   f.TabControl2.SelectedIndex = 2
                   f.SweepbutStatON.PerformClick()
                   f.SweepnumStart.Value = 250
                   ' The next file dialog is answered with this path. Each dialog needs its own
                   ' answer, so this is repeated before Open.
                   Ui.AnswerFile(file)
                   f.SaveAsToolStripMenuItem.PerformClick()
                   ' The saved text has to hold the tag that Open checks before it applies
                   ' anything.
                   Assert.Contains("AFG225PC,1,", IO.File.ReadAllText(file))
                   ' The reset is sent straight to the instrument and New resets the window, so
                   ' only Open can bring the values back.
                   AFG.SendCMD("*RST")
                   f.NewToolStripButton.PerformClick()
                   Ui.AnswerFile(file)
                   f.OpenToolStripMenuItem.PerformClick()
                   Assert.Equal({"1", "250", "1", "5"}, {Ui.Ask("sour2:swe:stat?"), Ui.Ask("sour2:freq:start?"), Ui.Ask("sour1:burs:stat?"), Ui.Ask("sour1:burs:ncyc?")})
                   Assert.Equal("ON", f.SweepbutStatON.Text)
                   Assert.Equal(250D, f.SweepnumStart.Value)
                   ' The window is on channel 2 again, and so are its commands.
                   Assert.Equal(1, f.TabControl1.SelectedIndex)
                   f.SweepnumStop.Value = 6000
                   Assert.Equal("6000", Ui.Ask("sour2:freq:stop?"))
                   Assert.Equal(6000D, f.SweepnumStop.Value)
                   Assert.Empty(Ui.Messages.Where(Function(m) m <> "Need to be connected to the AFG"))
               End Sub)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub OpenIgnoresASettingsFileWithAnotherTag()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath, "afg-other-" & Guid.NewGuid.ToString("N") & ".BIN")
        ' BinaryWriter.Write(String) writes a length prefix before the text, in the same layout a
        ' saved settings file is read with.
        Using w As New IO.BinaryWriter(IO.File.Create(file))
            ' Only the tag differs from a real file. The checks below expect default frequencies
            ' and channel tab 0, so none of the values may be applied.
            w.Write("OTHERTAG,1," & String.Join(",", Enumerable.Repeat("2500", 100)))
        End Using
        Ui.Run(Sub()
                   Assert.True(Ui.Connect())
                   Ui.AnswerFile(file)
                   Ui.App.MDIParentForm.OpenToolStripMenuItem.PerformClick()
                   Assert.Equal({"1000", "1000"}, {Ui.Ask("sour1:freq?"), Ui.Ask("sour2:freq?")})
                   Assert.Equal(0, Ui.App.MDIParentForm.TabControl1.SelectedIndex)
                   Assert.Empty(Ui.Messages.Where(Function(m) m <> "Need to be connected to the AFG"))
               End Sub)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindowAndThePort()
        Ui.Run(Sub()
                   Assert.True(Ui.Connect())
                   Dim f As MDIParentForm = Ui.App.MDIParentForm
                   ' Exit has to both dispose the main form and close the instrument port.
                   f.ExitToolStripMenuItem.PerformClick()
                   Assert.True(f.IsDisposed)
                   Assert.False(AFG.IsOpen)
               End Sub)
    End Sub
    <Fact>
    Public Sub HelpContentsOpensHelpPdf()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath, "afg-help-" & Guid.NewGuid.ToString("N"))
        Dim viewer As String = IO.Path.Combine(dir, "viewer"), record As String = IO.Path.Combine(dir, "record")
        IO.Directory.CreateDirectory(dir)
        ' A shell script writes its first argument to the record file, which lets the test see
        ' which path the help item hands to the viewer.
        IO.File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > " & record & vbLf)
        ' The script needs the execute bit before it can be started as a viewer program.
        Process.Start("chmod", "+x " & viewer).WaitForExit()
        ' The help item starts the program named by this variable, so it reaches the script.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Ui.Run(Sub()
                   Ui.App.MDIParentForm.Show()
                   Ui.App.MDIParentForm.ContentsToolStripMenuItem.PerformClick()
                   ' Polls for up to 50 rounds of 100 ms, about five seconds, pumping messages so
                   ' the viewer launch can complete.
                   For i As Integer = 1 To 50
                       If IO.File.Exists(record) Then Exit For
                       Ui.Pump(100)
                   Next
               End Sub)
        ' Cleared here so later tests start without the variable set.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Nothing)
        ' The viewer gets the program's folder joined with Help.pdf, which the build puts there.
        Assert.Equal(IO.Path.Combine(Application.StartupPath, "Help.pdf"), IO.File.ReadAllText(record).Trim)
        ' Also checks that Help.pdf sits next to the tested assembly, since the viewer path is
        ' built from that folder.
        Assert.True(IO.File.Exists(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(MDIParentForm).Assembly.Location), "Help.pdf")))
        IO.Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub OpenShowsTheSavedWaveformsAndLoadAndReplaysTheSumShape()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath, "afg-panels-" & Guid.NewGuid.ToString("N") & ".BIN")
        Ui.Run(Sub()
                   Assert.True(Ui.Connect())
                   Dim f As MDIParentForm = Ui.App.MDIParentForm
                   ' The test sets a square waveform, High Z load, modulation type index 4 with
                   ' shape index 1, and a ramp on channel 2. Index 4 reads back as a SUM setting
                   ' with shape SQU.
                   f.CH1cobWaveform.SelectedIndex = 1
                   f.Ch1cobLoad.SelectedIndex = 1
                   f.TabControl2.SelectedIndex = 1
                   f.ModbutstatON.PerformClick()
                   f.ModcobType.SelectedIndex = 4
                   f.ModcobShape.SelectedIndex = 1
                   f.TabControl1.SelectedIndex = 1
                   f.CH2cobWaveform.SelectedIndex = 2
                   Ui.AnswerFile(file)
                   f.SaveAsToolStripMenuItem.PerformClick()
                   AFG.SendCMD("*RST")
                   f.NewToolStripButton.PerformClick()
                   Ui.AnswerFile(file)
                   f.OpenToolStripMenuItem.PerformClick()
                   ' Open has to restore the combo texts as well as the instrument values, and has
                   ' to resend the sum shape after the reset.
                   Assert.Equal({"Square", "High Z", "Ramp"}, {f.CH1cobWaveform.Text, f.Ch1cobLoad.Text, f.CH2cobWaveform.Text})
                   Assert.Equal("SQU", Ui.Ask("sour1:sum:int:func?"))
                   Assert.Empty(Ui.Messages.Where(Function(m) m <> "Need to be connected to the AFG"))
               End Sub)
        IO.File.Delete(file)
    End Sub
End Class
