''' <summary>
''' The dialog reads the arbitrary-waveform sample rate with a query when it is shown, displays it
''' scaled into Sa/s, KSa/s or MSa/s, and on OK writes the entered value back as samples per second.
''' The command prefix comes from SelectChannel, with SOURce1 used when it is empty. Value and unit
''' changes clamp the numeric box to limits that depend on the unit and are scaled from SampRateMax.
''' The AFGIsConnected flag gates the write in SetRate. Shown sets that flag directly, Connect sets
''' it after up to three open attempts, and Disconnect clears it.
''' </summary>
Public Class dlgSetDUTSampleRate

    ''' <summary>
    ''' SetRate sends nothing unless this is True.
    ''' </summary>
    Dim AFGIsConnected As Boolean = False
    ''' <summary>
    ''' Holds the cursor to restore after the wait cursor, in the Finally blocks of Connect and
    ''' SetRate.
    ''' </summary>
    Dim cu As Cursor = Me.Cursor

    ''' <summary>
    ''' SetRate catches its own errors, so the dialog still closes with OK after an error message.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        SetRate()

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Tries opencom up to three times, and stops at the first success. A False return and an
    ''' exception both count as one failed attempt. Exceptions inside the loop are swallowed; only a
    ''' failure outside it shows a message.
    ''' </summary>
    Private Sub Connect()
        AFGIsConnected = False
        Try
            InterruptSend = False
            cu = Me.Cursor
            ' DoEvents lets the wait cursor paint before the blocking open attempts.
            Me.Cursor = Cursors.WaitCursor : Application.DoEvents()

            Dim atmps As Integer = 0

            ' Ends once connected, or when atmps reaches 3 after the third failure.
            While Not (AFGIsConnected Or atmps >= 3)
                Try
                    If AFG.opencom Then
                        AFGIsConnected = True
                    Else
                        AFGIsConnected = False
                        atmps += 1
                    End If
                Catch ex As Exception
                    AFGIsConnected = False
                    atmps += 1
                End Try
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)

        Finally
            Me.Cursor = cu

        End Try

    End Sub

    Private Sub Disconnect()
        AFG.disconnect()
        AFGIsConnected = False

    End Sub

    ''' <summary>
    ''' Converts the displayed value to Sa/s and sends it. For example, 2.5 with MSa/s becomes
    ''' 2500000, sent as "SOURce1:ARB:RATE 2500000".
    ''' </summary>
    Private Sub SetRate()
        Dim MSRate As Double, strData As String = ""

        Try
            If AFGIsConnected Then
                MSRate = Double.Parse(nupdnSamplerate.Value, Globalization.NumberStyles.AllowDecimalPoint)
                ' UCase makes the unit match case-insensitive. Sa/s matches neither case, so the
                ' value stays unscaled.
                Select Case UCase(cboFreqUnit.Text)
                    Case "MSA/S"
                        MSRate = MSRate * 1000000
                    Case "KSA/S"
                        MSRate = MSRate * 1000
                End Select

                ' A non-empty prefix is joined directly to "ARB:RATE", so it must carry its own
                ' trailing separator.
                If SelectChannel = "" Then
                    ' InvariantCulture keeps a period as the decimal separator whatever the local
                    ' settings.
                    AFG.sendcmd("SOURce1:ARB:RATE " & MSRate.ToString(Globalization.CultureInfo.InvariantCulture))
                Else
                    AFG.sendcmd(SelectChannel & "ARB:RATE " & MSRate.ToString(Globalization.CultureInfo.InvariantCulture))
                End If
                ' After the pause, ActiveForm1.SampleRate receives the rate in Sa/s, not in the
                ' displayed unit.
                Delay(300)
                ActiveForm1.SampleRate = MSRate
            End If
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Error")

        Finally
            Me.Cursor = cu

        End Try

    End Sub

    Private Sub dlgSetDUTSampleRate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    ''' <summary>
    ''' Queries the current rate. Only the channel-prefixed branch passes the extra 300 argument to
    ''' SendQuery. Any query or parse failure shows a generic message and leaves the controls as
    ''' Load set them.
    ''' </summary>
    Private Sub dlgSetDUTSampleRate_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim MSRate As Double, strData As String = ""

        Try
            ' Sets the flag without opening anything, so a later OK will send the rate.
            AFGIsConnected = True
            If SelectChannel = "" Then
                AFG.SendQuery("SOURce1:ARB:RATE?", strData)
            Else
                AFG.SendQuery(SelectChannel & "ARB:RATE?", strData, 300)
            End If

            ' NumberStyles.Any also accepts replies in exponent form, such as "2.5E+6".
            MSRate = Double.Parse(strData, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture)

            ' The unit is picked so the shown number stays below 1000 for KSa/s and MSa/s, e.g.
            ' 2500000 becomes 2.5 MSa/s and 48000 becomes 48 KSa/s. The new unit is chosen
            ' first, so ValueChanged clamps the value against that unit's limits.
            Select Case MSRate
                Case Is >= 1000000
                    cboFreqUnit.Text = "MSa/s"
                    nupdnSamplerate.Value = MSRate / 1000000

                Case Is >= 1000
                    cboFreqUnit.Text = "KSa/s"
                    nupdnSamplerate.Value = MSRate / 1000

                Case Else
                    cboFreqUnit.Text = "Sa/s"
                    nupdnSamplerate.Value = MSRate
            End Select

        Catch ex As Exception
            MsgBox("Connected Error!")

        End Try

    End Sub

    Private Sub dlgSetDUTSampleRate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Selects the first unit entry so a unit is set before Shown writes the queried value.
        cboFreqUnit.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Applies the same caps as ValueChanged, but each lower floor is 1000 times higher.
    ''' </summary>
    Private Sub txtMSRate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Select Case UCase(cboFreqUnit.Text)
            Case "MSA/S"
                If CSng(nupdnSamplerate.Value) > SampRateMax Then
                    nupdnSamplerate.Value = SampRateMax
                End If

                If CDbl(nupdnSamplerate.Value) < 0.000000001 Then
                    nupdnSamplerate.Value = 0.000000001D
                End If

            Case "KSA/S"
                If CSng(nupdnSamplerate.Value) > (SampRateMax * 1000) Then
                    nupdnSamplerate.Value = SampRateMax * 1000
                End If

                If CDbl(nupdnSamplerate.Value) < 0.000001 Then
                    nupdnSamplerate.Value = 0.000001D
                End If

            Case "SA/S"
                If CDbl(nupdnSamplerate.Value) > (SampRateMax * 1000000.0) Then
                    nupdnSamplerate.Value = SampRateMax * 1000000.0
                End If

                If CDbl(nupdnSamplerate.Value) < 0.001 Then
                    nupdnSamplerate.Value = 0.001D
                End If

        End Select
    End Sub

    ''' <summary>
    ''' The number is only clamped, not rescaled, when the unit changes. For example, 500 KSa/s
    ''' switched to MSa/s keeps 500, which is then capped to SampRateMax if that is lower.
    ''' </summary>
    Private Sub cboFreqUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFreqUnit.SelectedIndexChanged
        Select Case UCase(cboFreqUnit.Text)
            Case "MSA/S"
                If CSng(nupdnSamplerate.Value) > SampRateMax Then
                    nupdnSamplerate.Value = SampRateMax
                End If

                If CDbl(nupdnSamplerate.Value) < 0.000000000001 Then
                    nupdnSamplerate.Value = 0.000000000001D
                End If

            Case "KSA/S"
                If CSng(nupdnSamplerate.Value) > (SampRateMax * 1000) Then
                    nupdnSamplerate.Value = SampRateMax * 1000
                End If

                If CDbl(nupdnSamplerate.Value) < 0.000000001 Then
                    nupdnSamplerate.Value = 0.000000001D
                End If

            Case "SA/S"
                If CDbl(nupdnSamplerate.Value) > (SampRateMax * 1000000.0) Then
                    nupdnSamplerate.Value = SampRateMax * 1000000.0
                End If

                If CDbl(nupdnSamplerate.Value) < 0.000001 Then
                    nupdnSamplerate.Value = 0.000001D
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The caps equal the same rate in every unit: SampRateMax in MSa/s, times 1000 in KSa/s, and
    ''' times 1000000 in Sa/s. The floors also all equal 0.000001 Sa/s. Assigning a clamped value
    ''' raises this event again, and the new value is then within range.
    ''' </summary>
    Private Sub nupdnSamplerate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nupdnSamplerate.ValueChanged
        Select Case UCase(cboFreqUnit.Text)
            Case "MSA/S"
                If CSng(nupdnSamplerate.Value) > SampRateMax Then
                    nupdnSamplerate.Value = SampRateMax
                End If

                If CDbl(nupdnSamplerate.Value) < 0.000000000001 Then
                    nupdnSamplerate.Value = 0.000000000001D
                End If

            Case "KSA/S"
                If CSng(nupdnSamplerate.Value) > (SampRateMax * 1000) Then
                    nupdnSamplerate.Value = SampRateMax * 1000
                End If

                If CDbl(nupdnSamplerate.Value) < 0.000000001 Then
                    nupdnSamplerate.Value = 0.000000001D
                End If

            Case "SA/S"
                If CDbl(nupdnSamplerate.Value) > (SampRateMax * 1000000.0) Then
                    nupdnSamplerate.Value = SampRateMax * 1000000.0
                End If

                If CDbl(nupdnSamplerate.Value) < 0.000001 Then
                    nupdnSamplerate.Value = 0.000001D
                End If
        End Select
    End Sub
End Class
