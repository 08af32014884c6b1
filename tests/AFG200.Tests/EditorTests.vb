''' <summary>
''' The waveform editor's own jobs, each through mdiMain's menu items and buttons, Form1 and the
''' dialogs; the modal dialogs are answered from a timer as a user would answer them.
''' </summary>
Public Class EditorTests

    ''' <summary>Opens the editor and accepts its first window's sample rate dialog.</summary>
    Private Shared Function Editor() As Form1
        ' Pump lets the shown main form and its first child window handle their pending messages,
        ' so the sample rate dialog's OK can be pressed straight through Ui.App instead of through
        ' Answer. ActiveForm1 is then expected to be the window that the accepted dialog set up.
        Ui.App.mdiMain.Show()
        Ui.Pump()
        Ui.App.dlgSampleRate.OK_Button.PerformClick()
        Return ActiveForm1
    End Function

    ''' <summary>Runs Act on the next shown modal form whose type is named TypeName.</summary>
    Private Shared Sub Answer(ByVal typeName As String, ByVal act As Action(Of Form))
        ' Modal dialogs block the calling PerformClick until they close, so Answer must be called
        ' before the click that opens the dialog. The timer then ticks inside that dialog's
        ' message loop and polls every 20 ms.
        Dim timer As New Timer With {.Interval = 20}
        AddHandler timer.Tick, Sub()
                                   ' Only a visible, modal form whose type name matches is taken,
                                   ' so the main form and the child windows are never answered by
                                   ' mistake.
                                   Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType.Name = typeName AndAlso x.Visible AndAlso x.Modal)
                                   If f Is Nothing Then Return
                                   ' The timer stops before act runs, so act runs only once. Act
                                   ' may open another modal dialog with its own Answer, as
                                   ' Calculate does through Generate, without this timer firing
                                   ' again.
                                   timer.Stop()
                                   act(f)
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Writes Values at the start of the window's wave, as an edit would leave them.</summary>
    Private Shared Sub Fill(ByVal w As Form1, ByVal values() As Double)
        ' CopyTo writes only the first values.Length points. Points past them keep whatever the
        ' window held before, so a short Fill after a long one leaves the old tail in Pts.
        values.CopyTo(w.Pts, 0)
        ' For 5 values, EndPosition becomes 4, the last index used, and InsertPosition becomes 5,
        ' just past the wave. This matches what the tests expect after a generated wave.
        w.EndPosition = values.Length - 1
        w.InsertPosition = values.Length
        ' Recording the filled state lets a later Undo return to exactly these points rather than
        ' to the empty window.
        w.SaveToUndo()
        w.RedrawForm(True)
    End Sub

    ''' <summary>
    ''' Each point's value equals its index. After a cut, paste or insert, every moved point still
    ''' shows where it came from.
    ''' </summary>
    Private Shared Function Ramp(ByVal n As Integer) As Double()
        Return Enumerable.Range(0, n).Select(Function(i) CDbl(i)).ToArray()
    End Function

    Private Shared Sub SelectRange(ByVal w As Form1, ByVal first As Double, ByVal last As Double)
        ' X bounds are sample indices and both ends are included, so (2, 4) covers three points.
        w.SelectStartX = first : w.SelectEndX = last
        ' The Y band spans -DefaultVpp to DefaultVpp, so the selection's vertical bounds never
        ' leave out a point that lies in the X range.
        w.SelectStartY = -DefaultVpp : w.SelectEndY = DefaultVpp
        w.RedrawForm(True)
    End Sub

    ''' <summary>Presses, moves or releases the left button over the wave point (X, Y).</summary>
    Private Shared Sub Mouse(ByVal w As Form1, ByVal kind As String, ByVal x As Double, ByVal y As Double)
        ' OnMouseDown, OnMouseMove and OnMouseUp are protected, so reflection calls them.
        ' MP.CXtoPix and CYtoPix turn a sample index and a value into the pixels the window's
        ' handlers expect, so the tests speak in wave units. The click count is 1 and the wheel
        ' delta is 0.
        w.GetType.GetMethod("OnMouse" & kind, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(w, {New MouseEventArgs(MouseButtons.Left, 1, w.MP.CXtoPix(x), w.MP.CYtoPix(y), 0)})
    End Sub

    Private Shared Function Pts(ByVal w As Form1, ByVal first As Integer, ByVal count As Integer) As Double()
        ' Rounding lets the assertions compare whole values even where an edit leaves fractional
        ' points.
        Return w.Pts.Skip(first).Take(count).Select(Function(p) Math.Round(p)).ToArray()
    End Function

    <Fact>
    Public Sub NewAsksTheSampleRateAndTheWindowMenuArrangesClosesAndExits()
        Ui.Run(Sub()
                   Dim first As Form1 = Editor()
                   Dim m As mdiMain = Ui.App.mdiMain
                   ' New opens a fresh window, and the sample rate dialog for it is expected to be
                   ' shown before OK.
                   m.NewToolStripMenuItem.PerformClick()
                   Ui.Pump()
                   Assert.True(Ui.App.dlgSampleRate.Visible)
                   Ui.App.dlgSampleRate.nupdnSamplerate.Value = 50
                   Ui.App.dlgSampleRate.nupdnHLength.Value = 1000
                   Ui.App.dlgSampleRate.OK_Button.PerformClick()
                   Dim second As Form1 = ActiveForm1
                   Assert.NotSame(first, second)
                   ' A sample rate box set to 50 gives a SampleRate of 50,000,000, a factor of a
                   ' million. A length of 1000 gives an EditWidth of 999, the index of the last
                   ' point.
                   Assert.Equal(50000000.0, second.SampleRate)
                   Assert.Equal(999.0, second.EditWidth)
                   m.CascadeToolStripMenuItem.PerformClick()
                   ' Cascade offsets the windows, so their locations differ.
                   Assert.NotEqual(first.Location, second.Location)
                   m.TileVerticalToolStripMenuItem.PerformClick()
                   ' Tile Vertical places the windows side by side, with the same top and
                   ' different lefts. Tile Horizontal, below, stacks them, with the same left and
                   ' different tops.
                   Assert.Equal(first.Top, second.Top)
                   Assert.NotEqual(first.Left, second.Left)
                   m.TileHorizontalToolStripMenuItem.PerformClick()
                   Assert.Equal(first.Left, second.Left)
                   Assert.NotEqual(first.Top, second.Top)
                   ' Arrange Icons is only clicked; no result is asserted.
                   m.ArrangeIconsToolStripMenuItem.PerformClick()
                   m.CloseAllToolStripMenuItem.PerformClick()
                   Assert.Empty(m.MdiChildren)
                   m.ExitToolStripMenuItem.PerformClick()
                   ' Exit is expected to close and dispose the main form itself, not only its
                   ' children.
                   Assert.True(m.IsDisposed)
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveAsThenOpenGivesTheSamePoints()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "afg-wave.csv")
        ' Deleting the file first means a file left by an earlier run can't satisfy the
        ' assertions.
        IO.File.Delete(file)
        Try
            Ui.Run(Sub()
                       Dim w As Form1 = Editor()
                       Fill(w, {0, 100, -200, 511, -511})
                       ' Ui.AnswerFile queues the path that the next file dialog returns.
                       Ui.AnswerFile(file)
                       Ui.App.mdiMain.SaveAsToolStripMenuItem.PerformClick()
                       ' The file holds three header lines (start, length and sample rate), then
                       ' one line per point, each with a trailing comma. 120000000 is the sample
                       ' rate that Editor's accepted dialog left unchanged.
                       Assert.Equal({"Start:,0,", "Length:,5,", "Sample Rate:,120000000,", "0,", "100,", "-200,", "511,", "-511,"}, IO.File.ReadAllLines(file))
                       Assert.Equal("The wave is saved to """ & file & """.", Ui.Messages.Single())
                       ' Yes answers the "open a new window?" question, so Open builds a new
                       ' window named after the file instead of pasting into w.
                       Ui.Answer = DialogResult.Yes
                       Ui.AnswerFile(file)
                       Ui.App.mdiMain.OpenToolStripMenuItem.PerformClick()
                       Assert.NotSame(w, ActiveForm1)
                       Assert.Equal("afg-wave.csv", ActiveForm1.Text)
                       Assert.Equal(120000000.0, ActiveForm1.SampleRate)
                       Assert.Equal(4, ActiveForm1.EndPosition)
                       ' The sixth point reads 0, so only the five saved points are loaded into
                       ' the new window.
                       Assert.Equal({0.0, 100, -200, 511, -511, 0}, Pts(ActiveForm1, 0, 6))
                   End Sub)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub SaveAsWritesTheSelectionAndOpenPastesItAtTheInsertPoint()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "afg-selection.csv")
        IO.File.Delete(file)
        Try
            Ui.Run(Sub()
                       Dim w As Form1 = Editor()
                       Fill(w, Ramp(10))
                       SelectRange(w, 2, 4)
                       Ui.AnswerFile(file)
                       ' With a selection of 2 to 4, Save writes only those three points, so the
                       ' length header reads 3.
                       Ui.App.mdiMain.SaveToolStripButton.PerformClick()
                       Assert.Equal({"Start:,0,", "Length:,3,", "Sample Rate:,120000000,", "2,", "3,", "4,"}, IO.File.ReadAllLines(file))
                       ' No answers the new-window question, so the file's points go into w at its
                       ' insert point.
                       Ui.Answer = DialogResult.No
                       w.InsertPosition = 1
                       Ui.AnswerFile(file)
                       Ui.App.mdiMain.OpenToolStripButton.PerformClick()
                       Assert.Same(w, ActiveForm1)
                       ' Inserting 2, 3, 4 at index 1 pushes the old 1, 2, 3 right. EndPosition
                       ' grows from 9 to 9 + 3 = 12.
                       Assert.Equal({0.0, 2, 3, 4, 1, 2, 3}, Pts(w, 0, 7))
                       Assert.Equal(12, w.EndPosition)
                   End Sub)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub OpenRefusesABadHeaderAndAWaveLongerThanTheMemory()
        Dim bad As String = IO.Path.Combine(IO.Path.GetTempPath(), "afg-bad.csv")
        Dim tooLong As String = IO.Path.Combine(IO.Path.GetTempPath(), "afg-long.csv")
        ' The header names differ from Start, Length and Sample Rate, so the file is expected to
        ' fail the header check.
        IO.File.WriteAllLines(bad, {"Begin:,0,", "Size:,3,", "Rate:,1000,", "1,", "2,", "3,"})
        ' The length 5000 is more than the window holds; a generated wave stops at index 4095 in
        ' AWaveLongerThanTheMemoryFillsItToTheEnd.
        IO.File.WriteAllLines(tooLong, {"Start:,0,", "Length:,5000,", "Sample Rate:,1000,", "1,"})
        Try
            Ui.Run(Sub()
                       Editor()
                       Ui.Answer = DialogResult.Yes
                       Ui.AnswerFile(bad)
                       Ui.App.mdiMain.OpenToolStripMenuItem.PerformClick()
                       Ui.AnswerFile(tooLong)
                       Ui.App.mdiMain.OpenToolStripMenuItem.PerformClick()
                       ' The order of the messages shows the header check fails before the
                       ' new-window question is asked. The too-long file passes the header, gets
                       ' the question, and only then is refused.
                       Assert.Equal({"File format error!", "Do you want to open a new window?", "sample rate OR length too long,please select again"}, Ui.Messages)
                   End Sub)
        Finally
            IO.File.Delete(bad)
            IO.File.Delete(tooLong)
        End Try
    End Sub

    <Fact>
    Public Sub CutCopyPasteClearAndSelectAll()
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   Dim m As mdiMain = Ui.App.mdiMain
                   Fill(w, Ramp(10))
                   SelectRange(w, 2, 4)
                   ' Cutting 2 to 4 removes three points. Points 5 to 9 shift left, the freed tail
                   ' reads 0, and EndPosition drops from 9 to 6.
                   m.CutToolStripMenuItem.PerformClick()
                   Assert.Equal({0.0, 1, 5, 6, 7, 8, 9, 0}, Pts(w, 0, 8))
                   Assert.Equal(6, w.EndPosition)
                   w.InsertPosition = 0
                   m.PastToolStripButton.PerformClick()
                   ' The cut points 2, 3, 4 are pasted at insert position 0, ahead of the
                   ' remaining 0, 1, 5.
                   Assert.Equal({2.0, 3, 4, 0, 1, 5}, Pts(w, 0, 6))
                   m.SelectAllToolStripMenuItem.PerformClick()
                   m.CopyToolStripButton.PerformClick()
                   ' CopyPts is compared as a whole, so Copy after Select All is expected to hold
                   ' exactly the ten wave points and nothing more.
                   Assert.Equal({2.0, 3, 4, 0, 1, 5, 6, 7, 8, 9}, CopyPts)
                   m.ClearAllToolStripMenuItem.PerformClick()
                   Assert.Equal(0, w.EndPosition)
                   ' Clear All is expected to zero every point in Pts, not only the used ones, and
                   ' to reset EndPosition to 0.
                   Assert.All(w.Pts, Sub(p) Assert.Equal(0.0, p))
               End Sub)
    End Sub

    <Fact>
    Public Sub CutThenUndoRestoresAndRedoCutsAgainWithMenuAndButtonsInStep()
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   Dim m As mdiMain = Ui.App.mdiMain
                   ' On a fresh window there is nothing to undo, and both the toolbar button and
                   ' the menu item must show it.
                   Assert.False(m.UndoToolStripButton.Enabled)
                   Assert.False(m.UndoToolStripMenuItem.Enabled)
                   Fill(w, Ramp(10))
                   SelectRange(w, 2, 4)
                   m.CutToolStripButton.PerformClick()
                   Assert.True(m.UndoToolStripMenuItem.Enabled)
                   m.UndoToolStripMenuItem.PerformClick()
                   ' Undo brings back the state Fill saved, including EndPosition 9.
                   Assert.Equal(Ramp(10), Pts(w, 0, 10))
                   Assert.Equal(9, w.EndPosition)
                   Assert.True(m.RedoToolStripMenuItem.Enabled)
                   m.RedoToolStripButton.PerformClick()
                   Assert.Equal({0.0, 1, 5, 6}, Pts(w, 0, 4))
                   ' After Redo re-applies the cut, nothing is left to redo, and the menu item and
                   ' button are disabled together.
                   Assert.False(m.RedoToolStripButton.Enabled)
                   Assert.False(m.RedoToolStripMenuItem.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub AnEmptySelectionLeavesCutCopyAndMathOffAndZoomInCentresOnTheInsertPoint()
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   Dim m As mdiMain = Ui.App.mdiMain
                   Fill(w, Ramp(100))
                   ' A selection from 30 to 30 has zero width, so cut, copy and math are expected
                   ' to stay disabled.
                   SelectRange(w, 30, 30)
                   Assert.False(m.CutToolStripMenuItem.Enabled)
                   Assert.False(m.CopyToolStripButton.Enabled)
                   Assert.False(m.AddToolStripMenuItem.Enabled)
                   ' This zoom-in has no selection to zoom to, so it is expected to centre on the
                   ' insert point.
                   w.InsertPosition = 2000
                   w.EditLeft = 0 : w.EditWidth = 4000
                   m.ZoomInToolStripButton.PerformClick()
                   ' The width halves from 4000 to 2000, and the left edge becomes 2000 - 2000 / 2
                   ' = 1000, centred on insert position 2000.
                   Assert.Equal(1000.0, w.EditLeft)
                   Assert.Equal(2000.0, w.EditWidth)
               End Sub)
    End Sub

    <Fact>
    Public Sub LinePenCursorAndHandToolsWorkWithTheMouse()
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   Dim m As mdiMain = Ui.App.mdiMain
                   ' One hundred zeros, with the view set to 0 through 100, so pixel and sample
                   ' coordinates map almost one to one.
                   Fill(w, New Double(99) {})
                   w.EditLeft = 0 : w.EditWidth = 100 : w.RedrawForm()
                   m.LineToolStripButton.PerformClick()
                   ' The line runs from the press at (10, 0) to the release at (50, 400). By
                   ' straight interpolation, point 30 gets 200 and point 50 gets 400. The ranges
                   ' allow for rounding through pixels.
                   Mouse(w, "Down", 10, 0) : Mouse(w, "Move", 30, 200) : Mouse(w, "Up", 50, 400)
                   Assert.InRange(w.Pts(30), 180, 220)
                   Assert.InRange(w.Pts(50), 380, 420)
                   m.PenToolStripMenuItem.PerformClick()
                   ' Choosing the pen unchecks the line tool, so only one drawing tool is active
                   ' at a time.
                   Assert.False(m.LineToolStripButton.Checked)
                   ' The test calls OnMouseEnter directly so the window sets the pen's cursor,
                   ' which is expected not to be the default one.
                   w.GetType.GetMethod("OnMouseEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(w, {EventArgs.Empty})
                   Assert.NotEqual(Cursors.Default, w.Cursor)
                   Mouse(w, "Down", 60, 0) : Mouse(w, "Move", 70, 300) : Mouse(w, "Up", 70, 300)
                   ' The pen stroke from (60, 0) to (70, 300) fills the points between, so point
                   ' 65 lands near the midpoint value of 150.
                   Assert.InRange(w.Pts(65), 120, 180)
                   Assert.InRange(w.Pts(70), 280, 320)
                   m.CursorToolStripButton.PerformClick()
                   Mouse(w, "Down", 20, -100) : Mouse(w, "Move", 40, 100) : Mouse(w, "Up", 40, 100)
                   ' With the cursor tool, dragging from (20, -100) to (40, 100) is expected to
                   ' select about 20 through 40.
                   Assert.InRange(w.SelectStartX, 19, 21)
                   Assert.InRange(w.SelectEndX, 39, 41)
                   m.ZoomInToolStripMenuItem.PerformClick()
                   m.HandToolStripButton.PerformClick()
                   Dim left As Double = w.EditLeft
                   ' Dragging the hand 5 samples left moves the view's left edge 5 samples right,
                   ' so the wave follows the mouse.
                   Mouse(w, "Down", 30, 0) : Mouse(w, "Move", 25, 0) : Mouse(w, "Up", 25, 0)
                   Assert.InRange(w.EditLeft - left, 4, 6)
               End Sub)
    End Sub

    <Fact>
    Public Sub ViewMenuZoomsToTheSelectionMovesAndViewsAll()
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   Dim m As mdiMain = Ui.App.mdiMain
                   Fill(w, Ramp(100))
                   SelectRange(w, 10, 50)
                   ' The selection's Y range is narrowed to -100 through 100, so the zoom also
                   ' sets the vertical view.
                   w.SelectStartY = -100 : w.SelectEndY = 100
                   m.ZoomInToolStripMenuItem.PerformClick()
                   ' Zooming to the selection gives a left of 10, a width of 50 - 10 = 40, a top
                   ' of 100 (the upper Y bound) and a height of 200.
                   Assert.Equal({10.0, 40, 100, 200}, {w.EditLeft, w.EditWidth, w.EditTop, w.EditHeight})
                   m.RightToolStripButton.PerformClick()
                   ' Right moves the view by 4, a tenth of the width of 40. Left, below, moves it
                   ' back by the same step.
                   Assert.Equal(14.0, w.EditLeft)
                   m.LeftToolStripMenuItem.PerformClick()
                   Assert.Equal(10.0, w.EditLeft)
                   m.UpToolStripMenuItem.PerformClick()
                   ' Up raises the top by 25, an eighth of the height of 200. Down restores 100.
                   Assert.Equal(125.0, w.EditTop)
                   m.DownToolStripButton.PerformClick()
                   Assert.Equal(100.0, w.EditTop)
                   w.InsertPosition = 30
                   m.ZoomOutToolStripMenuItem.PerformClick()
                   ' The asserted values are expected after zooming out around insert position 30.
                   ' The width doubles to 80, and the left is 0 rather than 30 - 40 = -10.
                   Assert.Equal({0.0, 80, 150, 240}, {w.EditLeft, w.EditWidth, w.EditTop, w.EditHeight})
                   m.ViewAllToolStripButton.PerformClick()
                   ' View All shows every point from 0 to DefaultPoints - 1, and the full band
                   ' from DefaultVpp down to -DefaultVpp.
                   Assert.Equal({0.0, DefaultPoints - 1, DefaultVpp, 2 * DefaultVpp}, {w.EditLeft, w.EditWidth, w.EditTop, w.EditHeight})
                   ' A selection a few samples wide zooms in too, with its automatic grid.
                   SelectRange(w, 10, 13)
                   m.ZoomInToolStripMenuItem.PerformClick()
                   Assert.Equal(3.0, w.EditWidth)
               End Sub)
    End Sub

    <Fact>
    Public Sub StatusBoxesSelectViewAndGoToAPoint()
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   Dim m As mdiMain = Ui.App.mdiMain
                   Fill(w, Ramp(100))
                   Dim Type = Sub()
                                  ' Start 20 with length 30, and Y from -50 to 60. The same values
                                  ' are typed again before each button, because selecting may
                                  ' rewrite the boxes.
                                  m.SelectedXToolStripTextBox.Text = "20"
                                  m.SelectedXLengthToolStripTextBox.Text = "30"
                                  m.SelectedYToolStripTextBox.Text = "-50"
                                  m.SelectedYStopToolStripTextBox.Text = "60"
                              End Sub
                   Type()
                   m.SelectToolStripButton.PerformClick()
                   ' Start 20 plus length 30 gives an end of 20 + 30 - 1 = 49, inclusive.
                   Assert.Equal({20.0, 49, -50, 60}, {w.SelectStartX, w.SelectEndX, w.SelectStartY, w.SelectEndY})
                   Type()
                   m.ViewToSelectedToolStripButton.PerformClick()
                   ' View To Selected uses the length minus one as the width (29), the upper Y as
                   ' the top (60), and 60 - (-50) = 110 as the height.
                   Assert.Equal({20.0, 29, 60, 110}, {w.EditLeft, w.EditWidth, w.EditTop, w.EditHeight})
                   m.GotoCursorToolStripTextBox.Text = "42"
                   m.GoToolStripButton.PerformClick()
                   Assert.Equal(42, w.InsertPosition)
                   ' Go is expected to move the insert point and also to show it in the cursor
                   ' label.
                   Assert.Equal("42", m.CursorVerticalValueToolStripLabel.Text)
                   Assert.Equal(50, m.SelectedXToolStripTextBox.TextBox.Width)
               End Sub)
    End Sub

    <Fact>
    Public Sub PaletteItemsShowAndHideTheirStrips()
        Ui.Run(Sub()
                   Editor()
                   Dim m As mdiMain = Ui.App.mdiMain
                   ' The CType on the first tuple makes the array's element type Tuple(Of
                   ' ToolStripMenuItem, ToolStrip), so all five pairs fit one array.
                   Dim pairs = {Tuple.Create(m.FileToolStripMenuItem, CType(m.FileToolStrip, ToolStrip)), Tuple.Create(m.EditToolStripMenuItem, m.EditToolStrip),
                                Tuple.Create(m.ToolBarToolStripMenuItem, m.ToolStrip1), Tuple.Create(m.WaveFormToolsToolStripMenuItem, m.WaveFormToolsToolStrip),
                                Tuple.Create(m.StatusBarToolStripMenuItem, m.SelectedToolStrip)}
                   For Each p In pairs
                       ' Each strip starts visible. The first click hides it and the second shows
                       ' it again, and the item's name labels a failing assertion.
                       p.Item1.PerformClick()
                       Assert.False(p.Item2.Visible, p.Item1.Name)
                       p.Item1.PerformClick()
                       Assert.True(p.Item2.Visible, p.Item1.Name)
                   Next
               End Sub)
    End Sub

    ''' <summary>Opens the waveform dialog from Item, sets it up with Setup and presses OK.</summary>
    Private Shared Sub Generate(ByVal item As Object, Optional ByVal setup As Action(Of dlgWaveformSetting) = Nothing)
        ' Answer is set before the click, because the waveform dialog is modal and
        ' item.PerformClick does not return until the dialog closes.
        Answer("dlgWaveformSetting", Sub(f)
                                         Dim d As dlgWaveformSetting = CType(f, dlgWaveformSetting)
                                         If setup IsNot Nothing Then setup(d)
                                         d.btnOK.PerformClick()
                                     End Sub)
        ' Item is typed As Object, so PerformClick is late bound. That lets menu items, toolbar
        ' buttons and dialog buttons such as btnFromStd all be passed.
        item.PerformClick()
    End Sub

    <Fact>
    Public Sub SineOfNPointsFillsTheWindowAfterAPreview()
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   Dim red As Integer = 0
                   Generate(Ui.App.mdiMain.SineToolStripButton,
                            Sub(d)
                                d.nupdnPoint.Value = 100
                                ' The preview is drawn to a bitmap, and every second column is
                                ' scanned for pure red pixels. More than 50 of them shows that the
                                ' preview drew the sine.
                                Dim shot As New Bitmap(d.picPreviewWave.Width, d.picPreviewWave.Height)
                                d.picPreviewWave.DrawToBitmap(shot, New Rectangle(0, 0, shot.Width, shot.Height))
                                For x As Integer = 0 To shot.Width - 1 Step 2
                                    For y As Integer = 0 To shot.Height - 1
                                        If shot.GetPixel(x, y).ToArgb = Color.Red.ToArgb Then red += 1
                                    Next
                                Next
                            End Sub)
                   Assert.True(red > 50, "the preview draws the sine in red")
                   Assert.Equal(99, w.EndPosition)
                   ' The 100 points go in at the insert point, 0, and the insert point then moves
                   ' just past them, to 100.
                   Assert.Equal(100, w.InsertPosition)
                   For j As Integer = 0 To 99
                       ' Point j is expected to be 511 times sin(2πj / 100), one full period over
                       ' 100 points, checked to six decimal places.
                       Assert.Equal(511 * Math.Sin(2 * Math.PI * j / 100), w.Pts(j), 6)
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub DigitalSignalsFollowTheirBits()
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   Dim m As mdiMain = Ui.App.mdiMain
                   ' Slots reads the middle of each 200-point bit, at offset 100, so edges between
                   ' bits never affect the value read.
                   Dim Slots = Function(first As Integer, count As Integer) Enumerable.Range(0, count).Select(Function(k) w.Pts(first + 200 * k + 100)).ToArray()
                   ' The three dialogs are accepted with no setup, so each signal is generated
                   ' with the dialog's own settings and is appended at the insert point.
                   Generate(m.NRZLToolStripMenuItem)
                   Generate(m.BipolarAMIToolStripMenuItem)
                   Generate(m.DigitalRS232ToolStripMenuItem)
                   Assert.Empty(Ui.Messages)
                   Assert.Equal({511.0, 511, -511, -511}, Slots(0, 4))
                   ' The asserted offsets, 800 and 1600, and the final end of 2799 show that the
                   ' first two signals are expected to take 800 points each and the third 1200.
                   Assert.Equal({0.0, 0, 511, -511}, Slots(800, 4))
                   Assert.Equal({511.0, 511, 511, -511, -511, -511}, Slots(1600, 6))
                   Assert.Equal(2799, w.EndPosition)
               End Sub)
    End Sub

    <Fact>
    Public Sub AWaveLongerThanTheMemoryFillsItToTheEnd()
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   ' Going to 4000 puts the insert point 96 points before the last index, 4095.
                   Ui.App.mdiMain.GotoCursorToolStripTextBox.Text = "4000"
                   Ui.App.mdiMain.GoToolStripButton.PerformClick()
                   Generate(Ui.App.mdiMain.DCToolStripMenuItem, Sub(d) d.nupdnPoint.Value = 200)
                   Assert.Equal({"Memory Full!"}, Ui.Messages)
                   ' Of the 200 requested points, only the 96 that fit are written. The wave stops
                   ' at 4095 and "Memory Full!" is shown once.
                   Assert.Equal(4095, w.EndPosition)
                   Assert.Equal(-511.0, w.Pts(4095))
               End Sub)
    End Sub

    ''' <summary>Opens the math dialog from Item, sets it up with Setup and presses OK.</summary>
    Private Shared Function Calculate(ByVal item As ToolStripItem, Optional ByVal setup As Action(Of dlgMath) = Nothing) As Double()
        Dim result() As Double = Nothing
        Answer("dlgMath", Sub(f)
                              Dim d As dlgMath = CType(f, dlgMath)
                              If setup IsNot Nothing Then setup(d)
                              ' Refresh and a 100 ms pump let the dialog work out and draw its
                              ' result before OperResult is copied. The result must be read before
                              ' OK, which closes the dialog.
                              d.Refresh()
                              Ui.Pump(100)
                              result = d.OperResult.ToArray()
                              d.OK_Button.PerformClick()
                          End Sub)
        item.PerformClick()
        ' The click returns only after the dialog is closed, so result has already been set by the
        ' answer, unless the dialog never appeared, in which case it is still Nothing.
        Return result
    End Function

    <Fact>
    Public Sub AddOfTwoWavesGivesTheirSum()
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   Dim m As mdiMain = Ui.App.mdiMain
                   Fill(w, Ramp(100))
                   SelectRange(w, 0, 4)
                   ' The copied points 0 to 4, with values 0 through 4, become the memory operand
                   ' that btnFormMem takes.
                   m.CopyToolStripMenuItem.PerformClick()
                   SelectRange(w, 50, 54)
                   Calculate(m.AddToolStripMenuItem, Sub(d) d.btnFormMem.PerformClick())
                   ' Each selected point gains the matching memory value: 50+0, 51+1, 52+2, 53+3,
                   ' 54+4 gives 50, 52, 54, 56, 58. Points 49 and 55, outside the selection, are
                   ' unchanged.
                   Assert.Equal({49.0, 50, 52, 54, 56, 58, 55}, Pts(w, 49, 7))
                   Assert.Equal(99, w.EndPosition)
               End Sub)
    End Sub

    <Fact>
    Public Sub MultiplyByAStandardWaveStretchedAndFittedToTheRange()
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   Fill(w, Enumerable.Repeat(100.0, 40).ToArray())
                   SelectRange(w, 10, 29)
                   Dim result() As Double = Calculate(Ui.App.mdiMain.MultiplyToolStripMenuItem,
                                                      Sub(d)
                                                          ' A nested Answer handles the waveform dialog opened
                                                          ' from inside the math dialog, making a 10-point
                                                          ' standard wave.
                                                          Generate(d.btnFromStd, Sub(s) s.nupdnPoint.Value = 10)
                                                          ' chkMathSize stretches the 10-point operand to the
                                                          ' 20 selected points, and chkFitAmp is expected to
                                                          ' fit the result to -511 through 511.
                                                          d.chkMathSize.Checked = True
                                                          d.chkFitAmp.Checked = True
                                                      End Sub)
                   Assert.Equal(20, result.Length)
                   Assert.Equal(511.0, result.Max(), 6)
                   Assert.Equal(-511.0, result.Min(), 6)
                   ' The rounded result the dialog showed is exactly what is written into points
                   ' 10 through 29.
                   Assert.Equal(result.Select(Function(p) Math.Round(p)), Pts(w, 10, 20))
               End Sub)
    End Sub

    <Fact>
    Public Sub AbsoluteInvertMirrorAndExpandToFit()
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   Dim m As mdiMain = Ui.App.mdiMain
                   Fill(w, {-2, -1, 0, 1, 3, 9})
                   ' Only points 0 to 4 are selected, so the 9 at index 5 must stay as it is
                   ' through all three operations.
                   SelectRange(w, 0, 4)
                   Calculate(m.AbsoluteToolStripMenuItem)
                   Assert.Equal({2.0, 1, 0, 1, 3, 9}, Pts(w, 0, 6))
                   SelectRange(w, 0, 4)
                   ' Invert negates the selected points: 2, 1, 0, 1, 3 become -2, -1, 0, -1, -3.
                   Calculate(m.InvertToolStripMenuItem)
                   Assert.Equal({-2.0, -1, 0, -1, -3, 9}, Pts(w, 0, 6))
                   SelectRange(w, 0, 4)
                   ' Mirror reverses the order inside the selection, so -2, -1, 0, -1, -3 become
                   ' -3, -1, 0, -1, -2.
                   Calculate(m.MirrorToolStripMenuItem)
                   Assert.Equal({-3.0, -1, 0, -1, -2, 9}, Pts(w, 0, 6))
                   m.ExpandToFitToolStripMenuItem.PerformClick()
                   ' After Expand To Fit, the first point, -3, the smallest, is expected at
                   ' -DefaultVpp.
                   Assert.Equal(-DefaultVpp, w.Pts(0), 6)
                   Assert.Equal(DefaultVpp, w.Pts(DefaultPoints), 6)
               End Sub)
    End Sub

    <Fact>
    Public Sub GridlinesPreviewOkCancelDefaultAndKeptAcrossRuns()
        ' My.Settings is the stored copy that outlives a run, while XGridlineAuto,
        ' XGridlineSpacing and GridBackgroundColor are the values the windows draw with.
        Dim settings = Global.AFG200.My.MySettings.Default
        Ui.Run(Sub()
                   Editor()
                   Dim yellow As Integer = 0
                   Dim previewAuto As Boolean = False
                   Answer("dlgGridlines", Sub(f)
                                              Dim d As dlgGridlines = CType(f, dlgGridlines)
                                              d.chkGridXAuto.Checked = False
                                              d.lblBackgroundColor.BackColor = Color.Yellow
                                              d.txtPrimaryX.Text = "25"
                                              Dim shot As New Bitmap(d.picPreview.Width, d.picPreview.Height)
                                              d.picPreview.DrawToBitmap(shot, New Rectangle(0, 0, shot.Width, shot.Height))
                                              ' Every fourth pixel in both directions is scanned
                                              ' for yellow. Over 1000 hits shows that the preview
                                              ' already draws the new background before OK.
                                              For x As Integer = 0 To shot.Width - 1 Step 4
                                                  For y As Integer = 0 To shot.Height - 1 Step 4
                                                      If shot.GetPixel(x, y).ToArgb = Color.Yellow.ToArgb Then yellow += 1
                                                  Next
                                              Next
                                              ' This is read while the dialog is still open. The
                                              ' preview must not change the grid settings before
                                              ' OK.
                                              previewAuto = XGridlineAuto
                                              d.OK_Button.PerformClick()
                                          End Sub)
                   Ui.App.mdiMain.GridlinesToolStripMenuItem.PerformClick()
                   Assert.True(yellow > 1000, "the preview shows the new background")
                   Assert.True(previewAuto, "the preview leaves the grid as it was")
                   Assert.False(XGridlineAuto)
                   Assert.Equal(25.0, XGridlineSpacing)
                   Assert.Equal(Color.Yellow.ToArgb, GridBackgroundColor.ToArgb)
                   Answer("dlgGridlines", Sub(f)
                                              CType(f, dlgGridlines).txtPrimaryX.Text = "50"
                                              ' Cancel after typing 50 must keep both the drawing
                                              ' value and the stored setting at 25.
                                              CType(f, dlgGridlines).Cancel_Button.PerformClick()
                                          End Sub)
                   Ui.App.mdiMain.GridlinesToolStripMenuItem.PerformClick()
                   Assert.Equal(25.0, XGridlineSpacing)
                   ' OK is expected to write the spacing into My.Settings as well, not only into
                   ' the drawing value.
                   Assert.Equal(25.0, settings.XGridlineSpacing)
               End Sub)
        ' Saving and reloading, then clearing XGridlineSpacing to 0, means the second run can only
        ' see 25 if it loads it from the settings.
        settings.Save()
        settings.Reload()
        XGridlineSpacing = 0
        Ui.Run(Sub()
                   Editor()
                   Assert.False(XGridlineAuto)
                   Assert.Equal(25.0, XGridlineSpacing)
                   Assert.Equal(Color.Yellow.ToArgb, GridBackgroundColor.ToArgb)
                   Dim defaultAuto As Boolean = False
                   Answer("dlgGridlines", Sub(f)
                                              ' Default is expected to turn automatic gridlines
                                              ' back on and to restore the background to the
                                              ' stored BackgroundColor setting.
                                              CType(f, dlgGridlines).btnDefault.PerformClick()
                                              defaultAuto = CType(f, dlgGridlines).chkGridXAuto.Checked
                                              CType(f, dlgGridlines).OK_Button.PerformClick()
                                          End Sub)
                   Ui.App.mdiMain.GridlinesToolStripMenuItem.PerformClick()
                   Assert.True(defaultAuto)
                   Assert.True(XGridlineAuto)
                   Assert.Equal(settings.BackgroundColor, GridBackgroundColor)
               End Sub)
        ' Saving here stores the restored defaults, so later runs do not start with the yellow
        ' grid.
        settings.Save()
    End Sub

    <Fact>
    Public Sub PrintSendsTheWaveToThePdfPrinterAndPreviewAndSetupOpen()
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' Files already in the folder are listed first, so only a file created by this print
        ' counts.
        Dim before As String() = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder), {})
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   Dim m As mdiMain = Ui.App.mdiMain
                   Fill(w, Enumerable.Range(0, 2000).Select(Function(i) 400 * Math.Sin(i / 100)).ToArray())
                   ' The print dialog is accepted through its AcceptButton, the same way Enter
                   ' would accept it.
                   Answer("DialogForm", Sub(f) CType(f.AcceptButton, Button).PerformClick())
                   m.PrintToolStripButton.PerformClick()
                   Dim printed As String = Nothing
                   ' The test waits for a new file in the folder for up to 300 times 100 ms, about
                   ' 30 seconds.
                   For i As Integer = 1 To 300
                       If IO.Directory.Exists(folder) Then printed = IO.Directory.GetFiles(folder).Except(before).FirstOrDefault()
                       If printed IsNot Nothing Then Exit For
                       Ui.Pump(100)
                   Next
                   Assert.NotNull(printed)
                   ' A further second lets the file finish writing before it is read. "/Image" in
                   ' the PDF text shows that the page carries the drawn wave as an image.
                   Ui.Pump(1000)
                   Assert.Contains("/Image", IO.File.ReadAllText(printed))
                   Dim previewed As Boolean = False
                   Answer("PrintPreviewDialog", Sub(f)
                                                    ' The preview must show m.PrintDocument1, the same
                                                    ' document that Print sends.
                                                    previewed = CType(f, PrintPreviewDialog).Document Is m.PrintDocument1
                                                    f.Close()
                                                End Sub)
                   m.PrintPreviewToolStripMenuItem.PerformClick()
                   Assert.True(previewed)
                   Answer("DialogForm", Sub(f) CType(f.AcceptButton, Button).PerformClick())
                   m.PrintSetupToolStripMenuItem.PerformClick()
                   ' The setup dialog is accepted, and PageLandscape is expected to be true
                   ' afterwards.
                   Assert.True(m.PageLandscape)
               End Sub)
    End Sub

    <Fact>
    Public Sub ContentsOpensHelpChmBesideTheProgram()
        Dim viewer As String = IO.Path.Combine(IO.Path.GetTempPath(), "afg-viewer.sh")
        Dim asked As String = viewer & ".txt"
        IO.File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & asked & """" & vbLf)
        Process.Start("chmod", "+x " & viewer).WaitForExit()
        IO.File.Delete(asked)
        ' The viewer is set in this environment variable before the menu click and cleared in
        ' Finally, so other tests don't run the script.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Try
            Ui.Run(Sub()
                       Editor()
                       Ui.App.mdiMain.ContentsToolStripMenuItem.PerformClick()
                       For i As Integer = 1 To 50
                           ' The test waits up to about five seconds for the script to write a
                           ' non-empty path.
                           If IO.File.Exists(asked) AndAlso IO.File.ReadAllText(asked) <> "" Then Exit For
                           Ui.Pump(100)
                       Next
                       Assert.Equal(Application.StartupPath & "/Help.chm", IO.File.ReadAllText(asked).Trim())
                       Assert.Empty(Ui.Messages)
                   End Sub)
        Finally
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Nothing)
            IO.File.Delete(viewer)
            IO.File.Delete(asked)
        End Try
        Dim chm As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(mdiMain).Assembly.Location), "Help.chm")
        ' "ITSF" is the four-byte signature that CHM files begin with, so a real help file must
        ' sit beside the program's assembly.
        Assert.Equal("ITSF", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(chm), 0, 4))
    End Sub

    <Fact>
    Public Sub SelectAllTakesTheWaveThatSaveWritesAndOpenLists()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "afg-all.csv")
        Try
            Ui.Run(Sub()
                       Dim w As Form1 = Editor()
                       Dim m As mdiMain = Ui.App.mdiMain
                       Fill(w, Ramp(450))
                       m.SelectAllToolStripMenuItem.PerformClick()
                       ' Select All covers points 0 to 449 and the Y band from -511 to 511.
                       Assert.Equal({0.0, 449, -511, 511}, {w.SelectStartX, w.SelectEndX, w.SelectStartY, w.SelectEndY})
                       Ui.AnswerFile(file)
                       m.SaveAsToolStripMenuItem.PerformClick()
                       Assert.Equal("Length:,450,", IO.File.ReadAllLines(file)(1))
                       Dim listed As New List(Of String)
                       Answer("DialogForm", Sub(f)
                                                ' The pump lets the open dialog fill its list views
                                                ' before their item texts are collected. Cancel then
                                                ' closes the dialog without opening anything.
                                                Ui.Pump()
                                                For Each v As ListView In f.Controls.OfType(Of ListView)()
                                                    listed.AddRange(v.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                                Next
                                                CType(f.CancelButton, Button).PerformClick()
                                            End Sub)
                       m.OpenToolStripMenuItem.PerformClick()
                       Assert.Contains("afg-all.csv", listed)
                   End Sub)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub AWaveformAfterCloseAllGoesToANewWindow()
        Ui.Run(Sub()
                   Editor()
                   Dim m As mdiMain = Ui.App.mdiMain
                   ' With no window left open, the generated wave must still have somewhere to go.
                   m.CloseAllToolStripMenuItem.PerformClick()
                   Generate(m.SineToolStripMenuItem, Sub(d) d.nupdnPoint.Value = 100)
                   ' The sine lands in a new window, which becomes the only child and the active
                   ' one.
                   Assert.Same(ActiveForm1, m.MdiChildren.Single())
                   Assert.Equal(99, ActiveForm1.EndPosition)
               End Sub)
    End Sub

    <Fact>
    Public Sub NewProposesTheRememberedLengthAndSwitchingWindowsShowsTheirOwn()
        Ui.Run(Sub()
                   Dim m As mdiMain = Ui.App.mdiMain
                   m.Show()
                   Ui.Pump()
                   Ui.App.dlgSampleRate.nupdnHLength.Value = 1000
                   Ui.App.dlgSampleRate.OK_Button.PerformClick()
                   Dim first As Form1 = ActiveForm1
                   m.NewToolStripMenuItem.PerformClick()
                   Ui.Pump()
                   ' The second New is expected to propose the 1000 points chosen for the first
                   ' window.
                   Assert.Equal(1000D, Ui.App.dlgSampleRate.nupdnHLength.Value)
                   Ui.App.dlgSampleRate.nupdnHLength.Value = 2000
                   Ui.App.dlgSampleRate.OK_Button.PerformClick()
                   first.Activate()
                   Ui.Pump()
                   Assert.Same(first, ActiveForm1)
                   ' Going back to the first window shows its own length of 1000 again, not the
                   ' 2000 of the newer window.
                   Assert.Equal("1,000", m.SelectedXLengthToolStripTextBox.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub AFileRefusedAsTooLongLeavesNoWindowBehind()
        Dim tooLong As String = IO.Path.Combine(IO.Path.GetTempPath(), "afg-too-long.csv")
        IO.File.WriteAllLines(tooLong, {"Start:,0,", "Length:,5000,", "Sample Rate:,1000,", "1,"})
        Try
            Ui.Run(Sub()
                       Dim w As Form1 = Editor()
                       Ui.Answer = DialogResult.Yes
                       Ui.AnswerFile(tooLong)
                       Ui.App.mdiMain.OpenToolStripMenuItem.PerformClick()
                       Ui.Pump()
                       ' Yes would open a new window for the file. After the length is refused,
                       ' only the original w may remain.
                       Assert.Same(w, Ui.App.mdiMain.MdiChildren.Single())
                   End Sub)
        Finally
            IO.File.Delete(tooLong)
        End Try
    End Sub

    Private Shared Function Sine(ByVal n As Integer, ByVal amplitude As Double, Optional ByVal offset As Double = 0) As Double()
        ' Gives n points over one full period, scaled by amplitude and raised by offset.
        Return Enumerable.Range(0, n).Select(Function(i) offset + amplitude * Math.Sin(2 * Math.PI * i / n)).ToArray()
    End Function

    <Fact>
    Public Sub ASecondStandardOperandIsTheOneUsed()
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   Dim m As mdiMain = Ui.App.mdiMain
                   ' Dc makes a math setup that opens the standard wave dialog from btnFromStd,
                   ' with waveform index 10 and the given low level.
                   Dim Dc = Function(level As Integer) Sub(d As dlgMath) Generate(d.btnFromStd, Sub(s)
                                                                                                     s.cboWaveform.SelectedIndex = 10
                                                                                                     s.nupdnLevelLo.Value = level
                                                                                                 End Sub)
                   Fill(w, Sine(100, 200))
                   SelectRange(w, 10, 29)
                   ' Adding with level 100 is expected to raise points 10 to 29 by 100, matching
                   ' Sine(100, 200, 100).
                   Calculate(m.AddToolStripMenuItem, Dc(100))
                   SelectRange(w, 40, 59)
                   ' The second calculation, with level 2, must use its own operand and not the
                   ' first one, so points 40 to 59 are expected to double to amplitude 400.
                   Calculate(m.MultiplyToolStripMenuItem, Dc(2))
                   Assert.Equal(Sine(100, 200, 100).Skip(10).Take(20).Select(Function(p) Math.Round(p)), Pts(w, 10, 20))
                   Assert.Equal(Sine(100, 400).Skip(40).Take(20).Select(Function(p) Math.Round(p)), Pts(w, 40, 20))
               End Sub)
    End Sub

    <Fact>
    Public Sub ExpandToFitScalesTheWaveNotTheUnusedPoints()
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   Fill(w, Sine(100, 100, 200))
                   Ui.App.mdiMain.ExpandToFitToolStripMenuItem.PerformClick()
                   ' The wave runs from 100 to 300 around 200. Expanding it maps 200 to 0 and the
                   ' extremes to ±DefaultVpp. Pts.Max and Pts.Min over the whole array show that
                   ' the zeros past the wave are not pushed outside that band.
                   Assert.Equal({0.0, DefaultVpp, -DefaultVpp}, {Math.Round(w.Pts(0)), Math.Round(w.Pts.Max()), Math.Round(w.Pts.Min())})
                   ' A flat wave has no range to stretch: it is centred.
                   Fill(w, {300.0, 300, 300})
                   ' Three equal points have no range to scale, so all three are expected to
                   ' become 0.
                   Ui.App.mdiMain.ExpandToFitToolStripMenuItem.PerformClick()
                   Assert.Equal({0.0, 0, 0}, Pts(w, 0, 3))
               End Sub)
    End Sub

    <Fact>
    Public Sub GridlinesCancelRedrawsTheWindowAsItWas()
        Ui.Run(Sub()
                   Dim w As Form1 = Editor()
                   Dim Picture = Function()
                                     Dim s As New IO.MemoryStream
                                     ' The window's bitmap is turned into a PNG string, so two
                                     ' drawings can be compared as plain strings.
                                     w.MP.Mybmp.Save(s, Drawing.Imaging.ImageFormat.Png)
                                     Return Convert.ToBase64String(s.ToArray())
                                 End Function
                   Dim before As String = Picture()
                   Answer("dlgGridlines", Sub(f)
                                              CType(f, dlgGridlines).chkGridXAuto.Checked = False
                                              CType(f, dlgGridlines).txtPrimaryX.Text = "50"
                                              CType(f, dlgGridlines).Cancel_Button.PerformClick()
                                          End Sub)
                   Ui.App.mdiMain.GridlinesToolStripMenuItem.PerformClick()
                   ' After Cancel, the window must be drawn exactly as it was before the dialog
                   ' opened.
                   Assert.True(before = Picture(), "the window shows the grid as it was")
               End Sub)
    End Sub

    <Fact>
    Public Sub PrintAfterPreviewPrintsAPageAndPreviewAfterPrintPrintsNone()
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim before As String() = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder), {})
        ' Printed lists only the files created since the test began.
        Dim Printed = Function() If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder).Except(before).ToArray(), {})
        Ui.Run(Sub()
                   Editor()
                   Dim m As mdiMain = Ui.App.mdiMain
                   Dim Preview = Sub()
                                     Answer("PrintPreviewDialog", Sub(f)
                                                                      ' Staying in the preview for a second lets it render
                                                                      ' its pages before it is closed.
                                                                      Ui.Pump(1000)
                                                                      f.Close()
                                                                  End Sub)
                                     m.PrintPreviewToolStripMenuItem.PerformClick()
                                 End Sub
                   Preview()
                   Answer("DialogForm", Sub(f) CType(f.AcceptButton, Button).PerformClick())
                   m.PrintToolStripButton.PerformClick()
                   ' The test waits up to about 30 seconds for the print that follows a preview to
                   ' produce its file.
                   For i As Integer = 1 To 300
                       If Printed().Length > 0 Then Exit For
                       Ui.Pump(100)
                   Next
                   Preview()
                   ' After the second preview, three more seconds pass and still exactly one file
                   ' must exist, so a preview never sends a page to the printer.
                   Ui.Pump(3000)
                   Assert.Single(Printed())
               End Sub)
    End Sub
End Class
