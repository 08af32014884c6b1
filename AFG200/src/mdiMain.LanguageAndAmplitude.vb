' Applies English captions to the main window's menus, toolbar buttons and labels, and to controls
' on the gridline, math, sample-rate, AFG-selection, waveform-setting and send/import progress
' forms. It also turns an amplitude typed into the toolbar box into a command for the generator.
' On Enter, GetAmp first fills the per-channel limit fields MaxAmp1/MinAmp1 or MaxAmp2/MinAmp2 by
' querying the instrument. The entry is then clamped to those limits and sent, and the view is
' refreshed. A maximum of 0.0 means the limits are not loaded yet, so the instrument is queried
' once per channel and then the stored values are reused.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Drawing
Imports Microsoft.Win32
Partial Public Class mdiMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces the caption of every menu item, tooltip and dialog control with English text, and
    ''' sets IsEnglish. The dialogs are updated through the names used here, so their texts change
    ''' without the dialogs being shown.
    ''' </summary>
    Private Sub EnglishToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnglishToolStripMenuItem.Click
        ' The flag is only set to True here; nothing in this handler sets it back or reads it.
        IsEnglish = True
        ' Text after "&" gives the menu its access key: in "File(&F)" the F is underlined and
        ' Alt+F opens the menu.
        FileMenu.Text = "File(&F)"
        NewToolStripMenuItem.Text = "New(&N)"
        OpenToolStripMenuItem.Text = "Open(&O)"
        SaveToolStripMenuItem.Text = "Save(&S)"
        SaveAsToolStripMenuItem.Text = "Save as(&A)"
        ImportAFGToolStripMenuItem.Text = "Import AFG Waveform"
        SendOutToolStripMenuItem.Text = "Sending to AFG"
        PrintToolStripMenuItem.Text = "Print(&P)"
        PrintPreviewToolStripMenuItem.Text = "Print Preview(&V)"
        PrintSetupToolStripMenuItem.Text = "Page Setup..."
        ExitToolStripMenuItem.Text = "Exit(&X)"
        EditMenu.Text = "Edit(&E)"
        UndoToolStripMenuItem.Text = "Undo(&U)"
        RedoToolStripMenuItem.Text = "Redo(&R)"
        CutToolStripMenuItem.Text = "Cut(&T)"
        CopyToolStripMenuItem.Text = "Copy(&C)"
        PasteToolStripMenuItem.Text = "Paste(&P)"
        CursorToolStripMenuItem.Text = "Cursor"
        ClearAllToolStripMenuItem.Text = "Clear All"
        SelectAllToolStripMenuItem.Text = "Select All(&A)"
        LineToolStripMenuItem.Text = "Line"
        PenToolStripMenuItem.Text = "Draw"
        'WaveformMenu MENU
        WaveformMenu.Text = "Waveforms(&R)"

        'ViewMenu MENU
        ViewMenu.Text = "View"
        FileToolStripMenuItem.Text = "File Tools Palette(&F)"
        EditToolStripMenuItem.Text = "Edit Tools Palette(&E)"
        ToolBarToolStripMenuItem.Text = "View Tools Palette(&G)"
        WaveFormToolsToolStripMenuItem.Text = "Waveform Tools Palette(&V)"
        StatusBarToolStripMenuItem.Text = "Status Palette(&S)"
        ZoomInToolStripMenuItem.Text = "Zoom In"
        ZoomOutToolStripMenuItem.Text = "Zoom Out"
        ViewSelectedToolStripMenuItem.Text = "View Selected"
        ViewAllToolStripMenuItem.Text = "View All "
        LeftToolStripMenuItem.Text = "Move Left"
        RightToolStripMenuItem.Text = "Move Right"
        UpToolStripMenuItem.Text = "Move Up"
        DownToolStripMenuItem.Text = "Move Down"
        HandToolStripMenuItem.Text = "Hand"
        GridlinesToolStripMenuItem.Text = "Gridlines"
        PeriodOrNumberToolStripMenuItem.Text = "Period or Number"
        ' ToolStripMenuItem1 is the parent item of the Add, Subtract, Multiply, Absolute, Invert,
        ' Mirror and Expand To Fit entries captioned below it.
        ToolStripMenuItem1.Text = "Math"
        AddToolStripMenuItem.Text = "Add..."
        SubtractToolStripMenuItem.Text = "Subtract..."
        MultiplyToolStripMenuItem.Text = "Multiply..."
        AbsoluteToolStripMenuItem.Text = "Absolute"
        InvertToolStripMenuItem.Text = "Invert"
        MirrorToolStripMenuItem.Text = "Mirror"
        ExpandToFitToolStripMenuItem.Text = "Expand To Fit"

        'SetupMenu  
        SetupToolStripMenuItem.Text = "Setup(&S)"
        ConfigIOToolStripMenuItem.Text = "Config I/O ..."
        MachineSampleRateToolStripMenuItem.Text = "Machine Sample Rate"
        ApplicatiToolStripMenuItem.Text = "Applications(&A)"
        OptionsToolStripMenuItem.Text = "ptions ..."
        SelectAFGToolStripMenuItem.Text = "Select AFG"
        LangrageToolStripMenuItem.Text = "Language"
        ' The language items themselves are renamed too, so the Language menu reads in English
        ' after this runs.
        EnglishToolStripMenuItem.Text = "English"
        ChinesesimpleToolStripMenuItem.Text = "Chinese(Simplified)"
        ChinesefanToolStripMenuItem.Text = "Chinese(Traditional)"
        'WindowMenu
        WindowsMenu.Text = "Window(&W)"
        NewWindowToolStripMenuItem.Text = "New Widow(&N)"
        CascadeToolStripMenuItem.Text = "Cascade(&C)"
        TileVerticalToolStripMenuItem.Text = "Tile Vertical(&V)"
        TileHorizontalToolStripMenuItem.Text = "Tile Horizontal(&H)"
        CloseAllToolStripMenuItem.Text = "Close All(&L)"
        ArrangeIconsToolStripMenuItem.Text = "Arrange Icons(&A)"
        'HelpMenu
        HelpMenu.Text = "Help(&H)"
        ContentsToolStripMenuItem.Text = "&Contents"
        IndexToolStripMenuItem.Text = "Index(&I)"
        SearchToolStripMenuItem.Text = "Search(&S)..."
        AboutToolStripMenuItem.Text = "About(&A)..."

        'ToolBar
        ZoomInToolStripButton.ToolTipText = "Zoom In"
        ZoomOutToolStripButton.ToolTipText = "Zoom Out"
        ViewAllToolStripButton.ToolTipText = "View All"
        LeftToolStripButton.ToolTipText = "Move Left"
        RightToolStripButton.ToolTipText = "Move Right"
        UpToolStripButton.ToolTipText = "Move Up"
        DownToolStripButton.ToolTipText = "Move Down"
        HandToolStripButton.ToolTipText = "Hand"
        PenToolStripButton.ToolTipText = "Draw"
        LineToolStripButton.ToolTipText = "Line"
        SendToAFGToolStripButton.ToolTipText = "Sending to AFG"
        ImportAFGToolStripButton.ToolTipText = "Import AFG Waveform"
        SetupToolStripButton.ToolTipText = "Setup"
        NewToolStripButton.ToolTipText = "New"
        OpenToolStripButton.ToolTipText = "Open"
        SaveToolStripButton.ToolTipText = "Save"
        PrintToolStripButton.ToolTipText = "Print"
        CutToolStripButton.ToolTipText = "Cut"
        CopyToolStripButton.ToolTipText = "Copy"
        PastToolStripButton.ToolTipText = "Paste"
        UndoToolStripButton.ToolTipText = "Undo"
        RedoToolStripButton.ToolTipText = "Redo"
        CursorToolStripButton.ToolTipText = "Cursor"
        ClearToolStripButton.ToolTipText = "Clear"

        ' These labels are matched by control name, not by position, so each string must stay with
        ' the numbered label it was written for.
        ToolStripLabel6.Text = "Active Form:"
        ToolStripLabel2.Text = "Horizontal start:"
        ToolStripLabel4.Text = "Length:"
        ToolStripLabel3.Text = "Vertical Lo:"
        ToolStripLabel5.Text = "Hi:"
        ' These two buttons carry visible text rather than a tooltip, so their Text property is
        ' set.
        ViewToSelectedToolStripButton.Text = "View"
        SelectToolStripButton.Text = "Select"
        ToolStripLabel7.Text = "Cursor Addr.:"

        'dlgGridlines
        dlgGridlines.Text = "Gridlines"
        ' The gridline form's texts are set through its control names, so a renamed control on
        ' that form makes this line fail to compile.
        dlgGridlines.GroupBox1.Text = "X Axis"
        dlgGridlines.chkGridXAuto.Text = "Auto setting"
        dlgGridlines.chkPrimaryX.Text = "Primary Spacing"
        dlgGridlines.chkSecondaryX.Text = "Secondary Spacing"
        dlgGridlines.GroupBox2.Text = "Y Axis"
        dlgGridlines.chkGridYAuto.Text = "Auto setting"
        dlgGridlines.chkPrimaryY.Text = "Primary Spacing"
        dlgGridlines.chkSecondaryY.Text = "Secondary Spacing"
        dlgGridlines.GroupBox3.Text = "Color"
        dlgGridlines.Label3.Text = "Primary gridline"
        dlgGridlines.Label6.Text = "Secondary gridline"
        dlgGridlines.Label8.Text = "Background"
        dlgGridlines.OK_Button.Text = "OK"
        dlgGridlines.Cancel_Button.Text = "Cancel"
        dlgGridlines.btnDefault.Text = "Default"

        ' The math form is captioned the same way; chkMathSize and chkFitAmp are check boxes whose
        ' captions are set like button texts.
        dlgMath.Text = "Waveform Math"
        dlgMath.Label2.Text = "Operate:"
        dlgMath.chkMathSize.Text = "Math Size"
        dlgMath.chkFitAmp.Text = "Fit Amp"
        dlgMath.btnFormMem.Text = "Memory"
        dlgMath.btnFromStd.Text = "Standard"
        dlgMath.OK_Button.Text = "OK"
        dlgMath.Cancel_Button.Text = "Cancel"

        ' This form only gets an OK caption, because it has no Cancel button in this list.
        dlgSampleRate.Text = "Initial parameter"
        dlgSampleRate.Label1.Text = "Sample rate:"
        dlgSampleRate.Label2.Text = "Horizontal length:"
        dlgSampleRate.OK_Button.Text = "OK"

        dlgSelectAFG.Text = "Select AFG"
        dlgSelectAFG.Label1.Text = "Select:"
        dlgSelectAFG.OK_Button1.Text = "OK"

        dlgSetDUTSampleRate.Text = "Machine Sample Rate"
        dlgSetDUTSampleRate.Label1.Text = "Sample Rate:"
        dlgSetDUTSampleRate.OK_Button.Text = "OK"
        dlgSetDUTSampleRate.Cancel_Button.Text = "Cancel"

        ' Several labels on the waveform form (Label6 and lblBaudRate) receive the same "Baud
        ' Rate:" caption, once for each parameter group that shows it.
        dlgWaveformSetting.lblWaveform.Text = "Waveform : "
        dlgWaveformSetting.GroupBox1.Text = "Parameter"
        dlgWaveformSetting.grpDigitalSignal.Text = " Digital Signal Parameter"
        dlgWaveformSetting.Label1.Text = "Point : "
        dlgWaveformSetting.Label5.Text = "Bit Point:"
        dlgWaveformSetting.lblPeriod.Text = "Period(us) :"
        dlgWaveformSetting.Label4.Text = "Bit Period(us):"
        dlgWaveformSetting.lblFreq.Text = "Freq(Hz) :"
        dlgWaveformSetting.Label6.Text = "Baud Rate:"
        dlgWaveformSetting.lblLevel.Text = "Level(Hi) :"
        dlgWaveformSetting.lblBaudRate.Text = "Baud Rate:"
        dlgWaveformSetting.lblParity.Text = "Parity Check:"
        dlgWaveformSetting.lblOffset.Text = "Level(Lo) :"
        dlgWaveformSetting.lblStopBit.Text = "Stop Bit:"
        dlgWaveformSetting.lblCF.Text = "CF :"
        dlgWaveformSetting.lblCycle.Text = "Cycle :"
        dlgWaveformSetting.lblPhase.Text = "Phase(Deg.) :"
        dlgWaveformSetting.Label3.Text = "Bits:"
        dlgWaveformSetting.lblDuty.Text = "Duty Cycle :"
        dlgWaveformSetting.Label2.Text = "Binary Data:"
        dlgWaveformSetting.chkDistribution.Text = "Distribution Visible:"
        dlgWaveformSetting.lblPreview.Text = "Preview :"
        dlgWaveformSetting.btnOK.Text = "OK"
        dlgWaveformSetting.btnCancel.Text = "Cancel"

        ' The progress form holds two panels: this group captions the import direction (From AFG,
        ' then To Wave).
        frmSendOutProgress.Label11.Text = "From AFG:"
        frmSendOutProgress.Label14.Text = "Start Point:"
        frmSendOutProgress.Label13.Text = "Length:"
        frmSendOutProgress.Label10.Text = "To Wave:"
        frmSendOutProgress.Label12.Text = "Insert Point:"
        frmSendOutProgress.Label16.Text = "Progress:"
        ' The progress message is emptied rather than translated, so any status text shown before
        ' the switch is cleared.
        frmSendOutProgress.lblReadProgress.Text = ""
        frmSendOutProgress.btnImport.Text = "Import"
        frmSendOutProgress.Button1.Text = "Interrupt"
        frmSendOutProgress.btnIMCancel.Text = "Cancel"

        ' The second group captions the send direction (From Wave, then To AFG), mirroring the
        ' import panel's labels.
        frmSendOutProgress.Label5.Text = "From Wave:"
        frmSendOutProgress.Label2.Text = "Start Point:"
        frmSendOutProgress.Label3.Text = "Length:"
        frmSendOutProgress.Label6.Text = "To AFG:"
        frmSendOutProgress.Label4.Text = "Insert Point:"
        frmSendOutProgress.Label1.Text = "Progress:"
        frmSendOutProgress.lblProgressMsg.Text = ""
        frmSendOutProgress.btnSend.Text = "Send"
        frmSendOutProgress.btnInterrupt.Text = "Interrupt"
        frmSendOutProgress.btnCancel.Text = "Cancel"
    End Sub

    Private Sub ActiveFormToolStripLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActiveFormToolStripLabel.Click

    End Sub

    Private Sub GotoCursorToolStripTextBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GotoCursorToolStripTextBox.Click

    End Sub

    Private Sub SelectedXToolStripTextBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectedXToolStripTextBox.Click

    End Sub

    Private Sub AmpToolStripTextBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AmpToolStripTextBox.Click

    End Sub
    ''' <summary>
    ''' Acts only when Enter is pressed in the amplitude box; other keys pass through untouched.
    ''' </summary>
    Private Sub AmpToolStripTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AmpToolStripTextBox.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            ' IsNumeric gates the entry, and Val then parses it; text such as "abc" is ignored
            ' without sending anything.
            If IsNumeric(AmpToolStripTextBox.Text) Then
                Try
                    ' Limits must be loaded before clamping. GetAmp handles its own exceptions, so
                    ' a failed query never reaches the Catch below, and the entry is dropped while
                    ' the limits are still unread.
                    GetAmp()
                    ' Only the exact value "SOUR1:" selects channel 1; any other SelectChannel
                    ' value takes the channel-2 limits below.
                    If SelectChannel = "SOUR1:" Then
                        ' A maximum still 0.0 after GetAmp means the limits could not be read, so
                        ' nothing is sent.
                        If Me.MaxAmp1 = 0.0 Then Exit Sub
                        ' Clamping rewrites the box text itself: with limits 0.001 and 10, typing
                        ' 12 turns the box into "10" and sends "SOURce1:amp 10". The same box
                        ' value is what gets sent.
                        If Val(AmpToolStripTextBox.Text) > Me.MaxAmp1 Then AmpToolStripTextBox.Text = MaxAmp1
                        If Val(AmpToolStripTextBox.Text) < Me.MinAmp1 Then AmpToolStripTextBox.Text = MinAmp1
                        AFG.SendCMD("SOURce1:amp " & AmpToolStripTextBox.Text)
                    Else
                        If Me.MaxAmp2 = 0.0 Then Exit Sub
                        If Val(AmpToolStripTextBox.Text) > Me.MaxAmp2 Then AmpToolStripTextBox.Text = MaxAmp2
                        If Val(AmpToolStripTextBox.Text) < Me.MinAmp2 Then AmpToolStripTextBox.Text = MinAmp2
                        ' Unlike the channel-1 branch, the prefix here comes from SelectChannel,
                        ' so the command's header is whatever that field holds.
                        AFG.SendCMD(SelectChannel & "amp " & AmpToolStripTextBox.Text)
                    End If
                    ' Called with Nothing arguments to reuse the view button's handler and redraw
                    ' after the amplitude change.
                    ViewToSelectedToolStripButton_Click(Nothing, Nothing)
                Catch ex As Exception
                    MsgBox("Connected Error!", MsgBoxStyle.OkOnly, "Error")
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the selected channel's amplitude limits from the instrument into the Max/Min fields.
    ''' It does so only when the maximum is still 0.0, so later calls return at once.
    ''' </summary>
    Public Sub GetAmp()
        Dim ReadBuffer As String
        Try
            ' The reply buffer starts empty before each query pair; each reply is parsed with Val,
            ' which reads only the leading number and gives 0 for a reply that does not start with
            ' one.
            ReadBuffer = ""
            If SelectChannel = "SOUR1:" Then
                ' A 0.0 maximum is the "not loaded" marker. A zero reply therefore leaves it
                ' unloaded, and the next call asks again.
                If MaxAmp1 = 0.0 Then
                    AFG.SendQuery("SOURce1:amp? max", ReadBuffer)
                    MaxAmp1 = Val(ReadBuffer)
                    ' A pause follows each query before the next command goes to the instrument.
                    AFG.delay(100)
                    ' The minimum is read only together with the maximum, so the two are always
                    ' refreshed as a pair.
                    AFG.SendQuery("SOURce1:amp? min", ReadBuffer)
                    MinAmp1 = Val(ReadBuffer)
                    AFG.delay(100)
                End If
            Else
                ' Same sequence for channel 2, using the SOURce2 headers and the MaxAmp2/MinAmp2
                ' fields.
                If MaxAmp2 = 0.0 Then
                    AFG.SendQuery("SOURce2:amp? max", ReadBuffer)
                    MaxAmp2 = Val(ReadBuffer)
                    AFG.delay(100)
                    AFG.SendQuery("SOURce2:amp? min", ReadBuffer)
                    MinAmp2 = Val(ReadBuffer)
                    AFG.delay(100)
                End If
            End If
        Catch ex As Exception
            ' Resetting the maximum to 0.0 marks the limits unloaded, even if the maximum query
            ' succeeded before a later step threw. The next call then re-queries both values, and
            ' callers that test for 0.0 skip sending.
            If SelectChannel = "SOUR1:" Then MaxAmp1 = 0.0 Else MaxAmp2 = 0.0
            ' The error is shown here and not rethrown, so the caller continues normally and must
            ' check the maximum itself.
            MsgBox("Connected Error!", MsgBoxStyle.OkOnly, "Error")
        End Try
    End Sub

End Class
