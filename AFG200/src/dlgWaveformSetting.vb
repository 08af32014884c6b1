' Builds a sample buffer from one of eighteen shapes, previews it, and hands it to ActiveForm1 or
' dlgMath. The shapes are analog waves, noise, DC, six line codes and an RS232 frame. Most control
' handlers store their value in a field and call DrawGraphic, which fixes PointCount;
' DrawPreviewGraphic then rebuilds the canvas, resizes Pts, calls FunctionGen to fill it, and
' paints the grid, the trace and an optional histogram. Point count, period and frequency are kept
' consistent by three handlers guarded by the Change flags. Points per bit, bit period and bit
' frequency are kept consistent the same way through ChangeDigitalParameter. The level limits
' depend on afgselectvalue.selectvalue, and the sample rate is taken from ActiveForm1 when it
' exists.
Imports System.Drawing.Graphics

Public Class dlgWaveformSetting
    Dim bmpEditor As Bitmap
    ''' <summary>
    ''' Off-screen canvas for the preview, replaced on every DrawPreviewGraphic call. FunctionGen
    ''' also reads its pixel mapping to size the histogram, so FunctionGen must run after the canvas
    ''' is rebuilt.
    ''' </summary>
    Dim MP As MyCanvas1
    ''' <summary>
    ''' Sample buffer, reallocated with PointCount zeroed entries on each preview draw, filled by
    ''' FunctionGen and handed out by the OK button. A digital shape whose size check fails leaves
    ''' it all zeros.
    ''' </summary>
    Dim Pts() As Double
    ''' <summary>
    ''' Plot frame in custom units: EditWidth is the sample count, and the vertical span runs from
    ''' EditTop - EditHeight (-DefaultVpp) up to EditTop (+DefaultVpp).
    ''' </summary>
    Public EditWidth, EditHeight, EditTop, EditLeft, EditXDiv, EditYDiv As Double
    Public ZoomR As Integer
    Public TitlePrefix As String
    ''' <summary>
    ''' Number of samples generated, taken from nupdnPoint for analog shapes or from TotalDataBits
    ''' times points per bit for digital ones; the default 2000 at 200 MHz gives a 10 µs period.
    ''' </summary>
    Private PointCount As Integer = 2000
    ''' <summary>
    ''' Start phase in degrees, added to every sample's phase angle before the Mod 360 wrap.
    ''' </summary>
    Private Degree As Double = 90
    ''' <summary>
    ''' Full periods of the shape across the whole buffer; each sample advances the phase by Cycle *
    ''' 360 / Pts.Length degrees.
    ''' </summary>
    Private Cycle As Double = 2
    ''' <summary>
    ''' Offset and Vp are the midpoint and the half-span of the Lo and Hi levels, recomputed
    ''' whenever either level changes: Lo -100 and Hi 300 give Offset 100 and Vp 200.
    ''' </summary>
    Private Offset As Double = 0.25
    Private Vp As Double = 0.5
    ''' <summary>
    ''' Square-wave high time as a percent of a period; 50 switches the level at 180 degrees.
    ''' </summary>
    Private Duty As Double = 50.0R
    ''' <summary>
    ''' Multiplier inside the sinc's sine, which sets the zero crossings in each half of the ±180
    ''' degree window: 3 puts zeros at ±60, ±120 and ±180 degrees.
    ''' </summary>
    Private ZeroCross As Integer = 3
    ''' <summary>
    ''' Exponent scale for the exp shapes, where a full 360-degree period maps to an exponent of
    ''' DampFact; -5 leaves about e^-5 ≈ 0.007 of the step at the end of the period.
    ''' </summary>
    Private DampFact As Double = -5
    ''' <summary>
    ''' Divisor for the noise samples before they are wrapped into ±Vp; the waveform handler limits
    ''' it to 4-5 for Gaussian and 6-7 for Rayleigh.
    ''' </summary>
    Private Cf As Single = 4
    Private VHi, VLo As Long
    ''' <summary>
    ''' Ramp breakpoint in degrees, set from SymmNum percent times 1.8; FunctionGen replaces zero
    ''' with 0.18 so the ramp formulas never divide by zero.
    ''' </summary>
    Private Symm As Double
    ''' <summary>
    ''' Used when no ActiveForm1 exists; otherwise it is refreshed from ActiveForm1 on load, on
    ''' activation and on point changes.
    ''' </summary>
    Private SampleRate As Double = 200000000
    Private Freq As Double = 100000
    Private Period As Double = 0.00001
    ''' <summary>
    ''' Re-entrancy guards for the point, period and frequency trio. Each handler sets its own flag,
    ''' so its writes to the other two controls fire handlers that see the flag and skip their work.
    ''' </summary>
    Private ChangePoint As Boolean = False
    Private ChangePeriod As Boolean = False
    Private ChangeFreq As Boolean = False
    Private FormLoaded As Boolean = False
    ''' <summary>
    ''' Guard for the points-per-bit, bit-period and bit-frequency trio. Handlers clear it just
    ''' before a clamping write so that nested handler call runs in full.
    ''' </summary>
    Private ChangeDigitalParameter As Boolean = False

    ''' <summary>
    ''' Frame layout counted in bits. The line codes zero StartBit, ParityBit and StopBit so only
    ''' DataBits counts; RS232 uses one start bit, an optional parity bit and 1, 1.5 or 2 stop bits.
    ''' </summary>
    Private StartBit As Integer = 1
    Private ParityBit As Integer = 1
    Private StopBit As Single = 1.0!
    Private DataBits As Integer = 8
    ''' <summary>
    ''' Bits per frame: RS232 with 8 data bits, parity and 1.5 stop bits gives 1 + 8 + 1 + 1.5 =
    ''' 11.5. This also sets the number of vertical grid columns in the preview.
    ''' </summary>
    Private TotalDataBits As Single = 0.0!

    '===== 宣告與畫柱狀圖有關的變數 =====
    Private dg As System.Drawing.Graphics '用於繪畫的圖像
    ''' <summary>
    ''' Overwritten with the plot height in pixels plus one each time the histogram is computed.
    ''' </summary>
    Private ClassNumber As Integer = 21 '組數
    Private IntervalWidth As Single '組距
    Private Range As Single '全距
    Private MinValue As Single '最小值
    Private MaxValue As Single '最大值
    ''' <summary>
    ''' Sized ClassNumber + 1 so that a sample exactly at MaxValue still has a bin.
    ''' </summary>
    Private H() As Integer '各組的次數 
    Private HMax As Integer '最大次數

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.cboWaveform.Items.Clear()
        ' FunctionGen and the selection handler match these texts lowercased and trimmed, so
        ' renaming one needs the same change there. Selecting index 0 raises SelectedIndexChanged,
        ' which lays out the Sine controls and draws a first preview.
        Me.cboWaveform.Items.Add("Sine")
        Me.cboWaveform.Items.Add("Triangle")
        Me.cboWaveform.Items.Add("Square")
        Me.cboWaveform.Items.Add("Ramp")
        Me.cboWaveform.Items.Add("Sinc")
        Me.cboWaveform.Items.Add("Exp Rise")
        Me.cboWaveform.Items.Add("Exp Fall")
        Me.cboWaveform.Items.Add("Uniform Noise")
        Me.cboWaveform.Items.Add("Gaussian Noise")
        Me.cboWaveform.Items.Add("Rayleigh Noise")
        Me.cboWaveform.Items.Add("DC")
        Me.cboWaveform.Items.Add("NRZ-L")
        Me.cboWaveform.Items.Add("NRZI")
        Me.cboWaveform.Items.Add("Bipolar-AMI")
        Me.cboWaveform.Items.Add("Pseudoternary")
        Me.cboWaveform.Items.Add("Manchester")
        Me.cboWaveform.Items.Add("Differential Manchester")
        Me.cboWaveform.Items.Add("RS232")
        Me.cboWaveform.SelectedIndex = 0

    End Sub

    Private Sub dlgWaveformSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The point control is capped at the same buffer limit that the point, period and
        ' frequency handlers enforce.
        Me.nupdnPoint.Maximum = DefaultPoints

        Me.cboBaudrate.Items.Clear()
        Me.cboBaudrate.Items.Add("2400")
        Me.cboBaudrate.Items.Add("4800")
        Me.cboBaudrate.Items.Add("7200")
        Me.cboBaudrate.Items.Add("9600")
        Me.cboBaudrate.Items.Add("14400")
        Me.cboBaudrate.Items.Add("19200")
        Me.cboBaudrate.Items.Add("38400")
        Me.cboBaudrate.Items.Add("57600")
        Me.cboBaudrate.Items.Add("115200")
        Me.cboBaudrate.Items.Add("128000")
        ' Each SelectedIndex assignment raises that list's change handlers, which reset the bit
        ' counts and redraw.
        Me.cboBaudrate.SelectedIndex = 0

        Me.cboParity.Items.Clear()
        Me.cboParity.Items.Add("None")
        Me.cboParity.Items.Add("Even")
        Me.cboParity.Items.Add("Odd")
        Me.cboParity.SelectedIndex = 0

        Me.cboBits.Items.Clear()
        Me.cboBits.Items.Add("4")
        Me.cboBits.Items.Add("5")
        Me.cboBits.Items.Add("6")
        Me.cboBits.Items.Add("7")
        Me.cboBits.Items.Add("8")
        Me.cboBits.SelectedIndex = 0

        Me.cboStopBit.Items.Clear()
        Me.cboStopBit.Items.Add("1")
        Me.cboStopBit.Items.Add("1.5")
        Me.cboStopBit.Items.Add("2")
        Me.cboStopBit.SelectedIndex = 0
        ' The bit controls above reset the bit counts, so the chosen waveform's counts are applied
        ' again.
        cboWaveform_SelectedIndexChanged(cboWaveform, EventArgs.Empty)

        ' Digital shapes size the buffer by whole frames: 8 data bits at 100 points per bit give
        ' 800 points, since line codes carry no start, parity or stop bits.
        If Me.grpDigitalSignal.Visible Then
            TotalDataBits = StartBit + DataBits + ParityBit + StopBit
            PointCount = TotalDataBits * Me.nupdnBitPoint.Value
        Else
            PointCount = Me.nupdnPoint.Value
        End If

        ' selectvalue 0 opens the full ±32767 level range. Value 1 only narrows the current levels
        ' to ±511 and keeps values already inside that range.
        Select Case afgselectvalue.selectvalue
            Case 0
                Me.nupdnLevelLo.Value = -32767
                Me.nupdnLevelHi.Value = 32767
            Case 1
                If Me.nupdnLevelLo.Value < -511 Then
                    Me.nupdnLevelLo.Value = -511
                End If

                If Me.nupdnLevelHi.Value > 511 Then
                    Me.nupdnLevelHi.Value = 511
                End If
        End Select

        Degree = Me.nupdnPhase.Value
        Cycle = Me.nupdnCycle.Value
        VHi = Me.nupdnLevelHi.Value
        VLo = Me.nupdnLevelLo.Value
        ' Hi 511 and Lo -511 give Offset 0 and Vp 511.
        Offset = (VHi + VLo) / 2
        Vp = (VHi - VLo) / 2

        ' The plot frame spans ±DefaultVpp whatever levels are chosen, so the grid shows levels
        ' against full scale rather than against Hi and Lo.
        EditHeight = 2 * DefaultVpp
        EditWidth = PointCount
        EditTop = DefaultVpp
        EditLeft = 0

        If ActiveForm1 IsNot Nothing Then
            SampleRate = ActiveForm1.SampleRate
        End If

        ' 2000 points at 200 MHz give 10 µs, shown as 10 in the microsecond period control, and
        ' 100 kHz. These writes raise the period and frequency handlers, which recompute from the
        ' same numbers.
        Period = PointCount / SampleRate
        Me.nupdnPeriod.Value = Period * 1000 * 1000
        Freq = 1 / Period
        Me.nupdnFreq.Value = Freq
        FormLoaded = True
    End Sub


    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Pts is regenerated from the current controls before it is handed out, so the result
        ' matches the settings even if no preview was drawn since the last change.
        DrawGraphic()
        ' The destination is chosen by the owner form's name, compared in lowercase; an owner with
        ' any other name gets no data, but the dialog still returns OK.
        Dim OwnerName As String = LCase(Owner.Name)
        Select Case OwnerName
            Case LCase("Form1"), LCase("MDIMain")
                ' If no child window is open, a new one is created first so ActiveForm1 can
                ' receive the points. The fill, the undo snapshot and the redraw then run in that
                ' order.
                If MDIMain.ActiveMdiChild Is Nothing Then Call MDIMain.ShowNewActiveForm(False)
                ActiveForm1.FillPointToWaveArray(Pts)
                ActiveForm1.SaveToUndo()
                ActiveForm1.RedrawForm(True)
            Case LCase("dlgMath")
                ' dlgMath receives the array reference as its second operand.
                dlgMath.Oper2 = Pts
        End Select

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub updnPoint_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Paints the whole preview into g. It rebuilds the canvas, draws the background and the
    ''' labelled grid, and regenerates Pts through FunctionGen. It then draws Pts as a step trace
    ''' and, for noise shapes, the histogram curve, and copies the bitmap to g. Exceptions are shown
    ''' in a message box, and Finally restores the cursor and disposes the font, brush and pen.
    ''' </summary>
    Public Sub DrawPreviewGraphic(ByRef g As Graphics)
        Dim MySTR As String
        Dim Mysize As System.Drawing.Size
        Dim MyBrush As System.Drawing.Brush
        ' Fraction of the plot width added as margin; 0.8 of it goes on the left for the level
        ' labels.
        Dim XIncr As Double = 0.12
        Dim ScaleXPix, ScaleYPix As Double
        Dim j As Double = 0
        ' Default number of vertical grid divisions for analog shapes.
        Dim TimeStep As Single = 10

        Dim Pen1 = New Pen(Color.Black) ' the pen for the line
        Dim labelsize As Integer = 11
        Dim Cursor As System.Windows.Forms.Cursor
        Dim MyFont As Font = Nothing

        Try
            Cursor = Me.Cursor
            Me.Cursor = Cursors.WaitCursor

            EditHeight = 2 * DefaultVpp
            EditWidth = PointCount
            EditTop = DefaultVpp
            EditLeft = 0

            ' A zero-sized frame leaves Pts and the picture unchanged; Exit Sub inside the Try
            ' still runs Finally, so the cursor is restored.
            If EditHeight = 0 Or EditWidth = 0 Then Exit Sub
            ReDim Pts(PointCount - 1)
            Dim t, s, y As Double
            Dim Qtmp() As Point
            Dim QTmp2() As Point
            Dim i As Integer

            ' The label font scales with the smaller of the preview's width and height ratios to
            ' the default form size. A preview at half the default width gives 11 * 0.5 = 5.5,
            ' stored as 6 in the Integer, with a floor of 4.
            ScaleXPix = picPreviewWave.Width / DefaultFormSize.Width
            ScaleYPix = picPreviewWave.Height / DefaultFormSize.Height
            If ScaleXPix <= ScaleYPix Then
                labelsize = 11 * ScaleXPix
            Else
                labelsize = 11 * ScaleYPix
            End If
            If labelsize < 4 Then labelsize = 4
            MyFont = New Font("Arial", labelsize)
            ReDim Qtmp(EditWidth - 1)
            ' The old canvas's graphic and bitmap are released before a new canvas sized to the
            ' current client area replaces it, so a resized picture box is picked up on the next
            ' draw.
            If MP IsNot Nothing Then
                MP.MyGraphic.Dispose()
                MP.Mybmp.Dispose()
            End If
            MP = New MyCanvas1(picPreviewWave.ClientSize.Width, picPreviewWave.ClientSize.Height, picPreviewWave.BackColor)
            MP.MyGraphic.Clear(picPreviewWave.BackColor)
            ' The height is negated and enlarged by 15%, and the width grows by XIncr. The left
            ' edge moves left by 0.8 * XIncr of the width and the top rises by 5% of the height,
            ' which leaves room for labels around the grid rectangle.
            MP.CustomHeight = -EditHeight * 1.15
            MP.CustomWidth = EditWidth * (XIncr + 1)
            MP.CustomLeft = EditLeft - EditWidth * 0.8 * XIncr

            MP.CustomTop = EditTop + EditHeight * 0.05
            MyBrush = New SolidBrush(GridBackgroundColor)
            MP.MyGraphic.FillRectangle(MyBrush, MP.CXtoPix(EditLeft), MP.CYtoPix(EditTop), MP.CWtoPix(EditWidth), MP.CHtoPix(EditHeight))
            Pen1.Color = GridPrimaryColor
            ' The majorgrid lines are drawn in the primary color
            y = EditTop - EditHeight
            ' Nine horizontal lines split the span into eighths, each labelled with its level
            ' rounded to a whole number. The bottom label (j = 0) is raised to 0.8 of its height
            ' above the line instead of being centred on it.
            j = 0
            Do
                t = y + j * EditHeight / 8
                MP.MyGraphic.DrawLine(Pen1, MP.CXtoPix(EditLeft), MP.CYtoPix(t), MP.CXtoPix(EditWidth + EditLeft), MP.CYtoPix(t))
                MySTR = Format(t, "0")
                Mysize = TextRenderer.MeasureText(MySTR, MyFont)
                If j > 0 Then
                    MP.MyGraphic.DrawString(MySTR, MyFont, Brushes.Black, MP.CXtoPix(EditLeft) - Mysize.Width - 2, CInt(MP.CYtoPix(t) - Mysize.Height * 0.5))
                Else
                    MP.MyGraphic.DrawString(MySTR, MyFont, Brushes.Black, MP.CXtoPix(EditLeft) - Mysize.Width - 2, CInt(MP.CYtoPix(t) - Mysize.Height * 0.8))
                End If
                j = j + 1
            Loop Until j > 8

            s = EditLeft

            ' Digital shapes get one column per frame bit so bit boundaries line up with grid
            ' lines; a count of zero or less falls back to 10.
            If Me.grpDigitalSignal.Visible Then
                TimeStep = TotalDataBits
            End If

            If TimeStep <= 0 Then TimeStep = 10

            ' Each vertical line is labelled with its sample index. The last label is shifted left
            ' by one more average character width so it stays inside the picture.
            For j = 0 To TimeStep
                t = s + j * EditWidth / TimeStep
                MP.MyGraphic.DrawLine(Pen1, MP.CXtoPix(t), MP.CYtoPix(EditTop - EditHeight), MP.CXtoPix(t), MP.CYtoPix(EditTop))
                MySTR = CStr(CInt(t))
                Mysize = TextRenderer.MeasureText(MySTR, MyFont)
                If j < TimeStep Then
                    MP.MyGraphic.DrawString(MySTR, MyFont, Brushes.Black, CInt(MP.CXtoPix(t) - Mysize.Width / 2), MP.CYtoPix(EditTop - EditHeight) + 2)
                Else
                    MP.MyGraphic.DrawString(MySTR, MyFont, Brushes.Black, CInt(MP.CXtoPix(t) - (Mysize.Width / MySTR.Length + Mysize.Width / 2)), MP.CYtoPix(EditTop - EditHeight) + 2)
                End If
            Next
            ' When TimeStep is fractional, such as 11.5 with 1.5 stop bits, the loop draws up to
            ' 11 and exits with j = 12. That is below 12.5, so the right edge at 11.5 is drawn
            ' here without a label. For a whole TimeStep, j exits at TimeStep + 1 and this block
            ' is skipped.
            If j < TimeStep + 1 Then
                j = TimeStep
                t = s + j * EditWidth / TimeStep
                MP.MyGraphic.DrawLine(Pen1, MP.CXtoPix(t), MP.CYtoPix(EditTop - EditHeight), MP.CXtoPix(t), MP.CYtoPix(EditTop))
            End If

            ' FunctionGen runs only after the canvas is built because the histogram reads the
            ' canvas's pixel mapping; it fills Pts in place.
            Call FunctionGen()
            ' QTmp2 holds two points per sample, at x = i and at x = i + 1 with the same y.
            ' DrawLines therefore draws a step trace in which each sample holds its value for one
            ' sample width, joined by vertical risers.
            ReDim QTmp2(2 * Qtmp.Length - 1)
            For i = 0 To UBound(Pts)
                Qtmp(i).X = MP.CXtoPix(i + EditLeft)
                Qtmp(i).Y = MP.CYtoPix(Pts(i + EditLeft))

                QTmp2(2 * i).X = MP.CXtoPix(i + EditLeft)
                QTmp2(2 * i).Y = MP.CYtoPix(Pts(i + EditLeft))

                QTmp2(2 * i + 1).X = MP.CXtoPix(i + 1 + EditLeft)
                QTmp2(2 * i + 1).Y = QTmp2(2 * i).Y

            Next
            Pen1.Color = Color.Red
            MP.MyGraphic.DrawLines(Pen1, QTmp2)
            ' The histogram is drawn only if FunctionGen has filled H and the distribution box is
            ' both checked and visible, which happens only for the noise shapes.
            If Not H Is Nothing And Me.chkDistribution.Checked And Me.chkDistribution.Visible Then
                Dim MyPoint(UBound(H)) As Point
                ' The count axis is rounded up past the largest bin count to the next multiple of
                ' 10: HMax 37 gives 40, and HMax 40 gives 50. Eleven labels from 0 to that value
                ' run along the top.
                Dim MaxHx As Double = Microsoft.VisualBasic.Int(HMax / 10) * 10 + 10
                s = EditLeft
                j = 0
                Do
                    t = s + j * EditWidth / 10
                    MySTR = CStr(MaxHx / 10 * j)
                    Mysize = TextRenderer.MeasureText(MySTR, MyFont)
                    MP.MyGraphic.DrawString(MySTR, MyFont, Brushes.BlueViolet, CInt(MP.CXtoPix(t) - Mysize.Width / 2), MP.CYtoPix(EditTop) - Mysize.Height)
                    j = j + 1
                Loop Until j > 10
                ' Each bin becomes a point whose x is its count scaled to the plot width and whose
                ' y is the level it is centred on, so the curve is the histogram turned sideways
                ' against the level axis.
                For j = 0 To UBound(MyPoint)
                    MyPoint(j).X = MP.CXtoPix(H(j) * EditWidth / MaxHx)
                    MyPoint(j).Y = MP.CYtoPix(j * IntervalWidth + MinValue)
                Next
                MP.MyGraphic.DrawCurve(Pens.BlueViolet, MyPoint)
            End If

            g.DrawImage(MP.Mybmp, 0, 0)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If Cursor IsNot Nothing Then Me.Cursor = Cursor
            If MyFont IsNot Nothing Then MyFont.Dispose()
            If MyBrush IsNot Nothing Then MyBrush.Dispose()
            Pen1.Dispose()
        End Try

    End Sub
    Public Sub DrawGraphic()
        Dim dg As System.Drawing.Graphics
        dg = Me.picPreviewWave.CreateGraphics
        ' Recomputes PointCount from the visible mode before drawing. A digital mode with zero
        ' points per bit falls back to the point control's count.
        If Me.grpDigitalSignal.Visible And Me.nupdnBitPoint.Value > 0 Then
            TotalDataBits = StartBit + DataBits + ParityBit + StopBit
            PointCount = TotalDataBits * Me.nupdnBitPoint.Value
        Else
            PointCount = Me.nupdnPoint.Value
        End If

        DrawPreviewGraphic(dg)
        dg.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the already sized Pts for the shape named in cboWaveform, reading levels and
    ''' parameters from fields and controls. Digital shapes first check that their bits times points
    ''' per bit fit in Pts, and exit otherwise, leaving the zero fill. For visible noise
    ''' distributions it then rebuilds the histogram H. Errors show a message box and can leave Pts
    ''' partly filled.
    ''' </summary>
    Private Sub FunctionGen()
        Try
            Dim Ptmp As String
            Dim V1 As Double
            Dim GaussRange_Kth_Sigma As Single = 2.64
            Dim GaussRange As Single = 1
            Dim i, j As Integer
            Dim Rayleigh_V1, Rayleigh_V2, Rayleigh_X, Gauss_X As Double
            Dim NewPoint As Double
            Dim x, Level, LastLevel As Double
            Dim DataBit, PointNum As Integer

            ' Digital shapes draw at full scale, +DefaultVpp and -DefaultVpp, and ignore the Lo
            ' and Hi controls; the differential Manchester code relies on these two levels being
            ' negatives of each other.
            HiLevel = DefaultVpp
            LoLevel = -DefaultVpp
            VHi = Me.nupdnLevelHi.Value
            VLo = Me.nupdnLevelLo.Value
            Offset = (VHi + VLo) / 2
            Vp = (VHi - VLo) / 2

            ' Seeds Rnd from the system timer, so each preview draws a new noise pattern.
            Randomize()
            Select Case Trim(LCase(Me.cboWaveform.Text))
                Case "sine"
                    For j = 0 To UBound(Pts)
                        ' Phase of sample j, wrapped at 360: with Degree 90, Cycle 2 and 2000
                        ' points, j = 500 gives 90 + 180 = 270 degrees, so the sample is Offset -
                        ' Vp, the Lo level.
                        x = (Degree + j * Cycle * 360 / (Pts.Length)) Mod 360
                        Pts(j) = Vp * Math.Sin(x * Math.PI / 180) + Offset

                    Next

                Case "triangle"
                    For j = 0 To UBound(Pts)
                        ' Three straight pieces joined at 90 and 270 degrees. The wave rises from
                        ' Offset to Offset + Vp, falls through Offset at 180 to Offset - Vp, then
                        ' climbs back to Offset at 360. A negative phase is first moved into
                        ' 0-360.
                        x = (Degree + j * Cycle * 360 / (Pts.Length)) Mod 360
                        V1 = (Degree + (j + 1) * Cycle * 360 / (Pts.Length)) Mod 360
                        If x < 0 Then x = 360 + x

                        Select Case x
                            Case 0 To 90

                                Pts(j) = Vp / 90 * x + Offset

                            Case 90 To 270

                                Pts(j) = -Vp / 90 * x + 2 * Vp + Offset

                            Case 270 To 360

                                Pts(j) = Vp / 90 * x - 4 * Vp + Offset

                        End Select
                    Next
                Case "square"
                    For j = 0 To UBound(Pts)
                        ' With Duty 50 the output is high from 0 to just under 180 degrees and low
                        ' from 180 on. The tiny subtraction keeps the boundary angle out of the
                        ' first case, which would otherwise match first, so that angle belongs to
                        ' the low part.
                        x = (Degree + j * Cycle * 360 / (Pts.Length)) Mod 360
                        If x < 0 Then x = 360 + x
                        Select Case x
                            Case 0 To Duty / 100 * 360 - 0.0000001
                                Pts(j) = Vp + Offset
                            Case Duty / 100 * 360 To 360
                                Pts(j) = -Vp + Offset

                        End Select
                    Next
                Case "ramp"
                    For j = 0 To UBound(Pts)
                        x = (Degree + j * Cycle * 360 / (Pts.Length)) Mod 360
                        If x < 0 Then x = 360 + x
                        ' With Symm 90 (SymmNum 50) this gives the triangle. A smaller Symm gives
                        ' a short rise to Offset + Vp at Symm degrees, a long fall to Offset - Vp
                        ' at 360 - Symm, and a short rise back to Offset at 360. The zero
                        ' replacement is kept in the field.
                        If Symm = 0 Then
                            Symm = 0.18
                        End If
                        Select Case x
                            Case 0 To Symm
                                Pts(j) = Vp / Symm * x + Offset
                            Case Symm To 360 - Symm
                                Pts(j) = 360 / (360 - 2 * Symm) * Vp - (2 * Symm) / (360 - 2 * Symm) * Vp / Symm * x + Offset
                            Case 360 - Symm To 360
                                Pts(j) = -360 / Symm * Vp + Vp / Symm * x + Offset
                        End Select

                    Next
                Case "sinc"
                    For j = 0 To UBound(Pts)
                        ' The phase is shifted to -180..180 so the main lobe is centred. At x = 0
                        ' the formula's limit is written directly, since sin(Zx)/x tends to Z and
                        ' Vp / Z * Z = Vp.
                        x = -180 + (Degree + j * Cycle * 360 / (Pts.Length)) Mod 360
                        If x = 0 Then
                            Pts(j) = Vp + Offset
                        Else
                            Pts(j) = Vp / ZeroCross * (Math.Sin(ZeroCross * x * Math.PI / 180) / (x * Math.PI / 180)) + Offset
                        End If
                    Next

                Case "exp rise"
                    For j = 0 To UBound(Pts)
                        ' The phase is scaled so a full period maps to an exponent of DampFact:
                        ' with -5 at 180 degrees the exponent is -2.5 and the sample is Lo + 0.918
                        ' * (Hi - Lo). The first sample is Lo, and results below Lo, as a positive
                        ' DampFact gives, are clamped to Lo.
                        x = (Degree + j * Cycle * 360 / (Pts.Length)) Mod 360
                        If x < 0 Then x = 360 + x
                        If j = 0 Then
                            Pts(j) = VLo + 0
                        Else
                            x = x / (360 / DampFact)
                            If (VHi - VLo) * (1 - Math.Exp(x)) < 0 Then
                                Pts(j) = VLo
                            Else
                                Pts(j) = (VHi - VLo) * (1 - Math.Exp(x)) + VLo
                            End If
                        End If
                    Next


                Case "exp fall"
                    For j = 0 To UBound(Pts)
                        ' Mirror of the rise: the first sample, Offset + Vp, equals Hi. With -5 at
                        ' 180 degrees the sample is Lo + 0.082 * (Hi - Lo), and results above Hi
                        ' are clamped to Hi.
                        x = (Degree + j * Cycle * 360 / (Pts.Length)) Mod 360
                        If x < 0 Then x = 360 + x
                        If j = 0 Then
                            Pts(j) = Vp + Offset
                        Else
                            x = x / (360 / DampFact)
                            If (VHi - VLo) * Math.Exp(x) + VLo > VHi Then
                                Pts(j) = VHi
                            Else
                                Pts(j) = (VHi - VLo) * Math.Exp(x) + VLo
                            End If
                        End If
                    Next
                Case "uniform noise"
                    For j = 0 To UBound(Pts)
                        x = (Degree + j * Cycle * 360 / (Pts.Length)) Mod 360
                        ' Rnd returns values in [0, 1), so the samples run from Lo up to just
                        ' under Hi.
                        Pts(j) = 2 * Vp * (Rnd() - 0.5) + Offset
                    Next
                Case "gaussian noise"
                    ' Gauss_X is a Box-Muller normal value whose standard deviation is 1/sqrt(ln
                    ' 10) ≈ 0.66 because of the base-10 log. Dividing by Cf * 0.66 leaves a
                    ' deviation of Vp / Cf, and Mod Vp folds larger values back inside with their
                    ' sign kept, so the samples stay strictly between Lo and Hi.
                    GaussRange = Vp
                    GaussRange_Kth_Sigma = Cf * 0.66

                    For i = 0 To UBound(Pts)
                        Rayleigh_V1 = Rnd()
                        Rayleigh_V2 = Rnd()
                        Gauss_X = (-2 * Math.Log10(Rayleigh_V1)) ^ (1 / 2) * Math.Cos(2 * Math.PI * Rayleigh_V2)
                        NewPoint = ((Gauss_X / GaussRange_Kth_Sigma) * GaussRange) Mod GaussRange + Offset
                        Pts(i) = NewPoint
                    Next
                Case "rayleigh noise"
                    ' Inverse-CDF Rayleigh values scaled by 5 are non-negative, so after scaling
                    ' and Mod Vp the samples lie from Offset up to just under Offset + Vp.
                    GaussRange = Vp
                    GaussRange_Kth_Sigma = Cf * 3.2857
                    For i = 0 To UBound(Pts)
                        Rayleigh_V1 = Rnd()
                        Rayleigh_X = 5 * (-2 * Math.Log(1 - Rayleigh_V1)) ^ (1 / 2)
                        NewPoint = ((Rayleigh_X / GaussRange_Kth_Sigma) * GaussRange) Mod GaussRange + Offset       '產生3.3sigma的瑞立分佈
                        Pts(i) = NewPoint
                    Next

                Case "dc"

                    For j = 0 To UBound(Pts)

                        ' DC uses only the Lo control, which the selection handler relabels for
                        ' this shape.
                        Pts(j) = VLo

                    Next

                Case "nrz-l"
                    j = 0

                    ' The last data sample, at index BitPoint * DataBits - 1, must fit in Pts; 8
                    ' bits at 100 points need indices up to 799.
                    If (Me.nupdnBitPoint.Value * (DataBits - 1) + Me.nupdnBitPoint.Value - 1) > UBound(Pts) Then
                        Exit Sub
                    End If

                    ' Reversing the text makes character 1 the rightmost digit, so the least
                    ' significant bit goes first: '00000101' sends 1, 0, 1, then five 0s. Mid past
                    ' the end of a shorter text returns an empty string, which Val reads as 0.
                    Ptmp = StrReverse(Me.txtBinaryData.Text)
                    For i = 0 To DataBits - 1
                        DataBit = Val(Mid(Ptmp, i + 1, 1))
                        ' 0 maps to the high level and 1 to the low level.
                        Select Case DataBit
                            Case 0
                                Level = HiLevel
                            Case 1
                                Level = LoLevel
                        End Select

                        For j = 0 To Me.nupdnBitPoint.Value - 1

                            Pts(i * Me.nupdnBitPoint.Value + j) = Level

                        Next

                    Next

                Case "nrzi"

                    If (Me.nupdnBitPoint.Value * (DataBits - 1) + Me.nupdnBitPoint.Value - 1) > UBound(Pts) Then
                        Exit Sub
                    End If

                    ' The starting level follows the sign of the sample at ActiveForm1's insert
                    ' position, so the new bits continue from the existing waveform. Each 1 flips
                    ' the level and each 0 keeps it: starting high, bits 1, 0, 1 give low, low,
                    ' high.
                    If ActiveForm1.Pts(ActiveForm1.InsertPosition) >= 0 Then
                        Level = HiLevel
                    Else
                        Level = LoLevel
                    End If
                    Ptmp = StrReverse(Me.txtBinaryData.Text)
                    For i = 0 To DataBits - 1
                        DataBit = Val(Mid(Ptmp, i + 1, 1))
                        Select Case DataBit
                            Case 1
                                Select Case Level
                                    Case HiLevel
                                        Level = LoLevel '0
                                    Case LoLevel
                                        Level = HiLevel '1
                                End Select
                        End Select
                        For j = 0 To Me.nupdnBitPoint.Value - 1

                            Pts(i * Me.nupdnBitPoint.Value + j) = Level

                        Next

                    Next

                Case "bipolar-ami"
                    ' The polarity of the last 1 is kept on ActiveForm1 and stored back after the
                    ' loop, so successive inserts keep alternating. 0s sit at ZeroLevel, and each
                    ' 1 takes the opposite of the previous 1's level, clamped to the Lo-Hi range.
                    LastLevel = ActiveForm1.Bipolar_AMI_Last1Level

                    If (Me.nupdnBitPoint.Value * (DataBits - 1) + Me.nupdnBitPoint.Value - 1) > UBound(Pts) Then
                        Exit Sub
                    End If

                    Ptmp = StrReverse(Me.txtBinaryData.Text)
                    For i = 0 To DataBits - 1
                        DataBit = Val(Mid(Ptmp, i + 1, 1))
                        Select Case DataBit
                            Case 0
                                Level = ZeroLevel
                            Case 1
                                Select Case LastLevel
                                    Case LoLevel
                                        LastLevel = HiLevel
                                    Case HiLevel
                                        LastLevel = LoLevel
                                End Select
                                Level = LastLevel
                        End Select
                        If Level > HiLevel Then Level = HiLevel
                        If Level < LoLevel Then Level = LoLevel
                        For j = 0 To Me.nupdnBitPoint.Value - 1

                            Pts(i * Me.nupdnBitPoint.Value + j) = Level

                        Next
                    Next
                    ActiveForm1.Bipolar_AMI_Last1Level = LastLevel
                Case "pseudoternary"
                    ' Same scheme as bipolar-AMI with the roles swapped: 1s sit at ZeroLevel, and
                    ' 0s alternate starting from the level stored on ActiveForm1.
                    LastLevel = ActiveForm1.Pseudoternary_Last0Level

                    If (Me.nupdnBitPoint.Value * (DataBits - 1) + Me.nupdnBitPoint.Value - 1) > UBound(Pts) Then
                        Exit Sub
                    End If

                    Ptmp = StrReverse(Me.txtBinaryData.Text)
                    For i = 0 To DataBits - 1
                        DataBit = Val(Mid(Ptmp, i + 1, 1))
                        Select Case DataBit
                            Case 1
                                Level = ZeroLevel
                            Case 0
                                Select Case LastLevel
                                    Case LoLevel
                                        LastLevel = HiLevel
                                    Case HiLevel
                                        LastLevel = LoLevel
                                End Select
                                Level = LastLevel
                        End Select
                        If Level > HiLevel Then Level = HiLevel
                        If Level < LoLevel Then Level = LoLevel
                        For j = 0 To Me.nupdnBitPoint.Value - 1

                            Pts(i * Me.nupdnBitPoint.Value + j) = Level

                        Next
                    Next

                Case "manchester"

                    ' Each bit is split at its middle: 0 is high then low, 1 is low then high. For
                    ' an odd count such as 7 points, both halves split at CInt(3.5) = 4, giving 4
                    ' samples then 3.
                    If (Me.nupdnBitPoint.Value * (DataBits - 1) + Me.nupdnBitPoint.Value - 1) > UBound(Pts) Then
                        Exit Sub
                    End If

                    Ptmp = StrReverse(Me.txtBinaryData.Text)
                    For i = 0 To DataBits - 1
                        DataBit = Val(Mid(Ptmp, i + 1, 1))
                        Select Case DataBit
                            Case 0

                                For j = 0 To CInt(Me.nupdnBitPoint.Value / 2) - 1

                                    Pts(i * Me.nupdnBitPoint.Value + j) = HiLevel

                                Next
                                For j = Me.nupdnBitPoint.Value / 2 To Me.nupdnBitPoint.Value - 1

                                    Pts(i * Me.nupdnBitPoint.Value + j) = LoLevel

                                Next

                            Case 1

                                For j = 0 To CInt(Me.nupdnBitPoint.Value / 2) - 1

                                    Pts(i * Me.nupdnBitPoint.Value + j) = LoLevel

                                Next
                                For j = Me.nupdnBitPoint.Value / 2 To Me.nupdnBitPoint.Value - 1

                                    Pts(i * Me.nupdnBitPoint.Value + j) = HiLevel

                                Next
                        End Select
                    Next

                Case "differential manchester"
                    ' The level starts from the sign of the existing sample at the insert
                    ' position. A 0 flips the level at the start of the bit and again at the
                    ' middle; a 1 flips only at the middle. Negating switches between the two
                    ' levels because they were set to ±DefaultVpp above.
                    If ActiveForm1.Pts(ActiveForm1.InsertPosition) >= 0 Then
                        Level = HiLevel
                    Else
                        Level = LoLevel
                    End If

                    If (Me.nupdnBitPoint.Value * (DataBits - 1) + Me.nupdnBitPoint.Value - 1) > UBound(Pts) Then
                        Exit Sub
                    End If

                    Ptmp = StrReverse(Me.txtBinaryData.Text)
                    For i = 0 To DataBits - 1
                        DataBit = Val(Mid(Ptmp, i + 1, 1))
                        Select Case DataBit
                            Case 0
                                Level = -Level
                                For j = 0 To CInt(Me.nupdnBitPoint.Value / 2) - 1

                                    Pts(i * Me.nupdnBitPoint.Value + j) = Level

                                Next
                                Level = -Level
                                For j = Me.nupdnBitPoint.Value / 2 To Me.nupdnBitPoint.Value - 1

                                    Pts(i * Me.nupdnBitPoint.Value + j) = Level

                                Next
                            Case 1
                                For j = 0 To CInt(Me.nupdnBitPoint.Value / 2) - 1

                                    Pts(i * Me.nupdnBitPoint.Value + j) = Level

                                Next
                                Level = -Level
                                For j = Me.nupdnBitPoint.Value / 2 To Me.nupdnBitPoint.Value - 1

                                    Pts(i * Me.nupdnBitPoint.Value + j) = Level

                                Next
                        End Select
                    Next

                Case "rs232"
                    ' Frame layout in slots of BitPoint samples: slot 0 holds the start bit at
                    ' HiLevel and slots 1 to DataBits hold the data. The parity slot follows if
                    ' enabled, then the stop bits at LoLevel. The guard checks that TotalDataBits
                    ' * BitPoint - 1 fits in Pts.
                    If (TotalDataBits - 1) * Me.nupdnBitPoint.Value + Me.nupdnBitPoint.Value - 1 > UBound(Pts) Then Exit Sub

                    j = 0
                    i = 0

                    For j = 0 To Me.nupdnBitPoint.Value - 1

                        Pts(i * Me.nupdnBitPoint.Value + j) = HiLevel

                    Next

                    Ptmp = StrReverse(Me.txtBinaryData.Text)
                    PointNum = 0
                    ' Data bits use the same mapping as NRZ-L, 0 high and 1 low, and PointNum
                    ' counts the 1s for parity. After the loop, i is DataBits + 1, the first slot
                    ' after the data.
                    For i = 1 To DataBits

                        DataBit = Val(Mid(Ptmp, i, 1))
                        PointNum += DataBit
                        Select Case DataBit
                            Case 0
                                Level = HiLevel
                            Case 1
                                Level = LoLevel
                        End Select

                        For j = 0 To Me.nupdnBitPoint.Value - 1

                            Pts(i * Me.nupdnBitPoint.Value + j) = Level

                        Next

                    Next
                    PointNum = PointNum Mod 2

                    ' For even parity, an even count of 1s writes HiLevel (a 0 bit) and an odd
                    ' count writes LoLevel (a 1 bit), so the total number of 1s stays even; odd
                    ' parity does the reverse. '00000101' has two 1s, so even parity writes
                    ' HiLevel.
                    Select Case LCase(Trim(Me.cboParity.Text))
                        Case "even"

                            Select Case PointNum
                                Case 0
                                    Level = HiLevel
                                Case 1
                                    Level = LoLevel
                            End Select

                        Case "odd"
                            Select Case PointNum
                                Case 0
                                    Level = LoLevel
                                Case 1
                                    Level = HiLevel
                            End Select

                    End Select
                    ' The parity slot is written only when parity is on, and i then advances past
                    ' it so the stop bits follow directly.
                    If LCase(Me.cboParity.Text) <> "none" Then
                        For j = 0 To Me.nupdnBitPoint.Value - 1

                            Pts(i * Me.nupdnBitPoint.Value + j) = Level

                        Next
                        i += 1
                    End If

                    ' Stop bits fill Val(cboStopBit) slots: 1.5 stop bits at 100 points per bit
                    ' give 150 samples.
                    For j = 0 To Val(Me.cboStopBit.Text) * Me.nupdnBitPoint.Value - 1
                        Pts(i * Me.nupdnBitPoint.Value + j) = LoLevel
                    Next

            End Select

            ' The bin count matches the plot's pixel height, so each bin maps to about one pixel
            ' row over the full ±DefaultVpp span. Assigning the Double index to the Integer j
            ' rounds to the nearest value, so bin j collects samples within half a width of
            ' MinValue + j * IntervalWidth.
            If Me.chkDistribution.Visible And chkDistribution.Checked Then
                ClassNumber = MP.CYtoPix(EditTop - EditHeight) - MP.CYtoPix(EditTop) + 1
                MaxValue = DefaultVpp
                MinValue = -DefaultVpp
                Range = MaxValue - MinValue
                IntervalWidth = Range / ClassNumber
                ReDim H(ClassNumber)
                For i = 0 To UBound(H)
                    H(i) = 0
                Next

                '   -------計算次數-------
                HMax = 0
                For i = 0 To UBound(Pts)
                    j = (Pts(i) - MinValue) / IntervalWidth
                    H(j) = H(j) + 1
                    If H(j) > HMax Then HMax = H(j)
                Next
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub dlgWaveformSetting_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The title language follows mdiMain.IsEnglish, and the rate is shown with six decimals
        ' and digit grouping.
        If mdiMain.IsEnglish = True Then
            TitlePrefix = "Waveform Setting (Sample Rate:"
        Else
            TitlePrefix = "波形设置(采样率："
        End If
        ' The sample rate of ActiveForm1, when it exists, is shown in the title.
        If ActiveForm1 IsNot Nothing Then SampleRate = ActiveForm1.SampleRate
        Me.Text = TitlePrefix & FormatNumber(SampleRate, 6, TriState.UseDefault, TriState.UseDefault, TriState.True) & "Hz)"


    End Sub

    Private Sub picPreviewWave_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picPreviewWave.Paint
        ' Painting runs the full pipeline, so Pts is regenerated, and noise re-randomized, on
        ' every paint.
        DrawPreviewGraphic(e.Graphics)
    End Sub

    Private Sub cboWaveform_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWaveform.SelectedIndexChanged

        ' The Lo label text and the symmetry controls are reset first, so only DC and ramp change
        ' them.
        Me.lblOffset.Text = "Level(Lo) :"
        Me.Label7.Visible = False
        Me.SymmNum.Visible = False

        Select Case Trim(LCase(Me.cboWaveform.Text))
            Case "sine", "triangle"
                Me.grpDigitalSignal.Visible = False
                Me.GroupBox1.Visible = True
                Me.lblDuty.Visible = False
                Me.nupdnDuty.Visible = False
                Me.nupdnZeroCross.Visible = False
                Me.nupdnDampFact.Visible = False
                ' Writing the stored parameter back into its control can raise that control's
                ' ValueChanged, which redraws before this handler's own redraw at the end.
                nupdnDuty.Value = Duty
                If mdiMain.IsEnglish = True Then
                    Me.lblDuty.Text = "Duty Cycle :"
                Else
                    Me.lblDuty.Text = "占空比："
                End If
                Me.nupdnCF.Visible = False
                Me.lblCF.Visible = False
                Me.lblLevel.Visible = True
                Me.nupdnLevelHi.Visible = True
                Me.chkDistribution.Visible = False
                Me.lblPhase.Visible = True
                Me.nupdnPhase.Visible = True
                Me.lblCycle.Visible = True
                Me.nupdnCycle.Visible = True

            Case "square"
                Me.grpDigitalSignal.Visible = False
                Me.GroupBox1.Visible = True
                Me.lblDuty.Visible = True
                Me.nupdnDuty.Visible = True
                Me.nupdnZeroCross.Visible = False
                Me.nupdnDampFact.Visible = False
                nupdnDuty.Value = Duty
                If mdiMain.IsEnglish = True Then
                    Me.lblDuty.Text = "Duty Cycle :"
                Else
                    Me.lblDuty.Text = "占空比："
                End If
                Me.nupdnCF.Visible = False
                Me.lblCF.Visible = False
                Me.lblLevel.Visible = True
                Me.nupdnLevelHi.Visible = True
                Me.chkDistribution.Visible = False
                Me.lblPhase.Visible = True
                Me.nupdnPhase.Visible = True
                Me.lblCycle.Visible = True
                Me.nupdnCycle.Visible = True

            ' Sinc reuses lblDuty to label its zero-cross count.
            Case "sinc"
                Me.grpDigitalSignal.Visible = False
                Me.GroupBox1.Visible = True
                Me.lblDuty.Visible = True
                Me.nupdnDuty.Visible = False
                Me.nupdnZeroCross.Visible = True
                Me.nupdnDampFact.Visible = False
                nupdnZeroCross.Value = ZeroCross
                If mdiMain.IsEnglish = True Then
                    Me.lblDuty.Text = "Zero Cross :"
                Else
                    Me.lblDuty.Text = "零交叉："
                End If
                Me.nupdnCF.Visible = False
                Me.lblCF.Visible = False
                Me.lblLevel.Visible = True
                Me.nupdnLevelHi.Visible = True
                Me.chkDistribution.Visible = False
                Me.lblPhase.Visible = True
                Me.nupdnPhase.Visible = True
                Me.lblCycle.Visible = True
                Me.nupdnCycle.Visible = True

            ' The exp shapes reuse lblDuty to label the damping factor.
            Case "exp rise", "exp fall"
                Me.grpDigitalSignal.Visible = False
                Me.GroupBox1.Visible = True
                Me.lblDuty.Visible = True
                Me.nupdnDuty.Visible = False
                Me.nupdnZeroCross.Visible = False
                Me.nupdnDampFact.Visible = True
                nupdnDampFact.Value = DampFact
                If mdiMain.IsEnglish = True Then
                    Me.lblDuty.Text = "Damp Fact :"
                Else
                    Me.lblDuty.Text = "倍数："
                End If

                Me.lblDuty.Visible = True
                Me.nupdnCF.Visible = False
                Me.lblCF.Visible = False
                Me.lblLevel.Visible = True
                Me.nupdnLevelHi.Visible = True
                Me.chkDistribution.Visible = False
                Me.lblPhase.Visible = True
                Me.nupdnPhase.Visible = True
                Me.lblCycle.Visible = True
                Me.nupdnCycle.Visible = True

            Case "uniform noise"
                Me.grpDigitalSignal.Visible = False
                Me.GroupBox1.Visible = True
                Me.lblPhase.Visible = False
                Me.nupdnPhase.Visible = False
                Me.lblCycle.Visible = False
                Me.nupdnCycle.Visible = False
                Me.lblDuty.Visible = False
                Me.nupdnDuty.Visible = False
                Me.nupdnZeroCross.Visible = False
                Me.nupdnCF.Visible = False
                Me.lblCF.Visible = False
                Me.lblLevel.Visible = True
                Me.nupdnLevelHi.Visible = True
                Me.nupdnDampFact.Visible = False
                Me.chkDistribution.Visible = True
            Case "gaussian noise", "rayleigh noise"
                Me.grpDigitalSignal.Visible = False
                Me.GroupBox1.Visible = True
                Me.lblPhase.Visible = False
                Me.nupdnPhase.Visible = False
                Me.lblCycle.Visible = False
                Me.nupdnCycle.Visible = False
                Me.lblDuty.Visible = False
                Me.nupdnDuty.Visible = False
                Me.nupdnZeroCross.Visible = False
                Me.nupdnCF.Visible = True
                Me.lblCF.Visible = True
                Me.lblLevel.Visible = True
                Me.nupdnLevelHi.Visible = True
                Me.nupdnDampFact.Visible = False
                Me.chkDistribution.Visible = True

                ' Cf ranges differ by shape, and the current value is pulled into the new range,
                ' which raises nupdnCF's ValueChanged and redraws.
                If Trim(LCase(Me.cboWaveform.Text)) = "gaussian noise" Then
                    Me.nupdnCF.Maximum = 5
                    Me.nupdnCF.Minimum = 4

                Else
                    Me.nupdnCF.Maximum = 7
                    Me.nupdnCF.Minimum = 6
                End If
                If Me.nupdnCF.Value > Me.nupdnCF.Maximum Then Me.nupdnCF.Value = Me.nupdnCF.Maximum
                If Me.nupdnCF.Value < Me.nupdnCF.Minimum Then Me.nupdnCF.Value = Me.nupdnCF.Minimum

            Case "dc"
                Me.grpDigitalSignal.Visible = False
                Me.GroupBox1.Visible = True
                Me.lblDuty.Visible = False
                Me.nupdnDuty.Visible = False
                Me.nupdnZeroCross.Visible = False
                Me.nupdnCF.Visible = False
                Me.lblCF.Visible = False
                Me.lblLevel.Visible = False
                Me.nupdnLevelHi.Visible = False
                Me.chkDistribution.Visible = False
                Me.nupdnCycle.Visible = False
                Me.lblCycle.Visible = False
                Me.nupdnPhase.Visible = False
                Me.lblPhase.Visible = False
                Me.nupdnDampFact.Visible = False
                Me.lblOffset.Text = "Level :"
            ' Line codes have no framing bits, so a frame is the data bits only. Points per bit
            ' are lowered so that bits times points stay within DefaultPoints: a limit of 8000
            ' with 8 bits allows 1000 points per bit.
            Case "nrz-l", "nrzi", "bipolar-ami", "pseudoternary", "manchester", "differential manchester"
                Me.grpDigitalSignal.Visible = True
                Me.GroupBox1.Visible = False
                Me.grpRS232.Visible = False
                StartBit = 0
                ParityBit = 0
                StopBit = 0

                If Me.nupdnBitPoint.Value * Val(Me.cboBits.Text) > DefaultPoints Then
                    Me.nupdnBitPoint.Value = Fix(DefaultPoints / Val(Me.cboBits.Text))
                End If
                TotalDataBits = StartBit + DataBits + ParityBit + StopBit
                PointCount = TotalDataBits * Me.nupdnBitPoint.Value
            ' RS232 counts one start bit, a parity bit when parity isn't None, and the stop bits.
            ' Points per bit are capped so that data + stop + parity + 1 start bits fit in
            ' DefaultPoints.
            Case "rs232"
                Me.grpDigitalSignal.Visible = True
                Me.GroupBox1.Visible = False
                Me.grpRS232.Visible = True
                StartBit = 1
                If Trim(LCase(Me.cboParity.Text)) <> "none" Then
                    ParityBit = 1
                Else
                    ParityBit = 0
                End If
                StopBit = Val(Me.cboStopBit.Text)

                If Me.nupdnBitPoint.Value * (Val(Me.cboBits.Text) + StopBit + ParityBit + 1) > DefaultPoints Then
                    Me.nupdnBitPoint.Value = Fix(DefaultPoints / (Val(Me.cboBits.Text) + StopBit + ParityBit + 1))
                End If
                ' DrawGraphic recomputes this only while the dialog is shown, so the frame is counted here.
                TotalDataBits = StartBit + DataBits + ParityBit + StopBit

            Case "ramp"
                ' Ramp shows the symmetry control, which SymmNum_ValueChanged converts to degrees.
                Me.Label7.Visible = True
                Me.SymmNum.Visible = True
                Me.grpDigitalSignal.Visible = False
                Me.GroupBox1.Visible = True
                Me.lblDuty.Visible = False
                Me.nupdnDuty.Visible = False
                Me.nupdnZeroCross.Visible = False
                Me.nupdnCF.Visible = False
                Me.lblCF.Visible = False
                Me.lblLevel.Visible = True
                Me.nupdnLevelHi.Visible = True
                Me.chkDistribution.Visible = False
            Case Else
                Me.grpDigitalSignal.Visible = False
                Me.GroupBox1.Visible = True
                Me.lblDuty.Visible = False
                Me.nupdnDuty.Visible = False
                Me.nupdnZeroCross.Visible = False
                Me.nupdnCF.Visible = False
                Me.lblCF.Visible = False
                Me.lblLevel.Visible = True
                Me.nupdnLevelHi.Visible = True
                Me.chkDistribution.Visible = False
        End Select
        ' Runs even during construction and Load, since selection changes arrive here.
        DrawGraphic()
    End Sub

    Private Sub nupdnPoint_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nupdnPoint.ValueChanged
        If ActiveForm1 IsNot Nothing Then
            SampleRate = ActiveForm1.SampleRate
        End If

        Try
            ' Skips when the period or frequency handler is the one writing this control.
            ' Otherwise the point count sets period = points / rate and frequency = 1 / period.
            If ChangeFreq = False And ChangePeriod = False Then
                ChangePoint = True
                ChangeFreq = False
                ChangePeriod = False
                If Me.nupdnPoint.Value > DefaultPoints Then
                    Me.nupdnPoint.Value = DefaultPoints
                End If
                PointCount = Me.nupdnPoint.Value
                Period = PointCount / SampleRate
                Me.nupdnPeriod.Value = Period * 1000 * 1000
                Freq = 1 / Period
                Me.nupdnFreq.Value = Freq
                DrawGraphic()
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ChangePoint = False
        End Try

    End Sub

    Private Sub nupdnPeriod_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nupdnPeriod.ValueChanged
        Try
            If (ChangePoint = False And ChangeFreq = False) Then
                ChangePeriod = True
                ChangePoint = False

                ChangeFreq = False
                ' The period is in microseconds and capped at DefaultPoints samples. The point
                ' count is Period * rate rounded to an Integer, so 10 µs at 200 MHz gives 2000.
                ' Below 8 points, the period is reset from the current point count and nothing
                ' else changes.
                If Me.nupdnPeriod.Value > (DefaultPoints / SampleRate * 1000 * 1000) Then Me.nupdnPeriod.Value = (DefaultPoints / SampleRate * 1000 * 1000)
                Period = Me.nupdnPeriod.Value / 1000000.0
                PointCount = Period * SampleRate
                If PointCount < 8 Then
                    Me.nupdnPeriod.Value = Me.nupdnPoint.Value / SampleRate * 1000 * 1000
                    Exit Sub
                Else
                    Me.nupdnPoint.Value = PointCount
                End If

                Freq = 1 / Period
                Me.nupdnFreq.Value = Freq
                Me.nupdnPeriod.Value = Period * 1000 * 1000
                DrawGraphic()
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ChangePeriod = False
        End Try
    End Sub

    Private Sub nupdnFreq_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nupdnFreq.ValueChanged
        Try
            If (ChangePeriod = False And ChangePoint = False) Then
                ChangeFreq = True
                ChangePoint = False
                ChangePeriod = False
                ' The frequency is held between SampleRate / DefaultPoints and SampleRate / 10,
                ' which keeps at least 10 samples per period; at 200 MHz the maximum is 20 MHz.
                If Me.nupdnFreq.Value < (SampleRate / DefaultPoints) Then
                    Me.nupdnFreq.Value = SampleRate / DefaultPoints
                End If
                If Me.nupdnFreq.Value > (SampleRate / 10) Then
                    Me.nupdnFreq.Value = SampleRate / 10
                End If
                Freq = Me.nupdnFreq.Value
                Period = 1 / Freq
                Me.nupdnFreq.Value = Freq

                Me.nupdnPeriod.Value = Period * 1000 * 1000
                ' The point count is Period * rate rounded: 100 kHz at 200 MHz gives 2000.
                PointCount = Period * SampleRate
                Me.nupdnPoint.Value = PointCount
                DrawGraphic()
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ChangeFreq = False
        End Try
    End Sub

    Private Sub nupdnLevelHi_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nupdnLevelHi.ValueChanged
        ' For Gaussian noise, Hi and Lo can't both sit beyond ±510 on the same side: Lo is pulled
        ' to 510 when both exceed it, and Hi to -510 when both are below that. The comparison is
        ' case-sensitive against the list text.
        If Me.cboWaveform.Text = "Gaussian Noise" Then
            If Me.nupdnLevelHi.Value > 510 And Me.nupdnLevelLo.Value > 510 Then
                Me.nupdnLevelLo.Value = 510
            End If
            If Me.nupdnLevelLo.Value < -510 And Me.nupdnLevelHi.Value < -510 Then
                Me.nupdnLevelHi.Value = -510
            End If
        End If

        ' With selectvalue 1 the level is clamped to ±511. The write re-enters this handler, which
        ' finishes with the clamped value before the outer call continues.
        If afgselectvalue.selectvalue = 1 Then
            If Me.nupdnLevelHi.Value > 511 Then
                Me.nupdnLevelHi.Value = 511
            End If

            If Me.nupdnLevelHi.Value < -511 Then
                Me.nupdnLevelHi.Value = -511
            End If
        End If


        ' Only VHi is read here; VLo keeps the value last set by the Lo handler, FunctionGen or
        ' Load.
        VHi = Me.nupdnLevelHi.Value
        Offset = (VHi + VLo) / 2
        Vp = (VHi - VLo) / 2
        DrawGraphic()
    End Sub
    Private Sub nupdnLevelLo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nupdnLevelLo.ValueChanged
        ' Mirror of the Hi handler for the Lo level, with the same Gaussian pairing and the same
        ' ±511 clamp.
        If Me.cboWaveform.Text = "Gaussian Noise" Then
            If Me.nupdnLevelHi.Value > 510 And Me.nupdnLevelLo.Value > 510 Then
                Me.nupdnLevelLo.Value = 510
            End If
            If Me.nupdnLevelLo.Value < -510 And Me.nupdnLevelHi.Value < -510 Then
                Me.nupdnLevelHi.Value = -510
            End If
        End If

        If afgselectvalue.selectvalue = 1 Then
            If Me.nupdnLevelLo.Value < -511 Then
                Me.nupdnLevelLo.Value = -511
            End If

            If Me.nupdnLevelLo.Value > 511 Then
                Me.nupdnLevelLo.Value = 511
            End If
        End If


        VLo = Me.nupdnLevelLo.Value
        Offset = (VHi + VLo) / 2
        Vp = (VHi - VLo) / 2
        DrawGraphic()
    End Sub

    Private Sub nupdnCycle_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nupdnCycle.ValueChanged
        ' Cycles are limited to half the point count so each cycle has at least two samples: 2000
        ' points allow up to 1000 cycles.
        If Me.nupdnCycle.Value > Me.nupdnPoint.Value / 2 Then
            Me.nupdnCycle.Value = Fix(Me.nupdnPoint.Value / 2)
        End If
        Cycle = Me.nupdnCycle.Value
        DrawGraphic()
    End Sub

    Private Sub nupdnPhase_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nupdnPhase.ValueChanged
        ' Any value is accepted, because FunctionGen wraps the phase with Mod 360.
        Degree = Me.nupdnPhase.Value
        DrawGraphic()
    End Sub

    Private Sub nupdnDuty_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles nupdnDuty.Validated

        ' A duty below 0.5% is raised to 0.5 when the control loses focus, keeping the high part
        ' at least 1.8 degrees wide.
        If Me.nupdnDuty.Value < 0.5 Then Me.nupdnDuty.Value = 0.5
    End Sub

    Private Sub nupdnDuty_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nupdnDuty.ValueChanged

        Duty = Me.nupdnDuty.Value
        DrawGraphic()
    End Sub

    Private Sub nupdnZeroCross_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nupdnZeroCross.ValueChanged
        ZeroCross = Me.nupdnZeroCross.Value
        DrawGraphic()
    End Sub
    Private Sub nupdnDampFact_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nupdnDampFact.ValueChanged
        ' The damping factor is capped at 15.
        If Me.nupdnDampFact.Value > 15 Then Me.nupdnDampFact.Value = 15
        DampFact = Me.nupdnDampFact.Value
        DrawGraphic()
    End Sub
    Private Sub nupdnCF_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nupdnCF.ValueChanged
        Cf = Me.nupdnCF.Value
        DrawGraphic()
    End Sub
    Private Sub chkDistribution_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDistribution.CheckedChanged
        ' Redrawing runs FunctionGen, which computes the histogram when the box is checked and
        ' visible.
        DrawGraphic()
    End Sub
    Private Sub nupdnBitPoint_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nupdnBitPoint.ValueChanged
        ' And binds tighter than Or, so the block runs when no digital update is in progress and
        ' the value is positive, or whenever the value has a fractional part.
        If ChangeDigitalParameter = False And Me.nupdnBitPoint.Value > 0 Or (Me.nupdnBitPoint.Value Mod 1) > 0 Then
            Try
                ChangeDigitalParameter = True

                If Me.cboWaveform.Text = "RS232" Then

                    ' Points per bit are capped so that data + stop + parity + 1 start bits fit in
                    ' DefaultPoints (line codes count data bits only), and are raised to at least
                    ' 1. Clearing the flag before each correcting write lets the nested call also
                    ' update the period, frequency and baud text.
                    If Me.nupdnBitPoint.Value > (DefaultPoints / (Val(Me.cboBits.Text) + StopBit + (ParityBit) + 1)) Then
                        ChangeDigitalParameter = False
                        Me.nupdnBitPoint.Value = Fix(DefaultPoints / (Val(Me.cboBits.Text) + StopBit + (ParityBit) + 1))
                    End If

                Else
                    If Me.nupdnBitPoint.Value > (DefaultPoints / (Val(Me.cboBits.Text))) Then
                        ChangeDigitalParameter = False
                        Me.nupdnBitPoint.Value = Fix(DefaultPoints / (Val(Me.cboBits.Text)))
                    End If
                End If

                If Me.nupdnBitPoint.Value < 1 Then
                    ChangeDigitalParameter = False
                    Me.nupdnBitPoint.Value = 1
                End If
                ' The bit period and bit frequency follow from the point count: 100 points at 200
                ' MHz give 0.5 µs and 2 MHz, which the baud box shows with three decimals.
                Me.nupdnBitPeriod.Value = Me.nupdnBitPoint.Value / ActiveForm1.SampleRate * 1000 * 1000
                Me.nupdnBitFreq.Value = 1 / Me.nupdnBitPeriod.Value * 1000000.0
                Me.cboBaudrate.Text = FormatNumber(Me.nupdnBitFreq.Value, 3, TriState.UseDefault, TriState.UseDefault, TriState.True)
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                ChangeDigitalParameter = False
            End Try
        End If
        DrawGraphic()
    End Sub

    Private Sub nupdnBitPeriod_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nupdnBitPeriod.ValueChanged
        Dim PointNumber As Single
        If ChangeDigitalParameter = False Then
            Try
                ChangeDigitalParameter = True
                ' Converts the period in µs to points per bit (0.5 µs at 200 MHz is 100) and
                ' clamps it between one sample per bit and the frame limit. The point count is
                ' then truncated by Fix, and the frequency and baud text follow.
                PointNumber = Me.nupdnBitPeriod.Value * ActiveForm1.SampleRate / 1000 / 1000
                If Me.cboWaveform.Text = "RS232" Then

                    If PointNumber > (DefaultPoints / (Val(Me.cboBits.Text) + StopBit + (ParityBit) + 1)) Then
                        ChangeDigitalParameter = False
                        Me.nupdnBitPeriod.Value = DefaultPoints / ((Val(Me.cboBits.Text) + StopBit + (ParityBit) + 1)) * 1000 * 1000 / ActiveForm1.SampleRate
                    ElseIf PointNumber < 1 Then
                        ChangeDigitalParameter = False
                        Me.nupdnBitPeriod.Value = 1000 * 1000 / ActiveForm1.SampleRate
                    End If
                Else
                    If PointNumber > (DefaultPoints / (Val(Me.cboBits.Text))) Then
                        ChangeDigitalParameter = False
                        Me.nupdnBitPeriod.Value = DefaultPoints / (Val(Me.cboBits.Text)) * 1000 * 1000 / ActiveForm1.SampleRate
                    ElseIf PointNumber < 1 Then
                        ChangeDigitalParameter = False
                        Me.nupdnBitPeriod.Value = 1000 * 1000 / ActiveForm1.SampleRate
                    End If
                End If
                Me.nupdnBitPoint.Value = Fix(Me.nupdnBitPeriod.Value * ActiveForm1.SampleRate / 1000 / 1000)
                Me.nupdnBitFreq.Value = 1 / Me.nupdnBitPeriod.Value * 1000000.0
                Me.cboBaudrate.Text = FormatNumber(Me.nupdnBitFreq.Value, 3, TriState.UseDefault, TriState.UseDefault, TriState.True)
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                ChangeDigitalParameter = False
            End Try
        End If
    End Sub

    Private Sub nupdnBitFreq_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nupdnBitFreq.ValueChanged
        Dim PointNumber As Single
        If ChangeDigitalParameter = False Then

            Try
                ChangeDigitalParameter = True
                ' Points per bit equal rate / frequency. A frequency too low for the frame limit
                ' is raised to the minimum, and one above the sample rate is lowered to it, which
                ' is one sample per bit.
                PointNumber = ActiveForm1.SampleRate / Me.nupdnBitFreq.Value

                If Me.cboWaveform.Text = "RS232" Then
                    If PointNumber > DefaultPoints / Val(Val(Me.cboBits.Text) + StopBit + (ParityBit) + 1) Then
                        ChangeDigitalParameter = False
                        Me.nupdnBitFreq.Value = ActiveForm1.SampleRate / (DefaultPoints / (Val(Me.cboBits.Text) + StopBit + (ParityBit) + 1))
                    End If


                    If PointNumber < 1 Then
                        ChangeDigitalParameter = False
                        Me.nupdnBitFreq.Value = ActiveForm1.SampleRate
                    End If
                Else
                    If PointNumber > (DefaultPoints / (Val(Me.cboBits.Text))) Then
                        ChangeDigitalParameter = False
                        Me.nupdnBitFreq.Value = ActiveForm1.SampleRate / (DefaultPoints / (Val(Me.cboBits.Text)))
                    End If


                    If PointNumber < 1 Then
                        ChangeDigitalParameter = False
                        Me.nupdnBitFreq.Value = ActiveForm1.SampleRate
                    End If
                End If


                ' The period and the truncated point count follow: 3 MHz at 200 MHz gives 66.67
                ' points, truncated to 66.
                Me.nupdnBitPeriod.Value = 1 / Me.nupdnBitFreq.Value * 1000000.0
                Me.nupdnBitPoint.Value = Fix(Me.nupdnBitPeriod.Value * ActiveForm1.SampleRate / 1000 / 1000)
                Me.cboBaudrate.Text = FormatNumber(Me.nupdnBitFreq.Value, 3, TriState.UseDefault, TriState.UseDefault, TriState.True)

            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                ChangeDigitalParameter = False
            End Try
        End If

    End Sub
    Private Sub cboBaudrate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBaudrate.TextChanged
    End Sub
    Private Sub cboBits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBits.SelectedIndexChanged
    End Sub

    Private Function ValidatingBinaryData() As Boolean
        Dim MyString As String
        Dim BitNumber As Integer
        ' Forces the bit count to a whole number from 4 to 8 and keeps only the rightmost
        ' BitNumber characters of the trimmed text. Any character other than 0 or 1 gives a
        ' message and False; otherwise the text is left-padded with zeros. '101' with 8 bits
        ' becomes '00000101', and '1100110011' becomes '00110011'.
        If Val(Me.cboBits.Text) > 8 Then Me.cboBits.Text = 8
        If Val(Me.cboBits.Text) < 4 Then Me.cboBits.Text = 4
        Me.cboBits.Text = CInt(Val(Me.cboBits.Text))
        BitNumber = Val(Me.cboBits.Text)
        Me.txtBinaryData.Text = Microsoft.VisualBasic.Right(Trim(Me.txtBinaryData.Text), BitNumber)
        For i = 1 To Me.txtBinaryData.Text.Length
            If Mid(Me.txtBinaryData.Text, i, 1) Like "[0-1]" = False Then

                If mdiMain.IsEnglish = True Then
                    MyString = "Please enter a vaild binary data."
                Else
                    MyString = "请键入一个有效的二进制数据。"
                End If

                MsgBox(MyString)
                Return False

            End If
        Next
        If Me.txtBinaryData.Text.Length < BitNumber Then
            Me.txtBinaryData.Text = StrDup(BitNumber - Me.txtBinaryData.Text.Length, "0") & Me.txtBinaryData.Text
        End If

        Return True
    End Function

    Private Sub txtBinaryData_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtBinaryData.Validating
        ' Cancelling keeps the focus in the text box until it holds a valid binary string.
        If Not ValidatingBinaryData() Then
            e.Cancel = True
        Else
            DrawGraphic()
        End If

    End Sub
    ' Mono raises no TextChanged for a DropDownList, so these three handlers also take the
    ' selection change.
    Private Sub cboBits_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBits.TextChanged, cboBits.SelectedIndexChanged

        ' DataBits tracks the list, and the frame total and point count are rebuilt with the
        ' current framing bits.
        DataBits = Val(Me.cboBits.Text)

        ' Re-validating trims or pads the binary text to the new bit count.
        ValidatingBinaryData()

        TotalDataBits = StartBit + DataBits + ParityBit + StopBit
        PointCount = TotalDataBits * Me.nupdnBitPoint.Value

        ' The cap uses the RS232 frame formula for every shape, which is at least as strict as the
        ' line-code cap.
        If Me.nupdnBitPoint.Value > (DefaultPoints / (Val(Me.cboBits.Text) + StopBit + (ParityBit) + 1)) Then
            ChangeDigitalParameter = False
            Me.nupdnBitPoint.Value = Fix(DefaultPoints / (Val(Me.cboBits.Text) + StopBit + (ParityBit) + 1))
        End If
        DrawGraphic()
    End Sub

    Private Sub cboParity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboParity.TextChanged, cboParity.SelectedIndexChanged

        ' Only ParityBit and the points-per-bit cap change here; the redraw comes from
        ' cboParity_SelectedIndexChanged, which handles the same selection event.
        If Trim(LCase(Me.cboParity.Text)) <> "none" Then
            ParityBit = 1
        Else
            ParityBit = 0
        End If
        If Me.nupdnBitPoint.Value > (DefaultPoints / (Val(Me.cboBits.Text) + StopBit + (ParityBit) + 1)) Then
            ChangeDigitalParameter = False
            Me.nupdnBitPoint.Value = Fix(DefaultPoints / (Val(Me.cboBits.Text) + StopBit + (ParityBit) + 1))
        End If
    End Sub

    Private Sub cboStopBit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStopBit.TextChanged, cboStopBit.SelectedIndexChanged
        ' StopBit takes 1, 1.5 or 2 from the list text; DrawGraphic refreshes TotalDataBits from
        ' it in digital mode.
        StopBit = Val(Me.cboStopBit.Text)
        If Me.nupdnBitPoint.Value > (DefaultPoints / (Val(Me.cboBits.Text) + StopBit + (ParityBit) + 1)) Then
            ChangeDigitalParameter = False
            Me.nupdnBitPoint.Value = Fix(DefaultPoints / (Val(Me.cboBits.Text) + StopBit + (ParityBit) + 1))
        End If
    End Sub

    Private Sub txtBinaryData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBinaryData.TextChanged
        ' Redraws only once the typed text reaches the bit count, so partial input doesn't reach
        ' FunctionGen; shorter text is padded on Validating.
        If Me.txtBinaryData.Text.Length = Val(Me.cboBits.Text) Then

            DrawGraphic()
        End If
    End Sub
    Private Sub cboParity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboParity.SelectedIndexChanged
        ' Supplies the redraw for a parity change, after the framing handler for the same event
        ' has updated ParityBit.
        DrawGraphic()

    End Sub

    Private Sub cboStopBit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStopBit.SelectedIndexChanged
        ' Supplies the redraw for a stop-bit change.
        DrawGraphic()
    End Sub

    Private Sub lblBaudRate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBaudRate.Click

    End Sub

    Private Sub picPreviewWave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPreviewWave.Click

    End Sub

    Private Sub lblFreq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFreq.Click

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub nupdnPoint_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nupdnPoint.VisibleChanged

    End Sub

    Private Sub SymmNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SymmNum.ValueChanged
        ' Converts percent to degrees: 50 gives 90, where the ramp equals the triangle, and 10
        ' gives 18.
        Symm = SymmNum.Value / 100 * 180
        DrawGraphic()
    End Sub
End Class
