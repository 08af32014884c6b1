''' <summary>
''' Collects a sample rate with a unit (MSa/s, kSa/s or Sa/s) and a horizontal length in points,
''' clamping both as the user edits. On OK it converts the rate to samples per second, hands the
''' rate and length to ActiveForm1, redraws that form and saves the length in settings. The limits
''' come from the globals SampRateMax, DefaultPoints and afgselectvalue.selectvalue, which
''' dlgSelectAFG assigns, so they must be set before this dialog loads.
''' </summary>
Public Class dlgSampleRate

    Dim afgvalue As Integer
    Dim SampleRate As Double

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        ' Spaces are removed and the text is uppercased so "M Sa/s" matches "MSA/S"; for example
        ' 2.5 with KSA/S gives 2500, and an unknown unit is treated as MSA/S.
        Select Case Replace(UCase(cboFreqUnit.Text), " ", "")
            Case "MSA/S"
                SampleRate = Convert.ToDouble(nupdnSamplerate.Value) * 1000000 'Sample rate
            Case "KSA/S"
                SampleRate = Convert.ToDouble(nupdnSamplerate.Value) * 1000
            Case "SA/S"
                SampleRate = Convert.ToDouble(nupdnSamplerate.Value)
            Case Else
                cboFreqUnit.Text = "MSA/S"
                SampleRate = Convert.ToDouble(nupdnSamplerate.Value) * 1000000 'Sample rate
        End Select

        ActiveForm1.SampleRate = SampleRate

        ' The length is stored as a last index, so 4096 points become an EditWidth of 4095.
        ActiveForm1.EditWidth = nupdnHLength.Value - 1 'Horizontal length

        ActiveForm1.RedrawForm(True)

        ' After the redraw, the first undo entry gets the new width so it matches the form.
        ActiveForm1.UndoArray(0).EditWidth = ActiveForm1.EditWidth

        My.Settings.StartupHLength = nupdnHLength.Value

        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgSampleRate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cboFreqUnit.SelectedIndex = 0
        ' The stored length is capped at DefaultPoints before it is assigned, because
        ' NumericUpDown.Value outside Minimum..Maximum throws.
        nupdnHLength.Maximum = DefaultPoints
        nupdnHLength.Minimum = 10

        If My.Settings.StartupHLength > DefaultPoints Then
            My.Settings.StartupHLength = DefaultPoints
        End If

        ' When selectvalue is 0, a stored length of 4096 or less is raised to 4096, so 1000
        ' becomes 4096.
        If My.Settings.StartupHLength <= 4096 And afgselectvalue.selectvalue = 0 Then
            My.Settings.StartupHLength = 4096
        End If

        nupdnHLength.Value = My.Settings.StartupHLength

    End Sub

    Private Sub nupdnSamplerate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nupdnSamplerate.ValueChanged

        ' The upper bound scales SampRateMax to the unit: with 120 the caps are 120 MSa/s, 120000
        ' kSa/s or 120000000 Sa/s, and every floor equals 0.000001 Sa/s. Only exact unit texts
        ' match here. Assigning Value raises this event again, and the value is then in range.
        Select Case UCase(cboFreqUnit.Text)
            Case "MSA/S"
                If Convert.ToSingle(nupdnSamplerate.Value) > SampRateMax Then
                    nupdnSamplerate.Value = SampRateMax
                End If
                If Convert.ToDouble(nupdnSamplerate.Value) < 0.000000000001 Then
                    nupdnSamplerate.Value = 0.000000000001
                End If
            Case "KSA/S"
                If Convert.ToSingle(nupdnSamplerate.Value) > SampRateMax * 1000 Then
                    nupdnSamplerate.Value = SampRateMax * 1000
                End If
                If Convert.ToDouble(nupdnSamplerate.Value) < 0.000000001 Then
                    nupdnSamplerate.Value = 0.000000001
                End If
            Case "SA/S"
                If Convert.ToDouble(nupdnSamplerate.Value) > SampRateMax * 1000000.0 Then
                    nupdnSamplerate.Value = SampRateMax * 1000000.0
                End If
                If Convert.ToDouble(nupdnSamplerate.Value) < 0.000001 Then
                    nupdnSamplerate.Value = 0.000001
                End If
        End Select

    End Sub

    Private Sub cboFreqUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFreqUnit.SelectedIndexChanged

        ' Repeats the clamp when the unit changes, so 5000 Sa/s switched to MSa/s with SampRateMax
        ' 120 drops to 120.
        Select Case UCase(cboFreqUnit.Text)
            Case "MSA/S"
                If Convert.ToSingle(nupdnSamplerate.Value) > SampRateMax Then
                    nupdnSamplerate.Value = SampRateMax
                End If
                If Convert.ToDouble(nupdnSamplerate.Value) < 0.000000000001 Then
                    nupdnSamplerate.Value = 0.000000000001
                End If
            Case "KSA/S"
                If Convert.ToSingle(nupdnSamplerate.Value) > SampRateMax * 1000 Then
                    nupdnSamplerate.Value = SampRateMax * 1000
                End If
                If Convert.ToDouble(nupdnSamplerate.Value) < 0.000000001 Then
                    nupdnSamplerate.Value = 0.000000001
                End If
            Case "SA/S"
                If Convert.ToDouble(nupdnSamplerate.Value) > SampRateMax * 1000000.0 Then
                    nupdnSamplerate.Value = SampRateMax * 1000000.0
                End If
                If Convert.ToDouble(nupdnSamplerate.Value) < 0.000001 Then
                    nupdnSamplerate.Value = 0.000001
                End If
        End Select

    End Sub

    Private Sub nupdnHLength_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nupdnHLength.ValueChanged
        ' Only selectvalue 1 adds a 4096-point cap; other values keep the DefaultPoints maximum.
        afgvalue = afgselectvalue.selectvalue
        Select Case afgvalue
            Case 1
                If nupdnHLength.Value > 4096 Then
                    nupdnHLength.Value = 4096
                End If
        End Select
    End Sub
End Class
