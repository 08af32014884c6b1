' Switches the two channel tabs of a signal-generator form between control layouts and handles the
' modulation type, burst trigger-out and sweep marker controls, alongside the stock MDI menu
' handlers. The modulation, burst and marker handlers send commands through AFG, record the result
' in the per-channel state objects (Mod1/Mod2, Burst1/Burst2, Sweep1/Sweep2) and, when TrackCpl is
' set, call the matching Track routine. TabControl1.SelectedIndex picks the channel: 0 means
' channel 1, and any other value means channel 2. The shared IsSendOK flag is cleared while a
' handler talks to the instrument or changes controls, so events raised by those changes send
' nothing. Each handler that clears it sets it back before returning, also on error.
Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Noise layout for channel 1: it hides the duty/symmetry and width controls and Panel1, and
    ''' enables phase and load. It leaves the frequency controls as they are, so calling it after
    ''' AbleARB1 leaves them disabled.
    ''' </summary>
    Public Sub AbleNoise1()
        ch1LabDutySymm.Visible = False
        ch1DutySymmNum.Visible = False
        CH1cobWidth.Visible = False
        Ch1PhaseNum.Enabled = True
        Ch1cobLoad.Enabled = True
        Panel1.Visible = False
    End Sub


    ''' <summary>
    ''' Channel 2 counterpart of AbleNoise1; it leaves the same frequency controls untouched.
    ''' </summary>
    Public Sub AbleNoise2()
        CH2cobWidth.Visible = False
        ch2LabDutySymm.Visible = False
        ch2DutySymmNum.Visible = False
        Ch2PhaseNum.Enabled = True
        Ch2cobLoad.Enabled = True
        Panel2.Visible = False
    End Sub



    ''' <summary>
    ''' ARB layout for channel 1: besides hiding duty/symmetry and width, it disables frequency,
    ''' phase and load entry and shows Panel1, the panel AbleNoise1 hides.
    ''' </summary>
    Public Sub AbleARB1()
        ch1LabDutySymm.Visible = False
        ch1DutySymmNum.Visible = False
        Ch1FreqNum.Enabled = False
        Ch1cobFreq.Enabled = False
        CH1cobWidth.Visible = False
        Ch1PhaseNum.Enabled = False
        Ch1cobLoad.Enabled = False
        Panel1.Visible = True
    End Sub

    ''' <summary>
    ''' Channel 2 counterpart of AbleARB1, acting on the Ch2/CH2 controls and Panel2.
    ''' </summary>
    Public Sub AbleARB2()
        CH2cobWidth.Visible = False
        ch2LabDutySymm.Visible = False
        ch2DutySymmNum.Visible = False
        Ch2FreqNum.Enabled = False
        Ch2cobFreq.Enabled = False
        Ch2PhaseNum.Enabled = False
        Ch2cobLoad.Enabled = False
        Panel2.Visible = True
    End Sub


    Private Sub ShowNewForm(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Each call adds an empty MDI child whose title carries m_ChildFormNumber. The counter
        ' only grows, so numbers are not reused after children close.
        Dim ChildForm As New System.Windows.Forms.Form
        ChildForm.MdiParent = Me
        m_ChildFormNumber += 1
        ChildForm.Text = "窗口 " & m_ChildFormNumber
        ChildForm.Show()
    End Sub
    Private Sub OpenFile(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The dialog starts in My Documents and offers a .txt filter or all files.
        Dim OpenFileDialog As New System.Windows.Forms.OpenFileDialog
        OpenFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        OpenFileDialog.Filter = "文本文件(*.txt)|*.txt|所有文件(*.*)|*.*"
        If (OpenFileDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
            Dim FileName As String = OpenFileDialog.FileName
        End If
    End Sub


    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Same start folder and filters as OpenFile, but with a save dialog.
        Dim SaveFileDialog As New System.Windows.Forms.SaveFileDialog
        SaveFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        SaveFileDialog.Filter = "文本文件(*.txt)|*.txt|所有文件(*.*)|*.*"

        If (SaveFileDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
            Dim FileName As String = SaveFileDialog.FileName
        End If
    End Sub


    Private Sub ExitToolsStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub


    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' Each of the four layout handlers passes its MdiLayout value to LayoutMdi, which arranges the
    ''' open MDI children or their minimized icons.
    ''' </summary>
    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    ''' <summary>
    ''' MdiChildren returns an array, so closing each child inside the loop does not disturb the
    ''' iteration.
    ''' </summary>
    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' 关闭所有子窗体。
        For Each ChildForm As Form In Me.MdiChildren
            ChildForm.Close()
        Next
    End Sub

    Private Sub Grop1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub TableLayoutPanel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TableLayoutPanel1.Paint

    End Sub

    ''' <summary>
    ''' The menu item and the toolbar button open the same ConForm dialog modally, owned by this
    ''' form.
    ''' </summary>
    Private Sub ConnectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectToolStripMenuItem.Click
        ConForm.ShowDialog(Me)
    End Sub

    Private Sub SetupToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupToolStripButton.Click
        ConForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' When sending is enabled, it checks the chosen type against the current channel's waveform,
    ''' resets the unit and precision controls, sends the channel's "stat on" command, stores the
    ''' type in Mod1 or Mod2 and reloads the panel through LoadMod1/LoadMod2. When sending is off,
    ''' it only re-shows the stored type.
    ''' </summary>
    Private Sub ModcobType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModcobType.SelectedIndexChanged
        Try
            If IsSendOK Then
                ' Cleared before any control is touched, so a SelectedIndexChanged raised by the
                ' Text assignments below re-enters through the Else branch and only re-syncs the
                ' text.
                IsSendOK = False
                If Me.TabControl1.SelectedIndex = 0 Then
                    ' Channel 1 limits: waveform index 3 rejects type indices 1 and 2, index 4
                    ' accepts only type 4, index 5 accepts only type 0, and other waveforms accept
                    ' any type. For example, waveform 4 with type 2 chosen puts Mod1.State back,
                    ' shows the message and exits.
                    Select Case Me.CH1cobWaveform.SelectedIndex
                        Case 3
                            If Not (Me.ModcobType.SelectedIndex = 1 Or Me.ModcobType.SelectedIndex = 2) Then Exit Select
                            ' Because the stored state is restored, a rejected pair never changes
                            ' the instrument or Mod1.
                            ModcobType.Text = Mod1.State
                            IsSendOK = True
                            MessageBox.Show("Modulation function can not be performed under current setting.")
                            Exit Sub
                        Case 4
                            If Me.ModcobType.SelectedIndex = 4 Then Exit Select
                            ModcobType.Text = Mod1.State
                            IsSendOK = True
                            MessageBox.Show("Modulation function can not be performed under current setting.")
                            Exit Sub
                        Case 5
                            If Me.ModcobType.SelectedIndex = 0 Then Exit Select
                            ModcobType.Text = Mod1.State
                            IsSendOK = True
                            MessageBox.Show("Modulation function can not be performed under current setting.")
                            Exit Sub
                    End Select
                Else
                    ' Channel 2 applies the same three limits using CH2cobWaveform and Mod2. Case
                    ' 3 is written as a positive test but rejects the same type indices.
                    Select Case Me.CH2cobWaveform.SelectedIndex
                        Case 3
                            If (Me.ModcobType.SelectedIndex = 1 Or Me.ModcobType.SelectedIndex = 2) Then
                                ModcobType.Text = Mod2.State
                                IsSendOK = True
                                MessageBox.Show("Modulation function can not be performed under current setting.")
                                Exit Sub
                            End If
                        Case 4
                            If Me.ModcobType.SelectedIndex = 4 Then Exit Select
                            ModcobType.Text = Mod2.State
                            IsSendOK = True
                            MessageBox.Show("Modulation function can not be performed under current setting.")
                            Exit Sub
                        Case 5
                            If Me.ModcobType.SelectedIndex = 0 Then Exit Select
                            ModcobType.Text = Mod2.State
                            IsSendOK = True
                            MessageBox.Show("Modulation function can not be performed under current setting.")
                            Exit Sub
                    End Select
                End If
                Me.Cursor = Cursors.WaitCursor

                ' The unit list is rebuilt on every accepted change with three entries, mHz, Hz
                ' and kHz. Only FSK appends MHz as a fourth.
                ModcobFreq.Items.Clear()
                ModcobFreq.Items.Add("mHz")
                ModcobFreq.Items.Add("Hz")
                ModcobFreq.Items.Add("kHz")

                ' The defaults are 3 decimals for frequency and 1 for depth. FM raises both to 6
                ' and FSK raises depth only, and each later change starts again from these
                ' defaults.
                ModnumFreq.DecimalPlaces = 3
                ModnumDepth.DecimalPlaces = 1

                Label16.Visible = True
                ModcobShape.Visible = True
                ' Branches on the combo's text, not its index. A text that matches none of the
                ' five names sends nothing and leaves the stored state unchanged, and the combo is
                ' then set back to it below.
                Select Case ModcobType.Text
                    Case "AM"
                        ModlabDepth.Text = "Depth"
                        ModcobDev.Visible = False
                        ModlabFreq.Text = "AM Freq"
                        If TabControl1.SelectedIndex = 0 Then
                            AFG.SendCMD("sour1:am:stat on")
                            Mod1.State = "AM"
                            LoadMod1()
                        Else
                            AFG.SendCMD("sour2:am:stat on")
                            Mod2.State = "AM"
                            LoadMod2()
                        End If
                    Case "FM"
                        ModnumFreq.DecimalPlaces = 6
                        ModnumDepth.DecimalPlaces = 6
                        ModlabDepth.Text = "Freq Dev"
                        ModcobDev.Visible = True
                        ModlabFreq.Text = "FM Freq"
                        If TabControl1.SelectedIndex = 0 Then
                            AFG.SendCMD("sour1:fm:stat on")
                            Mod1.State = "FM"
                            LoadMod1()
                        Else
                            AFG.SendCMD("sour2:fm:stat on")
                            Mod2.State = "FM"
                            LoadMod2()
                        End If
                    Case "FSK"
                        ModnumDepth.DecimalPlaces = 6
                        ModlabDepth.Text = "Hop Freq"
                        ModcobDev.Visible = True
                        ModlabFreq.Text = "FSK Rate"
                        ModcobFreq.Items.Add("MHz")
                        ' Only FSK hides Label16 and the shape combo; the other types show them
                        ' because they were made visible above.
                        Label16.Visible = False
                        ModcobShape.Visible = False
                        If TabControl1.SelectedIndex = 0 Then
                            AFG.SendCMD("sour1:fsk:stat on")
                            Mod1.State = "FSK"
                            LoadMod1()
                        Else
                            AFG.SendCMD("sour2:fsk:stat on")
                            Mod2.State = "FSK"
                            LoadMod2()
                        End If
                    Case "PM"
                        ModlabDepth.Text = "Phase Dev"
                        ModcobDev.Visible = False
                        ModlabFreq.Text = "PM Freq"
                        If TabControl1.SelectedIndex = 0 Then
                            AFG.SendCMD("sour1:pm:stat on")
                            Mod1.State = "PM"
                            LoadMod1()
                        Else
                            AFG.SendCMD("sour2:pm:stat on")
                            Mod2.State = "PM"
                            LoadMod2()
                        End If
                    Case "SUM"
                        ModlabDepth.Text = "SUM Ampl"
                        ModcobDev.Visible = False
                        ModlabFreq.Text = "SUM Freq"
                        If TabControl1.SelectedIndex = 0 Then
                            AFG.SendCMD("sour1:sum:stat on")
                            Mod1.State = "SUM"
                            LoadMod1()
                        Else
                            AFG.SendCMD("sour2:sum:stat on")
                            Mod2.State = "SUM"
                            LoadMod2()
                        End If
                End Select
                Me.Cursor = Cursors.Default
                ' Re-shows the stored state, which normally equals the chosen text. Any change
                ' event this raises lands in the Else branch because sending is still off.
                If TabControl1.SelectedIndex = 0 Then
                    ModcobType.Text = Mod1.State
                Else
                    ModcobType.Text = Mod2.State
                End If
                ' This is the only normal-path reset of the guard. Every early exit above must
                ' restore it itself. The re-sync path below leaves it as it found it (False), so a
                ' fill that sets the type sends nothing.
                IsSendOK = True
            Else
                ' Sending is off, so no command goes out; the combo just mirrors the stored type
                ' of the current channel.
                If TabControl1.SelectedIndex = 0 Then
                    ModcobType.Text = Mod1.State
                Else
                    ModcobType.Text = Mod2.State
                End If
            End If


            ' Coupled tracking runs on both paths, including the re-sync one, whenever TrackCpl is
            ' set.
            If TabControl1.SelectedIndex = 0 Then
                If TrackCpl Then TrackMod1()
            Else
                If TrackCpl Then TrackMod2()
            End If
        Catch ex As Exception
            ' Restores the guard and the cursor so the form stays usable. The VB runtime fills
            ' Err.Number and Err.Description from the caught exception.
            IsSendOK = True
            Me.Cursor = Cursors.Default
            MsgBox("Error Occured. Error=" + vbTab + Err.Number.ToString + " , " + Err.Description)
        End Try
    End Sub

    Private Sub BurstrbTrigOUT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BurstrbTrigOUT.CheckedChanged

    End Sub

    ''' <summary>
    ''' Toggles the channel's sync output between MARK and CARR. The button is first forced to the
    ''' stored mode, so the branch taken depends on TRIGoutON rather than on the click.
    ''' </summary>
    Private Sub BurstrbTrigOUT_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BurstrbTrigOUT.MouseClick
        Dim ans As String = ""
        Try
            ' Mono's RadioButton turns Checked over on a click even with AutoCheck off, before this
            ' event; TRIGoutON holds the state before the click.
            BurstrbTrigOUT.Checked = (If(TabControl1.SelectedIndex = 0, Burst1.TRIGoutON, Burst2.TRIGoutON) = "MARK")
            ' The stored mode is not MARK: switch to MARK, enable the polarity combo and read the
            ' polarity back.
            If Not BurstrbTrigOUT.Checked Then
                BurstcobTrigOUT.Enabled = True
                If IsSendOK Then
                    IsSendOK = False
                    If TabControl1.SelectedIndex = 0 Then
                        AFG.SendCMD("OUTP1:SYNC:MODE MARK")
                        Burst1.TRIGoutON = "MARK"
                    Else
                        AFG.SendCMD("OUTP2:SYNC:MODE MARK")
                        Burst2.TRIGoutON = "MARK"
                    End If
                    ' Pauses through AFG.Delay so that the polarity query follows the mode
                    ' command.
                    AFG.Delay(200)
                    If TabControl1.SelectedIndex = 0 Then
                        AFG.SendQuery("OUTPut1:SYNC:POL?", ans)
                        ' After trimming, any reply other than NORM selects index 1.
                        If ans.Trim = "NORM" Then Me.BurstcobTrigOUT.SelectedIndex = 0 Else Me.BurstcobTrigOUT.SelectedIndex = 1
                        Burst1.TRIGout = Me.BurstcobTrigOUT.Text
                    Else
                        AFG.SendQuery("OUTPut2:SYNC:POL?", ans)
                        If ans.Trim = "NORM" Then Me.BurstcobTrigOUT.SelectedIndex = 0 Else Me.BurstcobTrigOUT.SelectedIndex = 1
                        Burst2.TRIGout = Me.BurstcobTrigOUT.Text
                    End If
                    IsSendOK = True
                End If
                ' Set True even when sending was off, so the button then shows MARK although no
                ' command went out.
                BurstrbTrigOUT.Checked = True
            Else
                ' The stored mode is MARK: switch to CARR and disable the polarity combo. Unlike
                ' the MARK branch, the button is unchecked only when the command is sent.
                BurstcobTrigOUT.Enabled = False
                If IsSendOK Then
                    IsSendOK = False
                    If TabControl1.SelectedIndex = 0 Then
                        AFG.SendCMD("OUTP1:SYNC:MODE CARR")
                        Burst1.TRIGoutON = "CARR"
                    Else
                        AFG.SendCMD("OUTP2:SYNC:MODE CARR")
                        Burst2.TRIGoutON = "CARR"
                    End If
                    BurstrbTrigOUT.Checked = False
                End If
            End If
            If TabControl1.SelectedIndex = 0 Then
                If TrackCpl Then TrackBurst1()
            Else
                If TrackCpl Then TrackBurst2()
            End If
            ' Leaves the guard True on every normal exit, also when it was False on entry.
            IsSendOK = True
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub SweeprbMarker_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SweeprbMarker.CheckedChanged

    End Sub
    ''' <summary>
    ''' Toggles the sweep marker from the stored MarkerON value, where "ON" means checked, and does
    ''' nothing while sending is off. Channel supplies the prefix for both the command and the
    ''' query.
    ''' </summary>
    Private Sub SweeprbMarker_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SweeprbMarker.MouseClick
        Dim ans As String = ""
        Try
            SweeprbMarker.Checked = (If(TabControl1.SelectedIndex = 0, Sweep1.MarkerON, Sweep2.MarkerON) = "ON")
            If IsSendOK Then
                IsSendOK = False
                If Not SweeprbMarker.Checked Then
                    ' Turning on: after the command and an AFG.Delay pause, the handler enables
                    ' the marker entry controls and reads the marker frequency back.
                    AFG.SendCMD(Channel & "mark on")
                    AFG.Delay(100)
                    If TabControl1.SelectedIndex = 0 Then
                        Sweep1.MarkerON = "ON"
                    Else
                        Sweep2.MarkerON = "ON"
                    End If
                    Me.SweepnumMarker.Enabled = True
                    SweepcobMarker.Enabled = True
                    SweeprbMarker.Checked = True
                    ' The unit combo is set to index 2 (Hz) before the value is loaded, so the
                    ' number is shown against that unit; its handler does not run while sending is
                    ' off, so its factor is set here with it.
                    AFG.SendQuery(Channel & "mark:freq?", ans)
                    SweepcobMarker.SelectedIndex = 2
                    sweMarkUnit = 1
                    ' Val parses the reply's leading number, so "1.5E+3" gives 1500 and a
                    ' non-numeric reply gives 0. A value outside SweepnumMarker's range throws
                    ' ArgumentOutOfRangeException, which the Catch below handles.
                    SweepnumMarker.Value = Val(ans)
                    If TabControl1.SelectedIndex = 0 Then
                        Sweep1.Marker = Val(ans)
                    Else
                        Sweep2.Marker = Val(ans)
                    End If
                Else
                    ' Turning off stores "OFF" and disables the entry controls without querying
                    ' anything.
                    AFG.SendCMD(Channel & "mark off")
                    If TabControl1.SelectedIndex = 0 Then
                        Sweep1.MarkerON = "OFF"
                    Else
                        Sweep2.MarkerON = "OFF"
                    End If
                    Me.SweepnumMarker.Enabled = False
                    SweepcobMarker.Enabled = False
                    SweeprbMarker.Checked = False
                End If
                If TabControl1.SelectedIndex = 0 Then
                    If TrackCpl Then TrackSweep1()
                Else
                    If TrackCpl Then TrackSweep2()
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            ' Restores sending and shows the full exception text.
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
