' Reads sweep settings for channel 1 or 2 and AM settings for channel 1 back from the instrument
' through AFG.SendQuery, calling AFG.Delay(200) before most queries. Each reply is copied both
' into the form's shared sweep or modulation controls and into the Sweep1, Sweep2 or Mod1.ModAM
' records. The sweep readers clear IsSendOK while querying and set it back to True on every exit
' path, including the error handler. Both sweep readers fill the same Sweep controls, so after
' calling both, the controls show whichever channel was read last.
Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

#Region "AM Tab"

#End Region

#Region "Sweep Tab"
#End Region

#Region "mems"
    'AM mode Parameter
#End Region


#Region "Function"

#Region "Read Instrument Function"
    ''' <summary>
    ''' Returns True only when channel 1 reports sweep on and every later query and control update
    ''' succeeds; a False result means either sweep off or an exception.
    ''' </summary>
    Function ReadSweep1() As Boolean
        Dim strSTAT As String = ""

        Try
            IsSendOK = False

            AFG.Delay(200)
            AFG.SendQuery("sour1:sweep:stat?", strSTAT)
            AFG.Delay(200)
            ' Val yields 0 for empty or non-numeric text, so any reply other than a leading 1
            ' takes the sweep-off branch.
            If Val(strSTAT) = 1 Then
                Ch1Mode = 2
                Me.TabControl2.SelectedIndex = 2
                Sweep1.State = True

                Dim _STSour2, _strSource As String
                AFG.SendQuery("sour1:sweep:sour?", _strSource)

                ' EXT and MAN share combo index 1 and are told apart only by the trigger button's
                ' visibility; EXT leaves that visibility as it was, and an unmatched reply changes
                ' no control.
                Select Case _strSource.Trim
                    Case "IMM"
                        SweepbutTrigger.Visible = False
                        SweepcobSource.SelectedIndex = 0
                    Case "EXT"
                        SweepcobSource.SelectedIndex = 1
                    Case "MAN"
                        SweepbutTrigger.Visible = True
                        SweepcobSource.SelectedIndex = 1
                End Select
                ' Stored from the trimmed reply rather than the combo, so an unmatched source
                ' string is still recorded here as sent.
                Sweep1.Source = _strSource.Trim

                AFG.Delay(200)
                AFG.SendQuery("sour1:sweep:spac?", _STSour2)

                Select Case _STSour2.Trim
                    Case "LIN"
                        SweepcobType.SelectedIndex = 0
                    Case "LOG"
                        SweepcobType.SelectedIndex = 1
                End Select
                ' Taken from the combo text, so a reply that is neither LIN nor LOG records
                ' whatever type was already selected.
                Sweep1.Type = SweepcobType.Text
                AFG.Delay(200)
                Dim _Start As String
                AFG.SendQuery("sour1:freq:start?", _Start)
                ' The unit combo is set to index 2 before the value, and the raw reply is written
                ' unscaled; Val reads exponent notation, so "1.5E+3" becomes 1500.
                SweepcobStart.SelectedIndex = 2
                ' A NumericUpDown throws when given a value outside its Minimum and Maximum, which
                ' sends control to the Catch block and leaves this read unfinished.
                SweepnumStart.Value = Val(_Start)
                Sweep1.StartValue = Val(_Start)

                AFG.Delay(200)
                Dim _Stop As String
                AFG.SendQuery("sour1:freq:stop?", _Stop)
                SweepcobStop.SelectedIndex = 2
                SweepnumStop.Value = Val(_Stop)
                Sweep1.StopValue = Val(_Stop)

                AFG.Delay(200)
                Dim _SWeepTime As String
                AFG.SendQuery("sour1:sweep:time?", _SWeepTime)
                ' Sweep time uses unit index 1, unlike the frequency fields, which use index 2.
                SweepcobSWPTime.SelectedIndex = 1
                SweepnumSWPTime.Value = Val(_SWeepTime)
                Sweep1.SweepTime = Val(_SWeepTime)

                AFG.Delay(200)
                Dim _strMark As String
                AFG.SendQuery("sour1:mark?", _strMark)
                AFG.Delay(200)
                ' The marker frequency is queried only when the marker is on; otherwise
                ' Sweep1.Marker keeps its previous value.
                If Val(_strMark) = 1 Then
                    Sweep1.MarkerON = "ON"
                    SweeprbMarker.Checked = True
                    Dim _FreqMark As String
                    AFG.SendQuery("sour1:mark:freq?", _FreqMark)
                    SweepcobMarker.SelectedIndex = 2
                    SweepnumMarker.Value = Val(_FreqMark)
                    Sweep1.Marker = Val(_FreqMark)
                Else
                    Sweep1.MarkerON = "OFF"
                    SweeprbMarker.Checked = False
                End If

                IsSendOK = True
                Return True
            Else
                IsSendOK = True
                Sweep1.State = False
                Return False
            End If
        Catch ex As Exception
            ' Reports the failure through the Err object, then restores IsSendOK so later sends
            ' are not left blocked by this read.
            MsgBox("Error Occured. Error=" & vbTab & Err.Number & " , " & Err.Description)
            IsSendOK = True
            Sweep1.State = False
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Mirrors ReadSweep1 for channel 2, using sour2 queries, Ch2Mode and Sweep2, but writes to the
    ''' same Sweep tab controls.
    ''' </summary>
    Function ReadSweep2() As Boolean
        Dim strSTAT As String
        Try
            IsSendOK = False
            AFG.Delay(200)
            AFG.SendQuery("sour2:sweep:stat?", strSTAT)
            AFG.Delay(200)
            ' As on channel 1, any reply whose Val is not 1 is treated as sweep off.
            If Val(strSTAT) = 1 Then
                Me.TabControl2.SelectedIndex = 2
                Ch2Mode = 2
                Sweep2.State = True
                Dim _STSour2, _strSource As String

                AFG.SendQuery("sour2:sweep:sour?", _strSource)

                Select Case _strSource.Trim
                    Case "IMM"
                        SweepbutTrigger.Visible = False
                        SweepcobSource.SelectedIndex = 0
                    Case "EXT"
                        SweepcobSource.SelectedIndex = 1
                    Case "MAN"
                        SweepbutTrigger.Visible = True
                        SweepcobSource.SelectedIndex = 1
                End Select
                Sweep2.Source = _strSource.Trim

                AFG.Delay(200)
                AFG.SendQuery("sour2:sweep:spac?", _STSour2)

                Select Case _STSour2.Trim
                    Case "LIN"
                        SweepcobType.SelectedIndex = 0
                    Case "LOG"
                        SweepcobType.SelectedIndex = 1
                End Select
                ' The type again comes from the combo text, so an unrecognised spacing reply keeps
                ' the earlier selection.
                Sweep2.Type = SweepcobType.Text

                AFG.Delay(200)
                Dim _Start As String
                AFG.SendQuery("sour2:freq:start?", _Start)
                SweepcobStart.SelectedIndex = 2
                SweepnumStart.Value = Val(_Start)
                Sweep2.StartValue = Val(_Start)

                AFG.Delay(200)
                Dim _Stop As String
                AFG.SendQuery("sour2:freq:stop?", _Stop)
                SweepcobStop.SelectedIndex = 2
                SweepnumStop.Value = Val(_Stop)
                Sweep2.StopValue = Val(_Stop)

                AFG.Delay(200)
                Dim _SWeepTime As String
                AFG.SendQuery("sour2:sweep:time?", _SWeepTime)
                SweepcobSWPTime.SelectedIndex = 1
                SweepnumSWPTime.Value = Val(_SWeepTime)
                Sweep2.SweepTime = Val(_SWeepTime)

                AFG.Delay(200)
                Dim _strMark As String
                AFG.SendQuery("sour2:mark?", _strMark)
                AFG.Delay(200)
                ' When the marker is off, Sweep2.Marker is left untouched.
                If Val(_strMark) = 1 Then
                    Sweep2.MarkerON = "ON"
                    SweeprbMarker.Checked = True
                    Dim _FreqMark As String
                    AFG.SendQuery("sour2:mark:freq?", _FreqMark)
                    SweepcobMarker.SelectedIndex = 2
                    SweepnumMarker.Value = Val(_FreqMark)
                    Sweep2.Marker = Val(_FreqMark)
                Else
                    Sweep2.MarkerON = "OFF"
                    SweeprbMarker.Checked = False
                End If
                IsSendOK = True
                Return True

            Else
                IsSendOK = True
                Sweep2.State = False
                Return False

            End If
        Catch ex As Exception
            MsgBox("Error Occured. Error=" & vbTab & Err.Number & " , " & Err.Description)
            IsSendOK = True
            Sweep2.State = False
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Unlike the sweep readers, this has no Try block and does not touch IsSendOK, so an exception
    ''' from a query or control update reaches the caller.
    ''' </summary>
    Sub ReadAM1()


        AFG.Delay(200)
        ' strDepth, strSour, strShape and strFreq are not local, so each query overwrites a value
        ' shared with the rest of the form.
        AFG.SendQuery("sour1:am:dept?", strDepth)
        ModnumDepth.Value = Val(strDepth)
        Mod1.ModAM.Depth = Val(strDepth)

        AFG.Delay(200)
        AFG.SendQuery("sour1:am:sour?", strSour)

        ' Only an exact trimmed "INT" counts as internal; any other reply, including an empty one,
        ' is treated as EXT.
        If strSour.Trim = "INT" Then
            Mod1.ModAM.Source = "INT"
            ModrbINT.Checked = True
            ModcobShape.Enabled = True
            ModnumFreq.Enabled = True
            ModcobFreq.Enabled = True
            AFG.Delay(200)
            AFG.SendQuery("sour1:am:int:func?", strShape)
            ' The shape reply is written into the combo, and the stored shape is read back from
            ' the combo text.
            ModcobShape.Text = strShape.Trim
            Mod1.ModAM.Shape = ModcobShape.Text

            AFG.Delay(200)
            AFG.SendQuery("sour1:am:int:freq?", strFreq)
            ModnumFreq.Value = Val(strFreq)
            ' The frequency unit is set to index 1, and the raw reply is stored unscaled.
            ModcobFreq.SelectedIndex = 1
            Mod1.ModAM.AmFreq = Val(strFreq)

        Else
            Mod1.ModAM.Source = "EXT"
            ModrbEXT.Checked = True
            ' With an external source, the internal shape and frequency controls are disabled and
            ' not queried, so the Mod1.ModAM shape and frequency keep their prior values.
            ModcobShape.Enabled = False
            ModnumFreq.Enabled = False
            ModcobFreq.Enabled = False
        End If


    End Sub

#End Region

#End Region

End Class
