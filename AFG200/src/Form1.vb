' Holds one editable waveform as the sample array Pts, shown in a view window given by EditLeft,
' EditWidth, EditTop and EditHeight in sample and amplitude units. The mouse handlers read which
' tool is checked on mdiMain (line, pen, cursor selection or hand pan) and write samples through
' the FillPointToWaveArray overloads. Those overloads move InsertPosition, the next index to
' write, and raise EndPosition, the last used sample. Each edit or view change calls SaveToUndo,
' which copies the samples and view into the ring UndoArray at slot OperTimes Mod AcceptUndoTimes;
' UndoWave and RedoWave step OperTimes back and forth through that ring. RedrawForm rebuilds the
' picture through DrawGraphic, lays the selection over it with DrawSelection, copies it to the
' screen and then sets which mdiMain commands are enabled.
Imports System.IO

Public Class Form1
    ''' <summary>
    ''' Counts of steps that RedoWave and UndoWave may still take; both are capped at
    ''' AcceptUndoTimes, and the toolbar buttons are enabled only while the count is above zero.
    ''' </summary>
    Public RedoItems As Integer = 0
    Public UndoItems As Integer = 0
    ''' <summary>
    ''' Ring slot written by the most recent SaveToUndo; UndoWave stops undoing once the slot before
    ''' the one it just loaded equals this, so it never wraps onto the newest snapshot.
    ''' </summary>
    Public LastSaveIndex As Integer = 0
    Private arrXDiv() As Double = {100000, 50000, 20000, 10000, 5000, 2000, 1000, 500, 200, 100, 50, 20, 10}
    Private arrYDiv() As Double = {0.25, 0.2, 0.1, 0.05, 0.02, 0.01, 0.005, 0.002}
    ''' <summary>
    ''' Modulus of the undo ring, so snapshots go to slots 0 to 10 of UndoArray; DrawGraphic also
    ''' uses this value, 11, as its base font size.
    ''' </summary>
    Public Const AcceptUndoTimes As Integer = 11
    ''' <summary>
    ''' After a SaveToUndo the current state sits in slot (OperTimes - 1) Mod AcceptUndoTimes, which
    ''' is the slot UndoWave and RedoWave load after moving the counter.
    ''' </summary>
    Public OperTimes As Long = 0 ' Decrease when undo; increase when redo or save
    ''' <summary>
    ''' Mouse press position in sample and amplitude units, clamped into the view by MouseDown; the
    ''' line, selection and hand tools measure from it.
    ''' </summary>
    Private MouseDownX, MouseDownY As Double
    Private MouseUpX, MouseUpY As Double
    ''' <summary>
    ''' Selection rectangle in sample and amplitude units; after MouseUp the start values are the
    ''' smaller ones, and RedrawForm draws a selection only when SelectEndX is greater than
    ''' SelectStartX.
    ''' </summary>
    Public SelectStartX As Double
    Public SelectStartY As Double
    Public SelectEndX As Double
    Public SelectEndY As Double
    ''' <summary>
    ''' Data position of the previous pen sample, so each MouseMove draws and interpolates only the
    ''' segment since the last event.
    ''' </summary>
    Private MouseLastX, MouseLastY As Double
    Private bmpEditor As Bitmap
    Public MP As MyCanvas1
    Public Pts() As Double
    ''' <summary>
    ''' Set by MouseDown with PenPts = Pts; arrays are reference types, so both names point at one
    ''' array and pen writes change Pts at once.
    ''' </summary>
    Public PenPts() As Double
    ''' <summary>
    ''' Declared with upper bound AcceptUndoTimes, giving 12 elements; New fills every element with
    ''' a fresh UndoRecord before any snapshot is taken.
    ''' </summary>
    Public UndoArray(AcceptUndoTimes) As UndoRecord
    ''' <summary>
    ''' View window: EditLeft is the first sample index shown, EditWidth the number of samples
    ''' across, EditTop the top amplitude, and the bottom amplitude is EditTop - EditHeight.
    ''' </summary>
    Public EditWidth As Double
    Public EditHeight As Double
    Public EditTop As Double
    Public EditLeft As Double
    ''' <summary>
    ''' Width of one of the 10 horizontal and one of the 8 vertical major grid divisions, set again
    ''' whenever the view is reset.
    ''' </summary>
    Public EditXDiv As Double
    Public EditYDiv As Double
    Public ZoomR As Integer
    Public SampleRate As Double = 200000000 '200M
    ''' <summary>
    ''' InsertPosition is the index the next write starts at and the place of the brown marker; most
    ''' edits keep it no greater than EndPosition + 1, so writes never leave a gap after the
    ''' waveform.
    ''' </summary>
    Public InsertPosition As Integer = 0
    Public EndPosition As Integer = 0
    Public DrawSubGrid As Boolean = True
    ''' <summary>
    ''' Recreated from the form by every RedrawForm; MouseMove draws the rubber-band line, pen
    ''' strokes and live selection straight onto it without touching the cached bitmap.
    ''' </summary>
    Public g As Graphics
    Public ShowSampleRae As Boolean = True
    Public ShowSelectAFG As Boolean = True
    ''' <summary>
    ''' LoLevel is set only once a waveform is generated, so these start at its value, -DefaultVpp.
    ''' </summary>
    Public Bipolar_AMI_Last1Level As Double = -DefaultVpp
    Public Pseudoternary_Last0Level As Double = -DefaultVpp


    Private Sub Form1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
    End Sub

    ''' <summary>
    ''' Rebuilds MP at the current client size and redraws, then sets the mdiMain undo, redo and
    ''' paste buttons from this form's own state and stores the form in ActiveForm1.
    ''' </summary>
    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        MP = New MyCanvas1(Me.ClientSize.Width, Me.ClientSize.Height, Me.BackColor)
        RedrawForm()
        ' Paste is only disabled here when nothing has been copied; RedrawForm turns it back on
        ' once CopyPts holds data.
        If CopyPts Is Nothing Then mdiMain.PastToolStripButton.Enabled = False
        mdiMain.ActiveFormToolStripLabel.Text = mdiMain.ActiveMdiChild.Text
        mdiMain.RedoToolStripButton.Enabled = (Me.RedoItems <> 0)
        mdiMain.UndoToolStripButton.Enabled = (Me.UndoItems <> 0)
        ActiveForm1 = Me

    End Sub

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed


    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub

    ''' <summary>
    ''' Starts with the whole data range in view and every sample at zero.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        Me.WindowState = FormWindowState.Maximized
        Me.EditHeight = 2 * DefaultVpp
        Me.EditWidth = DefaultPoints
        Me.EditTop = DefaultVpp
        Me.EditLeft = 0

        Me.Width = DefaultFormSize.Width
        Me.Height = DefaultFormSize.Height
        ' Runs to DefaultPoints inclusive, the upper bound Pts was given in New.
        For i = 0 To DefaultPoints

            Pts(i) = 0
        Next

        ActiveForm1 = Me
        If ShowSampleRae = True Then
            dlgSampleRate.Show()
            dlgSampleRate.Owner = mdiMain
        End If

        ' Stores the blank waveform as the first snapshot, then clears the counters so Undo stays
        ' disabled until a real edit adds a second snapshot.
        SaveToUndo()
        RedoItems = 0
        UndoItems = 0

    End Sub

    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        'Show InsertPoint on Point Left Mouse
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MouseLeftDownFlag = True
            ' Pixel position converted to data units through MP, then clamped into the visible
            ' window so a click in the margin lands on the nearest edge; for example a click left
            ' of EditLeft 1000 becomes x 1000.
            MouseDownX = MP.PixToCX(e.X)
            MouseDownY = MP.PixToCY(e.Y)


            If MouseDownX < Me.EditLeft Then MouseDownX = Me.EditLeft
            If MouseDownX > Me.EditLeft + Me.EditWidth Then MouseDownX = Me.EditLeft + Me.EditWidth
            If MouseDownY > Me.EditTop Then MouseDownY = Me.EditTop
            If MouseDownY < Me.EditTop - Me.EditHeight Then MouseDownY = Me.EditTop - Me.EditHeight


            ' Line and pen tools: a click past the end of the waveform first fills the gap with a
            ' straight ramp from the last used sample to the click, so the waveform keeps no hole.
            If (mdiMain.LineToolStripMenuItem.Checked = True) Or (mdiMain.PenToolStripMenuItem.Checked = True) Then

                If Me.EndPosition < CInt(MouseDownX) Then
                    Dim i As Integer
                    Dim wPoints() As Double
                    Dim iStartX As Integer = Me.EndPosition ' Old end position
                    ' The Double is rounded to the nearest Integer on assignment; the CInt test
                    ' above makes iEndX larger than iStartX, so the division below is never by
                    ' zero.
                    Dim iEndX As Integer = MouseDownX

                    Dim Y1 As Double = Pts(iStartX)
                    Dim Y2 As Double = MouseDownY
                    ReDim wPoints(iEndX - iStartX)
                    For i = iStartX To iEndX
                        ' With Pts(100) = 0 and a click at x 110, y 50, wPoints gets 11 entries 0,
                        ' 5, 10 ... 50, which are written to samples 100 to 110.
                        wPoints(i - iStartX) = (Y2 - Y1) / (iEndX - iStartX) * (i - iStartX) + Y1
                    Next

                    Me.InsertPosition = iStartX
                    FillPointToWaveArray(wPoints)
                    ' FillPointToWaveArray leaves InsertPosition one past the ramp; this puts it
                    ' back on the clicked sample so the marker and the pen start sit there.
                    InsertPosition = iEndX
                Else
                    ' Click inside the waveform: only that one sample is overwritten and
                    ' InsertPosition moves to it; EndPosition stays put because the click is not
                    ' past it.
                    Me.InsertPosition = MouseDownX
                    FillPointToWaveArray(MouseDownY)
                End If

                ' Seeds the pen stroke at the written sample; MouseMove interpolates from this
                ' point to each new mouse position.
                If mdiMain.PenToolStripMenuItem.Checked Then
                    PenPts = Pts
                    MouseLastX = InsertPosition
                    MouseLastY = Pts(InsertPosition)
                End If

            End If


            ' Cursor tool: a press starts a new, empty selection at the clamped click point.
            If mdiMain.CursorToolStripMenuItem.Checked = True Then
                Me.SelectStartX = MouseDownX
                Me.SelectStartY = MouseDownY
                Me.SelectEndX = SelectStartX
                Me.SelectEndY = SelectEndY
            End If
            RedrawForm(True)

            'Update the status
            mdiMain.SelectedXToolStripTextBox.Text = _
                    FormatNumber(CInt(MouseDownX), 0, , , TriState.True)
            mdiMain.SelectedYToolStripTextBox.Text = _
                    FormatNumber(MouseDownY, 0, , , TriState.True)

        End If

    End Sub


    ''' <summary>
    ''' Picks the cursor for the current tool: hand and pencil cursors are built from resource bytes
    ''' through a MemoryStream, and all other tools get the default arrow.
    ''' </summary>
    Private Sub Form1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        If mdiMain.HandToolStripMenuItem.Checked = True Then
            Dim ms As New System.IO.MemoryStream(My.Resources.Resource1.hmove)
            Me.Cursor = New Cursor(ms)

        ElseIf mdiMain.PenToolStripMenuItem.Checked Or mdiMain.LineToolStripMenuItem.Checked Then
            Dim ms As New System.IO.MemoryStream(My.Resources.Resource1.pencil)
            Me.Cursor = New Cursor(ms)
        Else
            Me.Cursor = Cursors.Default
        End If


    End Sub


    ''' <summary>
    ''' Acts only while the left button is held; any exception inside is shown in a message box
    ''' rather than ending the drag.
    ''' </summary>
    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Try
                Dim MouseX As Double = MP.PixToCX(e.X)
                Dim MouseY As Double = MP.PixToCY(e.Y)

                ''''Show Insert Point on Point Mouse Left Up
                If mdiMain.LineToolStripMenuItem.Checked = True Then
                    ' Line tool: copies the fresh bitmap to the screen and draws a blue line from
                    ' the press point to the mouse on top; the line is not in the bitmap, so the
                    ' next redraw removes it.
                    DrawGraphic()
                    Me.g.DrawImage(MP.Mybmp, 0, 0)
                    Me.g.DrawLine(Pens.Blue, MP.CXtoPix(Me.MouseDownX), MP.CYtoPix(Me.MouseDownY), e.X, e.Y)

                End If

                'Move the mouse up
                If mdiMain.PenToolStripMenuItem.Checked = True Then
                    ' Pen tool: draws the new segment on screen, then writes a straight ramp
                    ' between the previous and current mouse points into PenPts.
                    g.DrawLine(Pens.Blue, MP.CXtoPix(Me.MouseLastX), MP.CYtoPix(Me.MouseLastY), e.X, e.Y)

                    Dim LastPosition, MousePosition As Integer
                    Dim YfromLast, YfromMouse As Double


                    ' Orders the two points so the fill loop below always runs from the lower
                    ' index upward.
                    If MouseLastX < MouseX Then
                        LastPosition = MouseLastX : MousePosition = MouseX
                        YfromLast = MouseLastY : YfromMouse = MouseY
                    Else
                        LastPosition = MouseX : MousePosition = MouseLastX
                        YfromLast = MouseY : YfromMouse = MouseLastY
                    End If

                    ' Both x values are Integers, so the clamped Double positions are rounded;
                    ' amplitudes are held between the top and bottom of the view.
                    If LastPosition < EditLeft Then LastPosition = EditLeft
                    If MousePosition < EditLeft Then MousePosition = EditLeft
                    If LastPosition > EditLeft + EditWidth Then LastPosition = EditLeft + EditWidth
                    If MousePosition > EditLeft + EditWidth Then MousePosition = EditLeft + EditWidth
                    If YfromLast > EditTop Then YfromLast = EditTop
                    If YfromMouse > EditTop Then YfromMouse = EditTop
                    If YfromLast < EditTop - EditHeight Then YfromLast = EditTop - EditHeight
                    If YfromMouse < EditTop - EditHeight Then YfromMouse = EditTop - EditHeight


                    If LastPosition <> MousePosition Then
                        For i As Integer = LastPosition To MousePosition
                            ' From last point (10, 0) to mouse (14, 40) the samples 10 to 14 get
                            ' 0, 10, 20, 30, 40; if both round to the same index, that one sample
                            ' takes YfromLast.
                            PenPts(i) = ((((YfromMouse - YfromLast) / (MousePosition - LastPosition) * (i - LastPosition)) + YfromLast))
                        Next
                    Else
                        PenPts(LastPosition) = YfromLast
                    End If

                    ' The unclamped mouse point becomes the next segment's start, so a stroke that
                    ' leaves the view goes on from where the mouse is.
                    Me.MouseLastX = MouseX
                    Me.MouseLastY = MouseY
                    ' The waveform grows to the furthest sample the pen has reached, but never
                    ' past the right edge of the view.
                    If CInt(MouseLastX) > Me.EndPosition Then
                        Me.EndPosition = MouseLastX
                    End If
                    If EndPosition > EditLeft + EditWidth Then EndPosition = EditLeft + EditWidth
                End If


                If mdiMain.CursorToolStripMenuItem.Checked = True Then
                    ' Length counts both ends, so pressing at x 100 and dragging to x 149 shows 50
                    ' samples.
                    mdiMain.SelectedXLengthToolStripTextBox.Text = FormatNumber(CInt(MouseX) - CInt(MouseDownX) + 1, 0, , , TriState.True)
                    mdiMain.SelectedYStopToolStripTextBox.Text = FormatNumber(CInt(MouseY), 0, , , TriState.True)

                    DrawSelection(g, MP.CXtoPix(MouseDownX), MP.CYtoPix(MouseDownY), e.X, e.Y)
                End If

                If mdiMain.HandToolStripMenuItem.Checked = True Then

                    'Move the mouse on Point Left Mouse 
                    Dim Xmove, Ymove As Double
                    Xmove = MP.PixToCX(e.X)
                    Ymove = MP.PixToCY(e.Y)

                    ' Hand tool: the view moves against the drag by the data distance from the
                    ' press point; with EditLeft 1000, a press at 1500 and the mouse now at 1400,
                    ' EditLeft becomes 1100.
                    Me.EditLeft -= (Xmove - MouseDownX)
                    ' Keeps the window inside samples 0 to DefaultPoints; the right-edge check
                    ' comes first, so a view wider than the data ends at EditLeft 0.
                    If Me.EditLeft + Me.EditWidth > DefaultPoints Then
                        Me.EditLeft = DefaultPoints - Me.EditWidth

                    End If

                    If Me.EditLeft < 0 Then Me.EditLeft = 0

                    ' Same pan on the amplitude axis, held so the window stays between -DefaultVpp
                    ' and DefaultVpp.
                    Me.EditTop -= (Ymove - MouseDownY)
                    If Me.EditTop > DefaultVpp Then Me.EditTop = DefaultVpp


                    If Me.EditTop - Me.EditHeight < -DefaultVpp Then Me.EditTop = -DefaultVpp + Me.EditHeight
                    RedrawForm()

                End If   ' End if handTool

            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

        End If

    End Sub

    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' Release point in data units, first limited to x at or above 0 and y within plus or minus
        ' 32767; each tool then clamps it further to the view.
        MouseUpX = MP.PixToCX(e.X)
        MouseUpY = MP.PixToCY(e.Y)

        If MouseUpX < 0 Then MouseUpX = 0
        If MouseUpY > 32767 Then MouseUpY = 32767
        If MouseUpY < -32767 Then MouseUpY = -32767

        If mdiMain.LineToolStripMenuItem.Checked = True Then

            Dim i As Integer
            Dim wPoints() As Double
            Dim iStartX As Integer, iEndX As Integer
            Dim Y1 As Double, Y2 As Double

            ' Line tool: orders the press and release points by x so the ramp is built left to
            ' right whichever way the line was dragged.
            If MouseDownX < MouseUpX Then
                iStartX = MouseDownX : iEndX = MouseUpX
                Y1 = MouseDownY : Y2 = MouseUpY
            Else
                iStartX = MouseUpX : iEndX = MouseDownX
                Y1 = MouseUpY : Y2 = MouseDownY
            End If

            If iStartX < EditLeft Then iStartX = EditLeft
            If iEndX < EditLeft Then iEndX = EditLeft
            If iStartX > EditLeft + EditWidth Then iStartX = EditLeft + EditWidth
            If iEndX > EditLeft + EditWidth Then iEndX = EditLeft + EditWidth
            If Y1 > EditTop Then Y1 = EditTop
            If Y2 > EditTop Then Y2 = EditTop
            If Y1 < EditTop - EditHeight Then Y1 = EditTop - EditHeight
            If Y2 < EditTop - EditHeight Then Y2 = EditTop - EditHeight

            ' A zero-length line writes nothing; InsertPosition still moves to its end and a
            ' snapshot is taken.
            If iStartX <> iEndX Then
                ReDim wPoints(iEndX - iStartX)
                For i = iStartX To iEndX
                    wPoints(i - iStartX) = (Y2 - Y1) / (iEndX - iStartX) * (i - iStartX) + Y1
                Next

                InsertPosition = iStartX
                ' Writes the ramp over samples iStartX to iEndX, which moves InsertPosition and
                ' may raise EndPosition.
                FillPointToWaveArray(wPoints)
            End If
            InsertPosition = iEndX
            SaveToUndo()
            RedrawForm(True)
        End If

        If mdiMain.PenToolStripMenuItem.Checked = True Then
            ' Pen tool: PenPts already holds the stroke, so this copies it back from index 0
            ' through EndPosition, after EndPosition has been raised to cover both the press and
            ' release points and capped at the view's right edge.
            InsertPosition = 0
            If EndPosition < CInt(MouseUpX) Then EndPosition = MouseUpX

            If EndPosition < CInt(MouseDownX) Then EndPosition = MouseDownX

            If EndPosition > EditLeft + EditWidth Then EndPosition = EditLeft + EditWidth
            FillPointToWaveArray(PenPts, 0, EndPosition)

            ' The marker goes to the release sample, or to EndPosition if the release lies past
            ' it.
            If EndPosition < CInt(MouseUpX) Then
                InsertPosition = EndPosition
            Else
                InsertPosition = MouseUpX
            End If
            SaveToUndo()
            RedrawForm(True)

        End If

        If mdiMain.CursorToolStripMenuItem.Checked = True Then

            ' Cursor tool: orders the rectangle so the start holds the smaller x and y, then
            ' clamps all four values into the view.
            If MouseUpX < SelectStartX Then
                SelectEndX = SelectStartX : SelectStartX = MouseUpX
            Else
                SelectEndX = MouseUpX
            End If

            If MouseUpY < SelectStartY Then
                SelectEndY = SelectStartY : SelectStartY = MouseUpY
            Else
                SelectEndY = MouseUpY

            End If

            If SelectStartX < EditLeft Then SelectStartX = EditLeft
            If SelectStartX > EditLeft + EditWidth Then SelectStartX = EditLeft + EditWidth

            If SelectEndX < EditLeft Then SelectEndX = EditLeft
            If SelectEndX > EditLeft + EditWidth Then SelectEndX = EditLeft + EditWidth

            If SelectStartY < EditTop - EditHeight Then SelectStartY = EditTop - EditHeight
            If SelectStartY > EditTop Then SelectStartY = EditTop

            If SelectEndY < EditTop - EditHeight Then SelectEndY = EditTop - EditHeight
            If SelectEndY > EditTop Then SelectEndY = EditTop

            ' A release inside the waveform puts InsertPosition on that sample; one past
            ' EndPosition puts it just after the end, so with EndPosition 500 a release at 800
            ' gives 501.
            If CInt(MouseUpX) >= 0 And CInt(MouseUpX) <= EditLeft + EditWidth And CInt(MouseUpX) <= EndPosition Then
                InsertPosition = CInt(MouseUpX)
            ElseIf CInt(MouseUpX) > EndPosition Then
                InsertPosition = EndPosition + 1 ' Leave a LineTool;
            End If
            ' Final limits keep InsertPosition inside the view's left edge, the array and
            ' EndPosition + 1.
            If InsertPosition < EditLeft Then InsertPosition = EditLeft
            If InsertPosition > UBound(Pts) Then InsertPosition = UBound(Pts)
            If InsertPosition > EndPosition + 1 Then InsertPosition = EndPosition + 1


            If SelectEndX - SelectStartX < 10 Or (SelectEndY - SelectStartY < 0.008) Then ' 10 points and 0.008 Volt
                'Selection too small;
            End If
            RedrawForm(True)

        End If

    End Sub
    Private Sub ViewSelected()

    End Sub


    ''' <summary>
    ''' Draws the selection in pixel coordinates: swaps ends so start is the smaller x and the upper
    ''' y, clamps them to the plot frame, then copies the shaded bitmap to DestGraphic.
    ''' </summary>
    Public Sub DrawSelection(ByRef DestGraphic As Graphics, ByVal SelStartPix_X As Integer, ByVal SelStartPix_Y As Integer, ByVal SelEndPix_X As Integer, ByVal SelEndPix_Y As Integer)
        'Draw selection
        Dim X, Y As Integer
        Dim Temp As Integer
        If SelEndPix_X < SelStartPix_X Then
            Temp = SelEndPix_X
            SelEndPix_X = SelStartPix_X
            SelStartPix_X = Temp
        End If
        If SelEndPix_Y < SelStartPix_Y Then
            Temp = SelEndPix_Y
            SelEndPix_Y = SelStartPix_Y
            SelStartPix_Y = Temp
        End If

        If Me.MP.PixToCX(SelStartPix_X) < EditLeft Then SelStartPix_X = MP.CXtoPix(EditLeft)
        If Me.MP.PixToCY(SelStartPix_Y) > EditTop Then SelStartPix_Y = MP.CYtoPix(EditTop)
        If Me.MP.PixToCX(SelEndPix_X) > EditLeft + EditWidth Then SelEndPix_X = MP.CXtoPix(EditLeft + EditWidth)
        If Me.MP.PixToCY(SelEndPix_Y) < EditTop - EditHeight Then SelEndPix_Y = MP.CYtoPix(EditTop - EditHeight)

        X = SelEndPix_X - SelStartPix_X
        Y = SelEndPix_Y - SelStartPix_Y
        ' Draws only a selection with positive width and height whose far corner lies inside the
        ' client area.
        If X > 0 And Y > 0 And SelEndPix_Y <= Me.ClientSize.Height And SelEndPix_X <= Me.ClientSize.Width Then
            Dim bmSelectColor As New Bitmap(X, Y)
            ' Strip as wide as the selection and as tall as the whole view; the SteelBlue block is
            ' placed at the selection's height inside a gray fill.
            Dim bmpBlending As New Bitmap(X, MP.CHtoPix(Me.EditHeight)) 'which used for blending the select area to "SteelBlue" , then draw back to canvas1
            Dim BlendOBJ As New ColorBlending
            Dim gSelectColor As Graphics
            Dim gBlending As Graphics
            gSelectColor = Graphics.FromImage(bmSelectColor)
            gSelectColor.Clear(Color.SteelBlue)
            gBlending = Graphics.FromImage(bmpBlending)
            gBlending.Clear(Color.Gray)
            ' The block's offset in the strip is the selection top minus the pixel row of EditTop,
            ' since the strip starts at the top of the frame.
            gBlending.DrawImage(bmSelectColor, 0, SelStartPix_Y - MP.CYtoPix(EditTop))

            ' Mixes the strip with the same columns of MP.Mybmp using the ROP_SourceAND operation
            ' of ColorBlending, then the bitmap and the mixed strip are drawn in that order.
            BlendOBJ.BlendImages(bmpBlending, 0, 0, bmpBlending.Width, bmpBlending.Height, MP.Mybmp, SelStartPix_X, MP.CYtoPix(EditTop), ColorBlending.BlendOperation.ROP_SourceAND)


            DestGraphic.DrawImage(MP.Mybmp, 0, 0)
            DestGraphic.DrawImage(bmpBlending, SelStartPix_X, MP.CYtoPix(EditTop))
            ' The temporary bitmaps and their Graphics are released on every call, since this runs
            ' on each mouse move while selecting.
            gSelectColor.Dispose() : gBlending.Dispose()
            bmSelectColor.Dispose() : bmpBlending.Dispose()
        End If
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Paint only copies the cached bitmap; all drawing work happens in DrawGraphic.
        e.Graphics.DrawImage(MP.Mybmp, 0, 0)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole picture in a new MP sized to the client area: plot background, sub and
    ''' major grid, frame, the waveform as steps, margin cleanup, insert marker and axis labels.
    ''' </summary>
    Public Sub DrawGraphic()
        Dim i As Double, MyStr As String
        Dim k As Integer
        Dim yNumber, xNumber As Double
        Dim FontNumber As Integer
        Dim myPen As New Pen(Color.Black)
        Dim mybrush As Brush
        Dim myFont As Font
        Dim BaseFontNumber As Integer
        ' Font size starts at AcceptUndoTimes (11) and is scaled by the smaller of the width and
        ' height ratios against DefaultFormSize, with 4 as the lowest; at half the default width
        ' and full height, 11 * 0.5 = 5.5 rounds to 6.
        FontNumber = AcceptUndoTimes
        BaseFontNumber = AcceptUndoTimes

        'Reset size of the Graphics window

        Dim dWidthChangeTime As Double = CDbl(Me.Width) / DefaultFormSize.Width
        Dim dHeightChangeTime As Double = CDbl(Me.Height) / DefaultFormSize.Height
        Dim pt() As Point
        Dim xstartValue, xAfterAdd As Double
        Dim YstartValue, YAfteradd As Double
        If dWidthChangeTime <= dHeightChangeTime Then
            FontNumber = CInt(BaseFontNumber * dWidthChangeTime)
        Else
            FontNumber = CInt(BaseFontNumber * dHeightChangeTime)
        End If
        If FontNumber < 4 Then FontNumber = 4

        myFont = New Font("Arial", FontNumber)
        ' One point per visible written sample: EndPosition - EditLeft + 1 when the end lies in
        ' the view, one when it lies left of the view, and EditWidth + 1 when the data fills the
        ' view.
        If EndPosition >= 0 Then
            If EndPosition - EditLeft < EditWidth And EndPosition >= EditLeft Then
                ReDim pt(CInt(EndPosition - EditLeft))
            ElseIf EndPosition < EditLeft Then
                ReDim pt(0)
            Else
                ReDim pt(CInt(EditWidth))
            End If
    
        Else
            ReDim pt(1)

        End If

        ' Frees the old canvas's Graphics and bitmap before replacing them, since this runs on
        ' every redraw.
        If MP IsNot Nothing Then MP.MyGraphic.Dispose() : MP.Mybmp.Dispose()
        MP = New MyCanvas1(Me.ClientSize.Width, Me.ClientSize.Height, Me.BackColor)
        MP.MyGraphic.Clear(Me.BackColor)
        ' The custom extent is 1.1 view widths starting 0.075 width left of EditLeft, leaving
        ' 0.025 on the right, and 1.15 view heights starting 0.05 above EditTop, leaving 0.10
        ' below for x labels.
        MP.CustomHeight = -EditHeight * 1.15
        MP.CustomWidth = EditWidth * 1.1
        MP.CustomLeft = EditLeft - EditWidth * 0.075
        MP.CustomTop = EditTop + EditHeight * 0.05

        'Fill background color;
        Dim mybackBrush As New SolidBrush(GridBackgroundColor)
        xstartValue = MP.CXtoPix(EditLeft)
        YstartValue = MP.CYtoPix(EditTop)

        xAfterAdd = MP.CWtoPix(EditWidth)
        YAfteradd = MP.CHtoPix(EditHeight)
        MP.MyGraphic.FillRectangle(mybackBrush, MP.CXtoPix(EditLeft), MP.CYtoPix(EditTop), MP.CWtoPix(EditWidth), MP.CHtoPix(EditHeight))

        'Draw grid
        myPen.Color = Color.Black
        Dim YEnd As Double = EditTop - EditHeight
        Dim XEnd As Double = EditLeft

        ' Divisions are always 10 across and 8 down, whatever the zoom.
        EditXDiv = EditWidth / 10
        EditYDiv = EditHeight / 8


        If XGridlineAuto Then
            ' Automatic sub-grid spacing is a hundredth of the width rounded to one decimal: width
            ' 1000 gives 10; width 3 rounds 0.03 to 0, so the unrounded 0.03 is used.
            XSubGridlineSpacing = CInt(Math.Abs(EditWidth / 100) * 10) / 10
            If XSubGridlineSpacing = 0 Then XSubGridlineSpacing = Math.Abs(EditWidth / 100)
        End If

        If YGridlineAuto Then
            ' Vertical sub-grid is an eightieth of the height, ten sub-lines per major division;
            ' height 1600 gives 20.
            YSubGridlineSpacing = CInt(Math.Abs(EditHeight / 80) * 10) / 10
            If YSubGridlineSpacing = 0 Then YSubGridlineSpacing = Math.Abs(EditHeight / 80)
        End If

        ' With manual spacing these counts can be fractional; the Double loop counters then stop
        ' at the last whole line that fits.
        Dim SubXcount As Double = Math.Abs(EditWidth / XSubGridlineSpacing)
        Dim SubYcount As Double = Math.Abs(EditHeight / YSubGridlineSpacing)

        If DrawSubGrid Then
            myPen.Color = GridSecondaryColor
            myPen.DashStyle = Drawing2D.DashStyle.Dot
            myPen.Width = 1
            If YSubGridlineVisible Then
                For i = 0 To SubYcount
                    yNumber = YEnd + i * YSubGridlineSpacing
                    MP.MyGraphic.DrawLine(myPen, MP.CXtoPix(EditLeft), MP.CYtoPix(yNumber), MP.CXtoPix(EditWidth + EditLeft), MP.CYtoPix(yNumber))
                Next
            End If

            If XSubGridlineVisible Then
                For i = 0 To SubXcount

                    xNumber = XEnd + i * XSubGridlineSpacing
                    MP.MyGraphic.DrawLine(myPen, MP.CXtoPix(xNumber), MP.CYtoPix(EditTop - EditHeight), MP.CXtoPix(xNumber), MP.CYtoPix(EditTop))
                Next
            End If
        End If

        myPen.Color = GridPrimaryColor
        myPen.DashStyle = Drawing2D.DashStyle.Solid
        myPen.Width = 1
        If XGridlineAuto Then
            XGridlineSpacing = Math.Abs(EditWidth / 10)
        End If

        If YGridlineAuto Then
            YGridlineSpacing = Math.Abs(EditHeight / 8)
        End If

        ' With automatic spacing these are exactly 10 and 8, so the lines fall on the frame edges.
        Dim Xcount As Double = Math.Abs(EditWidth / XGridlineSpacing)
        Dim Ycount As Double = Math.Abs(EditHeight / YGridlineSpacing)

        If YGridlineVisible Then
            For i = 0 To Ycount

                yNumber = YEnd + i * YGridlineSpacing
                MP.MyGraphic.DrawLine(myPen, MP.CXtoPix(EditLeft), MP.CYtoPix(yNumber), MP.CXtoPix(EditWidth + EditLeft), MP.CYtoPix(yNumber))
            Next
        End If
        If XGridlineVisible Then
            For i = 0 To Xcount

                xNumber = XEnd + i * XGridlineSpacing
                MP.MyGraphic.DrawLine(myPen, MP.CXtoPix(xNumber), MP.CYtoPix(EditTop - EditHeight), MP.CXtoPix(xNumber), MP.CYtoPix(EditTop))
            Next
        End If
        ''draw left up and right down rectangle
        MP.MyGraphic.DrawRectangle(myPen, MP.CXtoPix(EditLeft), MP.CYtoPix(EditTop), MP.CWtoPix(EditWidth), MP.CHtoPix(EditHeight))

        Dim pt2() As Point
        ' Two points per sample, (x, y) and (x + 1, y), so the trace holds each value for a full
        ' sample step: samples 5 and 9 give (0,5), (1,5), (1,9), (2,9) before scaling.
        ReDim pt2(pt.Length * 2 - 1)
        'Convert to pixel and preparer to draw graphic application;

        For k = 0 To UBound(pt)
            ' Skips any index past the end of Pts, since pt can cover up to EditWidth + 1 samples
            ' from EditLeft.
            If k + EditLeft <= UBound(Pts) Then
                pt(k).X = MP.CXtoPix(k + EditLeft)
                pt(k).Y = MP.CYtoPix(Pts(CInt(k + EditLeft)))
                pt2(k * 2).X = MP.CXtoPix(k + EditLeft)
                pt2(k * 2).Y = MP.CYtoPix(Pts(CInt(k + EditLeft)))
                pt2(k * 2 + 1).X = MP.CXtoPix(k + 1 + EditLeft)
                pt2(k * 2 + 1).Y = pt2(k * 2).Y
            End If


        Next

        'Draw the line to link the points
        If UBound(pt) >= 1 Then
            myPen.Color = Color.Red
            myPen.Width = 1
            MP.MyGraphic.DrawLines(myPen, pt2)
        End If
        'Clear edge after draw graphic

        mybrush = New SolidBrush(Me.BackColor)
        ' Paints the back colour over the strips above, below and right of the frame to erase
        ' trace that spilled out; the 2-pixel offsets leave the frame line itself alone.
        MP.MyGraphic.FillRectangle(mybrush, MP.CXtoPix(EditLeft), 0, Me.ClientSize.Width, MP.CYtoPix(EditTop) - 2)
        MP.MyGraphic.FillRectangle(mybrush, MP.CXtoPix(EditLeft), MP.CYtoPix(EditTop - EditHeight) + 2, Me.ClientSize.Width, Me.ClientSize.Height - MP.CYtoPix(EditTop - EditHeight))
        MP.MyGraphic.FillRectangle(mybrush, MP.CXtoPix(EditLeft + EditWidth) + 2, MP.CYtoPix(EditTop), Me.ClientSize.Width - MP.CXtoPix(EditWidth + EditLeft), MP.CHtoPix(EditHeight))
        'Mark the insert position
        If InsertPosition <= UBound(Pts) Then

            Dim yy As Double = Pts(InsertPosition)

            If (InsertPosition >= EditLeft) And (InsertPosition <= EditLeft + EditWidth) Then
                If (yy >= EditTop - EditHeight) And (yy <= EditTop) Then
                    myPen.Width = 3
                    myPen.Color = Color.Brown

                    MP.MyGraphic.DrawLine(myPen, MP.CXtoPix(InsertPosition) - 7, _
                                          MP.CYtoPix(yy), _
                                          MP.CXtoPix(InsertPosition) + 7, _
                                          MP.CYtoPix(yy))

                    MP.MyGraphic.DrawLine(myPen, MP.CXtoPix(InsertPosition), _
                                          MP.CYtoPix(Pts(InsertPosition)) + 7, _
                                          MP.CXtoPix(InsertPosition), _
                                          MP.CYtoPix(yy) - 7)

                    myPen.Width = 1

                End If
            End If
        End If

        'Draw the number text
        myPen.Color = Color.Black
        myPen.Width = 1

        ' One label per major horizontal line; the top one also carries the unit text from
        ' AmpToolStripTextBox.
        For i = 0 To Ycount
            yNumber = YEnd + i * EditHeight / Ycount
            If i = CInt(Ycount) Then ' the top row plus the unit;
                MyStr = FormatNumber(yNumber, 0, , , TriState.True) & "(" & mdiMain.AmpToolStripTextBox.Text & ")"
            Else
                MyStr = FormatNumber(yNumber, 0, , , TriState.True)

            End If
            Dim stringSize1 As New System.Drawing.Size()
            stringSize1 = TextRenderer.MeasureText(MyStr, myFont)
            ' Labels are right-aligned to the frame's left edge; the bottom label is shifted by
            ' 0.8 instead of 0.5 of its text height, so it sits higher than the centred labels.
            If i > 0 Then
                MP.MyGraphic.DrawString(MyStr, myFont, Brushes.Black, CInt((MP.CXtoPix(EditLeft) - stringSize1.Width + 5)), CInt(MP.CYtoPix(yNumber) - stringSize1.Height * 0.5))
            Else 'Move down a little;
                MP.MyGraphic.DrawString(MyStr, myFont, Brushes.Black, CInt((MP.CXtoPix(EditLeft) - stringSize1.Width + 5)), CInt(MP.CYtoPix(yNumber) - stringSize1.Height * 0.8))
            End If
            'Unit(Volt)
        Next

        ' All x labels but the last are centred under their line; the last is handled below so it
        ' can be pulled back inside the canvas.
        For i = 0 To Xcount

            xNumber = XEnd + i * EditWidth / Xcount
            MyStr = FormatNumber(xNumber, 0, , , TriState.True)
            Dim stringSize As New System.Drawing.Size()
            stringSize = TextRenderer.MeasureText(MyStr, myFont)
            If i < CInt(Xcount) Then
                MP.MyGraphic.DrawString(MyStr, myFont, Brushes.Black, CInt(MP.CXtoPix(xNumber) - stringSize.Width / 2), CInt(MP.CYtoPix(EditTop - EditHeight) + 2))
                'unit(Second);

            End If
        Next
        xNumber = XEnd + EditWidth
        MyStr = FormatNumber(xNumber, 0, , , TriState.True)
        Dim stringSize2 As New System.Drawing.Size
        stringSize2 = TextRenderer.MeasureText(Trim(MyStr), myFont)
        ' If a centred last label would run past the canvas width, it is right-aligned to the
        ' canvas edge instead.
        If MP.CXtoPix(xNumber) + stringSize2.Width / 2 < MP.Width Then
            MP.MyGraphic.DrawString(MyStr, myFont, Brushes.Black, CInt(MP.CXtoPix(xNumber) - stringSize2.Width / 2), CInt(MP.CYtoPix(EditTop - EditHeight) + 2))
        Else
            MP.MyGraphic.DrawString(MyStr, myFont, Brushes.Black, (MP.Width - stringSize2.Width), CInt(MP.CYtoPix(EditTop - EditHeight) + 2))
        End If
        myPen.Dispose() : myFont.Dispose()
        mybrush.Dispose() : mybackBrush.Dispose()

    End Sub


    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RedrawForm()
    End Sub


    ''' <summary>
    ''' Every view or data change ends here: InsertPosition is capped first because the status line
    ''' below reads Pts(InsertPosition).
    ''' </summary>
    Public Sub RedrawForm(Optional ByVal HaveDrawSelection As Boolean = True)
        If Me.InsertPosition > DefaultPoints - 1 Then Me.InsertPosition = CInt(DefaultPoints - 1)
        DrawGraphic()

        ' The selection overlay goes into MP's bitmap, so later Paint events show it too;
        ' ZoomToSelect passes False to skip it.
        If ((SelectEndX - SelectStartX) > 0 And HaveDrawSelection) Then
            DrawSelection(MP.MyGraphic, MP.CXtoPix(SelectStartX), MP.CYtoPix(SelectStartY), MP.CXtoPix(Me.SelectEndX), MP.CYtoPix(SelectEndY))
            mdiMain.SelectedXToolStripTextBox.Text = FormatNumber(CInt(SelectStartX), 0, , , TriState.True)
            ' Lengths count both ends, so a view of width 1000 shows 1001 samples.
            mdiMain.SelectedXLengthToolStripTextBox.Text = FormatNumber(CInt(SelectEndX) - CInt(SelectStartX) + 1, 0, , , TriState.True)
            mdiMain.SelectedYToolStripTextBox.Text = FormatNumber(SelectStartY, 0, , , TriState.True)
            mdiMain.SelectedYStopToolStripTextBox.Text = FormatNumber(SelectEndY, 0, , , TriState.True)
        Else  ' no selection
            ' Without a selection the status boxes show the view's extent instead.
            mdiMain.SelectedXToolStripTextBox.Text = FormatNumber(CInt(EditLeft), 0, , , TriState.True)
            mdiMain.SelectedXLengthToolStripTextBox.Text = FormatNumber(CInt(EditWidth) + 1, 0, , , TriState.True)
            mdiMain.SelectedYToolStripTextBox.Text = FormatNumber(CInt(EditTop - EditHeight), 0, , , TriState.True)
            mdiMain.SelectedYStopToolStripTextBox.Text = FormatNumber(CInt(EditTop), 0, , , TriState.True)
        End If

        'sampling status
        mdiMain.GotoCursorToolStripTextBox.Text = FormatNumber(InsertPosition, 0, , , TriState.True)
        mdiMain.CursorVerticalValueToolStripLabel.Text = FormatNumber(Pts(InsertPosition), 0, , , TriState.True)


        ' A new Graphics is made each time so it matches the current window size before the bitmap
        ' is copied to the screen.
        If g IsNot Nothing Then g.Dispose()
        g = CreateGraphics()
        g.DrawImage(MP.Mybmp, 0, 0)
        If UndoItems > 0 Then
            mdiMain.UndoToolStripButton.Enabled = True
        Else
            mdiMain.UndoToolStripButton.Enabled = False

        End If
        If RedoItems > 0 Then
            mdiMain.RedoToolStripButton.Enabled = True
        Else
            mdiMain.RedoToolStripButton.Enabled = False
        End If

        ' Clear is offered only when EndPosition is above zero.
        If EndPosition > 0 Then

            mdiMain.ClearToolStripButton.Enabled = True
            mdiMain.ClearAllToolStripMenuItem.Enabled = True
        Else
            mdiMain.ClearToolStripButton.Enabled = False
            mdiMain.ClearAllToolStripMenuItem.Enabled = False
        End If

        ' Cut, copy and the math functions need a selection that starts at or before the last
        ' written sample, since CopyWave and CutWave copy no further than EndPosition.
        If ((SelectEndX - SelectStartX) > 0) And SelectStartX <= EndPosition Then

            mdiMain.CutToolStripButton.Enabled = True
            mdiMain.CutToolStripMenuItem.Enabled = True
            mdiMain.CopyToolStripMenuItem.Enabled = True
            mdiMain.CopyToolStripButton.Enabled = True

            mdiMain.EnableMathFunction(True)
        Else

            mdiMain.CutToolStripButton.Enabled = False
            mdiMain.CutToolStripMenuItem.Enabled = False
            mdiMain.CopyToolStripButton.Enabled = False
            mdiMain.CopyToolStripMenuItem.Enabled = False
            mdiMain.EnableMathFunction(False)
        End If
        If CopyPts IsNot Nothing Then
            mdiMain.PastToolStripButton.Enabled = True
            mdiMain.PasteToolStripMenuItem.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Sets the full view, allocates DefaultPoints + 1 samples and fills the undo ring with
    ''' records, all before InitializeComponent runs.
    ''' </summary>
    Public Sub New()

        'Initialize waveform variable
        EditHeight = DefaultVpp * 2
        EditWidth = DefaultPoints
        EditTop = DefaultVpp
        EditLeft = 0

        EditXDiv = EditWidth / 10
        EditYDiv = EditHeight / 8
        ReDim Me.Pts(DefaultPoints)


        Dim i As Integer
        For i = 0 To UBound(UndoArray)
            UndoArray(i) = New UndoRecord()
        Next

        g = CreateGraphics()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub Form1_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' Keeps the form at least 160 by 120 pixels once the user finishes resizing.
        If Me.Width < 160 Then Me.Width = 160
        If Me.Height < 120 Then Me.Height = 120

    End Sub

    ''' <summary>
    ''' Clamps the selection to the full data range and makes it the view; with x 200 to 700 and y
    ''' -100 to 300 the view becomes EditLeft 200, EditWidth 500, EditTop 300, EditHeight 400.
    ''' </summary>
    Public Sub ZoomToSelect()

        Dim myStr As String
        If SelectStartX < 0 Then SelectStartX = 0
        If SelectStartX > DefaultPoints Then SelectStartX = DefaultPoints
        If SelectEndX < 0 Then SelectEndX = 0
        If SelectEndX > DefaultPoints Then SelectEndX = DefaultPoints
        If SelectStartY < -DefaultVpp Then SelectStartY = -DefaultVpp
        If SelectStartY > DefaultVpp Then SelectStartY = DefaultVpp
        If SelectEndY < -DefaultVpp Then SelectEndY = -DefaultVpp
        If SelectEndY > DefaultVpp Then SelectEndY = DefaultVpp
        ' Assigning to Long rounds, so a selection narrower than half a unit in either direction
        ' counts as zero and the view is left as it was.
        Dim w As Long = SelectEndX - SelectStartX
        Dim h As Long = SelectEndY - SelectStartY
        If h = 0 Or w = 0 Then
            If mdiMain.IsEnglish Then
                myStr = "Selection too small!"
            Else
                myStr = "文件太小！"
            End If
            MsgBox(myStr, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Me.EditLeft = SelectStartX
        ' SelectEndY is the upper edge because MouseUp orders the selection, so it becomes the top
        ' of the view.
        Me.EditTop = SelectEndY
        Me.EditHeight = h
        Me.EditWidth = w

        If EditLeft < 0 Then EditLeft = 0
        If EditLeft + EditWidth > DefaultPoints Then EditWidth = DefaultPoints - EditLeft
        If EditLeft + EditWidth < 0 Then EditWidth = -EditLeft
        If EditTop > DefaultVpp Then EditTop = DefaultVpp
        If EditTop - EditHeight < -DefaultVpp Then EditHeight = EditTop + DefaultVpp
        If EditTop - EditHeight > DefaultVpp Then EditHeight = EditTop - DefaultVpp
        ' A view change is stored in the undo ring like a data edit, so Undo also steps back
        ' through zooms.
        SaveToUndo()

        RedrawForm(False)
    End Sub


    ''' <summary>
    ''' Zoom anchor: ZoomIn and ZoomOut set it to the insert sample and its value, and ClampView
    ''' centres the new window on it.
    ''' </summary>
    Dim XCenter, YCenter As Double
    Public Sub ZoomIn()

        XCenter = InsertPosition
        YCenter = Pts(InsertPosition)

        ' Width halves, rounded down to whole samples, and height drops to 0.8 of itself, kept to
        ' three decimals: 1000 by 200 becomes 500 by 160.
        EditWidth = Int(EditWidth / 2)
        EditHeight = Int((EditHeight * 0.8) * 1000) / 1000

        ClampView()

        SaveToUndo()
        RedrawForm()
    End Sub

    Public Sub ZoomOut()

        XCenter = InsertPosition
        YCenter = Pts(InsertPosition)

        ' The width doubles and the height grows by 1.2. ClampView then clamps both.
        EditWidth = Int(EditWidth * 2)
        EditHeight = Int((EditHeight * 1.2) * 1000) / 1000
        ClampView()

        SaveToUndo()
        RedrawForm()
    End Sub

    ''' <summary>
    ''' Sets the limits first: at least 8 in each direction, at most the full range; then centres on
    ''' XCenter, YCenter and slides the window back inside the data.
    ''' </summary>
    Private Sub ClampView()
        If EditWidth < 8 Then EditWidth = 8
        If EditWidth > DefaultPoints Then EditWidth = DefaultPoints - 1
        If EditHeight < 8 Then EditHeight = 8
        If EditHeight > 2 * DefaultVpp Then EditHeight = 2 * DefaultVpp
        ' With XCenter 100 and width 500, EditLeft would be -150, so the next check sets it to 0
        ' and the window shows 0 to 500.
        EditLeft = XCenter - (EditWidth / 2)
        EditTop = YCenter + EditHeight / 2

        If EditLeft < 0 Then EditLeft = 0
        If EditLeft + EditWidth > DefaultPoints Then EditLeft = DefaultPoints - EditWidth

        If EditTop > DefaultVpp Then EditTop = DefaultVpp
        If EditTop - EditHeight < -DefaultVpp Then
            EditTop = -DefaultVpp + EditHeight
        End If

    End Sub

    ''' <summary>
    ''' Resets to the whole data range and stores the view in the undo ring.
    ''' </summary>
    Public Sub ViewAll()
        EditWidth = DefaultPoints - 1
        EditLeft = 0
        EditTop = DefaultVpp
        EditHeight = DefaultVpp * 2
        ZoomR = 0
        EditXDiv = EditWidth / 10
        EditYDiv = EditHeight / 8
        SaveToUndo()
        RedrawForm()
    End Sub


    Private Sub Form1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged


    End Sub

    ''' <summary>
    ''' Copies all of Pt into Pts from InsertPosition on, stopping at the end of either array;
    ''' InsertPosition ends one past the last write, so five values at 10 fill 10 to 14 and leave it
    ''' at 15.
    ''' </summary>
    Public Sub FillPointToWaveArray(ByRef Pt() As Double)
        'Save the point array matching the length of defaultpoints
        Dim i As Integer, j As Integer
        Dim myStr As String
        i = LBound(Pt) : j = InsertPosition
        While i <= UBound(Pt) And j <= UBound(Pts)
            Pts(j) = Pt(i)
            i = i + 1 : j = j + 1
        End While
        ' When the copy reaches past the last index of Pts, a message is shown, InsertPosition
        ' goes to the last index and EndPosition to one before it.
        If j > 0 Then Me.InsertPosition = j
        If j > UBound(Pts) Then
            'Wave memory full!
            If mdiMain.IsEnglish Then
                myStr = "Memory Full!"
            Else
                myStr = " 存储器已满！"

            End If
            MsgBox(myStr, MsgBoxStyle.Exclamation)
            Me.InsertPosition = UBound(Pts)

            EndPosition = InsertPosition - 1
            Exit Sub
        End If
        ' Otherwise EndPosition is raised to cover the written samples; it is never lowered here.
        If InsertPosition > EndPosition + 1 Then EndPosition = InsertPosition - 1
        If InsertPosition > UBound(Pts) Then InsertPosition = UBound(Pts)


    End Sub

    ''' <summary>
    ''' Same copy, but only Pt(srStartIndex) through Pt(srStopIndex), both inclusive; MouseUp uses
    ''' it to write back the pen stroke from index 0.
    ''' </summary>
    Public Sub FillPointToWaveArray(ByRef Pt() As Double, ByVal srStartIndex As Integer, ByVal srStopIndex As Integer)

        Dim i As Integer, j As Integer
        Dim myStr As String
        i = srStartIndex : j = InsertPosition

        While i <= srStopIndex And j <= UBound(Pts)
            Pts(j) = Pt(i)
            i = i + 1 : j = j + 1
        End While
        If j > 0 Then Me.InsertPosition = j

        If j > UBound(Pts) + 1 Then
            'Wave memory full!
            If mdiMain.IsEnglish Then
                myStr = "Memory Full!"
            Else
                myStr = " 存储器已满！"

            End If
            MsgBox(myStr, MsgBoxStyle.Exclamation)
            Me.InsertPosition = UBound(Pts)

            EndPosition = InsertPosition - 1
            Exit Sub
        End If

        If InsertPosition - 1 > EndPosition Then EndPosition = InsertPosition - 1
        If InsertPosition > UBound(Pts) Then InsertPosition = UBound(Pts)


    End Sub

    ''' <summary>
    ''' Writes one value at InsertPosition without moving it; EndPosition grows only when the write
    ''' lies more than one past it.
    ''' </summary>
    Public Sub FillPointToWaveArray(ByVal PtVal As Double)
        Pts(InsertPosition) = PtVal
        If InsertPosition - 1 > EndPosition Then EndPosition = InsertPosition - 1
    End Sub


    ''' <summary>
    ''' Copies the selected samples, both ends included, into CopyPts, cut off at EndPosition;
    ''' selecting 100 to 150 with EndPosition 120 copies 21 samples, 100 to 120.
    ''' </summary>
    Public Sub CopyWave()

        Dim wLength As Integer ' Wave points to Process
        Dim iStart As Integer

        iStart = CInt(SelectStartX)
        Dim intselectend As Integer = CInt(SelectEndX)
        If intselectend <= EndPosition Then
            wLength = intselectend - iStart
        Else
            wLength = EndPosition - iStart
        End If

        ' A selection that starts at or after the last written sample copies nothing and leaves
        ' CopyPts as it was.
        If wLength <= 0 Then Exit Sub
        ReDim CopyPts(wLength)
        Dim i As Integer
        For i = iStart To iStart + wLength
            CopyPts(i - iStart) = Me.Pts(i)
        Next


        RedrawForm()

    End Sub

    ''' <summary>
    ''' Copies the selection like CopyWave, then closes the gap by shifting every later sample left
    ''' by wlength + 1.
    ''' </summary>
    Public Sub CutWave(Optional ByRef SaveUndo As Boolean = True)

        Dim iStart As Integer
        Dim Intselectend As Integer
        iStart = CInt(SelectStartX)
        Intselectend = CInt(SelectEndX)
        Dim wlength As Integer

        If Intselectend <= EndPosition Then
            wlength = Intselectend - iStart
        Else
            wlength = EndPosition - iStart
        End If
        ReDim CopyPts(wlength)
        Dim i As Integer
        For i = iStart To iStart + wlength
            CopyPts(i - iStart) = Me.Pts(i)

        Next
        ' Slots whose source would lie past the array get zero; with EndPosition 200, cutting 50
        ' to 59 moves 60 onward down to 50 and leaves EndPosition 190.
        For i = iStart To EndPosition
            If i + wlength + 1 <= UBound(Pts) Then
                Me.Pts(i) = Me.Pts(i + wlength + 1)
            Else
                Me.Pts(i) = 0
            End If
        Next
        EndPosition = EndPosition - (wlength + 1)
        If EndPosition < 0 Then EndPosition = 0
        If InsertPosition > EndPosition + 1 Then InsertPosition = EndPosition + 1
        If Me.EndPosition = 0 Then Me.InsertPosition = 0
        If Me.InsertPosition > Me.Pts.Length - 1 Then
            Me.InsertPosition = Me.Pts.Length - 1

        End If
        ' The selection is removed, since its samples no longer exist.
        SelectStartX = 0
        SelectStartY = 0
        SelectEndX = 0
        SelectEndY = 0
        If SaveUndo Then SaveToUndo()

        RedrawForm()
    End Sub


    ''' <summary>
    ''' Inserts rather than overwrites: saves the samples from InsertPosition on, writes SourcePts
    ''' there, then writes the saved samples after the insert.
    ''' </summary>
    Public Sub PasteWave(ByRef SourcePts() As Double, Optional ByRef SaveUndo As Boolean = True)
        Try

            Dim wlength, newlength, i As Integer
            Dim FromPts() As Double
            ' The saved tail covers InsertPosition up to one before the last index.
            wlength = UBound(Pts) - InsertPosition
            If wlength > 0 Then
                ReDim FromPts(wlength - 1)
                newlength = 0

                While newlength + InsertPosition <= UBound(Pts) And newlength <= UBound(FromPts)
                    FromPts(newlength) = Pts(newlength + InsertPosition)
                    newlength = newlength + 1
                End While
            End If
            For i = 0 To UBound(SourcePts)

                newlength = i + InsertPosition
                If newlength > UBound(Pts) Then
                    'overflow
                    Exit For
                Else
                    Pts(newlength) = SourcePts(i)
                End If
            Next

            ' With InsertPosition 10 and three source values, samples 10 to 12 are written,
            ' InsertPosition becomes 13 and EndPosition grows by three, capped at DefaultPoints -
            ' 1.
            InsertPosition = newlength + 1
            EndPosition = EndPosition + UBound(SourcePts) + 1
            If newlength > EndPosition And newlength <= UBound(Pts) Then EndPosition = newlength
            If EndPosition > DefaultPoints - 1 Then EndPosition = DefaultPoints - 1
            If InsertPosition > EndPosition + 1 Then InsertPosition = EndPosition + 1
            i = 0 : newlength = InsertPosition
            If FromPts Is Nothing = False Then
                ' The saved tail is written back from the new InsertPosition, and anything that
                ' would pass the array's end is dropped.
                While newlength <= UBound(Pts) And i <= UBound(FromPts)
                    Pts(newlength) = FromPts(i)
                    newlength = newlength + 1 : i = i + 1
                End While
            End If
            If SaveUndo Then SaveToUndo()
            ' Any exception in the paste is caught and ignored, so a failed paste changes nothing
            ' shown to the user.
            RedrawForm(True)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Overwrites in place from the index in frmSendOutProgress.nupInsertpoint, without moving the
    ''' samples after it; EndPosition only grows to cover the last write.
    ''' </summary>
    Public Sub PasteWaveOver(ByRef SourcePts() As Double, Optional ByRef SaveUndo As Boolean = True)


        Dim i, newlength As Integer

        For i = 0 To UBound(SourcePts)
            newlength = i + frmSendOutProgress.nupInsertpoint.Value
            If newlength > UBound(Pts) Then
                'overflow
                Exit For
            Else
                Pts(newlength) = SourcePts(i)
            End If
        Next
        InsertPosition = newlength + 1
        If newlength > EndPosition And newlength <= UBound(Pts) Then EndPosition = newlength
        If EndPosition > DefaultPoints - 1 Then EndPosition = DefaultPoints - 1
        If InsertPosition > EndPosition + 1 Then InsertPosition = EndPosition + 1
        If InsertPosition > UBound(Pts) Then InsertPosition = UBound(Pts)

        If SaveUndo Then SaveToUndo()
        RedrawForm(True)
    End Sub

    ''' <summary>
    ''' Zeroes all samples, resets both positions and the selection, and stores the empty state as a
    ''' new snapshot.
    ''' </summary>
    Public Sub ClearWave()

        Dim i As Integer
        For i = 0 To DefaultPoints

            Pts(i) = 0
        Next

        InsertPosition = 0
        EndPosition = 0
        SelectStartX = 0 : SelectStartY = 0 : SelectEndX = 0 : SelectEndY = 0
        SaveToUndo()
        RedrawForm()
    End Sub

    ''' <summary>
    ''' Steps OperTimes back one and loads the snapshot before the current one; after a load and one
    ''' edit, OperTimes goes from 2 to 1 and slot 0, the blank start, is restored.
    ''' </summary>
    Public Sub UndoWave()
        If UndoItems > 0 Then

            OperTimes = OperTimes - 1
            ' VB Mod keeps the dividend's sign, so this index is valid only while OperTimes is at
            ' least 1, which the UndoItems check above keeps.
            Dim undotimes As Integer = (OperTimes - 1) Mod AcceptUndoTimes
            Dim i As Integer

            For i = 0 To DefaultPoints
                Pts(i) = UndoArray(undotimes).WavePoints(i)
            Next
            EditHeight = UndoArray(undotimes).EditHeight
            EditLeft = UndoArray(undotimes).EditLeft
            EditTop = UndoArray(undotimes).EditTop
            EditWidth = UndoArray(undotimes).EditWidth
            EndPosition = UndoArray(undotimes).EndPosition
            InsertPosition = UndoArray(undotimes).InsertPosition

            UndoItems = UndoItems - 1
            ' Adding AcceptUndoTimes keeps the Mod result positive for slot 0; if the slot before
            ' this one is the newest snapshot, the ring has wrapped and undo is turned off.
            If ((undotimes - 1 + AcceptUndoTimes) Mod AcceptUndoTimes = Me.LastSaveIndex) Then UndoItems = 0
            If RedoItems < AcceptUndoTimes Then RedoItems = RedoItems + 1
        End If
        RedrawForm()
    End Sub


    ''' <summary>
    ''' Moves OperTimes forward one and loads the snapshot undone last; the counts move opposite to
    ''' UndoWave's.
    ''' </summary>
    Public Sub RedoWave()
        If RedoItems > 0 Then
            OperTimes = OperTimes + 1
            Dim undotimes As Integer = ((OperTimes - 1) Mod AcceptUndoTimes)
            Dim i As Integer

            For i = 0 To DefaultPoints
                Pts(i) = UndoArray(undotimes).WavePoints(i)
            Next
            EditHeight = UndoArray(undotimes).EditHeight
            EditLeft = UndoArray(undotimes).EditLeft
            EditTop = UndoArray(undotimes).EditTop
            EditWidth = UndoArray(undotimes).EditWidth
            EndPosition = UndoArray(undotimes).EndPosition
            InsertPosition = UndoArray(undotimes).InsertPosition
            RedoItems = RedoItems - 1
            If UndoItems < AcceptUndoTimes Then UndoItems = UndoItems + 1

        End If
        RedrawForm()

    End Sub

    ''' <summary>
    ''' Writes the samples and view into slot OperTimes Mod AcceptUndoTimes, overwriting the oldest
    ''' entry once eleven are held, then moves OperTimes on.
    ''' </summary>
    Public Sub SaveToUndo()
        Dim i As Integer
        Dim undotimes As Integer = OperTimes Mod AcceptUndoTimes
        LastSaveIndex = undotimes
        For i = 0 To DefaultPoints
            Me.UndoArray(undotimes).WavePoints(i) = Pts(i)
        Next
        Me.UndoArray(undotimes).EditHeight = EditHeight
        Me.UndoArray(undotimes).EditLeft = EditLeft
        Me.UndoArray(undotimes).EditTop = EditTop
        Me.UndoArray(undotimes).EditWidth = EditWidth
        Me.UndoArray(undotimes).EndPosition = EndPosition
        Me.UndoArray(undotimes).InsertPosition = InsertPosition

        OperTimes = OperTimes + 1       ' increment record index
        If UndoItems < AcceptUndoTimes Then UndoItems = UndoItems + 1
        ' Any new snapshot drops the redo steps, because the slots it could step into may now be
        ' overwritten.
        RedoItems = 0                 ' reset redo count
    End Sub

    ''' <summary>
    ''' Rescales the used samples so their range fills -DefaultVpp to DefaultVpp, then stretches
    ''' them across the whole array; it needs at least two used samples.
    ''' </summary>
    Public Sub ExpandToFit()
        If Me.EndPosition < 1 Then Exit Sub
        Dim MaxPoint As Double = Me.Pts(0)
        Dim MinPoint As Double = Me.Pts(0)
        Dim i As Integer
        'Find out the max or little point position
        For i = 0 To EndPosition
            If Me.Pts(i) > MaxPoint Then
                MaxPoint = Pts(i)
            ElseIf Pts(i) < MinPoint Then
                MinPoint = Pts(i)
            End If
        Next
        Dim Times As Double = 1
        ' For samples from -100 to 300 the midpoint is 100 and the factor is 2 * DefaultVpp / 400,
        ' so -100 maps to -DefaultVpp and 300 to DefaultVpp; a flat wave is only shifted to zero.
        If MaxPoint <> MinPoint Then Times = DefaultVpp * 2 / (MaxPoint - MinPoint) 'Calculate the times
        Dim newmiddlY As Double = (MaxPoint + MinPoint) / 2

        For i = 0 To UBound(Pts)
            Pts(i) = (Pts(i) - newmiddlY) * Times
            If Pts(i) > DefaultVpp Then
                Pts(i) = DefaultVpp
            ElseIf Pts(i) < -DefaultVpp Then
                Pts(i) = -DefaultVpp
            End If
        Next

        ' Resamples the first EndPosition + 1 values to the full array length; since WPts is
        ' ByRef, Pts is replaced by the new array, and both positions move to its last index.
        Wave2MathSize(Pts, EndPosition + 1, Pts.Length)
        'change the insertion position;
        EndPosition = UBound(Pts)
        InsertPosition = EndPosition

        SaveToUndo()
        RedrawForm()
    End Sub

    ''' <summary>
    ''' Resamples the first SizeFrom values of WPts to SizeTo values and puts the result back in
    ''' WPts; fewer than two source values leaves it unchanged.
    ''' </summary>
    Private Sub Wave2MathSize(ByRef WPts() As Double, ByVal SizeFrom As Integer, ByVal SizeTo As Integer)

        If (WPts Is Nothing) Or (SizeFrom <= 1) Then Exit Sub

        Dim i As Integer ' IIndex of the point
        Dim j As Integer ' Index of the next existing point after the current point
        Dim NewLength As Integer = SizeTo - 1
        Dim OldLength As Integer = SizeFrom - 1
        Dim FullLengthPoints() As Double
        ReDim FullLengthPoints(NewLength)

        'Two points x1 e x2 must be defined
        'to obtain the line connecting the 2 points.
        'If the x coordinate does not exists is necessary to
        'use the following expression:
        'y = y1 + ((y2-y1)/(x2-x1)) * (x - x1)
        'if x2-x1 = 0 => x2-x1 = 1 and y = y1;

        Dim x1, y1, x2, y2 As Double
        For i = 0 To UBound(FullLengthPoints)
            ' BlankPointValue (-9999) marks an empty slot, so a real sample of exactly -9999 is treated as empty
            ' too.
            FullLengthPoints(i) = BlankPointValue
        Next

        Dim mulTiples As Double

        ' Stretch: each old sample goes to index CInt(i * mulTiples), and the last always goes to
        ' the last new index; with 3 to 7 samples they land at 0, 2 and 6.
        If OldLength < NewLength Then
            mulTiples = (NewLength + 1) / (OldLength + 1)
            For i = 0 To OldLength
                If i < OldLength Then
                    FullLengthPoints(CInt(i * mulTiples)) = WPts(i)

                Else
                    FullLengthPoints(NewLength) = WPts(OldLength)
                End If
            Next

            ' If the last slot is still blank, it is extrapolated from the two nearest filled
            ' slots below it.
            If FullLengthPoints(UBound(FullLengthPoints)) = BlankPointValue Then
                j = UBound(FullLengthPoints)
                While FullLengthPoints(j) = BlankPointValue
                    j = j - 1
                End While
                x2 = j : j -= 1
                While FullLengthPoints(j) = BlankPointValue
                    j -= 1
                End While
                x1 = j
                y1 = FullLengthPoints(CInt(x1))
                y2 = FullLengthPoints(CInt(x2))
                FullLengthPoints(UBound(FullLengthPoints)) = InterpolateY(x1, y1, x2, y2, UBound(FullLengthPoints))
            End If


            i = 0
            ' Each run of blank slots is filled by InterpolateY between the filled slot before it
            ' (x1) and the first filled slot after it (x2); i then jumps past the run.
            While i <= UBound(FullLengthPoints)
                If FullLengthPoints(i) = BlankPointValue Then 'This point doesn't exist
                    j = i
                    x1 = i - 1
                    y1 = FullLengthPoints(CInt(x1))

                    While j < UBound(FullLengthPoints) And FullLengthPoints(j) = BlankPointValue
                        j += 1
                    End While


                    If FullLengthPoints(j) <> BlankPointValue Then 'Otherwise this point exist and j is the index
                        x2 = j
                        y2 = FullLengthPoints(CInt(x2))
                    End If
                    j = i 'j is reset because now our x1 is the y index
                    While j <= UBound(FullLengthPoints)
                        If FullLengthPoints(j) <> BlankPointValue Then Exit While
                        FullLengthPoints(j) = InterpolateY(x1, y1, x2, y2, j)
                        j += 1
                    End While

                    i = j
                Else
                    i += 1
                End If
            End While
        Else
            ' Shrink or equal size: each new slot takes the old sample at CInt(i * mulTiples),
            ' with no averaging; 10 to 5 samples keeps old indices 0, 2, 4, 6, 8.
            mulTiples = (OldLength + 1) / (NewLength + 1)
            For i = 0 To NewLength
                FullLengthPoints(i) = WPts(CInt(i * mulTiples))

            Next

        End If

        ReDim WPts(UBound(FullLengthPoints))
        Array.Copy(FullLengthPoints, WPts, FullLengthPoints.Length)

    End Sub


    ''' <summary>
    ''' Moves the view only when the point lies outside it, centring it on that axis; with view 0 to
    ''' 1000 and X 5000, EditLeft becomes 4500 before the data-range clamps.
    ''' </summary>
    Public Sub GotoCursor(ByVal X As Long, ByVal Y As Double)
        If Me.EditLeft > X Then Me.EditLeft = X - EditWidth / 2

        If Me.EditLeft + Me.EditWidth < X Then Me.EditLeft = X - EditWidth / 2
        If Me.EditTop < Y Then Me.EditTop = Y + EditHeight / 2
        If Me.EditTop - EditHeight > Y Then Me.EditTop = Y + EditHeight / 2
        If EditLeft < 0 Then EditLeft = 0
        If EditLeft + EditWidth > UBound(Pts) Then EditLeft = UBound(Pts) - EditWidth
        If EditTop > DefaultVpp Then EditTop = DefaultVpp
        If EditTop - EditHeight < -DefaultVpp Then EditTop = -DefaultVpp + EditHeight
        ' The marker always moves to X, even when the view did not need to move.
        InsertPosition = X
        RedrawForm(True)
    End Sub
End Class
