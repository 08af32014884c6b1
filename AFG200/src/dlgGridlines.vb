''' <summary>
''' Lets the user edit the gridline settings (auto flags, visibility, spacing and the three grid
''' colours) held in the shared variables such as XGridlineAuto, with a live preview. On load, the
''' controls are filled from those variables and the current values are copied into the o-prefixed
''' fields. Each preview copies the control values into the shared variables through SaveGridLine,
''' redraws ActiveForm1's bitmap, draws it scaled into picPreview, and then puts the old values back
''' through RestoreGridline. OK keeps the edited values and also writes them to My.Settings. Cancel
''' restores the copied values.
''' </summary>
Public Class dlgGridlines
    ' Save existed values
    Dim oXGridlineAuto As Boolean
    Dim oYGridlineAuto As Boolean
    Dim oXGridlineVisible As Boolean
    Dim oXSubGridlineVisible As Boolean
    Dim oYGridlineVisible As Boolean
    Dim oYSubGridlineVisible As Boolean
    Dim oXGridlineSpacing As Double
    Dim oXSubGridlineSpacing As Double
    Dim oYGridlineSpacing As Double
    Dim oYSubGridlineSpacing As Double
    Dim oGridBackgroundColor As Color
    Dim oGridPrimaryColor As Color
    Dim oGridSecondaryColor As Color

    ''' <summary>
    ''' Stays False until Load has filled every control and the o-prefixed fields. Setting Checked
    ''' and Text in Load raises the change handlers, and without this flag they would run a preview
    ''' before the fields hold a snapshot.
    ''' </summary>
    Private loaded As Boolean

    ''' <summary>
    ''' Persists the dialog's current control state, not the shared variables. The colours are read
    ''' from the labels' BackColor, which is where the dialog keeps the chosen colours. Val reads
    ''' only the leading number of the text, so "2.5x" gives 2.5 and "abc" gives 0.
    ''' </summary>
    Private Sub SaveToMySetting()
        My.Settings.XGridlineAuto = chkGridXAuto.Checked
        My.Settings.XGridlineSpacing = Val(txtPrimaryX.Text)
        My.Settings.XSubGridlineSpacing = Val(txtSecondaryX.Text)
        My.Settings.XGridlineVisible = chkPrimaryX.Checked
        My.Settings.XSubGridlineVisible = chkSecondaryX.Checked
        My.Settings.YGridlineAuto = chkGridYAuto.Checked
        My.Settings.YGridlineSpacing = Val(txtPrimaryY.Text)
        My.Settings.YSubGridlineSpacing = CStr(Val(txtSecondaryY.Text))
        My.Settings.YGridlineVisible = chkPrimaryY.Checked
        My.Settings.YSubGridlineVisible = chkSecondaryY.Checked
        My.Settings.PrimaryColor = lblPrimaryColor.BackColor
        My.Settings.SecondaryColor = lblSecondaryColor.BackColor
        My.Settings.BackgroundColor = lblBackgroundColor.BackColor
    End Sub

    ''' <summary>
    ''' First copies the current shared values into the o-prefixed fields, then overwrites the
    ''' shared values with the control values. Because the copy is taken at each call,
    ''' RestoreGridline afterwards brings back whatever was current just before this call.
    ''' </summary>
    Private Sub SaveGridLine()
        oXGridlineAuto = XGridlineAuto
        oXGridlineVisible = XGridlineVisible
        oXSubGridlineVisible = XSubGridlineVisible
        oXGridlineSpacing = XGridlineSpacing
        oXSubGridlineSpacing = XSubGridlineSpacing
        oYGridlineAuto = YGridlineAuto
        oYGridlineVisible = YGridlineVisible
        oYSubGridlineVisible = YSubGridlineVisible
        oYGridlineSpacing = YGridlineSpacing
        oYSubGridlineSpacing = YSubGridlineSpacing
        oGridBackgroundColor = GridBackgroundColor
        oGridPrimaryColor = GridPrimaryColor
        oGridSecondaryColor = GridSecondaryColor

        XGridlineAuto = chkGridXAuto.Checked
        XGridlineSpacing = Val(txtPrimaryX.Text)
        XSubGridlineSpacing = Val(txtSecondaryX.Text)
        XGridlineVisible = chkPrimaryX.Checked
        XSubGridlineVisible = chkSecondaryX.Checked
        YGridlineAuto = chkGridYAuto.Checked
        YGridlineSpacing = Val(txtPrimaryY.Text)
        YSubGridlineSpacing = Val(txtSecondaryY.Text)
        YGridlineVisible = chkPrimaryY.Checked
        YSubGridlineVisible = chkSecondaryY.Checked
        GridBackgroundColor = lblBackgroundColor.BackColor
        GridPrimaryColor = lblPrimaryColor.BackColor
        GridSecondaryColor = lblSecondaryColor.BackColor
    End Sub

    ''' <summary>
    ''' Undoes the most recent SaveGridLine, or the Load snapshot if none has run since. The
    ''' previews rely on this, so the shared variables only change for the duration of one redraw.
    ''' </summary>
    Private Sub RestoreGridline()
        XGridlineAuto = oXGridlineAuto
        XGridlineVisible = oXGridlineVisible
        XSubGridlineVisible = oXSubGridlineVisible
        XGridlineSpacing = oXGridlineSpacing
        XSubGridlineSpacing = oXSubGridlineSpacing
        YGridlineAuto = oYGridlineAuto
        YGridlineVisible = oYGridlineVisible
        YSubGridlineVisible = oYSubGridlineVisible
        YGridlineSpacing = oYGridlineSpacing
        YSubGridlineSpacing = oYSubGridlineSpacing
        GridBackgroundColor = oGridBackgroundColor
        GridPrimaryColor = oGridPrimaryColor
        GridSecondaryColor = oGridSecondaryColor

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' SaveGridLine must run here because each preview has restored the old values. Without it,
        ' OK would only update My.Settings.
        SaveGridLine()
        SaveToMySetting()
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Puts back the o-prefixed values. After any preview these already match the shared
        ' variables, so the shared values end up as they were before the dialog opened.
        RestoreGridline()
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgGridlines_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chkGridXAuto.Checked = XGridlineAuto
        chkPrimaryX.Checked = XGridlineVisible
        chkSecondaryX.Checked = XSubGridlineVisible
        txtPrimaryX.Text = XGridlineSpacing
        txtSecondaryX.Text = XSubGridlineSpacing

        chkGridYAuto.Checked = YGridlineAuto
        chkPrimaryY.Checked = YGridlineVisible
        chkSecondaryY.Checked = YSubGridlineVisible
        txtPrimaryY.Text = YGridlineSpacing
        txtSecondaryY.Text = YSubGridlineSpacing

        lblPrimaryColor.BackColor = GridPrimaryColor
        lblSecondaryColor.BackColor = GridSecondaryColor
        lblBackgroundColor.BackColor = GridBackgroundColor

        ' The snapshot is taken after the controls are filled, so the change events raised above
        ' cannot disturb it (loaded is still False).
        oXGridlineAuto = XGridlineAuto
        oXGridlineVisible = XGridlineVisible
        oXSubGridlineVisible = XSubGridlineVisible
        oXGridlineSpacing = XGridlineSpacing
        oXSubGridlineSpacing = XSubGridlineSpacing
        oYGridlineAuto = YGridlineAuto
        oYGridlineVisible = YGridlineVisible
        oYSubGridlineVisible = YSubGridlineVisible
        oYGridlineSpacing = YGridlineSpacing
        oYSubGridlineSpacing = YSubGridlineSpacing
        oGridBackgroundColor = GridBackgroundColor
        oGridPrimaryColor = GridPrimaryColor
        oGridSecondaryColor = GridSecondaryColor

        loaded = True

    End Sub

    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        ' Returns My.Settings to its defaults and copies them into the controls only. The shared
        ' variables change only if OK is pressed later.
        My.Settings.Reset()

        lblBackgroundColor.BackColor = My.Settings.BackgroundColor
        lblSecondaryColor.BackColor = My.Settings.SecondaryColor
        lblPrimaryColor.BackColor = My.Settings.PrimaryColor
        chkGridXAuto.Checked = My.Settings.XGridlineAuto
        chkPrimaryX.Checked = My.Settings.XGridlineVisible
        chkSecondaryX.Checked = My.Settings.XSubGridlineVisible
        txtPrimaryX.Text = My.Settings.XGridlineSpacing
        txtSecondaryX.Text = My.Settings.XSubGridlineSpacing

        chkGridYAuto.Checked = My.Settings.YGridlineAuto
        chkPrimaryY.Checked = My.Settings.YGridlineVisible
        chkSecondaryY.Checked = My.Settings.YSubGridlineVisible
        txtPrimaryY.Text = My.Settings.YGridlineSpacing
        txtSecondaryY.Text = My.Settings.YSubGridlineSpacing
        ' Each control assignment above has already triggered a preview through the change
        ' handlers once loaded is True. This final call also covers the colour labels, which raise
        ' no change event.
        If loaded Then DrawPreView()
    End Sub

    ''' <summary>
    ''' Draws onto picPreview through CreateGraphics, so the image appears at once but is not
    ''' retained. picPreview_Paint redraws the same content when the control repaints.
    ''' </summary>
    Private Sub DrawPreView()
        SaveGridLine()
        ActiveForm1.DrawGraphic()
        ' The selection is drawn only when its width is positive. For example, start 2 and end 5
        ' give 3, so it is drawn; a reversed or empty selection is skipped.
        If ActiveForm1.SelectEndX - ActiveForm1.SelectStartX > 0 Then
            ActiveForm1.DrawSelection(ActiveForm1.MP.MyGraphic, ActiveForm1.MP.CXtoPix(ActiveForm1.SelectStartX), ActiveForm1.MP.CYtoPix(ActiveForm1.SelectStartY), ActiveForm1.MP.CXtoPix(ActiveForm1.SelectEndX), ActiveForm1.MP.CYtoPix(ActiveForm1.SelectEndY))
        End If
        Dim graphic As Graphics = picPreview.CreateGraphics

        ' The whole bitmap is scaled to the preview box, so the preview shows the full graph at
        ' reduced size.
        graphic.DrawImage(ActiveForm1.MP.Mybmp, 0, 0, picPreview.Width, picPreview.Height)
        RestoreGridline()
    End Sub

    Private Sub chkGridXAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGridXAuto.CheckedChanged, chkPrimaryX.CheckedChanged, chkSecondaryX.CheckedChanged, chkGridYAuto.CheckedChanged, chkPrimaryY.CheckedChanged, chkSecondaryY.CheckedChanged
        If loaded Then DrawPreView()
    End Sub

    Private Sub dlgGridlines_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

    End Sub

    ''' <summary>
    ''' Repeats the DrawPreView rendering but draws into the paint event's Graphics. The shared
    ''' values are restored before the copy, which is harmless because the bitmap is already
    ''' rendered.
    ''' </summary>
    Private Sub picPreview_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picPreview.Paint
        SaveGridLine()
        ActiveForm1.DrawGraphic()
        If ActiveForm1.SelectEndX - ActiveForm1.SelectStartX > 0 Then
            ActiveForm1.DrawSelection(ActiveForm1.MP.MyGraphic, ActiveForm1.MP.CXtoPix(ActiveForm1.SelectStartX), ActiveForm1.MP.CYtoPix(ActiveForm1.SelectStartY), ActiveForm1.MP.CXtoPix(ActiveForm1.SelectEndX), ActiveForm1.MP.CYtoPix(ActiveForm1.SelectEndY))
        End If

        RestoreGridline()
        e.Graphics.DrawImage(ActiveForm1.MP.Mybmp, 0, 0, picPreview.Width, picPreview.Height)
    End Sub

    Private Sub txtPrimaryX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrimaryX.TextChanged, txtSecondaryX.TextChanged, txtPrimaryY.TextChanged, txtSecondaryY.TextChanged
        If loaded Then DrawPreView()
    End Sub

    ''' <summary>
    ''' One handler serves all three colour labels. The sender cast picks which label receives the
    ''' colour, and nothing changes if the colour dialog is cancelled.
    ''' </summary>
    Private Sub lblPrimaryColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPrimaryColor.Click, lblSecondaryColor.Click, lblBackgroundColor.Click
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CType(sender, Label).BackColor = ColorDialog1.Color
            If loaded Then DrawPreView()
        End If
    End Sub

    Private Sub picPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPreview.Click
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
