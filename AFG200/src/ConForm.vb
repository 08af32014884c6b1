''' <summary>
''' Lets the user pick a serial port and connect to the generator, then sets up the parent window
''' for the model found and reads the instrument's settings into it. On load the port list is filled
''' and the loading label is hidden. OK disconnects any open link, sets the port name from the combo
''' box and connects. It then checks IDNames to show or hide channel 2 and GroupBox2, and reads each
''' channel's source, modulation, sweep and burst. Last, it refreshes the shared panels for the
''' selected tab and enables the parent's controls.
''' </summary>
Public Class ConForm
#Region "Load"
    Private Sub ConForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Owner = MDIParentForm
        Me.Label1.Visible = False
        RefreshCOM()

    End Sub

    ''' <summary>
    ''' Rebuilds the list with the real ports first, then the separator and "Refresh" as the last
    ''' two items. Index 0 is selected only when a port exists, so the selection is always a port;
    ''' with no ports nothing is selected.
    ''' </summary>
    Public Sub RefreshCOM()
        Dim ports As String() = IO.Ports.SerialPort.GetPortNames
        Dim port As String
        Me.cobCOM.Items.Clear()
        For Each port In ports
            Me.cobCOM.Items.Add(port)
        Next
        If Me.cobCOM.Items.Count > 0 Then
            Me.cobCOM.SelectedIndex = 0
        End If
        Me.cobCOM.Items.Add("---------")
        Me.cobCOM.Items.Add("Refresh")
    End Sub
    ''' <summary>
    ''' Index of the last real port chosen, used to move the selection back when the separator is
    ''' picked.
    ''' </summary>
    Dim LastCOM As Integer = 0
    ''' <summary>
    ''' Picking "Refresh" rebuilds the list, and its selection of index 0 raises this event again
    ''' with a port name, which updates LastCOM.
    ''' </summary>
    Private Sub cobCOM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cobCOM.SelectedIndexChanged
        Select Case Me.cobCOM.Text
            Case "Refresh"
                RefreshCOM()
            Case "---------"
                Me.cobCOM.SelectedIndex = LastCOM
            Case Else
                LastCOM = Me.cobCOM.SelectedIndex
        End Select
    End Sub

#End Region

#Region "Comm"
    Private Sub ButtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtOK.Click
        Try
            ' PortName cannot change on an open port, so a second Connect closes the first.
            AFG.Disconnect()
            AFG.Portname = Me.cobCOM.Text
            ' OK stays disabled while the connection and reads run, and is enabled again on
            ' failure or in Catch.
            Me.ButtOK.Enabled = False
            If AFG.Connect Then
                IsConnect = True '判斷程式是否連到裝置 

                ' "125" is tested before "225". If IDNames holds neither, the layout and DrawPic2
                ' keep their earlier values.
                If InStr(IDNames, "125", CompareMethod.Text) Then ''Channel 1
                    MDIParentForm.Channel2.Parent = Nothing
                    DrawPic2 = False
                    MDIParentForm.OutputbutCH2ON.Enabled = False
                    MDIParentForm.OutputbutCH2OFF.Enabled = False
                    MDIParentForm.OutputbutSYNCCH2.Enabled = False
                    MDIParentForm.OutputbutSYNCCH1.Enabled = False
                    ' Pic1 is 530 high when it is shown alone, and 264 high when Pic2 is shown
                    ' beside it.
                    MDIParentForm.Pic1.Height = 530
                    MDIParentForm.Pic2.Hide()
                    MDIParentForm.GroupBox3.Enabled = False
                ElseIf InStr(IDNames, "225", CompareMethod.Text) Then '' Channel 2
                    MDIParentForm.Channel2.Parent = MDIParentForm.TabControl1
                    DrawPic2 = True
                    MDIParentForm.OutputbutCH2ON.Enabled = True
                    MDIParentForm.OutputbutCH2OFF.Enabled = True
                    MDIParentForm.OutputbutSYNCCH2.Enabled = True
                    MDIParentForm.OutputbutSYNCCH1.Enabled = True
                    MDIParentForm.Pic1.Height = 264
                    MDIParentForm.Pic2.Show()
                    MDIParentForm.GroupBox3.Enabled = True

                End If

                ' A name with "125P" also matches the "125" branch above; this test only decides
                ' whether GroupBox2 is shown.
                If InStr(IDNames, "125P", CompareMethod.Text) Or InStr(IDNames, "225P", CompareMethod.Text) Then
                    MDIParentForm.GroupBox2.Visible = True
                Else
                    MDIParentForm.GroupBox2.Visible = False
                End If

                Me.Cursor = Cursors.WaitCursor
                Me.Label1.Text = "It's Loading..."
                Me.Label1.Visible = True
                ' The instrument's settings are read back rather than reset, each Read step
                ' showing its progress in Label1, so the window shows what the instrument holds.
                MDIParentForm.ReadSource1()
                ' The modulation detail is read only when ReadMod1 returns True, and only for the
                ' five listed states; any other state reads nothing more.
                If MDIParentForm.ReadMod1() Then
                    Select Case Mod1.State
                        Case "AM"
                            MDIParentForm.ReadAM1()
                        Case "FM"
                            MDIParentForm.ReadFM1()
                        Case "FSK"
                            MDIParentForm.ReadFSK1()
                        Case "PM"
                            MDIParentForm.ReadPM1()
                        Case "SUM"
                            MDIParentForm.ReadSUM1()
                    End Select
                End If
                MDIParentForm.ReadSweep1()
                MDIParentForm.ReadBurst1()
                If DrawPic2 Then
                    MDIParentForm.ReadSource2()
                    If MDIParentForm.ReadMod2() Then
                        Select Case Mod2.State
                            Case "AM"
                                MDIParentForm.ReadAM2()
                            Case "FM"
                                MDIParentForm.ReadFM2()
                            Case "FSK"
                                MDIParentForm.ReadFSK2()
                            Case "PM"
                                MDIParentForm.ReadPM2()
                            Case "SUM"
                                MDIParentForm.ReadSUM2()
                        End Select
                    End If
                    MDIParentForm.ReadSweep2()
                    MDIParentForm.ReadBurst2()
                End If
                ' The shared MOD, Sweep and Burst panels and their ON/OFF buttons then show the
                ' selected channel, as a change of channel tab does.
                MDIParentForm.TabControl1_SelectedIndexChanged(Me, EventArgs.Empty)
                ' The tabs and the Send Commands menu are enabled only after a successful connect
                ' and a full read-back.
                MDIParentForm.TabControl1.Enabled = True
                MDIParentForm.TabControl2.Enabled = True
                MDIParentForm.SendCommandsToolStripMenuItem.Enabled = True
                Me.Close()
                Me.Cursor = Cursors.Default
            Else
                IsConnect = False
                MsgBox("Error Occured. Error=" & vbTab & Err.Number & " , " & Err.Description)
            End If
            Me.ButtOK.Enabled = True
        Catch ex As Exception
            ' Err here holds the number and description of the caught exception.
            MsgBox("Error Occured. Error=" & vbTab & Err.Number & " , " & Err.Description)
            Me.ButtOK.Enabled = True
        End Try

    End Sub

#End Region

End Class
