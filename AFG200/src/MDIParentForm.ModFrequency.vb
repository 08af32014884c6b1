' Event handlers that keep the modulation panel's numeric controls in step with a two-channel
' generator reached through AFG. Which channel and which stored settings object, Mod1 or Mod2,
' apply is chosen by whether TabControl1 is on its first tab. ModnumFreq_ValueChanged writes the
' rate for the modulation type picked in ModcobType, reads it back, and stores the read-back
' value. ModcobDev_SelectedIndexChanged only rescales the stored FM deviation or FSK hop value
' into the chosen display unit and records that unit in DevUnit. Both handlers share the IsSendOK
' flag, which stays False while either one is writing control values so that these writes do not
' cause further sends.
Imports System.Globalization
Imports VB = Microsoft.VisualBasic

Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts the displayed number to an absolute value by multiplying by ModFreqUnit. For
    ''' example, with ModFreqUnit 1000 and a display of 2.5, it sends 2500. It then shows and stores
    ''' whatever the instrument reports back, not what was typed.
    ''' </summary>
    Private Sub ModnumFreq_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModnumFreq.ValueChanged
        ' Each branch uses its own read-back string, sT1 to sT0, and every branch starts it empty
        ' before the query fills it.
        Dim itemp As Decimal
        Dim stemp As String
        Dim sT1 As String
        Dim sT2 As String
        Dim sT3 As String
        Dim sT4 As String
        Dim sT5 As String
        Dim sT6 As String
        Dim sT7 As String
        Dim sT8 As String
        Dim sT9 As String
        Dim sT0 As String

        Try
            ' Re-entry guard: the handler later assigns ModnumFreq.Value, which raises this event
            ' again, and the cleared flag makes that nested call do nothing.
            If IsSendOK Then
                IsSendOK = False
                ' Index 0 to 4 maps to AM, FM, FSK, PM and SUM. Any other index sends nothing but
                ' still reaches the tracking step below.
                Select Case ModcobType.SelectedIndex
                    Case 0  'AM
                        ' Tab 0 targets sour1 and Mod1, any other tab targets sour2 and Mod2. The
                        ' same pattern repeats in every case below.
                        If TabControl1.SelectedIndex = 0 Then
                            itemp = ModnumFreq.Value * ModFreqUnit
                            ' The value is formatted with cultureFormat rather than the user's
                            ' locale, so the number in the command string does not depend on the
                            ' machine's regional settings.
                            stemp = itemp.ToString(cultureFormat)
                            AFG.SendCMD("sour1:am:int:freq " & stemp)
                            ' Pauses before querying so the read-back reflects the value just
                            ' written.
                            AFG.Delay(100)
                            sT1 = ""
                            AFG.SendQuery("sour1:am:int:freq?", sT1)
                            ' Val parses only the leading number of the reply, and an empty or
                            ' non-numeric reply yields 0. Dividing by ModFreqUnit puts the
                            ' instrument's value back into display units, so any clamping or
                            ' rounding the device applied is shown.
                            ModnumFreq.Value = Val(sT1) / ModFreqUnit
                            ' Mod1 keeps the absolute read-back value, not the scaled display
                            ' value.
                            Mod1.ModAM.AmFreq = Val(sT1)
                        Else
                            itemp = ModnumFreq.Value * ModFreqUnit
                            stemp = itemp.ToString(cultureFormat)
                            AFG.SendCMD("sour2:am:int:freq " & stemp)
                            AFG.Delay(100)
                            sT2 = ""
                            AFG.SendQuery("sour2:am:int:freq?", sT2)
                            ModnumFreq.Value = Val(sT2) / ModFreqUnit
                            Mod2.ModAM.AmFreq = Val(sT2)
                        End If
                    Case 1  'FM
                        If TabControl1.SelectedIndex = 0 Then
                            itemp = ModnumFreq.Value * ModFreqUnit
                            stemp = itemp.ToString(cultureFormat)
                            AFG.SendCMD("sour1:fm:int:freq " & stemp)
                            AFG.Delay(100)
                            sT3 = ""
                            AFG.SendQuery("sour1:fm:int:freq?", sT3)
                            ModnumFreq.Value = Val(sT3) / ModFreqUnit
                            Mod1.ModFM.FmFreq = Val(sT3)
                        Else
                            itemp = ModnumFreq.Value * ModFreqUnit
                            stemp = itemp.ToString(cultureFormat)
                            AFG.SendCMD("sour2:fm:int:freq " & stemp)
                            AFG.Delay(100)
                            sT4 = ""
                            AFG.SendQuery("sour2:fm:int:freq?", sT4)
                            ModnumFreq.Value = Val(sT4) / ModFreqUnit
                            Mod2.ModFM.FmFreq = Val(sT4)
                        End If
                    Case 2  'FSK
                        If TabControl1.SelectedIndex = 0 Then
                            itemp = ModnumFreq.Value * ModFreqUnit
                            stemp = itemp.ToString(cultureFormat)
                            ' FSK has no frequency command here, so the same control drives the
                            ' FSK rate instead.
                            AFG.SendCMD("sour1:fsk:int:rate " & stemp)
                            AFG.Delay(100)
                            sT5 = ""
                            AFG.SendQuery("sour1:fsk:int:rate?", sT5)
                            ModnumFreq.Value = Val(sT5) / ModFreqUnit
                            Mod1.ModFSK.FSKRate = Val(sT5)
                        Else
                            itemp = ModnumFreq.Value * ModFreqUnit
                            stemp = itemp.ToString(cultureFormat)
                            AFG.SendCMD("sour2:fsk:int:rate " & stemp)
                            AFG.Delay(100)
                            sT6 = ""
                            AFG.SendQuery("sour2:fsk:int:rate?", sT6)
                            ModnumFreq.Value = Val(sT6) / ModFreqUnit
                            Mod2.ModFSK.FSKRate = Val(sT6)
                        End If
                    Case 3  'PM
                        If TabControl1.SelectedIndex = 0 Then
                            itemp = ModnumFreq.Value * ModFreqUnit
                            stemp = itemp.ToString(cultureFormat)
                            AFG.SendCMD("sour1:pm:int:freq " & stemp)
                            AFG.Delay(100)
                            sT7 = ""
                            AFG.SendQuery("sour1:pm:int:freq?", sT7)
                            ModnumFreq.Value = Val(sT7) / ModFreqUnit
                            Mod1.ModPM.PmFreq = Val(sT7)
                        Else
                            itemp = ModnumFreq.Value * ModFreqUnit
                            stemp = itemp.ToString(cultureFormat)
                            AFG.SendCMD("sour2:pm:int:freq " & stemp)
                            AFG.Delay(100)
                            sT8 = ""
                            AFG.SendQuery("sour2:pm:int:freq?", sT8)
                            ModnumFreq.Value = Val(sT8) / ModFreqUnit
                            Mod2.ModPM.PmFreq = Val(sT8)
                        End If
                    Case 4  'SUM
                        If TabControl1.SelectedIndex = 0 Then
                            itemp = ModnumFreq.Value * ModFreqUnit
                            stemp = itemp.ToString(cultureFormat)
                            AFG.SendCMD("sour1:sum:int:freq " & stemp)
                            AFG.Delay(100)
                            sT9 = ""
                            AFG.SendQuery("sour1:sum:int:freq?", sT9)
                            ModnumFreq.Value = Val(sT9) / ModFreqUnit
                            Mod1.ModSUM.SumFreq = Val(sT9)
                        Else
                            itemp = ModnumFreq.Value * ModFreqUnit
                            stemp = itemp.ToString(cultureFormat)
                            AFG.SendCMD("sour2:sum:int:freq " & stemp)
                            AFG.Delay(100)
                            sT0 = ""
                            AFG.SendQuery("sour2:sum:int:freq?", sT0)
                            ModnumFreq.Value = Val(sT0) / ModFreqUnit
                            Mod2.ModSUM.SumFreq = Val(sT0)
                        End If
                End Select
                ' The guard is released before tracking, so TrackMod1 or TrackMod2 runs with sends
                ' allowed.
                IsSendOK = True
                ' When TrackCpl is set, the channel that was just changed is passed to its
                ' tracking routine.
                If TabControl1.SelectedIndex = 0 Then 'Mod1
                    If TrackCpl Then
                        TrackMod1()
                    End If
                Else
                    If TrackCpl Then
                        TrackMod2()
                    End If
                End If

            End If
        Catch ex As Exception
            ' Restores the guard so a failed send or read-back does not leave every later change
            ' ignored, then shows the full exception text.
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Changes only the display unit of ModnumDepth and sends nothing to the instrument. The rule
    ''' kept is that displayed value times DevUnit equals the stored FreqDev or HopFreq.
    ''' </summary>
    Private Sub ModcobDev_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModcobDev.SelectedIndexChanged
        If IsSendOK Then
            ' Cleared while ModnumDepth.Value is rewritten, so handlers that check IsSendOK skip
            ' their send during the rescale.
            IsSendOK = False
            Try
            ' Indices 0 to 4 give DevUnit values of 0.000001, 0.001, 1, 1000 and 1000000. The
            ' display is therefore the stored value multiplied by 1000000, 1000, 1, 0.001 or
            ' 0.000001.
            Select Case ModcobDev.SelectedIndex
                Case 0
                    If TabControl1.SelectedIndex = 0 Then 'Mod1
                        ' Only FM and FSK have a deviation-style value. For any other type the
                        ' depth is left as is, but DevUnit still changes.
                        If ModcobType.Text = "FM" Then
                            ModnumDepth.Value = Mod1.ModFM.FreqDev * 1000000.0
                        ElseIf ModcobType.Text = "FSK" Then
                            ModnumDepth.Value = Mod1.ModFSK.HopFreq * 1000000.0
                        End If
                    Else
                        If ModcobType.Text = "FM" Then
                            ModnumDepth.Value = Mod2.ModFM.FreqDev * 1000000.0
                        ElseIf ModcobType.Text = "FSK" Then
                            ModnumDepth.Value = Mod2.ModFSK.HopFreq * 1000000.0
                        End If
                    End If
                    ' DevUnit is set after the value. If the assignment above throws, control goes
                    ' to the Catch and the old unit stays, still matching the old display.
                    DevUnit = 0.000001
                Case 1
                    If TabControl1.SelectedIndex = 0 Then 'Mod1
                        If ModcobType.Text = "FM" Then
                            ModnumDepth.Value = Mod1.ModFM.FreqDev * 1000.0
                        ElseIf ModcobType.Text = "FSK" Then
                            ModnumDepth.Value = Mod1.ModFSK.HopFreq * 1000.0
                        End If
                    Else
                        If ModcobType.Text = "FM" Then
                            ModnumDepth.Value = Mod2.ModFM.FreqDev * 1000.0
                        ElseIf ModcobType.Text = "FSK" Then
                            ModnumDepth.Value = Mod2.ModFSK.HopFreq * 1000.0
                        End If
                    End If
                    DevUnit = 0.001
                Case 2
                    If TabControl1.SelectedIndex = 0 Then 'Mod1
                        If ModcobType.Text = "FM" Then
                            ModnumDepth.Value = Mod1.ModFM.FreqDev
                        ElseIf ModcobType.Text = "FSK" Then
                            ModnumDepth.Value = Mod1.ModFSK.HopFreq
                        End If
                    Else
                        If ModcobType.Text = "FM" Then
                            ModnumDepth.Value = Mod2.ModFM.FreqDev
                        ElseIf ModcobType.Text = "FSK" Then
                            ModnumDepth.Value = Mod2.ModFSK.HopFreq
                        End If
                    End If
                    DevUnit = 1
                Case 3
                    If TabControl1.SelectedIndex = 0 Then 'Mod1
                        If ModcobType.Text = "FM" Then
                            ModnumDepth.Value = Mod1.ModFM.FreqDev * 0.001
                        ElseIf ModcobType.Text = "FSK" Then
                            ModnumDepth.Value = Mod1.ModFSK.HopFreq * 0.001
                        End If
                    Else
                        If ModcobType.Text = "FM" Then
                            ModnumDepth.Value = Mod2.ModFM.FreqDev * 0.001
                        ElseIf ModcobType.Text = "FSK" Then
                            ModnumDepth.Value = Mod2.ModFSK.HopFreq * 0.001
                        End If
                    End If
                    ' Worked example: a stored deviation of 2500 shows as 2.5 with DevUnit 1000,
                    ' and 2.5 times 1000 gives back 2500.
                    DevUnit = 1000
                Case 4
                    If TabControl1.SelectedIndex = 0 Then 'Mod1
                        If ModcobType.Text = "FM" Then
                            ModnumDepth.Value = Mod1.ModFM.FreqDev * 0.000001
                        ElseIf ModcobType.Text = "FSK" Then
                            ModnumDepth.Value = Mod1.ModFSK.HopFreq * 0.000001
                        End If
                    Else
                        If ModcobType.Text = "FM" Then
                            ModnumDepth.Value = Mod2.ModFM.FreqDev * 0.000001
                        ElseIf ModcobType.Text = "FSK" Then
                            ModnumDepth.Value = Mod2.ModFSK.HopFreq * 0.000001
                        End If
                    End If
                    ' The largest unit shrinks the display most: a stored 3000000 shows as 3.
                    DevUnit = 1000000
            End Select
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            Finally
                ' Placed in Finally, so the guard is restored whether or not the rescale threw.
                IsSendOK = True
            End Try
        End If
    End Sub

End Class
