' Wraps a serial port for a text-command instrument whose replies end in a carriage return.
' Connect and OpenCOM set 115200 baud, 8 data bits, one stop bit, no parity and no handshake, open
' the port, and send a probe query; both close the port and return False when the reply doesn't
' qualify. SendQuery writes through SendCMD, then alternates Delay and ReadExisting until the end
' character appears or the millisecond clock passes the timeout. The send and read helpers append
' failure text to the shared ErrMessage and return False, while SendQuery appends and then
' rethrows.
Imports System.IO
Imports System.IO.Ports
Imports System.Runtime.InteropServices

Public Class COM
    Inherits System.IO.Ports.SerialPort
    ''' <summary>
    ''' Ticks per second of the performance counter, refreshed by every Delay call.
    ''' </summary>
    Private PerformFreq As Long
    Private IConnected As Boolean = False
    Private ErrMessage As ErrorMessage
    ''' <summary>
    ''' Returns a millisecond count as a 32-bit value that wraps, so SendQuery masks the differences
    ''' it takes.
    ''' </summary>
    Public Declare Function timeGetTime Lib "winmm.dll" () As UInteger
    Public Declare Function QueryPerformanceCounter Lib "Kernel32" (ByRef X As Long) As Short
    Public Declare Function QueryPerformanceFrequency Lib "Kernel32" (ByRef X As Long) As Short

    Public Function Connect() As Boolean
        Dim count As Integer
        Dim BufferString As String = ""
        Dim OutData As String = ""
        Dim ErrorCount As Integer = 0
        Dim NoAccess As Boolean = False
        Dim IDNames As String = ""

        ' Repeats only after an UnauthorizedAccessException, up to the tenth error; the eleventh
        ' is rethrown, and an IOException ends the loop with IDNames empty, so Connect returns
        ' False.
        Do
            NoAccess = False
            Try
                ' An already open port keeps its settings and only gets the query.
                If Not Me.IsOpen Then
                    Me.BaudRate = 115200
                    Me.DataBits = 8
                    Me.StopBits = StopBits.One
                    Me.Parity = Parity.None
                    Me.Handshake = Handshake.None
                    Me.ReadBufferSize = 1024 * 100
                    Delay(100)
                    Me.Open()
                    Delay(100)
                End If
                IDNames = GetIDN()
                ' Keeps the reply for other code, even when it is empty.
                InstrumentState.IDNames = IDNames
            Catch ex As Exception
                ErrorCount += 1
                If ex.GetType.Name = "UnauthorizedAccessException" And (ErrorCount <= 10) Then
                    NoAccess = True
                ElseIf ex.GetType.Name = "IOException" Then
                Else
                    Throw ex
                End If
            End Try
        Loop While (NoAccess)

        ' InStr gives a 1-based position or 0, and Or of two integers is nonzero when either
        ' matches; for "X,AFG200" the first InStr is 3, so this returns True. CompareMethod.Text
        ' ignores case.
        If ((InStr(IDNames, "AFG", CompareMethod.Text) Or (InStr(IDNames, "FGX", CompareMethod.Text)))) Then
            Return True
        Else
            If IsOpen Then
                Me.Close()
            End If
            Return False
        End If
    End Function

    Public Function OpenCOM() As Boolean
        Dim count As Integer
        Dim OutData As String = ""
        Dim BufferString As String = ""
        Dim ErrorCount As Integer = 0
        Dim NoAccess As Boolean = False
        Dim IDNames As String = ""
        Do
            NoAccess = False
            Try
                If Not Me.IsOpen Then
                    Me.BaudRate = 115200
                    Me.DataBits = 8
                    Me.StopBits = StopBits.One
                    Me.Parity = Parity.None
                    Me.Handshake = Handshake.None
                    Me.ReadBufferSize = 1024 * 1024
                    Delay(100)
                    Me.Open()
                    Delay(200)
                End If
                ' Any non-empty reply counts as success; its content is not checked.
                SendQuery("*OPC?", OutData)
            Catch ex As Exception
                ErrorCount += 1
                If ex.GetType.Name = "UnauthorizedAccessException" And (ErrorCount <= 10) Then
                    NoAccess = True
                ElseIf ex.GetType.Name = "IOException" Then
                Else
                    Throw ex
                End If
            End Try
        Loop While (NoAccess)

        If OutData <> "" Then
            Return True
        Else
            If IsOpen Then
                Me.Close()
            End If
            Return False
        End If
    End Function
    ''' <summary>
    ''' Closing is padded with 200 ms waits on both sides.
    ''' </summary>
    Public Sub Disconnect()
        Try
            If Me.IsOpen Then
                Delay(200)
                Me.Close()
                Delay(200)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Sleeps in 10 ms steps and pumps the message loop, so UI events can run inside any wait. With
    ''' a frequency of 10,000,000 and 1,230,000 elapsed ticks, AddTime is 123 ms.
    ''' </summary>
    Public Sub Delay(ByVal Delay_mS As Long)
        'Delay is defined in milliseconds
        Dim FirstTime As Long
        Dim SecondTime As Long
        Dim AddTime As Long

        Try
            QueryPerformanceFrequency(PerformFreq)
            QueryPerformanceCounter(FirstTime)
            ' AddTime starts at 0, so a zero or negative delay returns without sleeping.
            While (AddTime < Delay_mS)
                System.Threading.Thread.Sleep(10)
                Application.DoEvents()
                QueryPerformanceCounter(SecondTime)
                AddTime = 1000 * (SecondTime - FirstTime) / PerformFreq
            End While
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns False without writing when the port is closed; timeouts are not recorded in
    ''' ErrMessage.
    ''' </summary>
    Public Function SendCMD(ByVal CommandString As String, Optional ByVal Suffix As String = vbCrLf) As Boolean
        Try
            If Me.IsOpen Then
                Me.Write(CommandString & Suffix)
                Return True
            End If

        Catch ex As Exception
            If ex.GetType.Name <> "TimeoutException" Then
                ErrMessage.Message &= ex.Message
            End If
            Return False
        End Try
    End Function

    Public Function SendCMD_Bin(ByRef CommandString() As Byte) As Boolean
        Try
            If Me.IsOpen Then
                Me.Write(CommandString, 0, CommandString.Length)
                Return True
            End If

        Catch ex As Exception
            If ex.GetType.Name <> "TimeoutException" Then
                ErrMessage.Message &= ex.Message
            End If
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Resizes InByte to exactly the buffered count; when nothing is buffered it returns False and
    ''' leaves InByte as it was.
    ''' </summary>
    Public Function ReadByBytes(ByRef InByte() As Byte) As Boolean
        Dim BufferCount As Integer

        Try
            Application.DoEvents()
            BufferCount = Me.BytesToRead
            If (BufferCount > 0) Then
                ReDim InByte(BufferCount - 1)
                Read(InByte, 0, BufferCount)
                Return True
            Else
                Return False
            End If
        Catch ex As TimeoutException
            ErrMessage.Message &= ex.Message
            Return False
        Catch ex As Exception
            ErrMessage.Message &= ex.Message
            Return False
        End Try
    End Function
    Public Function ReadIncomBytes(ByRef InByte() As Byte) As Boolean
        ReadIncomBytes = ReadByBytes(InByte)
    End Function
    ''' <summary>
    ''' Uses the local ReadExisting, which returns "" instead of waiting.
    ''' </summary>
    Public Function ReadIncomBytes(ByRef inString As String) As Boolean
        Dim BufferCount As Integer

        Try
            BufferCount = Me.BytesToRead
            If (BufferCount > 0) Then
                inString = Me.ReadExisting()
                Return True
            Else
                Return False
            End If
        Catch ex As TimeoutException
            ErrMessage.Message &= ex.Message
            Return False
        Catch ex As Exception
            ErrMessage.Message &= ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' EOFChar is a Char, so the vbCrLf default becomes its first character, CR. TimeOut_S is in
    ''' seconds.
    ''' </summary>
    Public Function SendQuery(ByVal Command As String, ByRef inString As String, Optional ByVal Delay_mS As Long = 50, Optional ByVal EOFChar As Char = vbCrLf, Optional ByVal TimeOut_S As Integer = 1) As Boolean
        Dim Flag As Boolean = False
        Dim FirstTime As Long
        Dim OutString As String = ""
        Dim TimeFlag As Boolean = False

        Try
            ' timeGetTime counts milliseconds, so the default of 1 becomes a limit of 1000 ms.
            TimeOut_S = TimeOut_S * 1000
            FirstTime = timeGetTime()
            If SendCMD(Command) Then

                Delay(Delay_mS)
                OutString = Me.ReadExisting
                ' The timeout flag is set in one pass and tested in the next, so one more Delay
                ' and read follow it; with the defaults this polls about every 50 ms for up to
                ' about a second.
                Do Until (InStr(OutString, EOFChar) > 0 Or TimeFlag)
                    ' The subtraction goes negative after the clock wraps, and the mask restores
                    ' the true gap: FirstTime 4294967000 and now 200 give 496 ms.
                    If (((timeGetTime() - FirstTime) And &HFFFFFFFFL) >= TimeOut_S) Then
                        TimeFlag = True
                    Else
                        TimeFlag = False
                    End If
                    Delay(Delay_mS)
                    OutString &= Me.ReadExisting
                Loop
                ' Picks up bytes that arrived after the end character, such as a trailing LF.
                OutString &= Me.ReadExisting
                Flag = True
            Else
                Flag = False
            End If
        Catch ex As Exception
            ErrMessage.Message &= ex.Message
            Flag = False
            ' Records the message, then passes the exception to the caller.
            Throw ex
        End Try
        inString = OutString
        Return Flag
    End Function
    ''' <summary>
    ''' What is buffered, or "" when nothing is (under Mono the base call would wait for data).
    ''' </summary>
    Public Shadows Function ReadExisting() As String
        If BytesToRead = 0 Then Return ""
        Return MyBase.ReadExisting()
    End Function
    ''' <summary>
    ''' Throws when the port is closed; returns "" when the send fails or nothing arrives, since
    ''' SendQuery's result is not used.
    ''' </summary>
    Public Function GetIDN() As String
        Dim Temp As String = ""
        If Not Me.IsOpen Then
            Throw New System.Exception("Serialport Closed")
        End If
        If SendQuery("*IDN?", Temp) Then
        End If
        Return Temp
    End Function
    ''' <summary>
    ''' A value type whose Message accumulates text from each failure until Clear resets it.
    ''' </summary>
    Public Structure ErrorMessage
        Public Message As String
        Public Sub Clear()
            Message = ""
        End Sub

    End Structure
End Class
