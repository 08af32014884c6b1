Module EditorGlobals

    ''' <summary>
    ''' Returns milliseconds since Windows started. The count wraps to 0 after 2^32 ms, and Delay
    ''' corrects for that wrap.
    ''' </summary>
    Public Declare Function timeGetTime Lib "winmm.dll" () As UInteger
    Public Const BlankPointValue As Double = -9999

    Public CopyPts() As Double
    Public SelectAFG As String
    Public DisplaySamplingRate As Double         '400 to 955, we don't use this yet
    Public DefaultPoints As Double
    Public DefaultVpp As Double                  ' This defines a vpp value which determines the full scale size in DACBits
    Public MouseLeftDownFlag As Boolean
    Public DefaultFormSize As Size
    Public ActiveForm1 As Form1
    Public afgselectvalue As dlgSelectAFG
    '
    ' The Wavemaker* series of variables is a collection of data that
    ' primarily has to do with the controlling the appearance and
    ' operations of the WaveMaker window and everything it controls
    '
    Public XSubGridlineSpacing As Double
    Public YSubGridlineSpacing As Double
    Public XGridlineSpacing As Double
    Public YGridlineSpacing As Double
    Public XGridlineAuto As Boolean
    Public YGridlineAuto As Boolean
    Public XGridlineVisible As Boolean
    Public YGridlineVisible As Boolean
    Public XSubGridlineVisible As Boolean
    Public YSubGridlineVisible As Boolean
    Public GridBackgroundColor As Color
    Public GridPrimaryColor As Color
    Public GridSecondaryColor As Color
    Public HiLevel As Double
    Public LoLevel As Double
    Public ZeroLevel As Double
    Public MyComPortList() As String
    Public MyCOMPortCount As Integer
    Public InterruptSend As Boolean        'This flag allows one process to "interrupt" another thread that is busy
    Public SendOutWaveStartPoint As Long
    Public SendOutWaveStopPoint As Long
    Public SendToMemoryAddress As Long
    Public SelectedInterface As String
    Public isSendOut As Boolean 'If it have begun send to AFG200
    Public ReadSendOK As Boolean 'True if send data ok,or false
    Public SelectChannel As String '1 for Channel1 ,or 2 for Channel2
    Public SampRateMax As Single 'Max of Sample Rate

    ''' <summary>
    ''' Blocks the caller but pumps messages on every pass, so UI event handlers, including ones
    ''' that call back into this code, can run during the wait. Accuracy is about one Sleep period.
    ''' </summary>
    Public Sub Delay(ByVal Delay_mS As Long)
        Dim LastTime As Long
        Dim CurrentTime As Long
        Dim Elapsed As Long
        '
        '
        ' If the caller has asked for 0 delay, copy shot.
        '
        If Delay_mS <= 0 Then Exit Sub
        '
        ' We can either sit in a loop and keep executing operating system
        ' Application.DoEvents() calls (which tend to starve other threads)
        ' so we've chosen the approach of a simple System Sleep(1) call
        ' until the desired delay is attained. This seems to result in
        ' a more responsive approach.
        '
        Try
            ' Elapsed starts at 0, so the loop always runs at least once for a positive delay.
            LastTime = timeGetTime()
            While (Elapsed < Delay_mS)
                System.Threading.Thread.Sleep(1)    ' Take a nap for 1mS
                System.Windows.Forms.Application.DoEvents()
                CurrentTime = timeGetTime()
                Elapsed = CurrentTime - LastTime
                If (Elapsed < 0) Then
                    ' Adds 2^32 when the counter has wrapped. For example, Last = 4294967290 and
                    ' Current = 4 give -4294967286, which becomes 10 ms.
                    Elapsed = Elapsed + 4294967296
                End If
            End While
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Values of X outside X1 to X2 are extrapolated along the same line. For example, (0,0) and
    ''' (10,5) with X = 4 give 2. X1 = X2 divides a Double by zero and gives Infinity or NaN, not an
    ''' exception.
    ''' </summary>
    Public Function InterpolateY(ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double, ByRef X As Double) As Double
        ' Find y such that [x1,y1], [x,y] and [x2, y2]
        ' lie on a common line
        InterpolateY = ((Y2 - Y1) / (X2 - X1)) * (X - X1) + Y1
    End Function

    ''' <summary>
    ''' Also sets the shared MyCOMPortCount. When no ports are found it returns False and leaves
    ''' PortNameList as it was.
    ''' </summary>
    Public Function ListComPorts(ByRef PortNameList() As String) As Boolean
        Dim Index As Integer
        '
        ' Generate a list of all the available Comm ports on this machine
        ' Return "true" if one or more ports are found and initialized
        '
        MyCOMPortCount = My.Computer.Ports.SerialPortNames.Count
        If (MyCOMPortCount <= 0) Then
            Return (False)
        Else
            ' ReDim without Preserve drops the old entries and sizes the array to exactly the port
            ' count.
            ReDim PortNameList(MyCOMPortCount - 1)
            For Index = 0 To MyCOMPortCount - 1
                PortNameList(Index) = My.Computer.Ports.SerialPortNames.Item(Index)
            Next Index
            Return (True)
        End If
    End Function

    ''' <summary>
    ''' Draws a grid of Divisions by Divisions cells over the edit area and the step trace of
    ''' Points onto MP, in the grid colors of the editor, then shows MP on g. The edit area fills
    ''' the whole Width by Height picture, EditTop at the top edge.
    ''' </summary>
    Public Sub DrawGridWave(ByRef MP As MyCanvas1, ByRef g As Graphics, ByVal Width As Integer, ByVal Height As Integer, ByVal EditLeft As Double, ByVal EditTop As Double, ByVal EditWidth As Double, ByVal EditHeight As Double, ByRef Points() As Double, ByVal BackColor As Color, ByVal Divisions As Integer)
        Dim i As Integer
        Dim Pen1 As New Pen(GridPrimaryColor)
        If Points Is Nothing Or EditWidth = 0 Or EditHeight = 0 Then Exit Sub
        MP.CustomLeft = EditLeft
        MP.CustomTop = EditTop
        MP.CustomWidth = EditWidth * MP.Width / Width
        MP.CustomHeight = -EditHeight * MP.Height / Height
        MP.MyGraphic.Clear(BackColor)
        MP.MyGraphic.FillRectangle(New SolidBrush(GridBackgroundColor), 0, 0, Width, Height)
        For i = 0 To Divisions
            MP.MyGraphic.DrawLine(Pen1, MP.CXtoPix(EditLeft + i * EditWidth / Divisions), 0, MP.CXtoPix(EditLeft + i * EditWidth / Divisions), Height)
            MP.MyGraphic.DrawLine(Pen1, 0, MP.CYtoPix(EditTop - i * EditHeight / Divisions), Width, MP.CYtoPix(EditTop - i * EditHeight / Divisions))
        Next
        ' Two points per sample, at its start and end, draw each sample as a flat step.
        Dim Steps(2 * Points.Length - 1) As Point
        For i = 0 To UBound(Points)
            Steps(2 * i) = New Point(MP.CXtoPix(EditLeft + i), MP.CYtoPix(Points(i)))
            Steps(2 * i + 1) = New Point(MP.CXtoPix(EditLeft + i + 1), Steps(2 * i).Y)
        Next
        Pen1.Color = Color.Red
        MP.MyGraphic.DrawLines(Pen1, Steps)
        g.DrawImage(MP.Mybmp, 0, 0)
    End Sub

End Module

''' <summary>
''' One undo snapshot: the wave points plus the edit area and positions.
''' </summary>
Public Class UndoRecord
    '
    ' Hold 1 record of an undo operation
    '
    Public WavePoints() As Double
    Public EditWidth As Double
    Public EditHeight As Double
    Public EditTop As Double
    Public EditLeft As Double
    Public EndPosition As Integer
    Public InsertPosition As Integer
    ''' <summary>
    ''' WavePoints gets DefaultPoints + 1 elements, so DefaultPoints must be set before any record
    ''' is created; with 0 it holds one element.
    ''' </summary>
    Public Sub New()
        '
        ' Initialize all the data
        '
        ReDim WavePoints(DefaultPoints)
    End Sub
End Class
