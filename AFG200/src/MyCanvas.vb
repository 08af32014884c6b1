''' <summary>
''' Maps a rectangle in custom units onto a bitmap and back, and holds the Bitmap and Graphics that
''' callers draw on. The constructor fixes the pixel extent and starts the custom rectangle equal to
''' it, so both transform factors begin at 1. Callers then set CustomLeft, CustomTop, CustomWidth
''' and CustomHeight to choose the visible region, and every conversion reads those values at call
''' time. Pixel extent and custom extent together give units per pixel: the CXtoPix family divides
''' by that figure, and the PixToC pair multiplies by it. MyCanvas1 repeats the same mapping but
''' uses the full bitmap size as its pixel extent.
''' </summary>
Public Class MyCanvas
    ''' <summary>
    ''' Custom-unit rectangle: CLeft and CTop are the values that map to pixel 0, and CWidth and
    ''' CHeight are the spans that cover OWidth and OHeight pixels.
    ''' </summary>
    Private CWidth As Double
    Private CHeight As Double
    Private CLeft As Double
    Private CTop As Double
    ''' <summary>
    ''' Pixel extent used by the mapping; OLeft and OTop only seed CLeft and CTop with zero.
    ''' </summary>
    Private OWidth As Int32
    Private OHeight As Int32
    Private OLeft As Int32
    Private OTop As Int32
    Public Mybmp As Bitmap
    Public MyGraphic As Graphics
    Public Pen As New Pen(Color.Black)
    Private BackColor As Color
    Public Sub New(ByVal Width As Int32, ByVal Height As Int32, ByVal BackgroundColor As Color)
        ' The mapped area is 126 pixels narrower and 24 pixels shorter than the bitmap, so Width
        ' 800 and Height 600 give a mapping of 674 by 576 while the bitmap stays 800 by 600.
        OWidth = Width - 126
        OHeight = Height - 24
        OLeft = 0
        OTop = 0
        CWidth = OWidth
        CHeight = OHeight
        CLeft = OLeft
        CTop = OTop
        ' The 160 by 120 fallback changes only the bitmap; OWidth and OHeight still come from the
        ' arguments.
        If Width <= 0 Or Height <= 0 Then
            Mybmp = New Bitmap(160, 120)
        Else
            Mybmp = New Bitmap(Width, Height)
        End If

        ' Drawing through MyGraphic lands in Mybmp, and the Clear fills the whole bitmap,
        ' including the strip outside the mapped area.
        MyGraphic = Graphics.FromImage(Mybmp)
        BackColor = BackgroundColor
        MyGraphic.Clear(BackColor)
    End Sub
    Public Property CustomWidth() As Double
        Get
            Return CWidth
        End Get
        Set(ByVal Value As Double)
            CWidth = Value
        End Set
    End Property
    Public Property CustomHeight() As Double
        Get
            Return CHeight
        End Get
        Set(ByVal Value As Double)
            CHeight = Value
        End Set
    End Property
    Public Property CustomLeft() As Double
        Get
            Return CLeft
        End Get
        Set(ByVal Value As Double)
            CLeft = Value
        End Set
    End Property
    Public Property CustomTop() As Double
        Get
            Return CTop
        End Get
        Set(ByVal Value As Double)
            CTop = Value
        End Set
    End Property
    Public ReadOnly Property Width() As Int32
        Get
            Return OWidth
        End Get
    End Property
    Public ReadOnly Property Height() As Int32
        Get
            Return OHeight
        End Get
    End Property
    ''' <summary>
    ''' Custom units per pixel: CustomWidth 10 over 200 pixels gives 0.05. If OWidth is 0, the
    ''' Double division yields infinity or NaN instead of throwing.
    ''' </summary>
    Public ReadOnly Property TransformFactorX() As Double
        Get
            Return CWidth / OWidth
        End Get
    End Property
    Public ReadOnly Property TransformFactorY() As Double
        Get
            Return CHeight / OHeight
        End Get
    End Property
    ''' <summary>
    ''' Subtracts the left origin, then divides by units per pixel, so CustomLeft 1 with factor 0.05
    ''' turns X = 3.5 into 50. CType rounds to the nearest integer, and halves go to the even
    ''' neighbour. If the quotient is NaN or lies outside the Int32 range, the conversion throws, a
    ''' message box shows the exception, and the function returns 0.
    ''' </summary>
    Public Function CXtoPix(ByVal X As Double) As Int32
        Try
            Return CType((X - CustomLeft) / TransformFactorX, Int32)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function
    Public Function CYtoPix(ByVal Y As Double) As Int32
        Try
            Return CType((Y - CustomTop) / TransformFactorY, Int32)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function
    Public Function CWtoPix(ByVal CustWidth As Double) As Int32
        Try
            Return CType(CustWidth / TransformFactorX, Int32)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function
    ''' <summary>
    ''' Unlike CWtoPix, the result is negated, so with factor 0.05 a height of 1 gives -20 pixels.
    ''' </summary>
    Public Function CHtoPix(ByVal CustHeight As Double) As Int32
        Try
            Return CType(-CustHeight / TransformFactorY, Int32)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function
    ''' <summary>
    ''' Inverse of CXtoPix without rounding: with factor 0.05 and CustomLeft 1, pixel 50 gives back
    ''' 3.5.
    ''' </summary>
    Public Function PixToCX(ByVal X As Int32) As Double
        Try
            Return X * TransformFactorX + CustomLeft
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function
    Public Function PixToCY(ByVal Y As Int32) As Double
        Try
            Return Y * TransformFactorY + CustomTop
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function
    Public Sub DrawStepWave(ByRef MyPen As Pen, ByRef DPoint As Point())
        If IsNothing(DPoint) Then
            Exit Sub
        End If
        Dim TestPoint(2 * DPoint.Length - 1) As Point
        Dim a As Long
        For a = 0 To UBound(DPoint)
            TestPoint(2 * a).X = DPoint(a).X
            TestPoint(2 * a + 1).X = DPoint(a).X
        Next
    End Sub
End Class
''' <summary>
''' Same mapping and bitmap handling as MyCanvas, except that the pixel extent equals the requested
''' size, so the mapped area covers the whole bitmap.
''' </summary>
Public Class MyCanvas1
    Private CWidth As Double
    Private CHeight As Double
    Private CLeft As Double
    Private CTop As Double
    Private OWidth As Int32
    Private OHeight As Int32
    Private OLeft As Int32
    Private OTop As Int32
    Public Mybmp As Bitmap
    Public MyGraphic As Graphics
    Public Pen As New Pen(Color.Black)
    Private BackColor As Color
    Public Sub New(ByVal Width As Int32, ByVal Height As Int32, ByVal BackgroundColor As Color)
        ' With Width 640 the X factor starts at 1, and CXtoPix(640) returns 640, one past the last
        ' pixel column.
        OWidth = Width
        OHeight = Height
        OLeft = 0
        OTop = 0
        CWidth = OWidth
        CHeight = OHeight
        CLeft = OLeft
        CTop = OTop
        If Width <= 0 Or Height <= 0 Then
            Mybmp = New Bitmap(160, 120)
        Else
            Mybmp = New Bitmap(Width, Height)
        End If

        MyGraphic = Graphics.FromImage(Mybmp)
        BackColor = BackgroundColor
        MyGraphic.Clear(BackColor)
    End Sub
    Public Property CustomWidth() As Double
        Get
            Return CWidth
        End Get
        Set(ByVal Value As Double)
            CWidth = Value
        End Set
    End Property
    Public Property CustomHeight() As Double
        Get
            Return CHeight
        End Get
        Set(ByVal Value As Double)
            CHeight = Value
        End Set
    End Property
    Public Property CustomLeft() As Double
        Get
            Return CLeft
        End Get
        Set(ByVal Value As Double)
            CLeft = Value
        End Set
    End Property
    Public Property CustomTop() As Double
        Get
            Return CTop
        End Get
        Set(ByVal Value As Double)
            CTop = Value
        End Set
    End Property
    Public ReadOnly Property Width() As Int32
        Get
            Return OWidth
        End Get
    End Property
    Public ReadOnly Property Height() As Int32
        Get
            Return OHeight
        End Get
    End Property
    Public ReadOnly Property TransformFactorX() As Double
        Get
            Return CWidth / OWidth
        End Get
    End Property
    Public ReadOnly Property TransformFactorY() As Double
        Get
            Return CHeight / OHeight
        End Get
    End Property
    Public Function CXtoPix(ByVal X As Double) As Int32
        Try
            Return CType((X - CustomLeft) / TransformFactorX, Int32)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function
    Public Function CYtoPix(ByVal Y As Double) As Int32
        Try
            Return CType((Y - CustomTop) / TransformFactorY, Int32)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function
    Public Function CWtoPix(ByVal CustWidth As Double) As Int32
        Try
            Return CType(CustWidth / TransformFactorX, Int32)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function
    Public Function CHtoPix(ByVal CustHeight As Double) As Int32
        Try
            Return CType(-CustHeight / TransformFactorY, Int32)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function
    Public Function PixToCX(ByVal X As Int32) As Double
        Try
            Return X * TransformFactorX + CustomLeft
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function
    Public Function PixToCY(ByVal Y As Int32) As Double
        Try
            Return Y * TransformFactorY + CustomTop
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function
    Public Sub DrawStepWave(ByRef MyPen As Pen, ByRef DPoint As Point())
        If IsNothing(DPoint) Then
            Exit Sub
        End If
        Dim TestPoint(2 * DPoint.Length - 1) As Point
        Dim a As Long
        For a = 0 To UBound(DPoint)
            TestPoint(2 * a).X = DPoint(a).X
            TestPoint(2 * a + 1).X = DPoint(a).X
        Next
    End Sub
End Class
