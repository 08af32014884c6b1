' Handles the main MDI window's menu and toolbar events. Each digital-waveform menu item
' preselects one entry in the shared waveform settings dialog and then opens it modally. The
' go-to-cursor text box and button read a point index, limit it, and look up that sample in
' ActiveForm1.Pts; TextChanged only previews the value in a label, while the button or the Enter
' key also saves an undo step and moves the cursor. The interface items share one routine that
' keeps their check marks exclusive and records the choice in SelectedInterface. The Simplified
' Chinese handler sets IsEnglish, which the model-selection handler reads, and relabels menus,
' tooltips and several dialogs.
Partial Public Class mdiMain
    Inherits System.Windows.Forms.Form


#Region "Main Menu"

    Private Sub NRZLToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NRZLToolStripMenuItem.Click
        ' The index is set before ShowDialog so the dialog opens with this entry already chosen;
        ' the encodings in this group use positions 11 through 17 in handler order, so reordering
        ' cboWaveform's items changes which waveform each menu item opens.
        dlgWaveformSetting.cboWaveform.SelectedIndex = 11   'offset is 1, ComboBox starts at 0

        ' Passing Me makes the main window the owner, and the call blocks until the dialog closes.
        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    Private Sub NRZIToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NRZIToolStripMenuItem.Click
        ' Same pattern as the handler above, one combo position further on.
        dlgWaveformSetting.cboWaveform.SelectedIndex = 12   'offset is 1, ComboBox starts at 0

        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    Private Sub BipolarAMIToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BipolarAMIToolStripMenuItem.Click
        dlgWaveformSetting.cboWaveform.SelectedIndex = 13   'offset is 1, ComboBox starts at 0

        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    Private Sub PseudoternaryToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PseudoternaryToolStripMenuItem.Click
        dlgWaveformSetting.cboWaveform.SelectedIndex = 14   'offset is 1, ComboBox starts at 0

        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    Private Sub ManchesterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ManchesterToolStripMenuItem.Click
        dlgWaveformSetting.cboWaveform.SelectedIndex = 15   'offset is 1, ComboBox starts at 0

        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    Private Sub DifferentialManchesterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DifferentialManchesterToolStripMenuItem.Click
        dlgWaveformSetting.cboWaveform.SelectedIndex = 16   'offset is 1, ComboBox starts at 0

        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    Private Sub DigitalRS232ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DigitalRS232ToolStripMenuItem.Click
        ' This is the last of the preset positions (17) used by this group of handlers.
        dlgWaveformSetting.cboWaveform.SelectedIndex = 17   'offset is 1, ComboBox starts at 0

        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Moves the active child's cursor to the point index typed in the toolbar box, after recording
    ''' an undo step.
    ''' </summary>
    Private Sub GoToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GoToolStripButton.Click
        Dim lGotoPoint As Long
        Dim dY As Long

        ' With no MDI child open there is no waveform to move a cursor on, so the click is
        ' ignored.
        If Me.ActiveMdiChild Is Nothing Then Exit Sub

        ' IsNumeric rejects empty or non-numeric text, so a stray letter makes the click do
        ' nothing instead of failing in Double.Parse.
        If Not IsNumeric(GotoCursorToolStripTextBox.Text) Then Exit Sub

        ' Str puts a leading space before a non-negative number, so the limit is one more than
        ' DefaultPoints' digit count; with DefaultPoints 4096, Str gives " 4096" (5 characters),
        ' and typing "123456" (6) replaces the text with 4096. Changing Text also raises
        ' TextChanged, which refreshes the label.
        If GotoCursorToolStripTextBox.Text.Length > Str(DefaultPoints).Length Then
            GotoCursorToolStripTextBox.Text = DefaultPoints
        End If
        ' NumberStyles.Any accepts signs, decimals and group separators, and CInt then rounds half
        ' to even, so "12.5" becomes 12 and "13.5" becomes 14.
        lGotoPoint = CInt(Double.Parse(GotoCursorToolStripTextBox.Text, System.Globalization.NumberStyles.Any))

        ' Keeps the index within 0 to DefaultPoints, so -5 becomes 0 and any value above
        ' DefaultPoints becomes DefaultPoints.
        If lGotoPoint > DefaultPoints Then lGotoPoint = DefaultPoints
        If lGotoPoint < 0 Then lGotoPoint = 0

        dY = ActiveForm1.Pts(CInt(lGotoPoint))
        ' Zero decimals with grouping forced on, so a sample of 12345 shows as "12,345" in a
        ' culture that groups with commas.
        CursorVerticalValueToolStripLabel.Text = FormatNumber(dY, 0, TriState.UseDefault, TriState.UseDefault, TriState.True)

        ' The undo snapshot is taken before GotoCursor changes anything, so an undo returns to the
        ' state before the move.
        Call ActiveForm1.SaveToUndo()
        Call ActiveForm1.GotoCursor(lGotoPoint, dY)
    End Sub

    Private Sub GotoCursorToolStripTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles GotoCursorToolStripTextBox.KeyPress
        If Me.ActiveMdiChild Is Nothing Then Exit Sub

        ' Chr(13) is Enter; it runs the same path as the Go button, whose handler ignores its
        ' sender and event arguments, so passing Nothing is harmless.
        If e.KeyChar = Chr(13) Then
            GoToolStripButton_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Previews the sample at the typed index while the user types, without moving the cursor or
    ''' touching undo.
    ''' </summary>
    Private Sub GotoCursorToolStripTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GotoCursorToolStripTextBox.TextChanged
        Dim lGotoPoint As Long

        If Me.ActiveMdiChild Is Nothing Then Exit Sub

        If IsNumeric(GotoCursorToolStripTextBox.Text) Then
            ' Same length limit as the Go button. Reassigning Text raises this handler again, but
            ' the new text has no leading space and is one character shorter than the limit, so it
            ' is not replaced a second time.
            If GotoCursorToolStripTextBox.Text.Length > Str(DefaultPoints).Length Then
                GotoCursorToolStripTextBox.Text = DefaultPoints
            End If
            lGotoPoint = CInt(Double.Parse(GotoCursorToolStripTextBox.Text, System.Globalization.NumberStyles.Any))

            ' Unlike the Go button, this does not limit the index; an index outside Pts' bounds
            ' simply leaves the label showing its previous value.
            If lGotoPoint >= 0 And lGotoPoint <= UBound(ActiveForm1.Pts) Then
                CursorVerticalValueToolStripLabel.Text = FormatNumber(ActiveForm1.Pts(CInt(lGotoPoint)), 0, TriState.UseDefault, TriState.UseDefault, TriState.True)
            End If
        End If
    End Sub

    Private Sub GPIBToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GPIBToolStripMenuItem.Click
        SetSelectedInterface("GPIB")
    End Sub

    Private Sub RS232ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RS232ToolStripMenuItem.Click
        SetSelectedInterface("RS232")
    End Sub

    Private Sub USBToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles USBToolStripMenuItem.Click
        SetSelectedInterface("USB")
    End Sub


    ''' <summary>
    ''' UCase makes the match case-insensitive; a name other than RS232, GPIB or USB matches no case
    ''' and leaves both the check marks and SelectedInterface unchanged.
    ''' </summary>
    Private Sub SetSelectedInterface(ByVal sInterface As String)
        Select Case UCase(sInterface)
            Case "RS232"
                ' Every case sets all three Checked flags, so exactly one interface item stays
                ' checked after any recognised call.
                Me.GPIBToolStripMenuItem.Checked = False
                Me.RS232ToolStripMenuItem.Checked = True
                Me.USBToolStripMenuItem.Checked = False
                SelectedInterface = "RS232"
            Case "GPIB"
                Me.GPIBToolStripMenuItem.Checked = True
                Me.RS232ToolStripMenuItem.Checked = False
                Me.USBToolStripMenuItem.Checked = False
                SelectedInterface = "GPIB"
            Case "USB"
                Me.GPIBToolStripMenuItem.Checked = False
                Me.RS232ToolStripMenuItem.Checked = False
                Me.USBToolStripMenuItem.Checked = True
                SelectedInterface = "USB"
        End Select

    End Sub


    Private Sub ResponseWithGDSToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub SelectedXLengthToolStripTextBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectedXLengthToolStripTextBox.Click

    End Sub

    Private Sub SetupToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SetupToolStripButton.Click, OptionsToolStripMenuItem.Click

    End Sub

    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContentsToolStripMenuItem.Click
        ' Application.StartupPath has no trailing separator, so the backslash is added here to
        ' find Help.chm next to the executable.
        Help.ShowHelp(Me, Application.StartupPath & "\Help.chm")
    End Sub

    ''' <summary>
    ''' Enables or disables one fixed set of 19 toolbars and menu items together, according to
    ''' FEnable.
    ''' </summary>
    Public Sub GDSNoUseFunEnable(ByVal FEnable As Boolean)
        If FEnable Then
            ' Both branches list the same controls, so any control added to one branch must be
            ' added to the other for the toggle to stay symmetric.
            Me.ToolStrip1.Enabled = True
            Me.WaveFormToolsToolStrip.Enabled = True
            Me.FileToolStrip.Enabled = True
            Me.EditToolStrip.Enabled = True
            Me.SelectedToolStrip.Enabled = True
            Me.SetupToolStripMenuItem.Enabled = True
            Me.ToolStripMenuItem1.Enabled = True
            Me.ViewMenu.Enabled = True
            Me.WaveformMenu.Enabled = True
            Me.EditMenu.Enabled = True
            Me.NewToolStripMenuItem.Enabled = True
            Me.OpenToolStripMenuItem.Enabled = True
            Me.SaveToolStripMenuItem.Enabled = True
            Me.SaveAsToolStripMenuItem.Enabled = True
            Me.ImportAFGToolStripMenuItem.Enabled = True
            Me.SendOutToolStripMenuItem.Enabled = True
            Me.PrintToolStripMenuItem.Enabled = True
            Me.PrintPreviewToolStripMenuItem.Enabled = True
            Me.PrintSetupToolStripMenuItem.Enabled = True
        Else
            Me.ToolStrip1.Enabled = False
            Me.WaveFormToolsToolStrip.Enabled = False
            Me.FileToolStrip.Enabled = False
            Me.EditToolStrip.Enabled = False
            Me.SelectedToolStrip.Enabled = False
            Me.SetupToolStripMenuItem.Enabled = False
            Me.ToolStripMenuItem1.Enabled = False
            Me.ViewMenu.Enabled = False
            Me.WaveformMenu.Enabled = False
            Me.EditMenu.Enabled = False
            Me.NewToolStripMenuItem.Enabled = False
            Me.OpenToolStripMenuItem.Enabled = False
            Me.SaveToolStripMenuItem.Enabled = False
            Me.SaveAsToolStripMenuItem.Enabled = False
            Me.ImportAFGToolStripMenuItem.Enabled = False
            Me.SendOutToolStripMenuItem.Enabled = False
            Me.PrintToolStripMenuItem.Enabled = False
            Me.PrintPreviewToolStripMenuItem.Enabled = False
            Me.PrintSetupToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub MachineSampleRateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MachineSampleRateToolStripMenuItem.Click
        ' Called without an owner, unlike the waveform dialog; it still blocks this handler until
        ' it closes.
        dlgSetDUTSampleRate.ShowDialog()
    End Sub

    Private Sub ToolStrip1_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked

    End Sub

    Private Sub ToolStripLabel3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripLabel3.Click

    End Sub

    Private Sub SelectedYToolStripTextBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectedYToolStripTextBox.Click

    End Sub

    Private Sub EditToolStrip_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles EditToolStrip.ItemClicked

    End Sub

    Private Sub AFG2000ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub SelectAFGToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectAFGToolStripMenuItem.Click
        Dim theMsg As String
        ' The Simplified Chinese handler sets IsEnglish to False, so False selects the Chinese
        ' message.
        If IsEnglish = False Then
            theMsg = " 切换AFG将关闭所有窗口！"
        Else
            theMsg = "Change it will be closing all FORM!"
        End If
        ' Only Yes continues; No returns with every child window left open.
        Dim msgBack As MsgBoxResult = MsgBox(theMsg, MsgBoxStyle.YesNo)
        If msgBack = MsgBoxResult.Yes Then
            ' Each open MDI child is asked to close before the model can be changed.
            For Each frm As Form In Me.MdiChildren
                frm.Close()
            Next
            ' m_ChildFormNumber goes back to 0 only after the close loop has run over every child.
            m_ChildFormNumber = 0
            ' Show is modeless, so this handler returns while the model-selection dialog is still
            ' open.
            dlgSelectAFG.Show()
        Else
            Exit Sub
        End If
    End Sub

    Private Sub FileToolStrip_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles FileToolStrip.ItemClicked

    End Sub

    Private Sub SetupToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetupToolStripMenuItem.Click

    End Sub

    Private Sub ConfigIOToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConfigIOToolStripMenuItem.Click

    End Sub
    Private Sub ChinesesimpleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChinesesimpleToolStripMenuItem.Click
        ' SelectAFGToolStripMenuItem_Click reads IsEnglish to choose its message text, so this
        ' must be set for the switch to reach that message.
        IsEnglish = False
        '菜单项
        FileMenu.Text = "文件(&F)"
        ' The letter after & becomes the Alt access key, so 新建(&N) keeps N as the mnemonic it uses
        ' in English.
        NewToolStripMenuItem.Text = "新建(&N)"
        OpenToolStripMenuItem.Text = "打开(&O)"
        SaveToolStripMenuItem.Text = "保存(&S)"
        SaveAsToolStripMenuItem.Text = "另存为(&A)"
        ImportAFGToolStripMenuItem.Text = "接收波形"
        SendOutToolStripMenuItem.Text = "发送波形"
        PrintToolStripMenuItem.Text = "打印(&P)"
        PrintPreviewToolStripMenuItem.Text = "打印预览(&V)"
        PrintSetupToolStripMenuItem.Text = "页面设置"
        ExitToolStripMenuItem.Text = "退出(&X)"

        EditMenu.Text = "编辑(&E)"
        UndoToolStripMenuItem.Text = "撤销(&U)"
        RedoToolStripMenuItem.Text = "重复(&R)"
        CutToolStripMenuItem.Text = "剪切(&T)"
        CopyToolStripMenuItem.Text = "复制(&C)"
        PasteToolStripMenuItem.Text = "粘贴(&P)"
        CursorToolStripMenuItem.Text = "游标"
        ClearAllToolStripMenuItem.Text = "清除"
        SelectAllToolStripMenuItem.Text = "全选(&A)"
        LineToolStripMenuItem.Text = "直线"
        PenToolStripMenuItem.Text = "手绘"

        WaveformMenu.Text = "波形(&R)"
        ViewMenu.Text = "视图"
        FileToolStripMenuItem.Text = "文件工具栏"
        EditToolStripMenuItem.Text = "编辑工具栏"
        ToolBarToolStripMenuItem.Text = "视图工具栏"
        WaveFormToolsToolStripMenuItem.Text = "波形工具栏"
        StatusBarToolStripMenuItem.Text = "状态工具栏"
        ZoomInToolStripMenuItem.Text = "放大"
        ZoomOutToolStripMenuItem.Text = "缩小"
        ViewSelectedToolStripMenuItem.Text = "视图选择"
        ViewAllToolStripMenuItem.Text = "全部视图 "
        LeftToolStripMenuItem.Text = "左移"
        RightToolStripMenuItem.Text = "右移"
        UpToolStripMenuItem.Text = "上移"
        DownToolStripMenuItem.Text = "下移"
        HandToolStripMenuItem.Text = "手移"
        GridlinesToolStripMenuItem.Text = "网格"
        ' This item, like the Traditional Chinese item below, keeps its English text when this
        ' handler runs.
        PeriodOrNumberToolStripMenuItem.Text = "Period or Number"
        ToolStripMenuItem1.Text = "数学"
        AddToolStripMenuItem.Text = "加法"
        SubtractToolStripMenuItem.Text = "减法"
        MultiplyToolStripMenuItem.Text = "乘法"
        AbsoluteToolStripMenuItem.Text = "绝对值"
        InvertToolStripMenuItem.Text = "转化"
        MirrorToolStripMenuItem.Text = "镜像"
        ExpandToFitToolStripMenuItem.Text = "展开"
        SetupToolStripMenuItem.Text = "安装(&S)"
        ConfigIOToolStripMenuItem.Text = "I/O配置"
        MachineSampleRateToolStripMenuItem.Text = "仪器采样率"

        ' OptionsToolStripMenuItem shares the Setup button's handler, so only its label changes
        ' here.
        ApplicatiToolStripMenuItem.Text = "应用(&A)"
        OptionsToolStripMenuItem.Text = "操作"
        SelectAFGToolStripMenuItem.Text = "选择型号"
        LangrageToolStripMenuItem.Text = "语言"
        EnglishToolStripMenuItem.Text = "英语"
        ChinesesimpleToolStripMenuItem.Text = "汉语(简体)"
        ChinesefanToolStripMenuItem.Text = "Chinese(Traditional)"

        WindowsMenu.Text = "窗口(&W)"
        CascadeToolStripMenuItem.Text = "层叠(&C)"
        TileVerticalToolStripMenuItem.Text = "垂直(&V)"
        TileHorizontalToolStripMenuItem.Text = "水平(&H)"
        CloseAllToolStripMenuItem.Text = "关闭窗口(&L)"
        ArrangeIconsToolStripMenuItem.Text = "整理图标(&A)"

        HelpMenu.Text = "帮助(&H)"
        ContentsToolStripMenuItem.Text = "目录"
        IndexToolStripMenuItem.Text = "索引(&I)"
        SearchToolStripMenuItem.Text = "查找(&S)"
        AboutToolStripMenuItem.Text = "关于(&A)"

        '相应的快捷菜单
        ZoomInToolStripButton.ToolTipText = "放大"
        ' Toolbar buttons get their Chinese text as tooltips, while the labels further down change
        ' their visible Text.
        ZoomOutToolStripButton.ToolTipText = "缩小"
        ViewAllToolStripButton.ToolTipText = "全部视图"
        LeftToolStripButton.ToolTipText = "左移"
        RightToolStripButton.ToolTipText = "右移"
        UpToolStripButton.ToolTipText = "上移"
        DownToolStripButton.ToolTipText = "下移"
        HandToolStripButton.ToolTipText = "手移"
        PenToolStripButton.ToolTipText = "手绘"
        LineToolStripButton.ToolTipText = "直线"
        SendToAFGToolStripButton.ToolTipText = "发送波形"
        ImportAFGToolStripButton.ToolTipText = "接收波形"
        SetupToolStripButton.ToolTipText = "安装"

        NewToolStripButton.ToolTipText = "新建"

        OpenToolStripButton.ToolTipText = "打开"

        SaveToolStripButton.ToolTipText = "保存"

        PrintToolStripButton.ToolTipText = "打印"

        CutToolStripButton.ToolTipText = "剪切"

        CopyToolStripButton.ToolTipText = "复制"

        PastToolStripButton.ToolTipText = "粘贴"

        UndoToolStripButton.ToolTipText = "撤销"

        RedoToolStripButton.ToolTipText = "重复"

        CursorToolStripButton.ToolTipText = "游标"

        ClearToolStripButton.ToolTipText = "清除"

        ' These labels sit beside the selection and cursor boxes that the go-to-cursor handlers
        ' above read and update.
        ToolStripLabel6.Text = "当前窗口:"
        ToolStripLabel2.Text = "水平起始点:"
        ToolStripLabel4.Text = "点数:"
        ToolStripLabel3.Text = "垂直 低:"
        ToolStripLabel5.Text = "高:"
        ViewToSelectedToolStripButton.Text = "视窗"
        SelectToolStripButton.Text = "全选:"
        ToolStripLabel7.Text = "游标坐标:"

        'dlgGridlines
        dlgGridlines.Text = "网格"
        ' The dialogs are relabelled here through their default instances, so they show Chinese
        ' text the next time they are opened from this window.
        dlgGridlines.GroupBox1.Text = "X轴"
        dlgGridlines.chkGridXAuto.Text = "自动设置"
        dlgGridlines.chkPrimaryX.Text = "主要间距"
        dlgGridlines.chkSecondaryX.Text = "次要间距"
        dlgGridlines.GroupBox2.Text = "Y轴"
        dlgGridlines.chkGridYAuto.Text = "自动设置"
        dlgGridlines.chkPrimaryY.Text = "主要间距"
        dlgGridlines.chkSecondaryY.Text = "次要间距"
        dlgGridlines.GroupBox3.Text = "颜色"
        dlgGridlines.Label3.Text = "主要网格"
        dlgGridlines.Label6.Text = "次要网格"
        dlgGridlines.Label8.Text = "背景"
        ' Confirm buttons across these dialogs all use the same Chinese label.
        dlgGridlines.OK_Button.Text = "是"
        dlgGridlines.Cancel_Button.Text = "取消"
        dlgGridlines.btnDefault.Text = "默认"
        'dlgMath
        dlgMath.Text = "波形函数"
        dlgMath.Label2.Text = "操作"
        dlgMath.chkMathSize.Text = "函数大小"
        dlgMath.chkFitAmp.Text = "放大器"
        dlgMath.btnFormMem.Text = "存储"
        dlgMath.btnFromStd.Text = "标准"
        dlgMath.OK_Button.Text = "是"
        dlgMath.Cancel_Button.Text = "取消"
        'dlgSampleRate
        dlgSampleRate.Text = "起始参数"
        dlgSampleRate.Label1.Text = "采样率:"
        dlgSampleRate.Label2.Text = "水平长度:"
        dlgSampleRate.OK_Button.Text = "是"
        'dlgSelectAFG
        dlgSelectAFG.Text = "选择AFG"
        dlgSelectAFG.Label1.Text = "选择型号："
        dlgSelectAFG.OK_Button1.Text = "是"
        'dlgSetDUTSampleRate
        dlgSetDUTSampleRate.Text = "仪器采样率"
        dlgSetDUTSampleRate.Label1.Text = "采样率："
        dlgSetDUTSampleRate.OK_Button.Text = "是"
        dlgSetDUTSampleRate.Cancel_Button.Text = "取消"
        'dlgwaveformsetting
        dlgWaveformSetting.lblWaveform.Text = "波形："
        dlgWaveformSetting.GroupBox1.Text = "参数"
        dlgWaveformSetting.grpDigitalSignal.Text = " 数字信号参数"
        dlgWaveformSetting.Label1.Text = "点数："
        dlgWaveformSetting.Label5.Text = "点参数："
        dlgWaveformSetting.lblPeriod.Text = "周期(us)："
        dlgWaveformSetting.Label4.Text = "数元周期(us)："
        dlgWaveformSetting.lblFreq.Text = "频率(Hz)："
        dlgWaveformSetting.Label6.Text = "波特率："
        dlgWaveformSetting.lblLevel.Text = "高度(高)："
        dlgWaveformSetting.lblBaudRate.Text = "波特率："
        dlgWaveformSetting.lblParity.Text = "奇偶校验："
        dlgWaveformSetting.lblOffset.Text = "高度(低)："
        dlgWaveformSetting.lblStopBit.Text = "停止位："
        dlgWaveformSetting.lblCF.Text = "中心频率："
        dlgWaveformSetting.lblCycle.Text = "个数："
        dlgWaveformSetting.lblPhase.Text = "相位(Deg)："
        dlgWaveformSetting.Label3.Text = "位数："
        dlgWaveformSetting.lblDuty.Text = "占空比："
        dlgWaveformSetting.Label2.Text = "二进制数据："
        dlgWaveformSetting.chkDistribution.Text = "分布"
        dlgWaveformSetting.lblPreview.Text = "预览："
        dlgWaveformSetting.btnOK.Text = "是"
        dlgWaveformSetting.btnCancel.Text = "取消"

        'frmSendOutProgress
        frmSendOutProgress.Label11.Text = "AFG："
        ' The progress form carries two groups of labels, for reading and for sending, and this
        ' block relabels the reading group.
        frmSendOutProgress.Label14.Text = "起始点："
        frmSendOutProgress.Label13.Text = "长度："
        frmSendOutProgress.Label10.Text = "界面："
        frmSendOutProgress.Label12.Text = "插入点："
        frmSendOutProgress.Label16.Text = "进度："
        ' The read progress text is cleared, so no status shows until a transfer writes one.
        frmSendOutProgress.lblReadProgress.Text = ""
        frmSendOutProgress.btnImport.Text = "读取"
        frmSendOutProgress.Button1.Text = "中断"
        frmSendOutProgress.btnIMCancel.Text = "取消"

        ' This block relabels the sending group on the same form.
        frmSendOutProgress.Label5.Text = "界面："
        frmSendOutProgress.Label2.Text = "插入点："
        frmSendOutProgress.Label3.Text = "长度："
        frmSendOutProgress.Label6.Text = "AFG："
        frmSendOutProgress.Label4.Text = "存储地址："
        frmSendOutProgress.Label1.Text = "进度："
        ' The send progress text is cleared in the same way as the read text above.
        frmSendOutProgress.lblProgressMsg.Text = ""
        frmSendOutProgress.btnSend.Text = "发送"
        frmSendOutProgress.btnInterrupt.Text = "中断"
        frmSendOutProgress.btnCancel.Text = "取消"
    End Sub

    Private Sub ViewSelectedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewSelectedToolStripMenuItem.Click

    End Sub



#End Region

End Class
