' Prints the active child's bitmap, opens the math dialog, and reads and writes a comma-separated
' waveform file with a three-line header. It also exchanges waveform data with the instrument
' through a progress dialog and turns the toolbar's typed X/Y ranges into a selection on the
' active child. Almost every handler works on ActiveForm1 and on shared values such as
' DefaultPoints, DefaultVpp, WaveStart, WaveLength, SRate and the SendOut* globals. The send and
' import handlers set isSendOut and the point and address globals before they show
' frmSendOutProgress. The selection handlers parse the four text boxes, clamp the values, write
' the normalized text back, and then set ActiveForm1's selection.
Imports System.Globalization

Partial Public Class mdiMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scales the bitmap to 1000 units wide and keeps its aspect ratio, then draws it at the page
    ''' origin. The print Graphics defaults to hundredths of an inch, so this is about ten inches
    ''' wide. HasMorePages is never set, so one page is printed.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        'print the image
        Dim Newrect As Rectangle
        Dim realImageSizeX As Single
        Dim realImageSizeY As Single
        Dim newImageSizeX As Single
        Dim newImageSizeY As Single
        Dim G As Graphics

        'Get the image pixel size
        realImageSizeX = ActiveForm1.MP.Mybmp.Width
        realImageSizeY = ActiveForm1.MP.Mybmp.Height
        newImageSizeX = 1000
        ' Worked example: a 2000 x 500 pixel bitmap gives 1000 * 500 / 2000 = 250 units high.
        newImageSizeY = newImageSizeX * realImageSizeY / realImageSizeX
        Newrect = New Rectangle(0, 0, newImageSizeX, newImageSizeY)
        'draw it
        G = e.Graphics
        ' The source rectangle is the full bitmap in pixels, so the whole image is stretched into
        ' Newrect.
        G.DrawImage(ActiveForm1.MP.Mybmp, Newrect, 0, 0, realImageSizeX, realImageSizeY, GraphicsUnit.Pixel)

    End Sub

    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        ' The preview uses the same PrintDocument, so the preview runs PrintPage just as a real
        ' print does.
        PrintPreviewDialog1.Document = PrintDocument1
        PrintPreviewDialog1.ShowDialog()

    End Sub

    Private Sub PrintSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintSetupToolStripMenuItem.Click

        PageSetupDialog1.Document = PrintDocument1
        PageSetupDialog1.EnableMetric = True
        ' Landscape is forced on before each showing. The choice stored in PageLandscape is read
        ' back even when the user cancels the dialog.
        PageSetupDialog1.PageSettings.Landscape = True

        PageSetupDialog1.ShowDialog()
        PageLandscape = PageSetupDialog1.PageSettings.Landscape

    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        If ActiveMdiChild Is Nothing Then Return
        ' The selection spans every point from 0 to EndPosition and the full vertical range from
        ' -DefaultVpp to +DefaultVpp.
        ActiveForm1.SelectStartX = 0
        ActiveForm1.SelectStartY = -DefaultVpp
        ActiveForm1.SelectEndX = ActiveForm1.EndPosition
        ActiveForm1.SelectEndY = DefaultVpp
        ActiveForm1.RedrawForm(True)
    End Sub

    ''' <summary>
    ''' One handler serves seven menu items and tells them apart by control Name, compared
    ''' case-insensitively. The six math items preselect an operation in dlgMath and open it modally
    ''' with ActiveForm1 as owner.
    ''' </summary>
    Private Sub AddToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToolStripMenuItem.Click, SubtractToolStripMenuItem.Click, MultiplyToolStripMenuItem.Click, AbsoluteToolStripMenuItem.Click, InvertToolStripMenuItem.Click, MirrorToolStripMenuItem.Click, ExpandToFitToolStripMenuItem.Click
        Dim m As ToolStripMenuItem
        ' sender is declared as Object, so its runtime type is checked before it is assigned to a
        ' ToolStripMenuItem.
        If LCase(sender.GetType.Name) = LCase("ToolStripMenuItem") Then
            m = sender
            dlgMath.Owner = ActiveForm1

            Select Case LCase(m.Name)
                Case LCase("AddToolStripMenuItem")
                    ' Indexes 0 to 5 must match the order of the items in dlgMath.cboOperate: add,
                    ' subtract, multiply, absolute, invert, mirror.
                    dlgMath.cboOperate.SelectedIndex = 0
                    dlgMath.ShowDialog()
                    dlgMath.Focus()
                Case LCase("SubtractToolStripMenuItem")
                    dlgMath.cboOperate.SelectedIndex = 1
                    dlgMath.ShowDialog()
                    dlgMath.Focus()
                Case LCase("MultiplyToolStripMenuItem")
                    dlgMath.cboOperate.SelectedIndex = 2
                    dlgMath.ShowDialog()
                    dlgMath.Focus()
                Case LCase("AbsoluteToolStripMenuItem")
                    dlgMath.cboOperate.SelectedIndex = 3
                    dlgMath.ShowDialog()
                    dlgMath.Focus()
                Case LCase("InvertToolStripMenuItem")
                    dlgMath.cboOperate.SelectedIndex = 4
                    dlgMath.ShowDialog()
                    dlgMath.Focus()
                Case LCase("MirrorToolStripMenuItem")
                    dlgMath.cboOperate.SelectedIndex = 5
                    dlgMath.ShowDialog()
                    dlgMath.Focus()
                ' Expand to fit works directly, without the dialog, and EnableMathFunction does not
                ' toggle it.
                Case LCase("ExpandToFitToolStripMenuItem")
                    ActiveForm1.ExpandToFit()

            End Select
        End If
    End Sub
    ''' <summary>
    ''' Writes three header lines (Start, Length, Sample Rate), each ending in a comma, then one
    ''' value per line for points WaveStartPoint through WaveStopPoint. The Start header holds
    ''' FileStartValue, not WaveStartPoint. A blank file name gives a prompt in English or Chinese,
    ''' chosen by IsEnglish.
    ''' </summary>
    Private Sub WriteToArbFile(ByVal FileName As String, ByVal PointArray() As Double, ByVal WaveStartPoint As Long, ByVal WaveStopPoint As Long, Optional ByVal FileStartValue As Long = 0)
        ' Write Point Value to specify file for read
        Dim Sw As System.IO.StreamWriter
        Dim WaveLength As Long
        Dim i As Integer
        Dim msg As String
        Try
            ' Worked example: points 10 to 19 give a Length header of 10.
            WaveLength = WaveStopPoint - WaveStartPoint + 1
            If Trim(FileName) <> "" Then
                Sw = New System.IO.StreamWriter(FileName, False)
                Try
                    Sw.WriteLine("Start:," & CStr(FileStartValue) & ",")
                    Sw.WriteLine("Length:," & CStr(WaveLength) & ",")
                    Sw.WriteLine("Sample Rate:," & ActiveForm1.SampleRate.ToString & ",")
                    For i = WaveStartPoint To WaveStopPoint
                        ' When the stop point is past the end of the array, writing stops early
                        ' and the file holds fewer values than its Length header says.
                        If i > UBound(PointArray) Then Exit For
                        ' CInt rounds to the nearest integer, with halves going to the even
                        ' integer. A value outside the Integer range throws, and the inner Catch
                        ' reports it; Finally still closes the file with the lines already
                        ' written.
                        Sw.WriteLine(CInt(PointArray(i)) & ",")
                    Next
                Catch ex As Exception ' If an exception is caused 
                    MsgBox(ex.ToString)
                Finally
                    Sw.Close()
                End Try
            Else
                If IsEnglish = True Then msg = "Please enter filename." Else msg = "请输入文件名。"
                MsgBox(msg)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the file in two passes. The first pass checks the header and fills the shared
    ''' WaveStart, WaveLength and SRate. The second pass sizes PointArray to WaveLength and loads
    ''' the values. Returns False with no message for a blank or missing file name or for any
    ''' exception, and shows a message only for a bad header.
    ''' </summary>
    Private Function ReadArbFile(ByVal FileName As String, ByRef PointArray() As Double) As Boolean
        Dim Datarow As String
        Dim Dataitem() As String
        Dim pv As Double
        Dim sw As System.IO.StreamReader
        Dim findStart As Boolean
        Dim FindLength As Boolean
        Dim ok As Integer
        Dim result As Integer
        Dim msg As String
        Dim style As NumberStyles

        findStart = False
        FindLength = False
        style = NumberStyles.Any
        ' Both counters start at -3 because the header takes exactly the first three lines of the
        ' file.
        ok = -3
        result = -3
        If Trim(FileName) = "" Then Exit Function
        If My.Computer.FileSystem.FileExists(FileName) = False Then Exit Function
        Try
            sw = New System.IO.StreamReader(FileName, False)
            ' result goes up once per line, so -3 reaches 0 after three lines. A header field that
            ' appears on a later line is never seen. Peek is not positive at end of file, which
            ' also stops the loop.
            While sw.Peek > 0 And result < 0
                If result < 0 Then
                    Datarow = sw.ReadLine
                    Dataitem = Split(Datarow, ",")
                    ' The key has its spaces removed and is lower-cased, so "Sample Rate:" is
                    ' matched as "samplerate:".
                    Select Case LCase(Trim(Replace(Dataitem(0), " ", "")))
                        Case "start:", "start"
                            ' Dataitem(1) needs a comma on the line. A header line with no comma
                            ' throws, and the function returns False.
                            WaveStart = Long.Parse(Dataitem(1), style)
                        Case "length:", "length"
                            WaveLength = Long.Parse(Dataitem(1), style)

                            If WaveLength >= 0 Then
                                FindLength = True
                            Else
                                FindLength = False
                            End If
                        Case "sample rate:", "sample rate", "samplerate:", "samplerate"
                            SRate = Double.Parse(Dataitem(1), style)
                            ' findStart is set by the sample-rate line, so both the Length and the
                            ' Sample Rate lines are required. A negative Length also counts as
                            ' missing.
                            findStart = True
                    End Select
                End If
                result += 1
            End While
            sw.Close()
            If FindLength = False Or findStart = False Then
                If IsEnglish Then
                    msg = "File format error!"
                Else
                    msg = "文件格式错误！"
                End If
                MsgBox(msg) : Return False
            End If

            ' The file is reopened so that the second pass starts again at the first header line.
            sw = New System.IO.StreamReader(FileName, False)

            ' ReDim without Preserve gives an array of zeros. Worked example: a Length of 0 gives
            ' an empty array whose UBound is -1, so the loop stops once the three header lines are
            ' read.
            ReDim PointArray(WaveLength - 1)
            ' ok counts -3, -2, -1 over the header and then 0 upward as data indexes. Worked
            ' example: with a Length of 4, data fills indexes 0 to 3, and ok = 4 ends the loop. A
            ' short file leaves the remaining entries at zero.
            While sw.Peek > 0 And ok <= UBound(PointArray)
                If ok < 0 Then
                    Datarow = sw.ReadLine
                    Dataitem = Split(Datarow, ",")
                    Select Case LCase(Trim(Replace(Dataitem(0), " ", "")))
                        Case "start:", "start"
                            WaveStart = Long.Parse(Dataitem(1), style)
                        Case "length:", "length"
                            WaveLength = Long.Parse(Dataitem(1), style)
                            If WaveLength >= 0 Then
                                FindLength = True
                            Else
                                FindLength = False
                            End If
                        Case "sample rate:", "sample rate", "samplerate:", "samplerate"
                            SRate = Double.Parse(Dataitem(1), style)
                            findStart = True
                    End Select
                ElseIf ok >= 0 Then
                    Datarow = sw.ReadLine
                    Dataitem = Split(Datarow, ",")
                    ' Only the first field of each data line is used, parsed with NumberStyles.Any
                    ' in the current culture.
                    pv = Double.Parse(Dataitem(0), style)
                    PointArray(ok) = pv
                End If
                ok += 1
            End While
            ' True is returned even when the file held fewer values than Length.
            Return True
        Catch ex As Exception ' If an exception is caused 
            Return False
        Finally
            ' Closes whichever reader is current, including on the early Return False after a
            ' header error.
            If sw Is Nothing = False Then sw.Close()
        End Try


    End Function

    ''' <summary>
    ''' Enables or disables the six dialog-based math items together.
    ''' </summary>
    Public Sub EnableMathFunction(ByVal En As Boolean)
        If En Then
            Me.AddToolStripMenuItem.Enabled = True
            Me.SubtractToolStripMenuItem.Enabled = True
            Me.MultiplyToolStripMenuItem.Enabled = True
            Me.AbsoluteToolStripMenuItem.Enabled = True
            Me.InvertToolStripMenuItem.Enabled = True
            Me.MirrorToolStripMenuItem.Enabled = True

        Else
            Me.AddToolStripMenuItem.Enabled = False
            Me.SubtractToolStripMenuItem.Enabled = False
            Me.MultiplyToolStripMenuItem.Enabled = False
            Me.AbsoluteToolStripMenuItem.Enabled = False
            Me.InvertToolStripMenuItem.Enabled = False
            Me.MirrorToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub mdiMain_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Me.Scroll

    End Sub


    Private Sub mdiMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Each toolbar's X position is computed from the position and width of the one before it,
        ' with 5-pixel gaps, so the order of these lines matters.
        FileToolStrip.Location = New Point(0, 0)
        EditToolStrip.Location = New Point(FileToolStrip.Size.Width + 5, 0)
        ToolStrip1.Location = New Point(EditToolStrip.Location.X + EditToolStrip.Size.Width + 5, 0)
        WaveFormToolsToolStrip.Location = New Point(ToolStrip1.Location.X + ToolStrip1.Size.Width + 5, 0)
        PageSetupDialog1.Document = PrintDocument1
        PageSetupDialog1.PageSettings.Landscape = True

        Dim ret As String
        Try
            ret = ""
            ' The amplitude, maximum and minimum are queried in turn with 100 ms pauses between
            ' them. Val keeps the leading numeric part of the reply and gives 0 when there is
            ' none.
            AFG.SendQuery("SOURce1:amp?", ret)
            AmpToolStripTextBox.Text = Val(ret)
            AFG.delay(100)
            AFG.SendQuery("SOURce1:amp? max", ret)
            MaxAmp1 = Val(ret)
            AFG.delay(100)
            AFG.SendQuery("SOURce1:amp? min", ret)
            MinAmp1 = Val(ret)
            AFG.delay(100)
        Catch ex As Exception
            ' Any exception skips the remaining queries, so values set before the failure stay in
            ' place.
            MsgBox("Connected Error!", , "Error")
        End Try

    End Sub
    Private Sub ImportAFGToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportAFGToolStripButton.Click, ImportAFGToolStripMenuItem.Click
        ' Import and send open the same dialog modally; isSendOut is the only thing that tells
        ' them apart.
        isSendOut = False
        frmSendOutProgress.ShowDialog(Me)


    End Sub

    Private Sub SendOutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToAFGToolStripButton.Click, SendOutToolStripMenuItem.Click
        If ActiveMdiChild Is Nothing Then Return
        ' If nothing is selected (start equals end) or the start lies past the data, the whole
        ' waveform 0..EndPosition is sent to address 0. Worked example otherwise: with a selection
        ' 100..5000 and EndPosition 4095, points 100..4095 are sent to address 100.
        If CBool(ActiveForm1.SelectStartX = ActiveForm1.SelectEndX) Or ActiveForm1.SelectStartX > ActiveForm1.EndPosition Then
            SendOutWaveStartPoint = 0
            SendOutWaveStopPoint = ActiveForm1.EndPosition
            SendToMemoryAddress = 0
        Else
            SendOutWaveStartPoint = ActiveForm1.SelectStartX
            If ActiveForm1.SelectEndX <= ActiveForm1.EndPosition Then
                SendOutWaveStopPoint = ActiveForm1.SelectEndX
            Else
                SendOutWaveStopPoint = ActiveForm1.EndPosition
            End If
            SendToMemoryAddress = ActiveForm1.SelectStartX
        End If

        isSendOut = True
        frmSendOutProgress.ShowDialog(Me)


    End Sub

    Private Sub FileToolStripMenuItem_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.CheckStateChanged
        ' The View menu item's check state shows or hides the matching toolbar.
        FileToolStrip.Visible = FileToolStripMenuItem.Checked
    End Sub

    Private Sub FileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.Click

    End Sub
    Private Sub EditToolStripMenuItem_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.CheckStateChanged

        EditToolStrip.Visible = EditToolStripMenuItem.Checked
    End Sub

    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click

    End Sub


    Private Sub PeriodOrNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeriodOrNumberToolStripMenuItem.Click

    End Sub


    ''' <summary>
    ''' Turns the four boxes (start X, X length, start Y, stop Y) into a selection, normalizes them
    ''' and writes them back. The selection is set, saved to undo and redrawn. The text is not
    ''' checked first, so text that cannot be parsed throws out of the handler.
    ''' </summary>
    Private Sub SelectToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectToolStripButton.Click
        Dim selectStartXsave As Long
        Dim selectEndXsave As Long
        Dim selectStartYsave As Long
        Dim selectEndYsave As Long
        Dim style As NumberStyles

        style = NumberStyles.AllowLeadingWhite Or _
NumberStyles.AllowTrailingWhite Or _
NumberStyles.AllowLeadingSign Or _
NumberStyles.AllowDecimalPoint Or _
NumberStyles.AllowThousands

        If ActiveMdiChild Is Nothing Then Return
        selectStartXsave = Long.Parse(SelectedXToolStripTextBox.Text, style)
        selectEndXsave = Long.Parse(SelectedXLengthToolStripTextBox.Text, style)
        selectStartYsave = Long.Parse(SelectedYToolStripTextBox.Text, style)
        selectEndYsave = Long.Parse(SelectedYStopToolStripTextBox.Text, style)
        ' Start X is parsed again with the same style, so it accepts the same text as above.
        selectStartXsave = Long.Parse(SelectedXToolStripTextBox.Text, style)

        ' A negative length selects backwards. Worked example: start 100 and length -30 become
        ' start 70 and length 30.
        If selectEndXsave < 0 Then
            selectStartXsave = selectStartXsave + selectEndXsave
            selectEndXsave = Math.Abs(selectEndXsave)
        End If
        If selectStartYsave > selectEndYsave Then
            Dim temp As Double
            temp = selectStartYsave
            selectStartYsave = selectEndYsave
            selectEndYsave = temp
        End If

        If selectStartXsave < 0 Then selectStartXsave = 0
        ' The length is cut so that the selection ends at DefaultPoints. Worked example: start
        ' DefaultPoints-50 with length 200 becomes length 50.
        If selectStartXsave + selectEndXsave > DefaultPoints Then selectEndXsave = DefaultPoints - selectStartXsave
        If selectStartYsave < -DefaultVpp Then selectStartYsave = -DefaultVpp
        If selectEndYsave > DefaultVpp Then selectEndYsave = DefaultVpp

        ' The text is written back with thousands grouping; the parse style allows thousands
        ' separators, so the text can be parsed again.
        SelectedXToolStripTextBox.Text = FormatNumber(selectStartXsave, 0, TriState.UseDefault, TriState.UseDefault, TriState.True)
        SelectedXLengthToolStripTextBox.Text = FormatNumber(selectEndXsave, 0, TriState.UseDefault, TriState.UseDefault, TriState.True)
        SelectedYToolStripTextBox.Text = FormatNumber(selectStartYsave, 0, TriState.UseDefault, TriState.UseDefault, TriState.True)
        SelectedYStopToolStripTextBox.Text = FormatNumber(selectEndYsave, 0, TriState.UseDefault, TriState.UseDefault, TriState.True)

        ActiveForm1.SelectStartX = selectStartXsave
        ' The stored end is inclusive. Worked example: start 70 with length 30 gives an end of 99.
        ActiveForm1.SelectEndX = selectStartXsave + selectEndXsave - 1
        ActiveForm1.SelectStartY = selectStartYsave
        ActiveForm1.SelectEndY = selectEndYsave
        ActiveForm1.SaveToUndo()
        ActiveForm1.RedrawForm(True)
    End Sub

    ''' <summary>
    ''' Like the Select button, but it first checks that the text is numeric and enforces a minimum
    ''' 8-unit window on each axis. It zooms to the range and then clears the selection back to
    ''' zeros.
    ''' </summary>
    Private Sub ViewToSelectedToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewToSelectedToolStripButton.Click
        Dim selectStartXsave As Long
        Dim selectEndXsave As Long
        Dim selectStartYsave As Long
        Dim selectEndYsave As Long
        Dim style As NumberStyles

        style = NumberStyles.AllowLeadingWhite Or _
NumberStyles.AllowTrailingWhite Or _
NumberStyles.AllowLeadingSign Or _
NumberStyles.AllowDecimalPoint Or _
NumberStyles.AllowThousands


        If ActiveMdiChild Is Nothing Then Exit Sub
        If IsNumeric(SelectedXToolStripTextBox.Text) = False Then Exit Sub
        If IsNumeric(SelectedXLengthToolStripTextBox.Text) = False Then Exit Sub
        If IsNumeric(SelectedYToolStripTextBox.Text) = False Then Exit Sub
        If IsNumeric(SelectedYStopToolStripTextBox.Text) = False Then Exit Sub
        ' Str puts a leading space before positive numbers, so the limit is one character more
        ' than DefaultPoints has digits. Text longer than that is replaced by DefaultPoints.
        If SelectedXToolStripTextBox.Text.Length > Str(DefaultPoints).Length Then
            SelectedXToolStripTextBox.Text = DefaultPoints
        End If
        If SelectedXLengthToolStripTextBox.Text.Length > Str(DefaultPoints).Length Then
            SelectedXLengthToolStripTextBox.Text = DefaultPoints
        End If
        ' The text is parsed as a Double and CInt rounds any fraction. The start is capped so that
        ' at least 8 points remain after it.
        selectStartXsave = CInt(Double.Parse(SelectedXToolStripTextBox.Text, style))
        If selectStartXsave > DefaultPoints - 8 Then
            selectStartXsave = DefaultPoints - 8
            SelectedXToolStripTextBox.Text = selectStartXsave
        End If

        selectEndXsave = CInt(Double.Parse(SelectedXLengthToolStripTextBox.Text, style))
        ' The length is kept between 8 and the number of points left after the start.
        If selectEndXsave < 8 Then selectEndXsave = 8
        If selectEndXsave > DefaultPoints - selectStartXsave Then selectEndXsave = DefaultPoints - selectStartXsave
        SelectedXLengthToolStripTextBox.Text = selectEndXsave


        ' Y text that is too long falls back to the child's current selection value instead of
        ' being clamped.
        If SelectedYToolStripTextBox.Text.Length > Str(DefaultVpp).Length + 1 Then
            SelectedYToolStripTextBox.Text = ActiveForm1.SelectStartY
        End If
        If SelectedYStopToolStripTextBox.Text.Length > Str(DefaultVpp).Length + 1 Then
            SelectedYStopToolStripTextBox.Text = ActiveForm1.SelectEndY
        End If
        selectStartYsave = CInt(Double.Parse(SelectedYToolStripTextBox.Text, style))
        selectEndYsave = CInt(Double.Parse(SelectedYStopToolStripTextBox.Text, style))
        ' This check runs before the swap. Worked example: start 100 with stop 103 becomes
        ' 95..103. Start 103 with stop 100 becomes 92..100, and no swap follows.
        If Math.Abs(selectEndYsave - selectStartYsave) < 8 Then selectStartYsave = selectEndYsave - 8

        If selectEndXsave < 0 Then
            selectStartXsave = selectStartXsave + selectEndXsave
            selectEndXsave = Math.Abs(selectEndXsave)
        End If
        If selectStartYsave > selectEndYsave Then
            Dim temp As Double
            temp = selectStartYsave
            selectStartYsave = selectEndYsave
            selectEndYsave = CLng(temp)
        End If

        If selectStartXsave < 0 Then selectStartXsave = 0
        If selectStartXsave + selectEndXsave > DefaultPoints Then selectEndXsave = DefaultPoints - selectStartXsave
        If selectStartYsave < -DefaultVpp Then selectStartYsave = -DefaultVpp
        If selectEndYsave > DefaultVpp Then selectEndYsave = DefaultVpp
        ' After clamping, a start exactly at +DefaultVpp makes both values equal. Worked example:
        ' start DefaultVpp with stop DefaultVpp+10 clamps to an equal pair, then the start moves
        ' to DefaultVpp-8.
        If DefaultVpp - selectEndYsave < 8 And selectStartYsave = DefaultVpp Then
            selectStartYsave = selectEndYsave - 8
        End If
        ' Mirror case at the bottom. Start -DefaultVpp-10 with stop -DefaultVpp clamps to an equal
        ' pair, then the stop moves to -DefaultVpp+8.
        If selectStartYsave + DefaultVpp < 8 And selectEndYsave = -DefaultVpp Then
            selectEndYsave = selectStartYsave + 8
        End If

        SelectedXToolStripTextBox.Text = FormatNumber(selectStartXsave, 0, TriState.UseDefault, TriState.UseDefault, TriState.True)
        SelectedXLengthToolStripTextBox.Text = FormatNumber(selectEndXsave, 0, TriState.UseDefault, TriState.UseDefault, TriState.True)
        SelectedYToolStripTextBox.Text = FormatNumber(selectStartYsave, 0, TriState.UseDefault, TriState.UseDefault, TriState.True)
        SelectedYStopToolStripTextBox.Text = FormatNumber(selectEndYsave, 0, TriState.UseDefault, TriState.UseDefault, TriState.True)

        ActiveForm1.SelectStartX = selectStartXsave
        ActiveForm1.SelectEndX = selectStartXsave + selectEndXsave - 1
        ActiveForm1.SelectStartY = selectStartYsave
        ActiveForm1.SelectEndY = selectEndYsave
        ActiveForm1.SaveToUndo()
        ' ZoomToSelect uses the selection set just above; the selection is then cleared, so
        ' nothing stays selected after the zoom.
        ActiveForm1.ZoomToSelect()
        ActiveForm1.SelectStartX = 0
        ActiveForm1.SelectEndX = 0
        ActiveForm1.SelectStartY = 0
        ActiveForm1.SelectEndY = 0
    End Sub

    Private Sub SelectedXToolStripTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SelectedXToolStripTextBox.KeyPress, SelectedYToolStripTextBox.KeyPress, SelectedXLengthToolStripTextBox.KeyPress, SelectedYStopToolStripTextBox.KeyPress
        ' Enter in any of the four boxes runs the zoom. The handler ignores its arguments, so
        ' Nothing is passed.
        If e.KeyChar = ChrW(Keys.Return) Then
            ViewToSelectedToolStripButton_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub ToolStripLabel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabel2.Click

    End Sub

    ''' <summary>
    ''' The gridlines dialog is owned by the active child. Undo is saved only when the user clicks
    ''' OK, but the child is redrawn either way.
    ''' </summary>
    Private Sub GridlinesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridlinesToolStripMenuItem.Click
        Dim ret As DialogResult
        dlgGridlines.Owner = ActiveForm1
        ret = dlgGridlines.ShowDialog()
        If ret = Windows.Forms.DialogResult.OK Then
            ActiveForm1.SaveToUndo()
        End If
        ActiveForm1.RedrawForm(True)
    End Sub

End Class
