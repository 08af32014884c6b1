''' <summary>
''' Smoke tests for three paths, each run through Ui.Run on its own UI thread. The main window opens
''' unconnected and puts up a message box, which Ui collects. The math dialog computes and draws an
''' operation over a selected waveform in the editor. Checking the hand tool changes the editor's
''' cursor when the mouse enters it.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainWindowOpens()
        Ui.Run(Sub()
                   Ui.App.MDIParentForm.Show()
                   ' A longer pump gives the load-time message box time to come up, so Ui's 100 ms
                   ' timer can catch it and record its text.
                   Ui.Pump(1000)
                   Assert.True(Ui.App.MDIParentForm.Visible)
                   Assert.Contains("Need to be connected to the AFG", Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Public Sub MathDialogDrawsItsPlotsOnASelection()
        Ui.Run(Sub()
                   Dim w As Form1 = Ui.OpenEditor()
                   ' One hundred points of a sine with amplitude 300, stepping 0.1 radian, so the
                   ' trace covers about a cycle and a half.
                   For i As Integer = 0 To 99
                       w.Pts(i) = 300 * Math.Sin(i / 10)
                   Next
                   w.SelectStartX = 0
                   w.SelectEndX = 99
                   w.EndPosition = 99
                   Dim dlg As New dlgMath()
                   dlg.Show()
                   dlg.cboOperate.SelectedIndex = 4
                   dlg.Refresh()
                   Ui.Pump()
                   Dim shot As New Bitmap(dlg.picOperResult.Width, dlg.picOperResult.Height)
                   dlg.picOperResult.DrawToBitmap(shot, New Rectangle(0, 0, shot.Width, shot.Height))
                   Dim red As Integer = 0
                   For x As Integer = 0 To shot.Width - 1
                       For y As Integer = 0 To shot.Height - 1
                           ' Only pixels that exactly match pure red are counted, so blended edge
                           ' pixels do not add to the total.
                           If shot.GetPixel(x, y).ToArgb = Color.Red.ToArgb Then red += 1
                       Next
                   Next
                   Assert.True(red > 50, "the inverted trace is drawn in red")
                   Assert.Equal(-w.Pts(10), dlg.OperResult(10))
               End Sub)
    End Sub

    <Fact>
    Public Sub HandToolCursorLoads()
        Ui.Run(Sub()
                   Dim w As Form1 = Ui.OpenEditor()
                   Ui.App.mdiMain.HandToolStripMenuItem.PerformClick()
                   Assert.True(Ui.App.mdiMain.HandToolStripMenuItem.Checked)
                   ' The private MouseEnter handler is invoked through reflection because the test
                   ' sends no real mouse events.
                   w.GetType.GetMethod("Form1_MouseEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(w, {w, EventArgs.Empty})
                   Assert.NotEqual(Cursors.Default, w.Cursor)
               End Sub)
    End Sub
End Class
