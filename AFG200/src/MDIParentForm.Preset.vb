Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

#Region "Sending and load"

    'Send a wave
    Public Sub SendWaveform(ByVal Source As String, ByVal Wave As String)
        ' Builds the command by plain joining, e.g. Source "SOUR1" and Wave "SIN" give "SOUR1:FUNC
        ' SIN". Source must carry no trailing colon, and neither part is checked.
        AFG.SendCMD(Source + ":FUNC " + Wave)
    End Sub

    'Recall *RST
    Public Sub Preset()
        ' *RST is the IEEE 488.2 reset command. Only the command is sent here, and none of the
        ' fields NewLoad sets are touched.
        AFG.SendCMD("*RST")
    End Sub

    ''Default Load
    Public Sub NewLoad()
        '/////Channel One///////
        ChannelOne.Freq = 1000 'FRE
        ' NewLoad only assigns fields and sends no command itself. The values reach the device
        ' only when some other code sends them.
        ChannelOne.Ampl = 1 'AMP
        ChannelOne.Offset = 0 'OFFS
        ChannelOne.Phase = 0 'PHAS
        ChannelOne.OUTPutLoad = "DEF" 'OUTP:LOAD

        ChannelOne.Output = "OFF"    'OutputPowerButton
        ChannelOne.Waveform = "Sin" 'SOUR A   :FUNC///////////////USED FOR STARTING IMM
        ChannelOne.SquDuty = 50 ':SOUR A   :SQU
        ChannelOne.PulseWidth = 0.00005 ':SOUR A   :PULS
        ChannelOne.RampSYMM = 50 ':SOUR A   :RAMP
        Ch1Mode = 0

        Mod1.State = "AM"
        'May need to disabe
        Mod1.ModAM.Source = "INT" 'AM...
        Mod1.ModAM.Shape = "SIN"
        Mod1.ModAM.Depth = 100
        Mod1.ModAM.AmFreq = 100

        Mod1.ModFM.Source = "INT"
        Mod1.ModFM.Shape = "SIN"
        Mod1.ModFM.FmFreq = 100
        Mod1.ModFM.FreqDev = 100

        Mod1.ModFSK.Source = "INT"
        Mod1.ModFSK.HopFreq = 100
        Mod1.ModFSK.FSKRate = 10

        Mod1.ModPM.Source = "INT"
        Mod1.ModPM.Shape = "SIN"
        Mod1.ModPM.PhaseDev = 180
        Mod1.ModPM.PmFreq = 100

        Mod1.ModSUM.Source = "INT"
        Mod1.ModSUM.Shape = "SIN"
        Mod1.ModSUM.SumAmpl = 50
        Mod1.ModSUM.SumFreq = 100

        ' The marker sits midway through the sweep: (100 + 1000) / 2 = 550. Changing StartValue or
        ' StopValue moves it off the middle unless it is changed too.
        Sweep1.Marker = 550
        Sweep1.MarkerON = "OFF"
        Sweep1.Source = "IMM"  '/////////////////////USED FOR STARTING
        Sweep1.StartValue = 100
        Sweep1.StopValue = 1000
        Sweep1.SweepTime = 1
        Sweep1.Type = "Linear"

        Burst1.Cycles = 1
        Burst1.Delay = 0
        Burst1.Infinite = ""

        Burst1.Period = 0.01
        Burst1.Phase = 0
        Burst1.Source = "IMM"  '//////////////////////////////////////////////////////USED TO START
        Burst1.SourceEXT = "Rise"
        Burst1.TRIGout = "NORM"
        Burst1.TRIGoutON = "CARR"

        ' LoadARB1 copies these two values into its input fields, so they must fit those fields'
        ' ranges.
        ARB1.ARBFreq = 10000
        ARB1.ARBRate = 20000

        ChannelOne.OutputSYNC = "OFF"
        ChannelOne.SYNCSour = "CH1"

        '////////////////Other -- Global
        Couple.Freq = "OFF"
        Couple.Ampl = "OFF"
        Couple.Track = "OFF"

        '/////Channel Two///////
        ChannelTwo.Freq = 1000 'FRE
        ChannelTwo.Ampl = 1 'AMP
        ChannelTwo.Offset = 0 'OFFS
        ChannelTwo.Phase = 0 'PHAS
        ChannelTwo.OUTPutLoad = "DEF" 'OUTP:LOAD

        ChannelTwo.Output = "OFF"    'OutputPowerButton
        ChannelTwo.Waveform = "Sin" 'SOUR A   :FUNC///////////////USED FOR STARTING IMM
        ChannelTwo.SquDuty = 50 ':SOUR A   :SQU
        ChannelTwo.PulseWidth = 0.00005 ':SOUR A   :PULS
        ChannelTwo.RampSYMM = 50 ':SOUR A   :RAMP

        ' Ch2Mode through ARB2 repeat channel one's defaults value for value. Keep both blocks in
        ' step when a default changes.
        Ch2Mode = 0
        Mod2.State = "AM"
        'May need to disabe
        Mod2.ModAM.Source = "INT" 'AM...
        Mod2.ModAM.Shape = "SIN"
        Mod2.ModAM.Depth = 100
        Mod2.ModAM.AmFreq = 100

        Mod2.ModFM.Source = "INT"
        Mod2.ModFM.Shape = "SIN"
        Mod2.ModFM.FmFreq = 100
        Mod2.ModFM.FreqDev = 100

        Mod2.ModFSK.Source = "INT"
        Mod2.ModFSK.HopFreq = 100
        Mod2.ModFSK.FSKRate = 10

        Mod2.ModPM.Source = "INT"
        Mod2.ModPM.Shape = "SIN"
        Mod2.ModPM.PhaseDev = 180
        Mod2.ModPM.PmFreq = 100

        Mod2.ModSUM.Source = "INT"
        Mod2.ModSUM.Shape = "SIN"
        Mod2.ModSUM.SumAmpl = 50
        Mod2.ModSUM.SumFreq = 100

        Sweep2.Marker = 550
        Sweep2.MarkerON = "OFF"
        Sweep2.Source = "IMM"  '/////////////////////USED FOR STARTING
        Sweep2.StartValue = 100
        Sweep2.StopValue = 1000
        Sweep2.SweepTime = 1
        Sweep2.Type = "Linear"

        Burst2.Cycles = 1
        Burst2.Delay = 0
        Burst2.Infinite = ""
        Burst2.Period = 0.01
        Burst2.Phase = 0
        Burst2.Source = "IMM"  '//////////////////////////////////////////////////////USED TO START
        Burst2.SourceEXT = "Rise"
        Burst2.TRIGout = "NORM"
        Burst2.TRIGoutON = "CARR"
        ARB2.ARBFreq = 10000
        ARB2.ARBRate = 20000
    End Sub
    ''Default Load

    Public Sub LoadARB1()
        ' IsSendOK stays False while the controls below are filled and turns True only after the
        ' last one. Moving a control write outside that span changes what IsSendOK reads during
        ' that write.
        IsSendOK = False
        ' SelectedIndex 2 needs at least three items in the list, or the assignment throws.
        Arb1cobFreq.SelectedIndex = 2
        ' Each Value must lie within the NumericUpDown's Minimum and Maximum, or the assignment
        ' throws and IsSendOK is left False. ARB1.ARBFreq must be set first, as NewLoad does with
        ' 10000.
        Arb1numFreq.Value = ARB1.ARBFreq

        Arb1cobRate.SelectedIndex = 2
        Arb1numRate.Value = ARB1.ARBRate

        ARB1numStart.Value = 0
        ARB1numLength.Value = 2
        IsSendOK = True
    End Sub

    Public Sub LoadARB2()
        ' Same steps as LoadARB1, on the second channel's controls and ARB2.
        IsSendOK = False
        Arb2cobFreq.SelectedIndex = 2
        Arb2numFreq.Value = ARB2.ARBFreq

        Arb2cobRate.SelectedIndex = 2
        Arb2numRate.Value = ARB2.ARBRate

        ARB2numStart.Value = 0
        ARB2numLength.Value = 2
        IsSendOK = True
    End Sub

#End Region

End Class
