Imports System.IO.Ports
Module InstrumentState

    Public COMPortName As String = "COM1"
    Public USGName As String = ""
    Public IDName As String = ""
    ''' <summary>
    ''' Declared As Object, so every call on AFG is bound at run time and a wrong member name fails
    ''' only when that line runs.
    ''' </summary>
    Public AFG As Object = New COM() 'This pointer is used for AFG200

    ''' <summary>
    ''' Channel is a Structure, so assigning ChannelOne or ChannelTwo to another variable copies it;
    ''' edits to the copy do not reach the shared field. The same holds for ARB, Burst, Sweep, Model
    ''' and Cpl.
    ''' </summary>
    Public Structure Channel
        Dim Waveform As String 'SINusoid|SQUare|RAMP|PULSe|NOISe|USER
        Dim Freq As Double 'DC~ (unit: Hz)
        Dim Ampl As Double 'Vpp~ (unit: Vpp)
        Dim Offset As Double 'Voltage (unit: V)  ' This value 'Voltag' is inappropriate
        Dim SquDuty As Double '0.0 ,0.01 ,0.02 ,... ,0.99 ,1.0
        Dim PulseWidth As Double '0 <= DPulseWidth <= 42(16000000 H) (unit:s)
        Dim RampSYMM As Double '100%, 99%,98%,... ,0%(2^28-1 H)
        Dim Phase As Single '0 ~ 360 (unit: DEG|RAD)---CYCLE: 0~1
        Dim Output As String 'OFF|ON
        Dim OUTPutLoad As String '50|HIGH (unit:ohm)
        Dim OutputSYNC As String 'OFF|ON
        Dim SYNCSour As String 'CH1|CH2|SYstem
    End Structure

    Public Ch1Mode As Integer = 0 'Channel 1's mode: 0 none, 1 MOD, 2 Sweep, 3 Burst
    Public Ch2Mode As Integer = 0 'Channel 2's mode, as Ch1Mode

    Public IsConnect As Boolean = False
    Public IDNames As String = ""

    Public DrawPic2 As Boolean = True 'WaveState hands Ch2.DrawPic
    Public ARB1 As ARB
    Public ARB2 As ARB
    Public Structure ARB
        Dim ARBRate As Double 'for Rate    mode.When change ARBrate by front panel,AFG corrects it.
        'our Software no need to correct it ; 20多个采样率的集合
        Dim ARBFreq As Double 'for Freqency mode.When change ARBfreq by front panel,AFG corrects it.
        'our Software no need to correct it ; 20多个频率点的集合
    End Structure

    Public Burst1 As Burst
    Public Burst2 As Burst
    Public Structure Burst
        Dim State As Boolean   ''"0"or "OFF"———Bursting OFF; "1" or "ON"———Bursting ON
        Dim Source As String ' for = "TRIG"
        Dim SourceEXT As String '"TRIG:SOUR EXT"triggered by the rear panel Ext Trig input.
        Dim TRIGout As String 'for = "CYCLE"
        Dim TRIGoutON As String '"TRIG:OUTP ON"

        Dim Phase As Single 'for = "TRIG"  '0 ~ 360 (unit: DEG|RAD)---CYCLE: 0~1
        Dim Delay As Single 'for = "TRIG" '0s ~ 1000s (1000KS/s PERIOD;100KS/s PERIOD/1.0E+6 TRIG:DEL; TRIG:DEL /1.0E-3 ) (unit: s)
        '      Delay< =Period-(900/SRate/1000)
        Dim Period As Single 'for = "TRIG" '25us(4 pts)(40000 S/s)~1000s (unit: scientific notation)
        '
        Dim Cycles As Integer '"INFinite"|1~1,000,000
        Dim Infinite As String '"INFinite  only for  "CYCLE"  "1"or"OFF"  "0"or"ON"
    End Structure
    Public Sweep1 As Sweep
    Public Sweep2 As Sweep
    Public Structure Sweep
        Dim State As Boolean ' for = "START" ;"SWEEP 0"or"OFF"———SWEEP OFF; "SWEEP 1"or"ON"———SWEEP ON
        Dim Source As String ' for = "START" ;only for "TRIG"& "SING" ,others no change 'TRIG TRIG; SING NEXT
        Dim Type As String '"Start"|"Stop"|"Marker"
        Dim StartValue As Single 'sitting to 0 ~ 50M, unit:KHz --- > at DC
        Dim StopValue As Single 'sitting to 0 ~ 50M, unit:KHz --- > at DC
        Dim SweepTime As Single '1 ~ 500S
        Dim Marker As Single 'sitting to 0M  ~ 50M, unit:KHz ,We define -500M means                      close mark-sweep
        Dim MarkerON As String ' 'MARK ON|OFF|0|1——MARK OFF; MARK ON|OFF|0|1——MARK ON    '"1"or"ON"
    End Structure
    Public Mod1 As Model
    Public Mod2 As Model
    ''' <summary>
    ''' All five modulation settings are held at once, so changing State does not lose the values of
    ''' the other modes.
    ''' </summary>
    Public Structure Model
        Dim State As String '"AM|FM|FSK|PM|SUM"
        Dim ModAM As AM
        Dim ModFM As FM
        Dim ModFSK As FSK
        Dim ModPM As PM
        Dim ModSUM As SUM
    End Structure
    Public Structure AM
        Dim Source As String '"INT"&"EXT"
        Dim Depth As Single '0% ~ 120%
        Dim AmFreq As Single 'mHz ~ 20KHz,unit:Hz
        Dim Shape As String '"SINusoid"|"SQUare"|"RAMP"
    End Structure
    Public Structure FM
        Dim Source As String '"INT"&"EXT"
        Dim FreqDev As Single 'up limit=Max of AM (scientific notation 1.0E+6)
        Dim FmFreq As Single 'mHz ~ 20KHz,unit:Hz
        Dim Shape As String '"SINusoid"|"SQUare"|"RAMP"
    End Structure
    Public Structure FSK
        Dim Source As String '"INT"&"EXT"
        Dim HopFreq As Single 'up limit=Max AWG  (scientific notation 1.0E+6)
        Dim FSKRate As Single 'mHz ~ 200KHz,unit:Hz
    End Structure
    Public Structure PM
        Dim Source As String '"INT"&"EXT"
        Dim PhaseDev As Single '0  ~ 360,DEG or RAD use PHAS:UNIT RAD change rad or deg
        Dim PmFreq As Single 'mHz ~ 20KHz,unit:Hz
        Dim Shape As String '"SINusoid"|"SQUare"|"RAMP"或者调制5种AWG任之一
    End Structure
    Public Structure SUM
        Dim Source As String '"INT"&"EXT"
        Dim SumAmpl As Single '-5.0V ~ 5.0V mVpp~5.000Vpp
        Dim SumFreq As Single 'mHz ~ 20KHz,unit:Hz
        Dim Shape As String '"SINusoid"|"SQUare"|"RAMP"|或者调制5种AWG任之一
    End Structure
    Public ChannelOne As Channel
    Public ChannelTwo As Channel
    Public Couple As Cpl
    Public AmpCpl As Boolean = False
    Public FreqCpl As Boolean = False
    Public TrackCpl As Boolean = False
    Public Structure Cpl
        Dim Freq As String
        Dim Ampl As String
        Dim Track As String
    End Structure

End Module
