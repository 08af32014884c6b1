' Reads the modulation settings of both generator channels back from the instrument through AFG
' queries and mirrors them into the modulation panel controls and the Mod1 or Mod2 settings
' objects. ReadMod1 and ReadMod2 probe which modulation type is on for their channel, switch the
' panel to that type and record it in State and the channel mode flag. The per-type readers then
' fill depth or amplitude, source, shape and frequency, calling AFG.Delay(200) before each query.
' Both channels write the same panel controls, so the panel shows only the values from the reader
' that ran last. All readers reuse the same form-level reply strings, so each query overwrites the
' previous reply.
Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads channel 2 phase modulation: deviation first, then source, and shape and rate only for
    ''' an internal source, so an external source leaves the earlier Mod2.ModPM.Shape and PmFreq
    ''' untouched. There is no Try block, so an exception from a query or a control assignment
    ''' reaches the caller.
    ''' </summary>
    Public Sub ReadPM2()
        AFG.Delay(200)

        AFG.SendQuery("sour2:pm:dev?", strDepth)
        ' Val parses only the leading number, so a reply of "180" followed by a line ending gives
        ' 180, and an empty or non-numeric reply gives 0.
        ModnumDepth.Value = Val(strDepth)
        Mod2.ModPM.PhaseDev = Val(strDepth)
        AFG.Delay(200)

        AFG.SendQuery("sour2:pm:sour?", strSour)
        ' Trim strips surrounding whitespace such as a line ending; any other reply, including an
        ' empty one, takes the external branch.
        If strSour.Trim = "INT" Then
            Mod2.ModPM.Source = "INT"
            ModrbINT.Checked = True
            ' Shape and rate controls are enabled here and disabled in the external branch, so
            ' their enabled state follows the source that was read.
            ModcobShape.Enabled = True
            ModnumFreq.Enabled = True
            ModcobFreq.Enabled = True
            AFG.Delay(200)

            AFG.SendQuery("sour2:pm:int:func?", strShape)
            ' Shape is taken from the combo box Text after the assignment, not from the raw reply.
            ModcobShape.Text = strShape.Trim
            Mod2.ModPM.Shape = ModcobShape.Text
            AFG.Delay(200)

            AFG.SendQuery("sour2:pm:int:freq?", strFreq)
            ModnumFreq.Value = Val(strFreq)
            ' The unit selector is set to index 1 whatever the reply, while ModnumFreq receives
            ' the parsed number unchanged.
            ModcobFreq.SelectedIndex = 1
            Mod2.ModPM.PmFreq = Val(strFreq)
        Else
            Mod2.ModPM.Source = "EXT"
            ModrbEXT.Checked = True
            ModcobShape.Enabled = False
            ModnumFreq.Enabled = False
            ModcobFreq.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as ReadPM2 for channel 1 sum modulation, reading the sum amplitude into
    ''' ModnumDepth and Mod1.ModSUM.SumAmpl instead of a phase deviation.
    ''' </summary>
    Public Sub ReadSUM1()
        AFG.Delay(200)
        AFG.SendQuery("sour1:sum:ampl?", strDepth)
        ModnumDepth.Value = Val(strDepth)
        Mod1.ModSUM.SumAmpl = Val(strDepth)
        AFG.Delay(200)

        AFG.SendQuery("sour1:sum:sour?", strSour)
        If strSour.Trim = "INT" Then
            Mod1.ModSUM.Source = "INT"
            ModrbINT.Checked = True
            ModcobShape.Enabled = True
            ModnumFreq.Enabled = True
            ModcobFreq.Enabled = True
            AFG.Delay(200)
            AFG.SendQuery("sour1:sum:int:func?", strShape)
            ModcobShape.Text = strShape.Trim
            Mod1.ModSUM.Shape = ModcobShape.Text
            AFG.Delay(200)
            AFG.SendQuery("sour1:sum:int:freq?", strFreq)
            ModnumFreq.Value = Val(strFreq)
            ModcobFreq.SelectedIndex = 1
            ' SumFreq takes the parsed reply directly, not ModnumFreq.Value.
            Mod1.ModSUM.SumFreq = Val(strFreq)
        Else
            Mod1.ModSUM.Source = "EXT"
            ModrbEXT.Checked = True
            ModcobShape.Enabled = False
            ModnumFreq.Enabled = False
            ModcobFreq.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Channel 2 copy of ReadSUM1 that stores into Mod2.ModSUM while writing the same panel
    ''' controls.
    ''' </summary>
    Public Sub ReadSUM2()
        AFG.Delay(200)
        AFG.SendQuery("sour2:sum:ampl?", strDepth)
        ModnumDepth.Value = Val(strDepth)
        Mod2.ModSUM.SumAmpl = Val(strDepth)
        AFG.Delay(200)

        AFG.SendQuery("sour2:sum:sour?", strSour)
        If strSour.Trim = "INT" Then
            Mod2.ModSUM.Source = "INT"
            ModrbINT.Checked = True
            ModcobShape.Enabled = True
            ModnumFreq.Enabled = True
            ModcobFreq.Enabled = True
            AFG.Delay(200)

            AFG.SendQuery("sour2:sum:int:func?", strShape)
            ModcobShape.Text = strShape.Trim
            Mod2.ModSUM.Shape = ModcobShape.Text
            AFG.Delay(200)

            AFG.SendQuery("sour2:sum:int:freq?", strFreq)
            ModnumFreq.Value = Val(strFreq)
            ModcobFreq.SelectedIndex = 1
            Mod2.ModSUM.SumFreq = Val(strFreq)
        Else
            Mod2.ModSUM.Source = "EXT"
            ModrbEXT.Checked = True
            ModcobShape.Enabled = False
            ModnumFreq.Enabled = False
            ModcobFreq.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Probes channel 2 in the order AM, FM, FSK, PM, SUM and stops at the first state that reads
    ''' 1. Later states are never queried. Returns True only when a modulation is on, and then
    ''' leaves IsSendOK False, so that the caller's Read of that type fills the panel without
    ''' sending.
    ''' </summary>
    Public Function ReadMod2() As Boolean
        Dim strState As String, strState1 As String, _
        strState2 As String, strState3 As String, _
        strState4 As String

        Try

            ' IsSendOK stays False while queries are pending and is set True when no modulation is
            ' on and on the error path.
            IsSendOK = False

            AFG.SendQuery("sour2:am:stat?", strState)
            ' A reply of "1" counts as on; "0", "ON" or an empty reply parse to 0 under Val and
            ' fall through to the next probe.
            If Val(strState) = 1 Then
                Ch2Mode = 1
                ' Every match selects tab index 1 and a ModcobType index from 0 to 4 that follows
                ' the probe order AM, FM, FSK, PM, SUM.
                TabControl2.SelectedIndex = 1
                ModcobType.SelectedIndex = 0
                Mod2.State = "AM"
                Return (True)
            Else
                ' Ch2Mode ends at 0 when no modulation is on.
                Ch2Mode = 0
            End If

            AFG.SendQuery("sour2:fm:stat?", strState1)
            If Val(strState1) = 1 Then
                Ch2Mode = 1
                TabControl2.SelectedIndex = 1
                ModcobType.SelectedIndex = 1
                Mod2.State = "FM"
                ModcobDev.Visible = True
                Return (True)
            Else
                Ch2Mode = 0
            End If

            AFG.SendQuery("sour2:fsk:stat?", strState2)
            If Val(strState2) = 1 Then
                Ch2Mode = 1
                TabControl2.SelectedIndex = 1
                ModcobType.SelectedIndex = 2
                Mod2.State = "FSK"
                ' FSK shows ModcobDev and hides Label16 and ModcobShape; no branch of this
                ' function shows those two again or hides ModcobDev.
                ModcobDev.Visible = True
                Label16.Visible = False
                ModcobShape.Visible = False
                Return (True)
            Else
                Ch2Mode = 0
            End If

            AFG.SendQuery("sour2:pm:stat?", strState3)
            If Val(strState3) = 1 Then
                Ch2Mode = 1
                TabControl2.SelectedIndex = 1
                ModcobType.SelectedIndex = 3
                Mod2.State = "PM"
                Return (True)
            Else
                Ch2Mode = 0
            End If

            ' SUM is the last probe, so reaching the lines after it means all five states read
            ' other than 1.
            AFG.SendQuery("sour2:sum:stat?", strState4)
            If Val(strState4) = 1 Then
                Ch2Mode = 1
                TabControl2.SelectedIndex = 1
                ModcobType.SelectedIndex = 4
                Mod2.State = "SUM"
                Return (True)
            Else
                Ch2Mode = 0
            End If

            IsSendOK = True
            Return (False)

        Catch ex As Exception
            ' Err.Number and Err.Description describe the caught exception, and Ch2Mode keeps the
            ' value set by the last probe that completed.
            IsSendOK = True
            MsgBox("Error Occured. Error=" & vbTab & _
                    Err.Number & " , " & Err.Description)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Channel 1 counterpart of ReadMod2, setting Ch1Mode and Mod1.State in the same probe order.
    ''' </summary>
    Public Function ReadMod1() As Boolean

        Dim strState As String, strState1 As String, _
        strState2 As String, strState3 As String, _
        strState4 As String

        Try

            IsSendOK = False

            ' Each probe sends one query and stops at the first reply that parses to 1, the same
            ' as on channel 2.
            AFG.SendQuery("sour1:am:stat?", strState)
            If Val(strState) = 1 Then
                Ch1Mode = 1
                TabControl2.SelectedIndex = 1
                ModcobType.SelectedIndex = 0
                Mod1.State = "AM"
                Return (True)
            Else
                Ch1Mode = 0
            End If

            AFG.SendQuery("sour1:fm:stat?", strState1)
            If Val(strState1) = 1 Then
                Ch1Mode = 1
                TabControl2.SelectedIndex = 1
                ModcobType.SelectedIndex = 1
                Mod1.State = "FM"
                ModcobDev.Visible = True
                Return (True)
            Else
                Ch1Mode = 0
            End If

            AFG.SendQuery("sour1:fsk:stat?", strState2)
            If Val(strState2) = 1 Then
                Ch1Mode = 1
                TabControl2.SelectedIndex = 1
                ModcobType.SelectedIndex = 2
                Mod1.State = "FSK"
                ' FSK changes control visibility here as it does on channel 2.
                ModcobDev.Visible = True
                Label16.Visible = False
                ModcobShape.Visible = False
                Return (True)
            Else
                Ch1Mode = 0
            End If

            AFG.SendQuery("sour1:pm:stat?", strState3)
            If Val(strState3) = 1 Then
                Ch1Mode = 1
                TabControl2.SelectedIndex = 1
                ModcobType.SelectedIndex = 3
                Mod1.State = "PM"
                Return (True)
            Else
                Ch1Mode = 0
            End If

            AFG.SendQuery("sour1:sum:stat?", strState4)
            If Val(strState4) = 1 Then
                Ch1Mode = 1
                TabControl2.SelectedIndex = 1
                ModcobType.SelectedIndex = 4
                Mod1.State = "SUM"
                Return (True)
            Else
                Ch1Mode = 0
            End If

            ' Reached only when all five probes read other than 1, leaving Ch1Mode at 0.
            IsSendOK = True
            Return (False)

        Catch ex As Exception
            ' The error path reports through MsgBox and returns False, so the caller treats a
            ' failed probe like a channel with no modulation on.
            IsSendOK = True
            MsgBox("Error Occured. Error=" & vbTab & _
                    Err.Number & " , " & Err.Description)
            Return (False)
        End Try
    End Function

End Class
