' Reads one channel's burst settings back from the generator and copies them into the shared Burst
' tab controls and into the per-channel Burst1 or Burst2 state. Each function first asks whether
' burst is on. Only then does it switch the tab, force triggered burst mode, and query cycles,
' phase, sync output and trigger source in that order, pausing with AFG.Delay after each exchange.
' IsSendOK is cleared on entry and set again on every exit, including the error path, so it
' brackets the whole query sequence. Each function returns True only when burst is on and every
' step completes.
Imports System.IO.Ports


Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

#Region "بخش مربوط به توليد امواج"
    ''' <summary>
    ''' Returns False both when burst is off and when an exception occurs, so the return value alone
    ''' does not tell a caller which one happened.
    ''' </summary>
    Public Function ReadBurst1() As Boolean
        Dim responce, Burstsour, cdelay, cperiod, ctrigOUT, cncycle, cphase As String
        ' Val("'") is 0, so if the state query leaves this value in place the channel is treated
        ' as burst off.
        responce = "'"
        Try
            ' Cleared here and set back to True before each of the three Return statements below.
            IsSendOK = False
            AFG.Delay(200)
            AFG.SendQuery("sour1:burst:stat?", responce)
            AFG.Delay(200)
            ' Val reads only the leading number of the reply, so "1" or "1" followed by a line
            ' ending both give 1; an empty or non-numeric reply gives 0 and takes the Else branch.
            If Val(responce) = 1 Then
                TabControl2.SelectedIndex = 3
                Ch1Mode = 3
                Burst1.State = True
                ' This is a write, not a query, so reading the state also puts the instrument into
                ' triggered burst mode.
                AFG.SendCMD("sour1:burst:mod TRIG")
                AFG.Delay(200)

                'پارامتر Ncycles
                AFG.SendQuery("sour1:burst:NCYC?", cncycle)
                ' On a non-numeric reply (INF), Burst1.Cycles keeps its old value. Index 2 of the
                ' source list may be replaced below by an IMM or MAN reply; Infinite keeps it for
                ' LoadBurst1.
                If IsNumeric(cncycle) Then
                    BurstnumCycle.Value = Val(cncycle)
                    Burst1.Cycles = Val(cncycle)
                    Burst1.Infinite = ""
                Else
                    BurstnumCycle.Enabled = False
                    BurstcobSource.SelectedIndex = 2
                    Burst1.Infinite = "INF"
                End If
                AFG.Delay(200)

                'پارامتر Phase
                AFG.SendQuery("sour1:burst:phase?", cphase)
                BurstnumPhase.Value = Val(cphase)
                Burst1.Phase = Val(cphase)
                AFG.Delay(200)

                'تريگر بيرون
                AFG.SendQuery("outp1:sync:mode?", ctrigOUT)
                AFG.Delay(200)
                ' Trim removes surrounding whitespace, so a reply such as "MARK " with a trailing
                ' space still matches.
                If ctrigOUT.Trim = "MARK" Then
                    Burst1.TRIGoutON = "MARK"
                    BurstrbTrigOUT.Checked = True
                    AFG.SendQuery("OUTP1:SYNC:POLarity?", ctrigOUT)
                    AFG.Delay(200)
                    ' Any polarity reply other than NORM, including an unexpected one, selects
                    ' index 1.
                    If ctrigOUT.Trim = "NORM" Then
                        BurstcobTrigOUT.SelectedIndex = 0
                    Else
                        BurstcobTrigOUT.SelectedIndex = 1
                    End If

                    ' Stored as the combo box's displayed text, so the value saved in
                    ' Burst1.TRIGout follows the item list of BurstcobTrigOUT.
                    Burst1.TRIGout = BurstcobTrigOUT.Text
                Else
                    ' Any sync mode reply other than MARK is recorded as CARR.
                    Burst1.TRIGoutON = "CARR"
                    BurstrbTrigOUT.Checked = False
                End If

                'منبع تريگر
                AFG.SendQuery("sour1:burst:trig:sour?", Burstsour)
                AFG.Delay(200)

                ' Only IMM and MAN are handled. Any other reply leaves the source combo, the
                ' trigger button and Burst1.Source as they were.
                Select Case Burstsour.Trim
                    Case "IMM"

                        BurstcobSource.SelectedIndex = 0
                        Burst1.Source = "IMM"
                        BurstbutTrigger.Visible = False
                        BurstnumPeriod.Enabled = True
                        BurstcobPeriod.Enabled = True
                        BurstnumDelay.Enabled = True
                        BurstcobDelay.Enabled = True

                        AFG.SendQuery("sour1:burst:int:per?", cperiod)
                        ' The period unit index is fixed at 2 whatever the reply. The number is
                        ' Val of the raw reply, for example "2.5E-3" gives 0.0025.
                        BurstcobPeriod.SelectedIndex = 2
                        BurstnumPeriod.Value = Val(cperiod)
                        Burst1.Period = Val(cperiod)
                        AFG.Delay(200)

                        AFG.SendQuery("sour1:burst:trig:del?", cdelay)
                        BurstcobDelay.SelectedIndex = 3
                        BurstnumDelay.Value = Val(cdelay)
                        Burst1.Delay = Val(cdelay)
                        AFG.Delay(200)

                    Case "MAN"
                        ' A manual source shows the trigger button and disables the period
                        ' controls. No period is queried in this case, so Burst1.Period keeps its
                        ' previous value.
                        BurstbutTrigger.Visible = True
                        BurstcobSource.SelectedIndex = 1
                        Burst1.Source = "MAN"
                        BurstnumPeriod.Enabled = False
                        BurstcobPeriod.Enabled = False
                        BurstnumDelay.Enabled = True
                        BurstcobDelay.Enabled = True

                        AFG.SendQuery("sour1:burs:trig:del?", cdelay)
                        BurstcobDelay.SelectedIndex = 3
                        BurstnumDelay.Value = Val(cdelay)
                        Burst1.Delay = Val(cdelay)
                        AFG.Delay(200)

                End Select
                IsSendOK = True

                Return True
            Else

                ' Only State changes here. The other Burst1 fields keep their earlier values and
                ' no controls are touched.
                Burst1.State = False
                IsSendOK = True
                Return False
            End If
        Catch ex As Exception
            ' Err.Number and Err.Description come from the caught exception. No query runs after
            ' the one that failed, so Burst1 and the controls may be left partly updated.
            MsgBox("Error Occured. Error=" & Chr(9) & Err.Number & " , " & Err.Description)
            IsSendOK = True
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Same steps as ReadBurst1, using sour2/outp2, Burst2 and Ch2Mode. It writes to the same
    ''' controls, so whichever channel is read last is the one shown.
    ''' </summary>
    Public Function ReadBurst2() As Boolean
        Dim responce, Burstsour, cdelay, cperiod, ctrigOUT, cncycle, cphase As String
        responce = "'"
        Try
            IsSendOK = False
            AFG.Delay(200)
            AFG.SendQuery("sour2:burst:stat?", responce)
            AFG.Delay(200)
            If Val(responce) = 1 Then
                TabControl2.SelectedIndex = 3
                ' Mirrors the channel 1 path. Burst2 and Ch2Mode receive the values, while the tab
                ' and its controls are the same ones ReadBurst1 fills.
                Ch2Mode = 3
                Burst2.State = True
                AFG.SendCMD("sour2:burst:mod TRIG")
                AFG.Delay(200)

                'پارامتر Ncycles
                AFG.SendQuery("sour2:burst:NCYC?", cncycle)
                If IsNumeric(cncycle) Then
                    BurstnumCycle.Value = Val(cncycle)
                    Burst2.Cycles = Val(cncycle)
                    Burst2.Infinite = ""
                Else
                    BurstnumCycle.Enabled = False
                    ' As in ReadBurst1, this index can be overwritten later by an IMM or MAN
                    ' trigger source reply.
                    BurstcobSource.SelectedIndex = 2
                    Burst2.Infinite = "INF"
                End If
                AFG.Delay(200)

                'پارامتر Phase
                AFG.SendQuery("sour2:burst:phase?", cphase)
                BurstnumPhase.Value = Val(cphase)
                Burst2.Phase = Val(cphase)
                AFG.Delay(200)

                'تريگر بيرون
                AFG.SendQuery("outp2:sync:mode?", ctrigOUT)
                AFG.Delay(200)
                If ctrigOUT.Trim = "MARK" Then
                    Burst2.TRIGoutON = "MARK"
                    BurstrbTrigOUT.Checked = True
                    AFG.SendQuery("OUTP2:SYNC:POLarity?", ctrigOUT)
                    AFG.Delay(200)
                    If ctrigOUT.Trim = "NORM" Then
                        BurstcobTrigOUT.SelectedIndex = 0
                    Else
                        BurstcobTrigOUT.SelectedIndex = 1
                    End If

                    Burst2.TRIGout = BurstcobTrigOUT.Text
                Else
                    Burst2.TRIGoutON = "CARR"
                    BurstrbTrigOUT.Checked = False
                End If

                'منبع تريگر
                AFG.SendQuery("sour2:burst:trig:sour?", Burstsour)
                AFG.Delay(200)

                ' As on channel 1, any trigger source other than IMM or MAN leaves Burst2.Source
                ' and the controls unchanged.
                Select Case Burstsour.Trim
                    Case "IMM"

                        BurstcobSource.SelectedIndex = 0
                        Burst2.Source = "IMM"
                        BurstbutTrigger.Visible = False
                        BurstnumPeriod.Enabled = True
                        BurstcobPeriod.Enabled = True
                        BurstnumDelay.Enabled = True
                        BurstcobDelay.Enabled = True

                        AFG.SendQuery("sour2:burst:int:per?", cperiod)
                        BurstcobPeriod.SelectedIndex = 2
                        BurstnumPeriod.Value = Val(cperiod)
                        Burst2.Period = Val(cperiod)
                        AFG.Delay(200)

                        AFG.SendQuery("sour2:burst:trig:del?", cdelay)
                        BurstcobDelay.SelectedIndex = 3
                        BurstnumDelay.Value = Val(cdelay)
                        Burst2.Delay = Val(cdelay)
                        AFG.Delay(200)

                    Case "MAN"
                        BurstcobSource.SelectedIndex = 1
                        Burst2.Source = "MAN"
                        BurstbutTrigger.Visible = True
                        BurstnumPeriod.Enabled = False
                        BurstcobPeriod.Enabled = False
                        BurstnumDelay.Enabled = True
                        BurstcobDelay.Enabled = True

                        ' This uses the short SCPI keyword "burs" where the IMM branch uses
                        ' "burst". Both spell the same delay query.
                        AFG.SendQuery("sour2:burs:trig:del?", cdelay)
                        BurstcobDelay.SelectedIndex = 3
                        BurstnumDelay.Value = Val(cdelay)
                        Burst2.Delay = Val(cdelay)
                        AFG.Delay(200)

                End Select
                IsSendOK = True

                Return True
            Else

                Burst2.State = False
                IsSendOK = True
                Return False
            End If
        Catch ex As Exception
            ' On failure the busy flag is restored and False is returned, exactly as when burst is
            ' off.
            MsgBox("Error Occured. Error=" & Chr(9) & Err.Number & " , " & Err.Description)
            IsSendOK = True
            Return False

        End Try

    End Function

#End Region

End Class
