Public Class dlgSelectAFG

    Public selectvalue As Integer
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Indices 1 and 3 are the (Double) models, which get the SOUR1: channel prefix.
        ' Single-channel models get none.
        If ComboBox1.SelectedIndex = 1 Or ComboBox1.SelectedIndex = 3 Then
            SelectChannel = "SOUR1:"
        Else
            SelectChannel = ""
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub dlgSelectAFG_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mdiMain.ImportAFGToolStripButton.Enabled = True
        mdiMain.ImportAFGToolStripMenuItem.Enabled = True

        ' These match the AFG-2000(DOUBLE) settings in OK_Button1_Click, so the editor can start
        ' before a model is picked.
        SampRateMax = 120 'Sample rate single
        selectvalue = 1 'flag to AFG200 selected
        DefaultPoints = 4096 'default points
        DefaultVpp = 511 'default vpp(Volt peak to peak)
        SelectAFG = "AFG-2000(DOUBLE)"
        ComboBox1.Text = SelectAFG
        mdiMain.Text = "Arbitrary Waveform Editing Software "
        ' dlgSampleRate reads selectvalue through this reference to apply the 4096 point cap.
        afgselectvalue = Me
        mdiMain.ShowSelectAFGOnNew = False

        mdiMain.ShowNewActiveForm(True) 'Open new file dialog when program start
        Me.Close()

    End Sub

    Private Sub dlgSelectAFG_UnLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub OK_Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button1.Click
        mdiMain.ImportAFGToolStripButton.Enabled = True
        mdiMain.ImportAFGToolStripMenuItem.Enabled = True
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        ' selectvalue 0 marks AFG-3000 models and 1 marks AFG-2000 models. DefaultPoints becomes
        ' the length limit in dlgSampleRate, e.g. 1048576 (2^20) points for AFG-3000.
        Select Case UCase(ComboBox1.Text)

            Case "AFG-3000(SINGLE)"
                SampRateMax = 200 'Sample rate single
                selectvalue = 0 'flag to AFG200 selected
                DefaultPoints = 1048576 'default points
                DefaultVpp = 32767 'default vpp(Volt peak to peak)
                SelectAFG = "AFG-3000(SINGLE)"
                mdiMain.GPIBToolStripMenuItem.Enabled = True
                mdiMain.RS232ToolStripMenuItem.Enabled = True
            Case "AFG-3000(DOUBLE)"
                SampRateMax = 250 'Sample rate double
                selectvalue = 0 'flag to AFG200 selected
                DefaultPoints = 1048576 'default points
                DefaultVpp = 32767 'default vpp(Volt peak to peak)
                SelectAFG = "AFG-3000(DOUBLE)"
                mdiMain.GPIBToolStripMenuItem.Enabled = True
                mdiMain.RS232ToolStripMenuItem.Enabled = True
            Case "AFG-2000(DOUBLE)"
                SampRateMax = 120 'Sample rate single
                selectvalue = 1 'flag to AFG200 selected
                DefaultPoints = 4096 'default points
                DefaultVpp = 511 'default vpp(Volt peak to peak)
                SelectAFG = "AFG-2000(DOUBLE)"
                mdiMain.GPIBToolStripMenuItem.Enabled = False
                mdiMain.RS232ToolStripMenuItem.Enabled = False
            ' Covers AFG-2000(SINGLE) and an empty selection. Both disable the import, GPIB and
            ' RS232 menus and use a 20 MSa/s limit.
            Case Else
                mdiMain.ImportAFGToolStripButton.Enabled = False
                mdiMain.ImportAFGToolStripMenuItem.Enabled = False
                SampRateMax = 20 'Sample rate single
                selectvalue = 1 'flag to AFG200 selected
                DefaultPoints = 4096 'default points
                DefaultVpp = 511 'default vpp(Volt peak to peak)
                SelectAFG = "AFG-2000(SINGLE)"
                mdiMain.GPIBToolStripMenuItem.Enabled = False
                mdiMain.RS232ToolStripMenuItem.Enabled = False
        End Select

        ' The title shows the chosen model followed by the assembly version.
        mdiMain.Text = UCase(ComboBox1.Text) & " Arbitrary Waveform Editing Software (Ver:" & My.Application.Info.Version.ToString & ")"

        afgselectvalue = Me
        mdiMain.ShowSelectAFGOnNew = False
        mdiMain.ShowNewActiveForm(True) 'Open new file dialog when program start
        ' The main menus and toolbars are enabled only after a model's limits have been set.
        mdiMain.MenuStrip1.Enabled = True
        mdiMain.ToolStrip1.Enabled = True
        mdiMain.WaveFormToolsToolStrip.Enabled = True
        mdiMain.FileToolStrip.Enabled = True
        mdiMain.EditToolStrip.Enabled = True

        Me.Close()

    End Sub
End Class
