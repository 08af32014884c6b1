''' <summary>
''' Connect's read-back of the instrument's settings, and the shared MOD/Sweep/Burst panels that
''' show the selected channel's settings without sending them.
''' </summary>
Public Class ReadBackTests
    <Fact>
    Public Sub ConnectShowsWhatTheInstrumentHolds()
        Ui.Run(Sub()
                   Assert.True(Ui.Connect())
                   ' Left on the instrument by Send Commands (or another session).
                   For Each c As String In {"sour1:freq 2500", "sour1:amp 2", "sour1:dco 0.5", "outp1 on",
                                            "outp1:load INF", "sour1:sweep:stat on", "sour1:sweep:sour MAN",
                                            "sour1:freq:start 200", "sour2:fsk:stat on", "sour2:fsk:freq 300",
                                            "sour2:fsk:int:rate 20"}
                       AFG.SendCMD(c)
                   Next
                   Ui.Messages.Clear()
                   ' keepState skips the *RST in Ui.Connect, so the settings sent above stay in
                   ' place to be read back.
                   Assert.True(Ui.Connect(keepState:=True))
                   ' An empty list means the read-back raised no message box.
                   Assert.Empty(Ui.Messages)
                   Dim f As MDIParentForm = Ui.App.MDIParentForm
                   Assert.Equal("kHz", f.Ch1cobFreq.Text)
                   ' The frequency of 2500 Hz is shown as 2.5 with the kHz unit.
                   Assert.Equal(2.5D, f.Ch1FreqNum.Value)
                   Assert.Equal("VPP", f.Ch1cobAmpl.Text)
                   Assert.Equal(2D, f.Ch1AmplNum.Value)
                   Assert.Equal(0.5D, f.Ch1DCNum.Value)
                   Assert.Equal("ON", ChannelOne.Output)
                   Assert.Equal("INF", ChannelOne.OUTPutLoad)
                   Assert.Equal("ON", f.SweepbutStatON.Text)
                   Assert.Equal("Manual", f.SweepcobSource.Text)
                   Assert.Equal(200D, f.SweepnumStart.Value)
                   ' Reading channel 2's modulation turns none on channel 1.
                   Assert.Equal(0, Val(Ui.Ask("sour1:fsk:stat?")))
                   ' Selecting the second tab refills the shared MOD/Sweep/Burst panels and the
                   ' channel controls from channel 2's settings.
                   f.TabControl1.SelectedIndex = 1
                   Assert.Equal("mVPP", f.Ch2cobAmpl.Text)
                   ' Channel 2 was not set, so it keeps its reset amplitude, and the test expects
                   ' it shown as 1000 mVPP.
                   Assert.Equal(1000D, f.Ch2AmplNum.Value)
                   Assert.Equal("FSK", f.ModcobType.Text)
                   Assert.Equal("ON", f.ModbutstatON.Text)
                   ' For FSK, the hop frequency sent as fsk:freq 300 appears in the depth control.
                   Assert.Equal(300D, f.ModnumDepth.Value)
                   Assert.Equal("Hz", f.ModcobFreq.Text)
                   Assert.Equal(20D, f.ModnumFreq.Value)
                   f.TabControl1.SelectedIndex = 0
                   ' Sweep is turned off and burst on, so the next read-back has to switch the
                   ' shared panel over to burst.
                   For Each c As String In {"sour1:sweep:stat off", "sour1:burst:stat on", "sour1:burst:ncyc INF"}
                       AFG.SendCMD(c)
                   Next
                   Assert.True(Ui.Connect(keepState:=True))
                   Assert.Equal("ON", f.BurstbutStatON.Text)
                   Assert.Equal("Infinite", f.BurstcobSource.Text)
                   ' A ramp at symmetry 100 read back onto a panel left in square (duty 1 to 99).
                   f.SquareToolStripButton.PerformClick()
                   AFG.SendCMD("sour1:func ramp")
                   AFG.SendCMD("sour1:ramp:symm 100")
                   Ui.Messages.Clear()
                   Assert.True(Ui.Connect(keepState:=True))
                   Assert.Empty(Ui.Messages)
                   Assert.Equal(100D, f.ch1DutySymmNum.Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub FillingTheModPanelSendsNothing()
        Ui.Run(Sub()
                   ' At start-up, with the port closed, the fill keeps the defaults.
                   AFG.Disconnect()
                   Ui.App.MDIParentForm.Show()
                   Ui.Pump()
                   ' With no instrument to read from, both the panel and the AM setting keep their
                   ' depth of 100.
                   Assert.Equal(100D, Ui.App.MDIParentForm.ModnumDepth.Value)
                   Assert.Equal(100, Mod1.ModAM.Depth)
                   Assert.True(Ui.Connect())
                   Dim f As MDIParentForm = Ui.App.MDIParentForm
                   f.ModnumDepth.Value = 50
                   ' Switching to channel 2 and back makes the MOD panel refill twice.
                   f.TabControl1.SelectedIndex = 1
                   f.ModcobType.SelectedIndex = 1
                   ' Changed behind the program's back: a fill that sent would overwrite it.
                   AFG.SendCMD("sour1:am:dept 70")
                   f.TabControl1.SelectedIndex = 0
                   ' The refill shows the program's stored 50 rather than the instrument's 70, so
                   ' it reads nothing from the port.
                   Assert.Equal(50D, f.ModnumDepth.Value)
                   f.ModcobType.SelectedIndex = 1
                   f.ModcobShape.SelectedIndex = 1
                   f.ModcobType.SelectedIndex = 0
                   ' Changing the type and shape and then returning to AM leaves the instrument's
                   ' depth at 70. The fills sent no depth, although the state query on the next
                   ' line expects AM to be on.
                   Assert.Equal(70, Val(Ui.Ask("sour1:am:dept?")))
                   Assert.Equal(1, Val(Ui.Ask("sour1:am:stat?")))
               End Sub)
    End Sub

    <Fact>
    Public Sub ValueTypedAfterAUnitChangeIsScaledByTheUnitShown()
        Ui.Run(Sub()
                   Assert.True(Ui.Connect())
                   Dim f As MDIParentForm = Ui.App.MDIParentForm
                   ' Index 2 is picked while a different type is shown; changing the type then
                   ' refills the unit box, which shows Hz.
                   f.ModcobFreq.SelectedIndex = 2
                   f.ModcobType.SelectedIndex = 1
                   Assert.Equal("Hz", f.ModcobFreq.Text)
                   f.ModnumFreq.Value = 200
                   ' The 200 that was typed is scaled by Hz, the unit shown, and not by the index
                   ' chosen earlier.
                   Assert.Equal(200, Val(Ui.Ask("sour1:fm:int:freq?")))
                   f.ModcobDev.SelectedIndex = 3
                   f.ModcobType.SelectedIndex = 2
                   Assert.Equal("Hz", f.ModcobDev.Text)
                   f.ModnumDepth.Value = 300
                   Assert.Equal(300, Val(Ui.Ask("sour1:fsk:freq?")))
                   f.SweepcobStart.SelectedIndex = 3
                   f.BurstcobDelay.SelectedIndex = 0
                   ' The start and delay units are picked on channel 1. After the switch, channel
                   ' 2's shown units apply, so 300 is sent as 300 Hz and 0.002 as 0.002 s.
                   f.TabControl1.SelectedIndex = 1
                   f.SweepnumStart.Value = 300
                   f.BurstnumDelay.Value = 0.002D
                   Assert.Equal(300, Val(Ui.Ask("sour2:freq:start?")))
                   Assert.Equal(0.002, Val(Ui.Ask("sour2:burst:trig:del?")))
               End Sub)
    End Sub
End Class
