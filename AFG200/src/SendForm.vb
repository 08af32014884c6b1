Public Class SendForm
    ''' <summary>
    ''' Command sent on the next buttWrite click; it starts as "*IDN?" and then follows every edit
    ''' of TextCMD.
    ''' </summary>
    Dim LastCMD As String = "*IDN?"
    ''' <summary>
    ''' Cleared while a command is in flight so a second click cannot start another write and read.
    ''' </summary>
    Dim IsSendOK As Boolean = True

    Private Sub buttWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Sends LastCMD with CRLF to AFG, then keeps reading until the reply holds LastChar or 2000 ms
    ''' have passed.
    ''' </summary>
    Private Sub ButtQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttWrite.Click
        Dim REPLY As String = ""
        Dim Starttime As Long
        Dim Timeout As Double = (2000)
        ' A Char keeps only the first character of vbCrLf, so the loop waits for the carriage
        ' return.
        Dim LastChar As Char = vbCrLf
        Dim FlagTimeout As Boolean = False
        Try
            If IsSendOK Then
                IsSendOK = False  'Disable event
                Starttime = timeGetTime()
                AFG.Write(LastCMD + vbCrLf)
                AFG.Delay(200)
                REPLY = AFG.ReadExisting
                Do Until InStr(REPLY, LastChar) > 0 Or FlagTimeout     'wait for the terminator or the timeout
                    ' With Starttime 1000 and a current time of 3000, the difference of 2000
                    ' reaches Timeout; one more read follows and the loop exits.
                    If (timeGetTime() - Starttime) >= Timeout Then
                        FlagTimeout = True
                    Else
                        FlagTimeout = False
                    End If
                    AFG.Delay(50)
                    REPLY = REPLY & AFG.ReadExisting
                Loop
                ' Picks up bytes that arrive just after the terminator, such as the trailing line
                ' feed.
                REPLY = REPLY & AFG.ReadExisting
                TextBox1.Text = REPLY
            End If
        Catch ex As Exception
            TextBox1.Text = "Error: " & ex.Message
        End Try
        ' Reset after both success and an exception so later clicks can send.
        IsSendOK = True

    End Sub

    Private Sub SendForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextCMD.Text = "*IDN?"
    End Sub

    Private Sub TextCMD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextCMD.TextChanged
        LastCMD = TextCMD.Text
    End Sub

    Private Sub ButtRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Wired to ButtRead.Click; it empties the reply box.
    ''' </summary>
    Private Sub ButtClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtRead.Click
        TextBox1.Clear()
    End Sub
End Class
