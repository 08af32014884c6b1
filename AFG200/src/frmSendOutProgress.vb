' Transfers a range of waveform points between the editor and the instrument, in either direction,
' and shows the progress of each transfer. The form load shows either the send panel or the import
' panel, depending on isSendOut. btnSend_Click checks the range and passes it to one of two send
' routines. The binary routine splits the range into sections of SectionLength points, builds a
' byte buffer for each section and writes it in chunks. The text routine sends each section as a
' comma-separated list. btnImport_Click reads a range back through ReadWaveFromAFG and pastes it
' into ActiveForm1. The button handlers change InterruptSend, CountDown and ImCancel while a
' transfer loop is running, and the loops see those changes only because they call
' Application.DoEvents or test the flags between steps.
Imports System.Threading
Public Class frmSendOutProgress
    Dim WaveLength As Long                                                     'point length to be send
    ''' <summary>
    ''' 1024 ^ 2 is a Double that becomes 1,048,576 points per section; with two bytes per point, a
    ''' full binary section carries 2,097,152 data bytes.
    ''' </summary>
    Dim SectionLength As Long = 1024 ^ 2                                       'every time point length to be send
    ''' <summary>
    ''' btnSend_Click sets this to 600 before a send, and each send routine then resets it to
    ''' CountInitVal for the wait that follows all sections.
    ''' </summary>
    Dim CountDown As Long = 1
    ''' <summary>
    ''' SendWaveToAFG_USB_SingleTime and ReadWaveFromAFG set this to 1 while connecting, and nothing
    ''' sets it back to 10, so every later send from the same form instance waits one round.
    ''' </summary>
    Dim CountInitVal As Integer = 10
    Public s As String
    ''' <summary>
    ''' The full command for one binary section: header, data bytes, then CR LF.
    ''' SendCMD_Bin_Asynchronous also uses its Length for its time estimates.
    ''' </summary>
    Dim cmdByte() As Byte
    Dim ThisTimePoints, ThisTimePointBytes As Integer
    Dim RemainPoints As Integer
    Dim CharArray() As Char
    Dim PByte() As Byte
    Dim cmdHead As String
    Dim cmdHeadLen As Integer
    Dim cmdTail As String = vbCrLf
    Dim WriteCompleted As Boolean                                              'USB启用异步发送命令时，标识完成状态
    Dim WriteFailed As Boolean
    Dim asyncHandle As System.IAsyncResult                                     'USB异步操作时的处理
    ''' <summary>
    ''' SendCMD_Bin_Asynchronous stores the milliseconds per 1000 bytes measured on its last write;
    ''' a value that is not positive is replaced by 2.4 before it is used.
    ''' </summary>
    Dim SpendPerKB As Double                                                   'Default time for every KB to be sent
    Dim ImportStart As Long                                                    'From instrument input start point
    Dim ImportLength As Long                                                   'Length to be read from instrument(=ToFunctionLength)
    Dim ImCancel As Boolean = False                                            'User Cancel input.
    '---------------------------------------------------------------------
    'Name:btnCancel_Click()
    '----------------------------------------------------------------------
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The caller sees Cancel; this is the only way out of the form without attempting a send.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    '------------------------------------------------------------
    'Name: btnInterrupt_Click()
    '-------------------------------------------------------------
    Private Sub btnInterrupt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInterrupt.Click
        ' The binary chunk loop and SendCMD_Bin_Asynchronous test InterruptSend before each step.
        ' Zeroing CountDown ends the wait loop that follows a send at its next test.
        InterruptSend = True
        CountDown = 0
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub
    '--------------------------------------------------------------------
    'Name: frmSendOutProgress_FormClosed()
    '-----------------------------------------------------------------------
    Private Sub frmSendOutProgress_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub
    '---------------------------------------------------------------------
    'Name:frmSendOutProgres_FormClosing()
    '---------------------------------------------------------------------------------------
    Private Sub frmSendOutProgress_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' NumberStyles.Any accepts the thousands separators that the "###,###" format adds, so
            ' "1,000,000" parses. Text that cannot be parsed is ignored, and the stored setting
            ' keeps its old value.
            My.Settings.SendSectionLength = Long.Parse(cboSectionLength.Text, Globalization.NumberStyles.Any)
        Catch ex As Exception

        End Try
    End Sub
    '-----------------------------------------------------------------------------
    'Name: frmSendOutProgress_KeyDown()
    '-----------------------------------------------------------------------------
    Private Sub frmSendOutProgress_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    End Sub
    '-----------------------------------------------------------------------------------------
    'Name: frmSendOutProgress_Load()
    '-----------------------------------------------------------------------------------------
    Private Sub frmSendOutProgress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sSend As String
        Dim sImport As String
        Dim SectionText As Long
        Dim sInterFace As String = ""

        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' The channel label and combo boxes appear only when a channel prefix is in use. Their
        ' handlers switch SelectChannel between "SOUR1:" and "SOUR2:".
        If SelectChannel = "" Then
            Me.Label8.Visible = False
            Me.lblWait.Visible = False
            Me.ComboBox1.Visible = False
            Me.ComboBox2.Visible = False
        Else
            Me.Label8.Visible = True
            Me.lblWait.Visible = True
            Me.ComboBox1.Visible = True
            Me.ComboBox2.Visible = True
        End If

        ' Every interface other than GPIB, compared here without regard to case, appears in the
        ' title as "RS232/USB".
        Select Case UCase(SelectedInterface)
            Case "GPIB"
                sInterFace = "GPIB"
            Case Else
                sInterFace = "RS232/USB"
        End Select


        If mdiMain.IsEnglish Then
            sSend = "Send waveform to Instrument (Interface:"
            sImport = "Read waveform data from Instrument (Interface:"
        Else
            sSend = "发送波形到AFG (接口:"
            sImport = "从AFG读取波形参数 (接口:"
        End If

        ' isSendOut picks which panel and title the form shows. Only the send panel gets the range
        ' from mdiMain.
        If isSendOut Then
            panelSend.Visible = True
            panelImport.Visible = False
            Me.Text = sSend & sInterFace & ")"
            ' The range worked out from the selection in mdiMain goes into the boxes btnSend_Click
            ' reads. The start is zeroed first, so the new length is not trimmed against the last
            ' send's start; an empty window (one point) sends the box's minimum of two.
            nupSendStartpoint.Value = 0
            nupSendLength.Value = Math.Max(SendOutWaveStopPoint - SendOutWaveStartPoint + 1, nupSendLength.Minimum)
            nupSendStartpoint.Value = SendOutWaveStartPoint
            nipSendMemory.Value = SendToMemoryAddress
        Else
            panelSend.Visible = False
            panelImport.Visible = True
            Me.Text = sImport & sInterFace & ")"
        End If


        btnCancel.Enabled = True
        btnSend.Enabled = True


        ' This lists 1,000, 10,000, 100,000 and 1,000,000. The loop stops once the value reaches
        ' 10,000,000, and DefaultPoints is then added as the last entry.
        SectionText = 1000
        cboSectionLength.Items.Clear()

        While SectionText <= 1000000

            cboSectionLength.Items.Add(Format(SectionText, "###,###"))
            SectionText *= 10
        End While

        cboSectionLength.Items.Add(Format(DefaultPoints, "###,###"))


        '读取上次的设定值
        cboSectionLength.Text = Format(My.Settings.SendSectionLength, "###,###")

        ' On the single-channel model the memory address box stays at whatever value the load just
        ' set.
        If SelectAFG = "AFG-2000(SINGLE)" Then
            nipSendMemory.Enabled = False
        Else
            nipSendMemory.Enabled = True
        End If


        lblProgressMsg.Text = ""
        lblReadProgress.Text = ""

        ' Both bars are reset so a reopened form does not show the previous transfer's progress.
        ProgressBar1.Value = ProgressBar1.Minimum
        ProgressBar2.Value = ProgressBar2.Minimum

    End Sub
    '-------------------------------------------------------------------------------------------------------------------
    'Name: btnSend_Click()
    '-------------------------------------------------------------------------------------------------------------------
    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Dim t As Long = timeGetTime()

        Dim strTips1, strTips2 As String

        ' The stop point is inclusive: start 10 with length 100 gives stop 109. The results are
        ' written to the shared range variables that Load reads on the next open.
        SendOutWaveStartPoint = Convert.ToInt64(nupSendStartpoint.Value)
        SendOutWaveStopPoint = Convert.ToInt64(nupSendLength.Value + nupSendStartpoint.Value - 1)
        SendToMemoryAddress = Convert.ToInt64(nipSendMemory.Value)

        ' For selectvalue 1, the start is accepted from 0 to 4094 and the stop up to 4095. Start
        ' 4000 with length 200 gives stop 4199, which is rejected before anything is sent.
        Select Case afgselectvalue.selectvalue
            Case 1

                If (SendOutWaveStartPoint > 4094 Or SendOutWaveStartPoint < 0) Then
                    If mdiMain.IsEnglish Then
                        strTips1 = "Start point for 0 to 4095!"
                    Else
                        strTips1 = "起始点范围 0-4095!"
                    End If

                    MsgBox(strTips1)
                    Return
                End If

                If (SendOutWaveStopPoint > 4095) Then
                    If mdiMain.IsEnglish Then
                        strTips2 = "Wave length for 1 to 4096!"
                    Else
                        strTips2 = "波长范围1-4096!"
                    End If

                    MsgBox(strTips2)
                    Return
                End If

        End Select

        ' The send routines run on the UI thread, so the buttons are disabled to stop a second
        ' click from starting another send.
        btnCancel.Enabled = False
        btnSend.Enabled = False
        CountDown = 600



        ' "AFG-2000(DOUBLE)" uses the text-format routine, and every other model uses the binary
        ' routine.
        Select Case SelectAFG
            Case "AFG-2000(DOUBLE)"
                SendWaveToAFG_USB_SingleTime(ActiveForm1.Pts, SendOutWaveStartPoint, SendOutWaveStopPoint, SendToMemoryAddress)
            Case Else
                SendWaveTo3000AFG_USB_SingleTime(ActiveForm1.Pts, SendOutWaveStartPoint, SendOutWaveStopPoint, SendToMemoryAddress)
        End Select

        ' Both routines catch their own errors and show them, so this path always closes the form
        ' with OK, even after a failed connection.
        btnSend.Enabled = True
        Application.DoEvents()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
    '---------------------------------------------------------------------------------------------------------------------------
    'Name: SendWaveTo3000AFG_USB_SingleTime()
    '---------------------------------------------------------------------------------------------------------------------------
    Public Sub SendWaveTo3000AFG_USB_SingleTime(ByRef WaveData() As Double, _
                    ByVal StartPoint As Long, ByVal StopPoint As Long, Optional ByVal StartMemoryAddress As Long = 0)
        ' Sends points StartPoint..StopPoint of WaveData as 16-bit binary data in IEEE 488.2
        ' definite-length blocks, one block per section. For 1,000 points at address 0 on
        ' "SOUR1:", the header is "SOUR1:DATA:DAC VOLATILE,0,#42000" (32 characters). The buffer
        ' then holds 32 header bytes, 2,000 data bytes at indices 32..2031, and CR and LF at 2032
        ' and 2033.
        Dim OKonConnect As Boolean
        Dim strProgress As String
        Dim ExpNotConnect As String
        Dim strPrompt As String
        Dim strTimeRemaining As String
        Dim StoreCursor As Cursor = Me.Cursor

        Dim i, j, q As Long
        Dim SectionIndex As Long
        Dim sCommand As String = ""
        Dim SectionFinished As Long = 0
        Dim a As System.Text.StringBuilder

        OKonConnect = False

WriteWaveAFG3000:
        WaveLength = StopPoint - StartPoint + 1

        Try
            Dim tickCount As Long

            ' InterruptSend is cleared here so that an interrupt from an earlier send does not
            ' stop this one.
            InterruptSend = False

            StoreCursor = Me.Cursor
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 100

            If mdiMain.IsEnglish Then
                strProgress = "Sending Progress"
            Else
                strProgress = "传输进度"
            End If

            Me.Text = strProgress
            lblProgressMsg.Text = ""


            Application.DoEvents()

            ' The connection is tried until it succeeds or five attempts fail. After an exception,
            ' AFG is disposed and there is a 100 ms pause before the next try. Continue Do jumps
            ' to the loop test, which ends the loop once OKonConnect is True.
            i = 0
            Do Until OKonConnect Or i >= 5

                Try
                    If AFG.connect Then                      '保持AFG200的COM连接处于正常状态，而不需要每次都重建连接
                        OKonConnect = True
                        Continue Do
                    Else
                        OKonConnect = False
                        i += 1
                    End If 'AFG200连接测试
                Catch Exp As Exception
                    OKonConnect = False
                    AFG.Dispose()
                    Call Delay(100)
                    i += 1
                End Try

            Loop


            tickCount = timeGetTime()
            If OKonConnect Then
                SectionIndex = 0
                ' The division here is floating-point. With 2,500,000 points, the test passes for
                ' indices 0, 1 and 2, leaving 2,500,000, 1,451,424 and 402,848 points. With
                ' exactly 1,048,576 points, index 1 also passes, but RemainPoints is then 0 and
                ' the loop exits.
                While SectionIndex <= WaveLength / SectionLength
                    RemainPoints = (StopPoint - StartPoint + 1) - SectionIndex * SectionLength
                    If RemainPoints <= 0 Then Exit While         '剩余点数为0

                    If RemainPoints > SectionLength Then
                        ThisTimePoints = SectionLength
                    Else
                        ThisTimePoints = RemainPoints
                    End If

                    ThisTimePointBytes = ThisTimePoints * 2                        '字节

                    a = New System.Text.StringBuilder
                    ' + binds tighter than &, so the section address is added up before it is
                    ' joined to the text. Sections therefore land one after another in instrument
                    ' memory, SectionLength addresses apart.
                    a.Append(SelectChannel & "DATA:DAC VOLATILE," & StartMemoryAddress + SectionIndex * SectionLength)

                    a.Append(",#")

                    ' The digit that follows "#" is the number of characters in the byte count:
                    ' 2000 has four digits, so "#4" is written.
                    a.Append(Len(ThisTimePointBytes.ToString))
                    a.Append(ThisTimePointBytes)
                    sCommand = a.ToString

                    CharArray = sCommand.ToCharArray
                    cmdHeadLen = sCommand.Length

                    ' ReDim takes an upper bound, so the length is data + header + 2, which leaves
                    ' the last two slots for CR LF.
                    ReDim cmdByte(ThisTimePointBytes + cmdHeadLen + 1)            '发送的字节数组的长度

                    ' Asc maps each header character to one byte, which assumes the header is
                    ' plain ASCII.
                    For q = 0 To CharArray.GetUpperBound(0)
                        cmdByte(q) = Asc(CharArray(q))           '赋值
                    Next q

                    Dim UBoundData As Long = UBound(WaveData, 1)

                    ' If j passes the end of WaveData, the loop stops early. The bytes left
                    ' unfilled keep the zeros from ReDim, and the header still announces the full
                    ' count.
                    For q = 0 To ThisTimePoints - 1                              '根据发送的点数赋值
                        j = StartPoint + q + SectionIndex * SectionLength

                        If j > UBoundData Or j > StopPoint Then Exit For


                        ' CShort rounds to the nearest integer and throws for values outside
                        ' -32768..32767; the outer Catch then shows the error and ends the send.
                        ' GetBytes uses the machine's byte order, so the low byte comes first on a
                        ' little-endian host.
                        PByte = BitConverter.GetBytes(CShort(WaveData(j)))       '转换为16位整数后取低、高两个字节
                        cmdByte(cmdHeadLen + q * 2) = PByte(0)
                        cmdByte(cmdHeadLen + q * 2 + 1) = PByte(1)
                    Next q

                    cmdByte(UBound(cmdByte) - 1) = &HD                                   '13
                    cmdByte(UBound(cmdByte)) = &HA                                      '10

                    ' After the For loop, q is 0 only if the first index was already out of range,
                    ' and then the section is not written.
                    If q > 0 Then
                        ' This comparison is case-sensitive, unlike the one in Load. For any other
                        ' interface the invalid-interface message appears, the section is still
                        ' counted, and the loop moves on.
                        Select Case SelectedInterface
                            Case "RS232", "USB"

                                Dim CurrentPos As Integer = 0
                                Dim SendLength As Integer = 400 * 10
                                Dim Percent As Double = 0

                                Dim DataLength As Integer = cmdByte.Length
                                Dim RemainSecond, RemindSecByKB As Integer


                                ' Chunk size is chosen from the buffer length. Below 4,000 bytes,
                                ' one write sends the whole buffer. From 4,000 to 199,999 bytes,
                                ' chunks are 10,000; from 200,000 to 1,999,999, they are 20,000.
                                ' At 2,000,000 bytes or more, the 4,000 default stays, which
                                ' covers a full section of 2,097,152 data bytes.
                                If DataLength >= 400 * 10 Then

                                    If DataLength < 200000 Then
                                        SendLength = 10000
                                    ElseIf DataLength < 2000000 Then
                                        SendLength = 20000
                                    End If
                                End If

                                ' RemindSecByKB only ever decreases, so the label shows the
                                ' smallest estimate seen so far and does not jump upward.
                                RemindSecByKB = 10000
                                Dim StartTimeMS As Long = timeGetTime()
                                '进度条需要刷新
                                While Not (CurrentPos >= cmdByte.Length Or InterruptSend)

                                    ' The last chunk is clipped to what remains. InterruptSend is
                                    ' tested before each chunk, and the DoEvents at the end of
                                    ' each pass is what lets btnInterrupt_Click run mid-send.
                                    If (CurrentPos + SendLength) >= cmdByte.Length Then
                                        SendLength = cmdByte.Length - CurrentPos
                                    End If

                                    AFG.Write(cmdByte, CurrentPos, SendLength)

                                    CurrentPos += SendLength

                                    Percent = CurrentPos * 100 / cmdByte.Length

                                    If Percent > ProgressBar1.Maximum Then Percent = ProgressBar1.Maximum

                                    ProgressBar1.Value = Percent   '处理当前进度

                                    ' The remaining time is elapsed time divided by percent, times
                                    ' the percent left, plus 1 s. For example, 3,000 ms at 25 %
                                    ' gives 3000 / 25 * 75 / 1000 + 1 = 10 s, and the integer
                                    ' assignment rounds it.
                                    RemainSecond = (timeGetTime() - StartTimeMS) / Percent * (100 - Percent) / 1000 + 1 '预计剩余时间
                                    If RemindSecByKB > RemainSecond Then RemindSecByKB = RemainSecond
                                    If mdiMain.IsEnglish Then
                                        strTimeRemaining = "Evaluating remaining : "
                                    Else
                                        strTimeRemaining = "预计剩余时间为："
                                    End If

                                    lblProgressMsg.Text = strTimeRemaining & RemindSecByKB & " Sec."
                                    '在循环中刷新屏幕界面
                                    Application.DoEvents()

                                End While
                            Case Else
                                If mdiMain.IsEnglish Then
                                    ExpNotConnect = "Invalid interface !"
                                Else
                                    ExpNotConnect = "无效的界面！"
                                End If

                                MsgBox(ExpNotConnect)
                        End Select
                    End If
                    SectionFinished = SectionFinished + ThisTimePoints
                    SectionIndex += 1
                End While

                ' After all sections, this runs CountInitVal rounds of AFG.Delay(1000) before
                ' reporting 100 %. CountDown is also written by btnInterrupt_Click (set to 0)
                ' and lblWait_Click (adds CountInitVal).
                CountDown = CountInitVal
                While CountDown > 0                                 '倒计时

                    AFG.Delay(1000)
                    CountDown -= 1

                End While

                ' The bar is forced to 100 % whether or not the sends ran to the end, so an
                ' interrupted send also finishes at full.
                ProgressBar1.Value = ProgressBar1.Maximum

                lblProgressMsg.Text = "Evaluating remaining : " & 0 & " Sec."


                Application.DoEvents()


            Else    '命令连接失败

                If mdiMain.IsEnglish Then
                    strPrompt = "Failed to connect to arbitrary function generator."
                Else
                    strPrompt = "连接任意函数发生器失败."
                End If


                MsgBox(strPrompt, MsgBoxStyle.Critical, "Error")
            End If
        Catch ex As Exception

            ' Any failure, including a CShort overflow or an exception from AFG.Write, is shown
            ' with its full text. Finally then restores the cursor saved before the wait cursor.
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Error")

        Finally
            Me.Cursor = StoreCursor
        End Try
    End Sub
    '-------------------------------------------------------------------------------------------------------------------
    'Name: SendWaveToAFG_USB_SingleTime()
    '-------------------------------------------------------------------------------------------------------------------
    Public Sub SendWaveToAFG_USB_SingleTime(ByRef WaveData() As Double, _
                    ByVal StartPoint As Long, ByVal StopPoint As Long, Optional ByVal StartMemoryAddress As Long = 0)
        ' Sends the range as text. Each section becomes one command that lists the rounded point
        ' values in decimal, separated by commas, directly after the start address, with no length
        ' header. Connecting, sectioning, the wait afterwards and the progress reset follow the
        ' binary routine.
        Dim OKonConnect As Boolean
        Dim strProgress As String
        Dim ExpNotConnect As String

        Dim StoreCursor As Cursor = Me.Cursor
        Dim i, j, q As Long
        Dim SectionIndex As Long
        Dim Percent As Double = 0
        Dim SectionFinished As Long = 0
        Dim sCommand As String = ""

        OKonConnect = False

        Dim BlockHead As String = ""

WriteWaveAFG2000: 'if successful connection
        WaveLength = StopPoint - StartPoint + 1

        Try
            Dim tickCount As Long

            InterruptSend = False

            StoreCursor = Me.Cursor
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 100

            If mdiMain.IsEnglish Then
                strProgress = "Sending Progress"
            Else
                strProgress = "传输进度"
            End If

            Me.Text = strProgress
            lblProgressMsg.Text = ""

            Application.DoEvents()


            i = 0
            Do Until OKonConnect Or i >= 5

                Try

                    ' This runs on every connection attempt, so the wait after the send is a
                    ' single round of AFG.Delay(1000).
                    CountInitVal = 1
                    ' This routine tests the connection with AFG.opencom, whereas the binary
                    ' routine uses AFG.connect.
                    If AFG.opencom Then                      '保持AFG200的COM连接处于正常状态，而不需要每次都重建连接
                        OKonConnect = True
                        Continue Do
                    Else
                        OKonConnect = False
                        i += 1
                    End If 'AFG200连接测试
                Catch Exp As Exception
                    OKonConnect = False
                    AFG.Dispose()
                    Call Delay(100)
                    i += 1
                End Try

            Loop


            tickCount = timeGetTime()
            If OKonConnect Then
                SectionIndex = 0
                While SectionIndex <= WaveLength / SectionLength
                    RemainPoints = (StopPoint - StartPoint + 1) - SectionIndex * SectionLength
                    If RemainPoints <= 0 Then Exit While

                    If RemainPoints > SectionLength Then
                        ThisTimePoints = SectionLength
                    Else
                        ThisTimePoints = RemainPoints
                    End If

                    For q = 0 To ThisTimePoints - 1
                        j = StartPoint + q + SectionIndex * SectionLength
                        ' CInt rounds to the nearest integer, as Save and the binary send do. Str
                        ' writes a leading space for non-negative values: 12.7 becomes " 13" and
                        ' -3.9 becomes "-4".
                        BlockHead = BlockHead & "," & Str(CInt(WaveData(j)))
                    Next q

                    ' As in the binary routine, the address sum is computed before it is joined to
                    ' the text. vbCrLf is passed as a separate argument to SendCMD.
                    AFG.SendCMD(SelectChannel & "DATA:DAC VOLATILE," & StartMemoryAddress + SectionIndex * SectionLength & BlockHead, vbCrLf)               '发送数据
                    ' After each section there is a fixed 200 ms pause before the next command.
                    AFG.delay(200)                        'wait for next Command 显示AFG等待文本框的时间

                    ' Each section adds its share of the whole. For 2,500,000 points the bar reads
                    ' about 41.9, 83.9 and then 100, and any value above the maximum is clipped.
                    Percent = Percent + ThisTimePoints / WaveLength * 100
                    If Percent > ProgressBar1.Maximum Then Percent = ProgressBar1.Maximum
                    ProgressBar1.Value = Percent

                    SectionFinished = SectionFinished + ThisTimePoints
                    SectionIndex += 1

                End While

                CountDown = CountInitVal
                While CountDown > 0                                 '倒计时

                    AFG.Delay(1000)
                    CountDown -= 1

                End While

                ProgressBar1.Value = ProgressBar1.Maximum
                lblProgressMsg.Text = "Evaluating remaining : " & 0 & " Sec."
                Application.DoEvents()

            Else    '命令连接失败

                If mdiMain.IsEnglish Then
                    ExpNotConnect = "Failed to connect to arbitrary function generator."
                Else
                    ExpNotConnect = "连接任意函数发生器失败."
                End If


                MsgBox(ExpNotConnect, MsgBoxStyle.Critical, "Error")
            End If
        Catch ex As Exception

            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Error")

        Finally
            Me.Cursor = StoreCursor
        End Try
    End Sub
    '-------------------------------------------------------------------------------------------------------------------
    'Name: ReadWaveFromAFG()From InstruMent
    '-------------------------------------------------------------------------------------------------------------------
    Public Sub ReadWaveFromAFG(ByRef WaveData() As Double, ByVal StartPoint As Long, ByVal WaveLength As Long, Optional ByVal SectionLength As Long = 1024 ^ 2)
        ' Reads WaveLength points from instrument memory in sections. For each section it sends a
        ' read command, polls for bytes until the section's byte count arrives, then joins the
        ' bytes and turns each pair into one point. The memory addresses are taken from
        ' ImportStart, which btnImport_Click sets to the same value it passes as StartPoint. If
        ' the read is cancelled or no bytes arrive, WaveData is left as the caller passed it.
        Dim OKonConnect As Boolean
        Dim ExpNotConnect As String

        Dim StoreCursor As System.Windows.Forms.Cursor = Me.Cursor
        Dim i As Long
        Dim sCommand As String = ""

        Dim Percent As Double
        Dim bBinDataContinue As Boolean
        Dim CountNoData As Long = 0

        Dim BytesAFGreturn() As Byte = Nothing
        Dim BytesInput As Long = 0
        Dim WaveBytes() As Byte = Nothing
        Dim ByteLength As Long = 0
        Dim TotalSections As Integer = 0
        Dim CurrentSection As Long
        Dim CurrentSectionPoints As Long = 0
        Dim ExpText As String
        Dim CurrentPointsRead As Long = 0
        Dim ReadingTimeOuted As Boolean = False

        OKonConnect = False
        bBinDataContinue = False
        TotalSections = 0
        CurrentSectionPoints = 0


        Me.Cursor = Cursors.WaitCursor

        Application.DoEvents()

        ' This rounds up. For example, 2,500 points with 1,000-point sections gives Int(2.5) + 1 =
        ' 3 sections, and 0 points gives no sections at all.
        If (WaveLength Mod SectionLength) <> 0 Then
            TotalSections = Int(WaveLength / SectionLength) + 1
        Else
            TotalSections = Int(WaveLength / SectionLength)
        End If


        ProgressBar2.Maximum = 100
        ProgressBar2.Minimum = 0


        Try
            Dim tickCount As Long
            Dim IntEstRemain As Integer

            InterruptSend = False
            StoreCursor = Me.Cursor
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor


            If mdiMain.IsEnglish Then
                ExpText = "Reading Progress"
            Else
                ExpText = "读取进度"
            End If
            Me.Text = ExpText
            lblProgressMsg.Text = ""

            Application.DoEvents()

            i = 0
            Do Until OKonConnect Or i >= 5

                ' Sets the one-round countdown value on each attempt, as the text send does,
                ' although this routine runs no countdown itself.
                CountInitVal = 1
                Try

                    If AFG.opencom Then                      '保持AFG200的COM连接处于正常状态，而不需要每次都重建连接
                        OKonConnect = True
                        Continue Do
                    Else
                        OKonConnect = False
                        i += 1
                    End If 'AFG200连接测试
                Catch Exp As Exception
                    OKonConnect = False
                    AFG.Dispose()
                    Call Delay(100)
                    i += 1
                    Me.Cursor = StoreCursor
                End Try

            Loop

            If OKonConnect Then
                Dim EstPrevious As Integer = 10000
                tickCount = timeGetTime()
                Dim tickCount0 As Long
                Dim StartMemoryAddress As Long

                StartMemoryAddress = ImportStart

                Dim ImportFinished As Boolean = False

                For CurrentSection = 1 To TotalSections

                    If ReadingTimeOuted Then Exit For

                    If ImCancel Then Exit For

                    ' Sections are read from consecutive address ranges. The third section of
                    ' 1,000 points, for example, starts at ImportStart + 2000.
                    StartMemoryAddress = ImportStart + (CurrentSection - 1) * SectionLength


                    If CurrentSection < TotalSections Then
                        CurrentSectionPoints = SectionLength
                    Else
                        If (WaveLength Mod SectionLength) = 0 Then
                            CurrentSectionPoints = SectionLength
                        Else
                            ' Only the last section can be short: with 2,500 points it gets 2500 -
                            ' 1000 * 2 = 500.
                            CurrentSectionPoints = WaveLength - SectionLength * (CurrentSection - 1)
                        End If
                    End If

                    ' The command asks for CurrentSectionPoints points starting at
                    ' StartMemoryAddress, and the 300 ms delay that follows gives the instrument
                    ' time to begin answering.
                    AFG.SendCMD(SelectChannel & "DATA:READ " & StartMemoryAddress & "," & CurrentSectionPoints, vbCrLf)     '读取二进制数据
                    AFG.delay(300)  '等待AFG2000响应.

                    CurrentPointsRead = 0
                    ImportFinished = False
                    tickCount0 = timeGetTime()
                    Do

                        ' ReadbyBytes is polled up to five times, with 500 ms pauses after each
                        ' False result. The loop exits as soon as it returns True or after the
                        ' fifth try.
                        Dim WaitCount As Integer = 0
                        Do
                            bBinDataContinue = AFG.ReadbyBytes(BytesAFGreturn)        '返回二进制字符数组
                            WaitCount += 1
                            If bBinDataContinue = False And WaitCount < 5 Then
                                AFG.delay(500)
                            Else
                                Exit Do
                            End If

                        Loop While WaitCount < 5

                        ByteLength = BytesAFGreturn.Length
                        ' Despite its name, this counts bytes, and it counts every read, including
                        ' ones where bBinDataContinue is False. The section ends once it reaches
                        ' twice the point count.
                        CurrentPointsRead += ByteLength
                        ' Each non-empty read restarts the timer. If more than 1000 ms pass
                        ' without new data, ReadingTimeOuted is set, which stops this section and
                        ' skips all remaining ones.
                        If ByteLength > 0 Then tickCount0 = timeGetTime()
                        If ByteLength > 0 And bBinDataContinue Then
                            If IsNothing(WaveBytes) Then
                                ReDim WaveBytes(ByteLength - 1)
                                BytesAFGreturn.CopyTo(WaveBytes, 0)
                            Else
                                ' The new bytes are added after the ones already held. For
                                ' example, with 6 bytes held (UBound 5) and 4 new ones, the array
                                ' is resized to UBound 9 and the copy starts at index 6.
                                BytesInput = UBound(WaveBytes, 1)
                                ReDim Preserve WaveBytes(BytesInput + ByteLength)
                                BytesAFGreturn.CopyTo(WaveBytes, BytesInput + 1)
                            End If

                            ' Percent is the fraction of all expected bytes, not just this
                            ' section's. For example, 1,000 of 4,000 bytes gives 0.25, so the bar
                            ' shows 25.
                            Percent = WaveBytes.Length / (WaveLength * 2)
                            ' This uses the same formula as the send estimate but without the +1
                            ' s, which is added instead when the label is written. Negative
                            ' results are ignored below.
                            IntEstRemain = (timeGetTime() - tickCount) / (Percent * 100) * (100 - Percent * 100) / 1000
                            ProgressBar2.Value = CInt(Percent * 100)
                            If EstPrevious > IntEstRemain And IntEstRemain >= 0 Then
                                EstPrevious = IntEstRemain
                            End If

                            Dim strRemainingTime As String
                            If mdiMain.IsEnglish Then
                                strRemainingTime = "Evaluating remaining : "
                            Else
                                strRemainingTime = "预计剩余时间为："
                            End If


                            lblReadProgress.Text = strRemainingTime & EstPrevious + 1 & " Sec."

                            AFG.delay(100)
                            If CurrentPointsRead >= CurrentSectionPoints * 2 Then
                                ImportFinished = True
                            End If

                        End If
                        If (timeGetTime() - tickCount0) > 1000 Then ReadingTimeOuted = True
                        If Not ImportFinished Then
                            AFG.delay(100)
                        End If

                    Loop Until ImportFinished Or ReadingTimeOuted Or ImCancel

                Next

                Application.DoEvents()
                If Not IsNothing(WaveBytes) And Not ImCancel Then
                    ' Int drops an odd trailing byte. Each pair is read as a signed 16-bit value
                    ' in machine byte order, so FF FF becomes -1.
                    ReDim WaveData(Int(WaveBytes.Length / 2) - 1)
                    For i = 0 To UBound(WaveData, 1)
                        WaveData(i) = BitConverter.ToInt16(WaveBytes, i * 2)
                    Next
                End If

                ProgressBar2.Value = ProgressBar2.Maximum
                lblReadProgress.Text = "Evaluating remaining : " & 0 & " Sec."
                Application.DoEvents()
            Else

                If mdiMain.IsEnglish Then
                    ExpNotConnect = "Failed to connect to arbitrary function generator."
                Else
                    ExpNotConnect = "连接任意函数发生器失败."
                End If

                MsgBox(ExpNotConnect, vbCritical, "Error")
            End If


        Catch ex As Exception
            ' Any exception during the read shows only a generic message and leaves WaveData as it
            ' was before the conversion step.
            Me.Cursor = StoreCursor
            MsgBox("Read Error!", MsgBoxStyle.Critical, "Error")
        Finally
            Me.Cursor = StoreCursor
        End Try

    End Sub
    '-------------------------------------------------------------------------------------------------------------------
    'Name: lblWait_Click()
    '-------------------------------------------------------------------------------------------------------------------
    Private Sub lblWait_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblWait.Click
        ' Each click adds CountInitVal rounds to the wait loop that follows a send, but only if
        ' the click is handled while that loop is still counting.
        CountDown = CountDown + CountInitVal
    End Sub

    '用AFG2000的USB接口(VISA)，以二进制方式向仪器发送脉冲数据部分(Byte)
    Public Function SendCMD_Bin_Asynchronous(ByRef CommandString As Byte()) As Boolean

        ' Writes CommandString through an asynchronous VISA write and waits in a loop until
        ' OnWriteComplete sets WriteCompleted. Meanwhile it estimates progress from SpendPerKB and
        ' cmdByte.Length. With the default 2.4 and a 100,000-byte cmdByte, the write is expected
        ' to take 240 ms. At 120 ms, PercentEst is 50 and the estimate is 120 / 50 * 50 / 1000 +
        ' 1, which rounds to 1 s.
        Dim PercentEst As Double            '预计发送成功的百分比

        Dim Time0, Time1 As Long
        Dim EstimateSecondsReamin As Integer       'estimate time remain
        Dim EstRemain As Integer
        Dim sPrompt As String
        Try

            ' The estimate starts high and is only ever lowered, so the label first appears at the
            ' first real estimate and never rises.
            EstimateSecondsReamin = 10000 '如果数据量较大，初始的估算剩余时间要保守(设定的值大一些),以免AFG200停止响应.

            Time0 = timeGetTime()
            '使得系统支持异步写入(适合于USB)
            AFG.mbSession.SynchronizeCallbacks = True
            sPrompt = ""
            WriteCompleted = False   '每次调用异步写入命令时，此变量要重新置为False
            WriteFailed = False
            asyncHandle = AFG.mbSession.BeginWrite(CommandString, New AsyncCallback(AddressOf OnWriteComplete), Nothing)
            '在循环等待写入完成的过程中评估写入状态
            Do Until WriteCompleted = True
                If SpendPerKB <= 0 Then
                    SpendPerKB = 2.4       '设定默认的写入速度
                End If
                PercentEst = (timeGetTime() - Time0) * 100 / (SpendPerKB * (cmdByte.Length / 1000))
                If PercentEst > 0 Then
                    '估算剩余的时间
                    EstRemain = (timeGetTime() - Time0) / PercentEst * (100 - PercentEst) / 1000 + 1
                    If EstimateSecondsReamin > EstRemain Then
                        EstimateSecondsReamin = EstRemain
                        lblProgressMsg.Text = "Evaluating remaining : " & EstimateSecondsReamin & " Sec."
                    End If
                    '设定进度条显示的值
                    If PercentEst < ProgressBar1.Maximum Then
                        ProgressBar1.Value = PercentEst
                    End If

                    Application.DoEvents()
                End If

                ' Terminate is requested on every pass while InterruptSend stays set. The loop
                ' still ends only when the completion callback sets WriteCompleted.
                If InterruptSend = True Then
                    AFG.mbSession.Terminate(asyncHandle)
                End If
            Loop

            ' The function returns False when the callback saw an exception, and also when the
            ' outer Catch runs.
            If WriteFailed Then Return False
            SendCMD_Bin_Asynchronous = True
            Time1 = timeGetTime() - Time0      'Mlisecond of calling and finishing sending

            ' The measured speed is kept for the next call. For example, 300 ms for 100,000 bytes
            ' stores 300 * 1000 / 100000 = 3.
            SpendPerKB = Time1 * 1000 / cmdByte.Length
        Catch ex As Exception
            ' A TimeoutException returns False without a message; any other exception shows its
            ' message.
            If ex.GetType.Name <> "TimeoutException" Then
                MsgBox(ex.Message)
            End If
            SendCMD_Bin_Asynchronous = False
        End Try

    End Function
    '异步写入完成的回调
    Private Sub OnWriteComplete(ByVal result As System.IAsyncResult)
        Dim strStateName As String
        Dim strStatusDescription As String
        Try
            ' WriteCompleted is set once the write ends; WriteFailed marks an exception from EndWrite.
            AFG.mbSession.EndWrite(result)
            strStatusDescription = AFG.mbSession.LastStatus.ToString()          '返回完成的状态描述
            strStateName = CType(result.AsyncState, Integer).ToString()         '返回写入设备缓冲区的字节数
            WriteCompleted = True
        Catch ex As Exception
            WriteFailed = True
            WriteCompleted = True
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub btnIMCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIMCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        ' ReadWaveFromAFG tests ImCancel before each section and at the end of each polling round,
        ' and it skips the conversion once the flag is set.
        ImCancel = True
    End Sub

    ''' <summary>
    ''' Reads the range chosen in the import boxes and pastes the result over the active editor's
    ''' waveform, then closes the form. RS232 and USB read in sections of DefaultPoints points, and
    ''' GPIB in sections of 10,000 points. For any other interface nothing is read, ImWaveData stays
    ''' Nothing and nothing is pasted.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim tickCount As Long = timeGetTime()
        Dim ImWaveData() As Double
        'Buttons Disabled
        btnImport.Enabled = False

        ' ImCancel is cleared here so that a cancel from an earlier import does not stop this one
        ' at its first section.
        ImCancel = False

        ImportStart = Convert.ToInt64(nupStartpoint.Value)
        ImportLength = Convert.ToInt64(nupLength.Value)


        Select Case SelectedInterface
            Case "RS232", "USB"
                ReadWaveFromAFG(ImWaveData, ImportStart, ImportLength, DefaultPoints)
            Case "GPIB"
                ReadWaveFromAFG(ImWaveData, ImportStart, ImportLength, 10000)
        End Select

        If Not IsNothing(ImWaveData) Then

            ActiveForm1.PasteWaveOver(ImWaveData, True)

        End If
        btnImport.Enabled = True

        ' The form closes half a second after the paste, whatever the result.
        Delay(500)

        Me.Close()

    End Sub

    Private Sub txtImAFGLength_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub txtImAFGLength_Validated(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub panelImport_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelImport.Paint

    End Sub

    Private Sub txtImAFGStartPoint_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click

    End Sub

    Private Sub txtImToWave_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Both channel combos set the same SelectChannel. An empty prefix, the single-channel
        ' case, is never replaced here.
        If SelectChannel <> "" Then
            If ComboBox1.Text = "CH2" Then
                SelectChannel = "SOUR2:"
            Else
                SelectChannel = "SOUR1:"
            End If
        End If
    End Sub

    Private Sub frmSendOutProgress_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged

    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If SelectChannel <> "" Then
            If ComboBox2.Text = "CH2" Then
                SelectChannel = "SOUR2:"
            Else
                SelectChannel = "SOUR1:"
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub

    Private Sub txtStartPoint_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub txtLength_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub txtStartAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Pulls the start down so that start + length never exceeds DefaultPoints. For example, with
    ''' DefaultPoints at 10,000 and a length of 3,000, a start of 8,000 becomes 7,000. Setting Value
    ''' here raises this event again, and that second pass finds the sum within range and stops.
    ''' </summary>
    Private Sub nupStartpoint_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nupStartpoint.ValueChanged
        If nupStartpoint.Value + nupLength.Value > DefaultPoints Then
            nupStartpoint.Value = DefaultPoints - nupLength.Value
        End If
    End Sub

    Private Sub nupLength_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nupLength.ValueChanged
        ' When the length grows, it is first clipped against the start, and then the insert point
        ' is pulled down so that insert point + length also fits.
        If nupStartpoint.Value + nupLength.Value > DefaultPoints Then
            nupLength.Value = DefaultPoints - nupStartpoint.Value
        End If
        If nupInsertpoint.Value + nupLength.Value > DefaultPoints Then
            nupInsertpoint.Value = DefaultPoints - nupLength.Value
        End If
    End Sub

    Private Sub nupInsertpoint_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nupInsertpoint.ValueChanged
        If nupInsertpoint.Value + nupLength.Value > DefaultPoints Then
            nupInsertpoint.Value = DefaultPoints - nupLength.Value
        End If
    End Sub

    Private Sub nupSendStartpoint_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nupSendStartpoint.ValueChanged
        If nupSendStartpoint.Value + nupSendLength.Value > DefaultPoints Then
            nupSendStartpoint.Value = DefaultPoints - nupSendLength.Value
        End If
    End Sub

    Private Sub nupSendLength_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nupSendLength.ValueChanged
        ' This is the send-side equivalent: the length is clipped against the start, and the
        ' memory address is pulled down so that the points written fit below DefaultPoints.
        If nupSendStartpoint.Value + nupSendLength.Value > DefaultPoints Then
            nupSendLength.Value = DefaultPoints - nupSendStartpoint.Value
        End If
        If nipSendMemory.Value + nupSendLength.Value > DefaultPoints Then
            nipSendMemory.Value = DefaultPoints - nupSendLength.Value
        End If
    End Sub

    Private Sub nipSendMemory_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nipSendMemory.ValueChanged
        ' This keeps memory address + length within DefaultPoints, in the same way the start point
        ' is clamped.
        If nipSendMemory.Value + nupSendLength.Value > DefaultPoints Then
            nipSendMemory.Value = DefaultPoints - nupSendLength.Value
        End If
    End Sub
End Class
