' Implements a waveform math dialog: it copies the selected span of the active form's wave into
' Oper1, combines it with an optional second operand Oper2 (add, subtract, multiply) or transforms
' it alone (absolute, invert, mirror), and shows operand and result previews. Every Paint of the
' dialog rebuilds the result from scratch: it resamples Oper2 from its snapshot Oper2Temp, sizes
' and computes OperResult, optionally rescales it, then draws all three previews. Controls that
' change the operation or its options only call Invalidate, so the computation always runs in
' Paint. On OK the result is clamped and replaces the selection in the active form.
Option Explicit On
Imports System.Math
Public Class dlgMath
    ''' <summary>
    ''' Vertical and horizontal view window passed to DrawGridWave for all three previews; EditTop
    ''' is DefaultVpp and EditHeight 2*DefaultVpp, and EditWidth is recomputed on each Paint.
    ''' </summary>
    Public EditHeight As Double = 2 * DefaultVpp
    Public EditWidth As Double = DefaultPoints
    Public EditTop As Double = DefaultVpp
    Public EditLeft As Double = 0
    ''' <summary>
    ''' Oper1 is filled once in Load from the selection; Oper2 is the working copy of the second
    ''' operand, which Oper2MathSize may resize on each Paint.
    ''' </summary>
    Public Oper1() As Double
    Public Oper2() As Double
    ''' <summary>
    ''' Untouched copy of the second operand as loaded, so resampling always starts from the
    ''' original points rather than from an already resized Oper2.
    ''' </summary>
    Public Oper2Temp() As Double
    Public OperResult() As Double
    ''' <summary>
    ''' Holds the result as computed, before any amplitude fitting is applied in Paint.
    ''' </summary>
    Private OperResultTemp() As Double
    ''' <summary>
    ''' Off-screen canvases built in Load; the picture boxes' own Paint handlers copy their bitmaps
    ''' to the screen.
    ''' </summary>
    Private Oper1Canvas As MyCanvas1
    Private Oper2Canvas As MyCanvas1
    Private ResultCanvas As MyCanvas1
    Private Oper1Graphic As Drawing.Graphics
    Private Oper2Graphic As Drawing.Graphics
    Private ResultGraphic As Drawing.Graphics
    '--Parameter---
    Private Oper1Points As Integer
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Dim i As Integer
        ' Clamps each result point to plus or minus DefaultVpp before it goes back into the wave,
        ' so a sum of two full-scale points is cut to the limit rather than pasted as is.
        For i = 0 To UBound(OperResult)
            If OperResult(i) > DefaultVpp Then
                OperResult(i) = DefaultVpp
            ElseIf OperResult(i) < -DefaultVpp Then
                OperResult(i) = -DefaultVpp
            End If
        Next
        ' The selection is cut first, and the result is then pasted in its place, at its start.
        ActiveForm1.InsertPosition = ActiveForm1.SelectStartX
        ActiveForm1.CutWave(False)
        ActiveForm1.PasteWave(OperResult, False)
        ActiveForm1.SaveToUndo()
        ActiveForm1.RedrawForm(True)
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgMath_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub

    Private Sub dlgMath_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Loading the second operand from memory is only possible when CopyPts already holds
        ' copied points.
        If (Not CopyPts Is Nothing) Then
            btnFormMem.Enabled = True
        Else
            btnFormMem.Enabled = False
        End If
        '---Clean up Picture Box---------
        Oper1Canvas = New MyCanvas1(picOper1.Width, picOper1.Height, picOper1.BackColor)
        Oper2Canvas = New MyCanvas1(picOper2.Width, picOper2.Height, picOper2.BackColor)
        ResultCanvas = New MyCanvas1(picOperResult.Width, picOperResult.Height, picOperResult.BackColor)
        '---------------------------------
        '----Select Wave Data----------------
        Dim oStartPosition, oEndPosition As Integer
        Dim i As Integer
        ' The selection is taken inclusively from SelectStartX to SelectEndX, with the end cut
        ' back to the wave's EndPosition.
        oStartPosition = CInt(ActiveForm1.SelectStartX)
        oEndPosition = CInt(ActiveForm1.SelectEndX)
        If oEndPosition > ActiveForm1.EndPosition Then
            oEndPosition = ActiveForm1.EndPosition
        End If


        ' Oper1Points is the upper bound, not the count: start 100 and end 199 give Oper1(0 To
        ' 99), 100 points.
        Oper1Points = oEndPosition - oStartPosition
        If Oper1Points > 0 Then
            ReDim Oper1(Oper1Points)
            For i = oStartPosition To oEndPosition
                Oper1(i - oStartPosition) = ActiveForm1.Pts(i)
            Next
        Else
            ' An empty or reversed selection still yields a one-element Oper1, holding 0, so
            ' UBound calls elsewhere stay valid.
            Oper1Points = 0
            ReDim Oper1(Oper1Points)
        End If
        ' One-element placeholders keep Paint's UBound comparisons valid before a second operand
        ' is loaded; until then a binary operation yields a single result point.
        ReDim Oper2(0)
        ReDim OperResult(0)
    End Sub

    Private Sub cboOperate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOperate.SelectedIndexChanged
        ' Indices 0 to 2 are two-operand operations and show the second preview and the resize
        ' option; 3 to 5 use Oper1 alone and hide them.
        Select Case CType(sender, ComboBox).SelectedIndex
            Case 0
                lblOpc.Text = "+"
                lblOpc.Visible = True
                picOper2.Visible = True
                chkMathSize.Visible = True
            Case 1
                lblOpc.Text = "-"
                lblOpc.Visible = True
                picOper2.Visible = True
                chkMathSize.Visible = True
            Case 2
                lblOpc.Text = "*"
                lblOpc.Visible = True
                picOper2.Visible = True
                chkMathSize.Visible = True
            Case 3, 4, 5
                lblOpc.Text = ""
                lblOpc.Visible = False
                picOper2.Visible = False

                chkMathSize.Visible = False
        End Select
        ' Invalidate raises the dialog's Paint, which recomputes and redraws the result for the
        ' new operation.
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Recomputes the result on every repaint, in a fixed order: resample Oper2, size OperResult,
    ''' apply the operation, optionally fit the amplitude, then draw.
    ''' </summary>
    Private Sub dlgMath_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        '---Clean up Picture Box---------
        Oper1Graphic = picOper1.CreateGraphics
        Oper2Graphic = picOper2.CreateGraphics
        ResultGraphic = picOperResult.CreateGraphics
        ' Runs before sizing so that, when resizing is on, Oper2 already has Oper1's length and
        ' the result keeps every Oper1 point.
        Oper2MathSize()

        Select Case cboOperate.SelectedIndex
            Case 0, 1, 2
                ' Two-operand results use the shorter upper bound, so both operands can be
                ' indexed: Oper1 to 99 and Oper2 to 49 give a result of 0 To 49.
                If (Not Oper2 Is Nothing) Then
                    If (UBound(Oper1) > UBound(Oper2)) Then
                        ReDim OperResult(UBound(Oper2))
                    Else
                        ReDim OperResult(UBound(Oper1))
                    End If
                End If

            Case 3, 4, 5
                ' One-operand results always match Oper1's length.
                ReDim OperResult(UBound(Oper1))
        End Select
        Select Case cboOperate.SelectedIndex
            Case 0
                Waveform_Add()
            Case 1
                Waveform_Subtract()
            Case 2
                Waveform_Multiply()
            Case 3
                Wave_Absolute()
            Case 4
                Wave_Invert()
            Case 5
                Wave_Mirror()
        End Select

        ReDim OperResultTemp(UBound(OperResult))
        Array.Copy(OperResult, OperResultTemp, OperResult.Length)
        If Not OperResult Is Nothing Then
            If chkFitAmp.Checked Then

                Dim i As Integer
                Dim maxVpp As Double = OperResult(0)
                Dim minVpp As Double = OperResult(0)
                Dim yOffset As Double
                Dim VppScale As Double

                For i = 0 To UBound(OperResult)
                    If OperResult(i) > maxVpp Then
                        maxVpp = OperResult(i)
                    ElseIf OperResult(i) < minVpp Then
                        minVpp = OperResult(i)
                    End If
                Next

                ' Fitting centres the result on zero and stretches it to span 2*DefaultVpp: min -1
                ' and max 3 give offset 1 and scale DefaultVpp/2, mapping 3 to DefaultVpp and -1
                ' to -DefaultVpp. A flat result is left as is, avoiding division by zero.
                If maxVpp <> minVpp Then
                    VppScale = DefaultVpp * 2 / (maxVpp - minVpp)
                    yOffset = (maxVpp + minVpp) / 2
                    For i = 0 To UBound(OperResult)
                        OperResult(i) = (OperResult(i) - yOffset) * VppScale
                    Next
                End If
            Else
                Array.Copy(OperResultTemp, OperResult, OperResult.Length)
            End If
        End If

        '-----------------
        EditWidth = UBound(Oper1)
        ' One width, the larger of the two operand upper bounds and at least 10, is shared by all
        ' previews, so their points line up horizontally.
        If EditWidth < UBound(Oper2) Then
            EditWidth = UBound(Oper2)
        End If
        If EditWidth < 10 Then
            EditWidth = 10
        End If
        DrawGridWave(Oper1Canvas, Oper1Graphic, picOper1.Width, picOper1.Height, EditLeft, EditTop, EditWidth, EditHeight, Oper1, picOper1.BackColor, 10)
        DrawGridWave(Oper2Canvas, Oper2Graphic, picOper2.Width, picOper2.Height, EditLeft, EditTop, EditWidth, EditHeight, Oper2, picOper2.BackColor, 10)
        DrawGridWave(ResultCanvas, ResultGraphic, picOperResult.Width, picOperResult.Height, EditLeft, EditTop, EditWidth, EditHeight, OperResult, picOperResult.BackColor, 10)
        ' The Graphics objects are created anew on each Paint and released here once drawing is
        ' done.
        Oper1Graphic.Dispose()
        Oper2Graphic.Dispose()
        ResultGraphic.Dispose()
    End Sub

    Private Sub picOper2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picOper2.Paint
        ' Only copies the canvas bitmap drawn during the dialog's Paint; no wave is computed here.
        e.Graphics.DrawImage(Oper2Canvas.Mybmp, 0, 0)
    End Sub

    Private Sub picOper1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picOper1.Paint
        e.Graphics.DrawImage(Oper1Canvas.Mybmp, 0, 0)
    End Sub
    Private Sub picOperResult_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picOperResult.Paint
        e.Graphics.DrawImage(ResultCanvas.Mybmp, 0, 0)
    End Sub
    ''' <summary>
    ''' The two-operand routines index both operands up to OperResult's bound, which Paint has set
    ''' to the shorter of the two.
    ''' </summary>
    Private Sub Waveform_Add()
        If OperResult Is Nothing Then Exit Sub
        Dim i As Integer
        For i = 0 To UBound(OperResult)
            OperResult(i) = Oper1(i) + Oper2(i)
        Next
    End Sub
    Private Sub Waveform_Subtract()
        If OperResult Is Nothing Then Exit Sub
        Dim i As Integer
        For i = 0 To UBound(OperResult)
            OperResult(i) = Oper1(i) - Oper2(i)
        Next
    End Sub
    Private Sub Waveform_Multiply()
        If OperResult Is Nothing Then Exit Sub
        Dim i As Integer
        For i = 0 To UBound(OperResult)
            OperResult(i) = Oper1(i) * Oper2(i)
        Next
    End Sub
    Private Sub Wave_Absolute()
        If OperResult Is Nothing Then Exit Sub
        Dim i As Integer
        For i = 0 To UBound(OperResult)
            OperResult(i) = Abs(Oper1(i))
        Next
    End Sub
    Private Sub Wave_Invert()
        If OperResult Is Nothing Then Exit Sub
        Dim i As Integer
        For i = 0 To UBound(OperResult)
            OperResult(i) = Oper1(i) * -1
        Next
    End Sub
    Private Sub Wave_Mirror()
        If OperResult Is Nothing Then Exit Sub
        Dim i As Integer
        For i = 0 To UBound(OperResult)
            OperResult(i) = Oper1(i)
        Next
        ' Mirror copies Oper1 and then reverses it, so the result plays the selection backwards.
        Array.Reverse(OperResult)

    End Sub

    Private Sub btnFromStd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFromStd.Click
        ' Presets the waveform dialog to its first waveform and to Oper1's point count, UBound
        ' plus one.
        dlgWaveformSetting.cboWaveform.SelectedIndex = 0
        dlgWaveformSetting.nupdnPoint.Value = UBound(Oper1) + 1
        ' Cleared so that a repaint while the dialog closes keeps the new Oper2.
        Oper2Temp = Nothing
        dlgWaveformSetting.ShowDialog(Me)
        ' Snapshots whatever Oper2 holds after the dialog closes, so later resampling starts from
        ' it.
        ReDim Oper2Temp(UBound(Oper2))
        Array.Copy(Oper2, Oper2Temp, Oper2.Length)

    End Sub

    Private Sub btnFormMem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFormMem.Click
        ' Copies the remembered points into Oper2 and takes the snapshot that Oper2MathSize
        ' resamples from.
        ReDim Oper2(UBound(CopyPts))
        Array.Copy(CopyPts, Oper2, Oper2.Length)
        ReDim Oper2Temp(UBound(Oper2))
        Array.Copy(Oper2, Oper2Temp, Oper2.Length)
        Me.Invalidate()
    End Sub

    Private Sub chkFitAmp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFitAmp.CheckedChanged
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' With resizing checked and upper bounds that differ, rebuilds Oper2 from Oper2Temp at Oper1's
    ''' upper bound; with it unchecked, restores Oper2 from the snapshot; without a snapshot, it
    ''' does nothing. Checked with equal bounds leaves Oper2 as it is.
    ''' </summary>
    Private Sub Oper2MathSize()
        If Oper2Temp Is Nothing Then Exit Sub
        Dim i As Integer
        Dim length1 As Integer = UBound(Oper1)
        Dim length2 As Integer = UBound(Oper2)
        Dim indexLower, indexUpper, x As Double
        Dim j As Integer
        Dim radio As Double
        Dim xLeft, yLeft, xRight, yRight As Double
        Try
            If chkMathSize.Checked And (length1 <> length2) Then
                ReDim Oper2(length1)
                For i = 0 To UBound(Oper2)
                    ' BlankPointValue (-9999) marks slots not yet filled.
                    Oper2(i) = BlankPointValue
                Next
                If length2 < length1 Then
                    ' Stretching places each source point at CInt(i*radio), with halves rounded to
                    ' even, and interpolates the gaps: Oper1 to 9 and Oper2Temp to 4 give radio 2
                    ' and points at 0, 2, 4, 6 and 8, with 9 still blank.
                    radio = (length1 + 1) / (length2 + 1)
                    For i = 0 To UBound(Oper2Temp)
                        Oper2(CInt(i * radio)) = Oper2Temp(i)
                    Next
                    ' A single source point is also copied to the last slot, so the whole array is
                    ' filled from it.
                    If UBound(Oper2Temp) = 0 Then
                        Oper2(UBound(Oper2)) = Oper2Temp(0)
                    ElseIf Oper2(UBound(Oper2)) = BlankPointValue Then
                        ' Otherwise a blank last slot is filled by calling InterpolateY with the
                        ' last two placed points; in the example above, 6 and 8 give the value at
                        ' 9.
                        j = UBound(Oper2)
                        Do Until Oper2(j) <> BlankPointValue
                            j -= 1
                        Loop
                        xRight = j
                        j -= 1
                        Do Until Oper2(j) <> BlankPointValue
                            j -= 1
                        Loop
                        xLeft = j
                        yLeft = Oper2(CInt(xLeft))
                        yRight = Oper2(CInt(xRight))
                        Oper2(UBound(Oper2)) = InterpolateY(xLeft, yLeft, xRight, yRight, UBound(Oper2))
                    End If
                    ' Fills each run of blanks by calling InterpolateY with the point just before
                    ' the run and the first filled point after it, then resumes the scan after the
                    ' run.
                    i = 0
                    While (i <= UBound(Oper2))
                        If Oper2(i) = BlankPointValue Then
                            j = i
                            xLeft = i - 1
                            yLeft = Oper2(CInt(xLeft))
                            Do Until j >= UBound(Oper2) Or Oper2(j) <> BlankPointValue
                                j += 1
                            Loop
                            If Oper2(j) <> BlankPointValue Then
                                xRight = j
                                yRight = Oper2(CInt(xRight))
                            End If
                            j = i
                            Do Until j > UBound(Oper2)
                                If Oper2(j) <> BlankPointValue Then
                                    Exit Do
                                End If
                                Oper2(j) = InterpolateY(xLeft, yLeft, xRight, yRight, j)
                                j = j + 1
                            Loop
                            i = j
                        Else
                            i = i + 1
                        End If

                    End While
                Else
                    ' Shrinking keeps the source point nearest each scaled index: Oper2Temp to 9
                    ' and Oper1 to 4 give radio 2, picking points 0, 2, 4, 6 and 8.
                    radio = (length2 + 1) / (length1 + 1)
                    For i = 0 To length1
                        Oper2(i) = Oper2Temp(CInt(i * radio))
                    Next
                End If
            ElseIf chkMathSize.Checked = False Then
                ' Unchecking resizing restores the second operand to its original length and
                ' values.
                ReDim Oper2(UBound(Oper2Temp))
                Array.Copy(Oper2Temp, Oper2, Oper2.Length)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub chkMathSize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMathSize.CheckedChanged
        Me.Invalidate()
    End Sub

    Private Sub picOper2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picOper2.Click

    End Sub
End Class
