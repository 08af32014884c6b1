' Command side of the arbitrary waveform editor's MDI parent: the menu and toolbar handlers that
' open and save CSV curve files, create numbered Form1 child windows, pan the active child's view,
' keep the drawing tools exclusive, start standard waveforms through dlgWaveformSetting, mirror
' undo/redo enablement, and print. Almost every editing handler first returns when no MDI child is
' active, then acts on the shared ActiveForm1 reference. m_ChildFormNumber, FileFolder and the
' copy buffer are shared by all windows. Load disables parts of MDIParentForm, opens the first
' window and then reads saved settings; FormClosing enables those parts again.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.IO.Directory
Imports System.IO.Path
Imports System.Drawing.Printing
Partial Public Class mdiMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Docked-top panel that holds the four tool strips joined in the constructor, so they share
    ''' one band under the menu.
    ''' </summary>
    Friend TopTSPanel As New System.Windows.Forms.ToolStripPanel
    ''' <summary>
    ''' Kept as a field, so the same dialog instance is reused for every save.
    ''' </summary>
    Friend SaveFileDialog As New System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' Chooses between the English and Chinese message strings in the open and save handlers.
    ''' </summary>
    Public IsEnglish As Boolean = True
    Public PageMargin As New Margins
    Public PageLandscape As Boolean = True
    ''' <summary>
    ''' Read by ShowNewForm to decide between the AFG selection dialog and opening a child form
    ''' directly.
    ''' </summary>
    Public ShowSelectAFGOnNew As Boolean = True
    Public MaxAmp1 As Single = 0
    Public MinAmp1 As Single = 0
    Public MaxAmp2 As Single = 0
    Public MinAmp2 As Single = 0

    ''' <summary>
    ''' Gridline flags and spacings are given fixed defaults here and are replaced by the saved
    ''' values in mdiMain_Load.
    ''' </summary>
    Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        ' Mono sizes a ToolStripTextBox to its text alone, so each status box is given a minimum
        ' width of 50 pixels, as most of them are designed.
        For Each Item As ToolStripItem In SelectedToolStrip.Items
            If TypeOf Item Is ToolStripTextBox Then CType(Item, ToolStripTextBox).TextBox.MinimumSize = New Size(50, 0)
        Next
        ' Each default keeps ten sub-divisions per major one: X 100000 over 10000, Y 0.2 over
        ' 0.02.
        XGridlineAuto = True
        YGridlineAuto = True
        XSubGridlineVisible = True
        XGridlineVisible = True
        YSubGridlineVisible = True
        YGridlineVisible = True
        XGridlineSpacing = 100000
        XSubGridlineSpacing = 10000
        YGridlineSpacing = 0.2
        YSubGridlineSpacing = 0.02

        ' MenuStrip1 is added after the panel, and WinForms docks controls in reverse z-order, so
        ' the menu sits above the tool strips.
        TopTSPanel.Dock = DockStyle.Top
        TopTSPanel.Join(WaveFormToolsToolStrip)
        TopTSPanel.Join(ToolStrip1)
        TopTSPanel.Join(FileToolStrip)
        TopTSPanel.Join(EditToolStrip)
        Me.Controls.Add(TopTSPanel)
        Me.Controls.Add(MenuStrip1)
    End Sub
    Public Sub ShowNewForm(ByVal sender As Object, ByVal e As EventArgs) Handles NewToolStripMenuItem.Click, NewToolStripButton.Click
        ' When ShowSelectAFGOnNew is set, a new window first goes through the dlgSelectAFG dialog.
        ' Otherwise a child form opens directly.
        If ShowSelectAFGOnNew Then
            ' Shown modeless, so this handler returns at once; setting Owner keeps the dialog in
            ' front of this form.
            dlgSelectAFG.Show()
            dlgSelectAFG.Owner = Me
            dlgSelectAFG.Focus()
        Else
            ShowNewActiveForm()
        End If

    End Sub
    ''' <summary>
    ''' Creates a Form1 as an MDI child and passes ShowSample to its ShowSampleRae flag.
    ''' m_ChildFormNumber is also advanced by OpenFile, so titles keep counting across both paths:
    ''' after two windows, the next is "Wave Form 3". DoEvents lets the child finish showing before
    ''' the caller goes on. Any exception, whatever its cause, is shown as the same out-of-memory
    ''' message.
    ''' </summary>
    Public Sub ShowNewActiveForm(Optional ByVal ShowSample As Boolean = True)
        Try
            Dim ChildForm As New Form1
            ChildForm.MdiParent = Me
            m_ChildFormNumber += 1
            ChildForm.Text = "Wave Form " & m_ChildFormNumber
            ChildForm.ShowSampleRae = ShowSample
            ChildForm.Show()
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            MsgBox("Out Of Memory Exception", MsgBoxStyle.OkOnly, "Error")

        End Try
    End Sub
    ''' <summary>
    ''' Reads a CSV curve into Pts, then asks whether to use a new window or to paste into
    ''' ActiveForm1. A new window takes its sample rate and length from the values read with the
    ''' file. Every failure is reported as the out-of-memory message.
    ''' </summary>
    Private Sub OpenFile(ByVal sender As Object, ByVal e As EventArgs) Handles OpenToolStripMenuItem.Click, OpenToolStripButton.Click
        Dim FileName As String
        Dim StrLanguage As String

        Dim OpenFileDialog As New OpenFileDialog()
        Dim Pts() As Double
        Try
            OpenFileDialog.InitialDirectory = FileFolder
            OpenFileDialog.Filter = "Curve File (*.csv)|*.csv"
            If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                FileName = OpenFileDialog.FileName
                ' Remembering the folder makes the next open or save dialog start where this file
                ' was.
                FileFolder = My.Computer.FileSystem.GetParentPath(FileName)
                ' The rest runs only when ReadArbFile returns True; SRate, WaveLength, WaveStart
                ' and Pts are used after this call.
                If ReadArbFile(FileName, Pts) Then
                    If IsEnglish Then
                        StrLanguage = "Do you want to open a new window?"
                    Else
                        StrLanguage = "开启一个新窗口？"
                    End If
                    If MsgBox(StrLanguage, MsgBoxStyle.YesNo, Nothing) = MsgBoxResult.Yes Then
                        ' SampRateMax is scaled by 10^6 before the comparison, so a SampRateMax of
                        ' 10 allows SRate up to 10,000,000. Only the new-window path is checked;
                        ' the paste branch below has no such limit.
                        If SRate > SampRateMax * 10 ^ 6 Or WaveLength > DefaultPoints Then
                            If IsEnglish Then
                                StrLanguage = "sample rate OR length too long,please select again"
                            Else
                                StrLanguage = "采样率或者长度太大，请重新选择"
                            End If
                            MsgBox(StrLanguage, MsgBoxStyle.OkOnly, Nothing)
                            Exit Sub
                        End If
                        Dim ChildForm As New Form1
                        ChildForm.MdiParent = Me
                        m_ChildFormNumber += 1
                        ChildForm.Text = "Wave Form " & m_ChildFormNumber
                        ' The sample rate comes from the file, so the new child skips both the AFG
                        ' selection and the sample-rate prompt.
                        ChildForm.ShowSelectAFG = False
                        ChildForm.ShowSampleRae = False
                        ChildForm.SampleRate = SRate
                        ChildForm.Show()
                        ' The title is replaced by the file name after Show, so the numbered title
                        ' only advances the counter.
                        ChildForm.Text = My.Computer.FileSystem.GetName(FileName)

                        ActiveFormToolStripLabel.Text = ChildForm.Text
                        ' EndPosition is the last sample index: WaveStart 0 with WaveLength 1000
                        ' gives 999, and the insert point is placed there.
                        ChildForm.EndPosition = WaveStart + WaveLength - 1
                        ChildForm.InsertPosition = ChildForm.EndPosition
                        ' Copies all of Pts into the child's buffer from index 0, so the child's
                        ' Pts must be at least as long; otherwise the exception falls to the catch
                        ' below.
                        Array.Copy(Pts, 0, ChildForm.Pts, 0, Pts.Length)
                        ' Keeps the visible width at least 8 samples: an EndPosition of 5 gives
                        ' width 8, and 999 gives width 999.
                        If ChildForm.EndPosition > 8 Then
                            ChildForm.EditWidth = ChildForm.EndPosition
                        Else
                            ChildForm.EditWidth = 8
                        End If

                        ' Drawn first, then saved, so the loaded wave becomes the child's first
                        ' undo state.
                        ChildForm.RedrawForm(True)
                        ChildForm.SaveToUndo()
                    Else
                        ' Answering No pastes the file's points into the current window through
                        ' the same PasteWave path as the Paste command.
                        ActiveForm1.PasteWave(Pts, True)
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("Out Of Memory Exception", MsgBoxStyle.OkOnly, "Error")

        End Try
    End Sub

    ' Save As WaveForm to File.
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click, SaveToolStripMenuItem.Click, SaveToolStripButton.Click
        ' Handles Save As, Save and the Save button alike, so every save prompts for a file name.
        ' It writes the selection when one exists and otherwise the whole wave from 0 to
        ' EndPosition.
        Dim StrLanguage, StrSelect As String
        Dim FileName As String
        Dim SelectStart, SelectEnd, ZeroStart As Long
        Dim IsSelect As Boolean = False

        If ActiveMdiChild Is Nothing Then
            Return
        End If
        ' A selection exists when its X start and end differ; ZeroStart is 0 in both branches.
        If ActiveForm1.SelectStartX <> ActiveForm1.SelectEndX Then
            SelectStart = ActiveForm1.SelectStartX
            SelectEnd = ActiveForm1.SelectEndX
            ZeroStart = 0
            IsSelect = True
        Else
            SelectStart = 0
            SelectEnd = ActiveForm1.EndPosition
            ZeroStart = 0
            IsSelect = False
        End If
        With SaveFileDialog
            .InitialDirectory = FileFolder
            .Filter = "Curve File (*.csv)|*.csv"
            ' With RestoreDirectory off, the process's current directory follows the folder picked
            ' in the dialog.
            .RestoreDirectory = False
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                FileName = SaveFileDialog.FileName
                FileFolder = My.Computer.FileSystem.GetParentPath(FileName)
                'Save Arbfile 
                WriteToArbFile(FileName, ActiveForm1.Pts, SelectStart, SelectEnd, ZeroStart)
                ' The window is renamed to the saved file even when only a selection was written.
                ActiveForm1.Text = My.Computer.FileSystem.GetName(FileName)
                ActiveFormToolStripLabel.Text = ActiveForm1.Text
                If IsSelect Then
                    If IsEnglish Then

                        ' The reported length is inclusive: a selection from 100 to 199 is shown
                        ' as start 100, length 100.
                        StrSelect = "The selection is saved to " & Chr(34) + FileName + Chr(34) + "." + vbCrLf + _
                        "Selection" + Chr(9) + Chr(9) + "start:" + CStr(SelectStart) + vbCrLf + _
                        Chr(9) + Chr(9) + "length:" + CStr((SelectEnd - SelectStart + 1)) & vbCrLf
                    Else
                        StrSelect = "文件保存在" + Chr(34) + FileName + Chr(34) + "." + vbCrLf + _
                            "文件" + Chr(9) + Chr(9) + "起始点：" + CStr(SelectStart) + vbCrLf + _
                            Chr(9) + Chr(9) + "长度：" + CStr(SelectEnd - SelectStart + 1) & vbCrLf
                    End If
                    MsgBox(StrSelect, MsgBoxStyle.OkOnly, Nothing)
                Else
                    If IsEnglish Then
                        StrLanguage = "The wave is saved to "
                    Else
                        StrLanguage = "波形保存于："
                    End If
                    MsgBox(StrLanguage & Chr(34) & FileName & Chr(34) + ".", MsgBoxStyle.OkOnly, Nothing)
                End If
            End If
        End With

    End Sub

    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Application.Exit raises FormClosing on open forms, so mdiMain_FormClosing still enables
    ''' MDIParentForm's controls again.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        System.Windows.Forms.Application.Exit()
    End Sub

    ''' <summary>
    ''' Reads the menu item's Checked state after the click; only ToolStrip1 is toggled, not the
    ''' other joined strips.
    ''' </summary>
    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click

        ToolStrip1.Visible = Me.ToolBarToolStripMenuItem.Checked

    End Sub

    ''' <summary>
    ''' Uses CheckedChanged rather than Click, so the strip also follows changes to Checked made in
    ''' code.
    ''' </summary>
    Private Sub WaveFormToolsToolStripMenuItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WaveFormToolsToolStripMenuItem.CheckedChanged
        WaveFormToolsToolStrip.Visible = WaveFormToolsToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' SelectedToolStrip is the strip used as the status bar; this item shows or hides it.
    ''' </summary>
    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        SelectedToolStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CascadeToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileVerticalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    ''' <summary>
    ''' MdiChildren returns an array, so closing children while looping does not change the
    ''' collection being walked.
    ''' </summary>
    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseAllToolStripMenuItem.Click
        ' Close all child forms of the parent.
        For Each ChildForm As Form In Me.MdiChildren
            ChildForm.Close()
        Next
    End Sub


    Private Sub mdiMain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click


    End Sub

    ''' <summary>
    ''' Undoes the disabling done in mdiMain_Load, giving MDIParentForm back its tabs and file strip
    ''' when this editor closes.
    ''' </summary>
    Private Sub mdiMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        MDIParentForm.TabControl1.Enabled = True
        MDIParentForm.TabControl2.Enabled = True
        MDIParentForm.FileToolStrip.Enabled = True
    End Sub

    ''' <summary>
    ''' While the editor is open, MDIParentForm's tab controls and file strip are disabled;
    ''' FormClosing restores them.
    ''' </summary>
    Private Sub mdiMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MDIParentForm.TabControl1.Enabled = False
        MDIParentForm.TabControl2.Enabled = False
        MDIParentForm.FileToolStrip.Enabled = False
        Me.Text = "Arbitrary Waveform Editing Software (Ver:" & My.Application.Info.Version.ToString & ")"
        ' Form1 and dlgWaveformSetting scale to Form1's designed size, so it is set before the first Form1.
        DefaultFormSize = New Size(784, 564)
        ' FileFolder and the grid settings are loaded only after this call, so anything the first
        ' window reads from them at creation sees the constructor's defaults.
        ShowNewForm(Nothing, Nothing)
        FileFolder = My.Settings.ArbFileFolder
        ' Falls back to My Documents when the saved folder no longer exists or was never set.
        If Not My.Computer.FileSystem.DirectoryExists(FileFolder) Then
            FileFolder = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If
        XGridlineAuto = My.Settings.XGridlineAuto
        XGridlineVisible = My.Settings.XGridlineVisible
        XSubGridlineVisible = My.Settings.XSubGridlineVisible
        XGridlineSpacing = My.Settings.XGridlineSpacing
        XSubGridlineSpacing = My.Settings.XSubGridlineSpacing
        YGridlineAuto = My.Settings.YGridlineAuto
        YGridlineVisible = My.Settings.YGridlineVisible
        YSubGridlineVisible = My.Settings.YSubGridlineVisible
        YGridlineSpacing = My.Settings.YGridlineSpacing
        YSubGridlineSpacing = My.Settings.YSubGridlineSpacing
        GridBackgroundColor = My.Settings.BackgroundColor
        GridPrimaryColor = My.Settings.PrimaryColor
        GridSecondaryColor = My.Settings.SecondaryColor
        ActiveForm1.SampleRate = ARB1.ARBRate
        ' The interface is always set to USB at start-up, whatever was used before.
        SelectedInterface = "USB"
        SetSelectedInterface(SelectedInterface)

    End Sub

    ''' <summary>
    ''' Zooms to the selection only when it has positive width and height; a selection of zero
    ''' height, such as a flat drag, gives a plain ZoomIn step.
    ''' </summary>
    Private Sub ZoomInToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomInToolStripMenuItem.Click, ZoomInToolStripButton.Click
        If ActiveMdiChild Is Nothing Then
            Return
        End If
        If ActiveForm1.SelectEndX - ActiveForm1.SelectStartX > 0 And ActiveForm1.SelectEndY - ActiveForm1.SelectStartY > 0 Then
            ActiveForm1.ZoomToSelect()
        Else
            ActiveForm1.ZoomIn()
        End If
    End Sub

    Private Sub ViewAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewAllToolStripMenuItem.Click, ViewAllToolStripButton.Click
        If ActiveMdiChild Is Nothing Then
            Return
        End If
        ActiveForm1.ViewAll()
    End Sub

    Private Sub ZoomOutToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripMenuItem.Click, ZoomOutToolStripButton.Click
        If ActiveMdiChild Is Nothing Then
            Return
        End If
        ActiveForm1.ZoomOut()
    End Sub

    ''' <summary>
    ''' Pans the view left by one X division, clamped at sample 0, and keeps it ten divisions wide.
    ''' With EditLeft 500 and EditXDiv 1000, EditLeft goes to -500 and is clamped to 0, giving width
    ''' 10000. The Name check limits the cast to Form1 children, and SaveToUndo records the new
    ''' view.
    ''' </summary>
    Private Sub LeftToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftToolStripButton.Click, LeftToolStripMenuItem.Click
        If ActiveMdiChild Is Nothing Then
            Return
        End If
        If ActiveMdiChild.Name = "Form1" Then
            ActiveForm1 = CType(ActiveMdiChild, Form1)
            ActiveForm1.EditLeft = ActiveForm1.EditLeft - ActiveForm1.EditXDiv
            If ActiveForm1.EditLeft < 0 Then
                ActiveForm1.EditLeft = 0
            End If
            ActiveForm1.EditWidth = ActiveForm1.EditXDiv * 10
            ActiveForm1.SaveToUndo()
            ActiveForm1.RedrawForm(True)
        End If
    End Sub

    ''' <summary>
    ''' Pans right by one division while keeping the right edge within DefaultPoints. With
    ''' DefaultPoints 10000, EditXDiv 500 and EditLeft 5200, the new left is 5700; 5700 + 5000
    ''' exceeds 10000, so it is clamped to 5000.
    ''' </summary>
    Private Sub RightToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightToolStripButton.Click, RightToolStripMenuItem.Click
        If ActiveMdiChild Is Nothing Then
            Return
        End If
        If ActiveMdiChild.Name = "Form1" Then
            ActiveForm1 = CType(ActiveMdiChild, Form1)
            ActiveForm1.EditLeft = ActiveForm1.EditLeft + ActiveForm1.EditXDiv
            If ActiveForm1.EditLeft + 10 * ActiveForm1.EditXDiv > DefaultPoints Then
                ActiveForm1.EditLeft = DefaultPoints - 10 * ActiveForm1.EditXDiv
            End If
            ActiveForm1.EditWidth = ActiveForm1.EditXDiv * 10
            ActiveForm1.SaveToUndo()
            ActiveForm1.RedrawForm(True)
        End If
    End Sub

    ''' <summary>
    ''' Raises the view by one Y division and keeps it eight divisions tall, within ±DefaultVpp.
    ''' With DefaultVpp 10 and EditYDiv 2, a top of 9 becomes 11 and is clamped to 10, leaving a
    ''' bottom of -6. If eight divisions span more than 2×DefaultVpp, the second clamp runs last and
    ''' wins.
    ''' </summary>
    Private Sub UpToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpToolStripButton.Click, UpToolStripMenuItem.Click
        If ActiveMdiChild Is Nothing Then
            Return
        End If
        If ActiveMdiChild.Name = "Form1" Then
            ActiveForm1 = CType(ActiveMdiChild, Form1)
            ActiveForm1.EditTop = ActiveForm1.EditTop + ActiveForm1.EditYDiv
            If ActiveForm1.EditTop > DefaultVpp Then
                ActiveForm1.EditTop = DefaultVpp
            End If
            If ActiveForm1.EditTop - 8 * ActiveForm1.EditYDiv < -DefaultVpp Then
                ActiveForm1.EditTop = ActiveForm1.EditYDiv * 8 - DefaultVpp
            End If
            ActiveForm1.EditHeight = ActiveForm1.EditYDiv * 8
            ActiveForm1.SaveToUndo()
            ActiveForm1.RedrawForm(True)
        End If
    End Sub

    ''' <summary>
    ''' Lowers the view by one Y division, using the same two clamps as Up. With DefaultVpp 10 and
    ''' EditYDiv 2, a top of 7 becomes 5; its bottom, -11, is below -10, so the top is set to 16 -
    ''' 10 = 6.
    ''' </summary>
    Private Sub DownToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownToolStripButton.Click, DownToolStripMenuItem.Click
        If ActiveMdiChild Is Nothing Then
            Return
        End If
        If ActiveMdiChild.Name = "Form1" Then
            ActiveForm1 = CType(ActiveMdiChild, Form1)
            ActiveForm1.EditTop = ActiveForm1.EditTop - ActiveForm1.EditYDiv
            If ActiveForm1.EditTop > DefaultVpp Then
                ActiveForm1.EditTop = DefaultVpp
            End If
            If ActiveForm1.EditTop - 8 * ActiveForm1.EditYDiv < -DefaultVpp Then
                ActiveForm1.EditTop = ActiveForm1.EditYDiv * 8 - DefaultVpp
            End If
            ActiveForm1.EditHeight = ActiveForm1.EditYDiv * 8
            ActiveForm1.SaveToUndo()
            ActiveForm1.RedrawForm(True)
        End If
    End Sub

    ''' <summary>
    ''' Cursor and Hand are exclusive picks, while Pen and Line toggle and fall back to Cursor when
    ''' turned off. Each menu item and its button are always set together, so either one shows the
    ''' state.
    ''' </summary>
    Private Sub CursorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CursorToolStripMenuItem.Click, CursorToolStripButton.Click
        CursorToolStripMenuItem.Checked = True
        CursorToolStripButton.Checked = True
        HandToolStripMenuItem.Checked = False
        HandToolStripButton.Checked = False
        PenToolStripMenuItem.Checked = False
        LineToolStripMenuItem.Checked = False
        PenToolStripButton.Checked = False
        LineToolStripButton.Checked = False
    End Sub

    Private Sub HandToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HandToolStripMenuItem.Click, HandToolStripButton.Click
        HandToolStripMenuItem.Checked = True
        HandToolStripButton.Checked = True
        CursorToolStripMenuItem.Checked = False
        CursorToolStripButton.Checked = False
        PenToolStripMenuItem.Checked = False
        LineToolStripMenuItem.Checked = False
        PenToolStripButton.Checked = False
        LineToolStripButton.Checked = False
    End Sub

    Private Sub LineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineToolStripMenuItem.Click, LineToolStripButton.Click
        ' The new state comes from the button's Checked, which these handlers keep equal to the
        ' menu item's, so clicking either one toggles the pair.
        Dim IsChecked As Boolean = Not LineToolStripButton.Checked
        LineToolStripMenuItem.Checked = IsChecked
        LineToolStripButton.Checked = IsChecked
        If IsChecked Then
            CursorToolStripMenuItem.Checked = False
            CursorToolStripButton.Checked = False
        Else
            CursorToolStripMenuItem.Checked = True
            CursorToolStripButton.Checked = True
        End If
        PenToolStripMenuItem.Checked = False
        PenToolStripButton.Checked = False
        HandToolStripMenuItem.Checked = False
        HandToolStripButton.Checked = False
    End Sub

    Private Sub PenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PenToolStripMenuItem.Click, PenToolStripButton.Click
        Dim IsChecked As Boolean = Not PenToolStripButton.Checked
        PenToolStripMenuItem.Checked = IsChecked
        PenToolStripButton.Checked = IsChecked
        If IsChecked Then
            CursorToolStripMenuItem.Checked = False
            CursorToolStripButton.Checked = False
        Else
            CursorToolStripMenuItem.Checked = True
            CursorToolStripButton.Checked = True
        End If
        LineToolStripMenuItem.Checked = False
        LineToolStripButton.Checked = False
        HandToolStripMenuItem.Checked = False
        HandToolStripButton.Checked = False
    End Sub

    ''' <summary>
    ''' Each waveform command preselects its entry in cboWaveform by index (0 here, up to 10 for DC)
    ''' and opens dlgWaveformSetting modally, owned by this form.
    ''' </summary>
    Private Sub SineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SineToolStripMenuItem.Click, SineToolStripButton.Click
        dlgWaveformSetting.cboWaveform.SelectedIndex = 0
        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    Private Sub TriangleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TriangleToolStripMenuItem.Click, TriangleToolStripButton.Click
        dlgWaveformSetting.cboWaveform.SelectedIndex = 1
        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    Private Sub SquareToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SquareToolStripMenuItem.Click, SquareToolStripButton.Click
        dlgWaveformSetting.cboWaveform.SelectedIndex = 2
        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    Private Sub RampToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RampToolStripMenuItem.Click, RampToolStripButton.Click
        dlgWaveformSetting.cboWaveform.SelectedIndex = 3
        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    Private Sub SincToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SincToolStripMenuItem.Click, SincToolStripButton.Click
        dlgWaveformSetting.cboWaveform.SelectedIndex = 4
        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    Private Sub ExpRiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpRiseToolStripMenuItem.Click, ExpRiseToolStripButton.Click
        dlgWaveformSetting.cboWaveform.SelectedIndex = 5
        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    Private Sub ExpFallToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpFallToolStripMenuItem.Click, ExpFallToolStripButton.Click
        dlgWaveformSetting.cboWaveform.SelectedIndex = 6
        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    Private Sub NormalNoiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NormalNoiseToolStripMenuItem.Click, NoiseToolStripButton.Click
        dlgWaveformSetting.cboWaveform.SelectedIndex = 7
        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Gaussian and Rayleigh noise have menu items only; no toolbar button is wired to them.
    ''' </summary>
    Private Sub GaussianNoiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GaussianNoiseToolStripMenuItem.Click
        dlgWaveformSetting.cboWaveform.SelectedIndex = 8
        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    Private Sub RayleighNoiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RayleighNoiseToolStripMenuItem.Click
        dlgWaveformSetting.cboWaveform.SelectedIndex = 9
        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    Private Sub DCToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCToolStripMenuItem.Click, DCToolStripButton.Click
        dlgWaveformSetting.cboWaveform.SelectedIndex = 10
        dlgWaveformSetting.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Edit commands return when no MDI child is active and otherwise forward to ActiveForm1.
    ''' </summary>
    Private Sub ClearToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearAllToolStripMenuItem.Click, ClearToolStripButton.Click
        If ActiveMdiChild Is Nothing Then
            Return
        End If
        ActiveForm1.ClearWave()
    End Sub

    Private Sub CutToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click, CutToolStripButton.Click
        If ActiveMdiChild Is Nothing Then
            Return
        End If
        ActiveForm1.CutWave(True)
    End Sub

    ''' <summary>
    ''' Each undo/redo button and menu item mirror each other's Enabled state. The inequality check
    ''' stops as soon as the pair match, so the two EnabledChanged handlers cannot keep triggering
    ''' each other.
    ''' </summary>
    Private Sub UndoToolStripButton_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripButton.EnabledChanged
        If UndoToolStripButton.Enabled <> UndoToolStripMenuItem.Enabled Then
            UndoToolStripMenuItem.Enabled = UndoToolStripButton.Enabled
        End If
    End Sub

    Private Sub UndoToolStripMenuItem_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.EnabledChanged
        If UndoToolStripButton.Enabled <> UndoToolStripMenuItem.Enabled Then
            UndoToolStripButton.Enabled = UndoToolStripMenuItem.Enabled
        End If
    End Sub

    Private Sub RedoToolStripButton_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripButton.EnabledChanged
        If RedoToolStripButton.Enabled <> RedoToolStripMenuItem.Enabled Then
            RedoToolStripMenuItem.Enabled = RedoToolStripButton.Enabled
        End If
    End Sub

    Private Sub RedoToolStripMenuItem_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripMenuItem.EnabledChanged
        If RedoToolStripButton.Enabled <> RedoToolStripMenuItem.Enabled Then
            RedoToolStripButton.Enabled = RedoToolStripMenuItem.Enabled
        End If
    End Sub

    Private Sub PastToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click, PastToolStripButton.Click
        If ActiveMdiChild Is Nothing Then
            Return
        End If
        ' Pastes from CopyPts, a buffer held outside the child forms, so a wave copied in one
        ' window can be pasted into another.
        ActiveForm1.PasteWave(CopyPts, True)
    End Sub

    Private Sub CopyToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click, CopyToolStripButton.Click
        If ActiveMdiChild Is Nothing Then
            Return
        End If
        ActiveForm1.CopyWave()
    End Sub

    Private Sub UndoToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.Click, UndoToolStripButton.Click
        If ActiveMdiChild Is Nothing Then
            Return
        End If
        ActiveForm1.UndoWave()
    End Sub

    Private Sub RedoToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripMenuItem.Click, RedoToolStripButton.Click
        If ActiveMdiChild Is Nothing Then
            Return
        End If
        ActiveForm1.RedoWave()
    End Sub

    ''' <summary>
    ''' Prints only when the dialog returns OK and the chosen printer settings are valid.
    ''' StandardPrintController replaces the default controller, so no print-progress dialog is
    ''' shown.
    ''' </summary>
    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click, PrintToolStripButton.Click
        If ActiveMdiChild Is Nothing Then
            Return
        End If
        PrintDialog1.Document = PrintDocument1
        PrintDialog1.AllowCurrentPage = True
        Dim Result As System.Windows.Forms.DialogResult = PrintDialog1.ShowDialog()
        If Result = System.Windows.Forms.DialogResult.OK And PrintDocument1.PrinterSettings.IsValid Then
            PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController
            PrintDocument1.Print()
        End If
    End Sub

End Class
