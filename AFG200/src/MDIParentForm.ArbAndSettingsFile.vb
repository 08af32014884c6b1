' This partial main form manages the arbitrary-waveform frequency and sample-rate boxes for both
' channels, the New, Save and Open toolbar actions, and the channel 1 output-on button. Every
' handler works only while IsSendOK is True and turns it off while it runs, so the Value changes
' it makes to other controls do not re-enter their own handlers and send extra commands. The catch
' blocks turn it back on. ARB1 and ARB2 keep frequency and rate in base units, while each numeric
' box shows that value divided by the factor picked in its unit combo. Frequency and rate stay
' tied by rate = frequency × record length. Settings are saved as one comma-separated record and
' read back by position through LoadForm.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.IO

Partial Public Class MDIParentForm
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The unit index picks a factor of 1e-6, 1e-3, 1, 1e3 or 1e6 for indexes 0 to 4. The box is
    ''' redrawn as the stored base value divided by that factor. For example, an ARBFreq of 2500 at
    ''' index 3 shows 2.5 with factor 1000. Sending is off, so this redraw does not reach
    ''' Arb1numFreq_ValueChanged, and nothing is sent to the instrument.
    ''' </summary>
    Private Sub Arb1cobFreq_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Arb1cobFreq.SelectedIndexChanged
        If IsSendOK Then
            IsSendOK = False
            Select Case Arb1cobFreq.SelectedIndex
                Case 0
                    Arb1numFreq.Value = ARB1.ARBFreq * 10 ^ 6
                    arbFreqUnit1 = 10 ^ -6
                Case 1
                    Arb1numFreq.Value = ARB1.ARBFreq * 10 ^ 3
                    arbFreqUnit1 = 10 ^ -3
                Case 2
                    Arb1numFreq.Value = ARB1.ARBFreq
                    arbFreqUnit1 = 10 ^ 0
                Case 3
                    Arb1numFreq.Value = ARB1.ARBFreq * 10 ^ -3
                    arbFreqUnit1 = 10 ^ 3
                Case 4
                    Arb1numFreq.Value = ARB1.ARBFreq * 10 ^ -6
                    arbFreqUnit1 = 10 ^ 6
            End Select
            IsSendOK = True
        End If
    End Sub

    ''' <summary>
    ''' This mirrors Arb1cobFreq for channel 2, with the same index-to-factor table, using ARB2 and
    ''' arbFreqUnit2.
    ''' </summary>
    Private Sub Arb2cobFreq_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Arb2cobFreq.SelectedIndexChanged
        If IsSendOK Then
            IsSendOK = False
            Select Case Arb2cobFreq.SelectedIndex
                Case 0
                    Arb2numFreq.Value = ARB2.ARBFreq * 10 ^ 6
                    arbFreqUnit2 = 10 ^ -6
                Case 1
                    Arb2numFreq.Value = ARB2.ARBFreq * 10 ^ 3
                    arbFreqUnit2 = 10 ^ -3
                Case 2
                    Arb2numFreq.Value = ARB2.ARBFreq
                    arbFreqUnit2 = 10 ^ 0
                Case 3
                    Arb2numFreq.Value = ARB2.ARBFreq * 10 ^ -3
                    arbFreqUnit2 = 10 ^ 3
                Case 4
                    Arb2numFreq.Value = ARB2.ARBFreq * 10 ^ -6
                    arbFreqUnit2 = 10 ^ 6
            End Select
            IsSendOK = True
        End If
    End Sub


    ''' <summary>
    ''' This is the rate counterpart for channel 2. Only the display and arbRateUnit2 change, and
    ''' ARB2.ARBRate itself is left untouched.
    ''' </summary>
    Private Sub Arb2cobRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Arb2cobRate.SelectedIndexChanged
        If IsSendOK Then
            IsSendOK = False
            Select Case Arb2cobRate.SelectedIndex
                Case 0
                    Arb2numRate.Value = ARB2.ARBRate * 10 ^ 6
                    arbRateUnit2 = 10 ^ -6
                Case 1
                    Arb2numRate.Value = ARB2.ARBRate * 10 ^ 3
                    arbRateUnit2 = 10 ^ -3
                Case 2
                    Arb2numRate.Value = ARB2.ARBRate
                    arbRateUnit2 = 10 ^ 0
                Case 3
                    Arb2numRate.Value = ARB2.ARBRate * 10 ^ -3
                    arbRateUnit2 = 10 ^ 3
                Case 4
                    Arb2numRate.Value = ARB2.ARBRate * 10 ^ -6
                    arbRateUnit2 = 10 ^ 6
            End Select
            IsSendOK = True
        End If
    End Sub

    ''' <summary>
    ''' The rate box is rescaled from ARB1.ARBRate with the same index-to-factor table as the
    ''' frequency combo, and arbRateUnit1 keeps the factor that the rate handler multiplies by
    ''' later.
    ''' </summary>
    Private Sub Arb1cobRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Arb1cobRate.SelectedIndexChanged
        If IsSendOK Then
            IsSendOK = False
            Select Case Arb1cobRate.SelectedIndex
                Case 0
                    Arb1numRate.Value = ARB1.ARBRate * 10 ^ 6
                    arbRateUnit1 = 10 ^ -6
                Case 1
                    Arb1numRate.Value = ARB1.ARBRate * 10 ^ 3
                    arbRateUnit1 = 10 ^ -3
                Case 2
                    Arb1numRate.Value = ARB1.ARBRate
                    arbRateUnit1 = 10 ^ 0
                Case 3
                    Arb1numRate.Value = ARB1.ARBRate * 10 ^ -3
                    arbRateUnit1 = 10 ^ 3
                Case 4
                    Arb1numRate.Value = ARB1.ARBRate * 10 ^ -6
                    arbRateUnit1 = 10 ^ 6
            End Select
            IsSendOK = True
        End If
    End Sub

    ''' <summary>
    ''' Frequency entry for channel 1 is clamped, sent with the current Channel prefix, and then
    ''' used to recompute the sample rate. Both ARB1 fields are then refreshed from the boxes, so
    ''' they hold the values actually shown.
    ''' </summary>
    Private Sub Arb1numFreq_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Arb1numFreq.ValueChanged
        Try
            If IsSendOK Then
                Dim field As Decimal
                Dim temp As String
                IsSendOK = False
                ' The limits scale with record length. With a length of 1000, the frequency is
                ' held between 1e-9 and 120000 in base units, so that the derived rate stays
                ' between 1e-6 and 120e6. A length of zero would make both limits divide by zero.
                If CSng(Arb1numFreq.Value) * arbFreqUnit1 < (10 ^ -6 / CDbl(ARB1numLength.Value)) Then
                    Arb1numFreq.Value = (10 ^ -6 / CDbl(ARB1numLength.Value)) / arbFreqUnit1
                End If
                If CSng(Arb1numFreq.Value) * arbFreqUnit1 > (120 * 10 ^ 6 / CDbl(ARB1numLength.Value)) Then
                    Arb1numFreq.Value = (120 * 10 ^ 6 / CDbl(ARB1numLength.Value)) / arbFreqUnit1
                End If
                ' Converting to Decimal and formatting with cultureFormat controls the decimal
                ' separator in the command text, whatever the user's regional settings.
                field = CSng(Arb1numFreq.Value) * arbFreqUnit1
                temp = field.ToString(cultureFormat)
                AFG.SendCMD(Channel & "freq " & temp)
                ' The rate is frequency times length, shown in the rate unit. For example, 50 ×
                ' 1000 = 50000, and with arbRateUnit1 = 1000 the box shows 50.
                Arb1numRate.Value = CSng(Arb1numFreq.Value) * arbFreqUnit1 * CSng(ARB1numLength.Value) / arbRateUnit1
                ' Both stored values are read back from the boxes after they are assigned, so any
                ' rounding the boxes apply ends up in ARB1 too.
                ARB1.ARBFreq = CSng(Arb1numFreq.Value) * arbFreqUnit1
                ARB1.ARBRate = CSng(Arb1numRate.Value) * arbRateUnit1
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This is the channel 2 copy of Arb1numFreq_ValueChanged, with the same length-scaled limits,
    ''' command and rate recompute against ARB2 and the channel 2 unit factors.
    ''' </summary>
    Private Sub Arb2numFreq_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Arb2numFreq.ValueChanged
        Try
            If IsSendOK Then
                Dim field As Decimal
                Dim temp As String
                IsSendOK = False
                If CSng(Arb2numFreq.Value) * arbFreqUnit2 < (10 ^ -6 / CDbl(ARB2numLength.Value)) Then
                    Arb2numFreq.Value = (10 ^ -6 / CDbl(ARB2numLength.Value)) / arbFreqUnit2
                End If
                If CSng(Arb2numFreq.Value) * arbFreqUnit2 > (120 * 10 ^ 6 / CDbl(ARB2numLength.Value)) Then
                    Arb2numFreq.Value = (120 * 10 ^ 6 / CDbl(ARB2numLength.Value)) / arbFreqUnit2
                End If
                field = CSng(Arb2numFreq.Value) * arbFreqUnit2
                temp = field.ToString(cultureFormat)
                AFG.SendCMD(Channel & "freq " & temp)
                Arb2numRate.Value = CSng(Arb2numFreq.Value) * arbFreqUnit2 * CSng(ARB2numLength.Value) / arbRateUnit2
                ARB2.ARBFreq = CSng(Arb2numFreq.Value) * arbFreqUnit2
                ARB2.ARBRate = CSng(Arb2numRate.Value) * arbRateUnit2
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Rate entry for channel 2 is clamped to between 1e-6 and 120e6 in base units, sent as
    ''' "arb:rate", and then divided by the record length to give the frequency.
    ''' </summary>
    Private Sub Arb2numRate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Arb2numRate.ValueChanged
        Try
            If IsSendOK Then
                Dim field As Decimal
                Dim temp As String
                IsSendOK = False
                If CSng(Arb2numRate.Value) * arbRateUnit2 < 10 ^ -6 Then
                    Arb2numRate.Value = 10 ^ -6 / arbRateUnit2
                End If
                If CSng(Arb2numRate.Value) * arbRateUnit2 > (120 * 10 ^ 6) Then
                    Arb2numRate.Value = (120 * 10 ^ 6) / arbRateUnit2
                End If
                field = CSng(Arb2numRate.Value) * arbRateUnit2
                temp = field.ToString(cultureFormat)
                AFG.SendCMD(Channel & "arb:rate " & temp)
                ' Frequency is rate divided by length, shown in the frequency unit. For example, a
                ' rate of 120e6 with length 4096 gives 29296.875 in base units.
                Arb2numFreq.Value = CSng(Arb2numRate.Value) * arbRateUnit2 / CSng(ARB2numLength.Value) / arbFreqUnit2
                ARB2.ARBFreq = CSng(Arb2numFreq.Value) * arbFreqUnit2
                ARB2.ARBRate = CSng(Arb2numRate.Value) * arbRateUnit2
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This is the channel 1 rate handler, the mirror of Arb2numRate_ValueChanged against ARB1,
    ''' ARB1numLength and the channel 1 unit factors.
    ''' </summary>
    Private Sub Arb1numRate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Arb1numRate.ValueChanged
        Try
            If IsSendOK Then
                Dim field As Decimal
                Dim temp As String
                IsSendOK = False
                If CSng(Arb1numRate.Value) * arbRateUnit1 < 10 ^ -6 Then
                    Arb1numRate.Value = 10 ^ -6 / arbRateUnit1
                End If
                If CSng(Arb1numRate.Value) * arbRateUnit1 > (120 * 10 ^ 6) Then
                    Arb1numRate.Value = (120 * 10 ^ 6) / arbRateUnit1
                End If
                field = CSng(Arb1numRate.Value) * arbRateUnit1
                temp = field.ToString(cultureFormat)
                AFG.SendCMD(Channel & "arb:rate " & temp)
                Arb1numFreq.Value = CSng(Arb1numRate.Value) * arbRateUnit1 / CSng(ARB1numLength.Value) / arbFreqUnit1
                ARB1.ARBFreq = CSng(Arb1numFreq.Value) * arbFreqUnit1
                ARB1.ARBRate = CSng(Arb1numRate.Value) * arbRateUnit1
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This only runs when the instrument is connected and no other handler is in progress. Sending
    ''' stays off through the reset and the form reload, so the many control changes they cause
    ''' issue no commands of their own.
    ''' </summary>
    Private Sub NewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click, NewToolStripMenuItem.Click
        Try
            If IsConnect Then
                If IsSendOK Then
                    IsSendOK = False
                    Preset()
                    ' Coupling, sync output and trigger buttons are cleared on the form side, with
                    ' the sync source left showing channel 1 and both sync buttons disabled.
                    TrackCpl = False
                    Couple.Freq = "OFF"
                    Couple.Ampl = "OFF"
                    Couple.Track = "OFF"
                    AmpCpl = False
                    FreqCpl = False
                    CplRbAmpl.Checked = False
                    CplRbFreq.Checked = False
                    CplRbTrack.Checked = False
                    PowerRB0.Enabled = False
                    PowerRB1.Enabled = False
                    PowerRB2.Enabled = False
                    SYNCONOFF.Checked = False
                    ChannelOne.OutputSYNC = "OFF"
                    OutputbutSYNCCH1.Enabled = False
                    OutputbutSYNCCH2.Enabled = False
                    OutputbutSYNCCH1.BackColor = Color.SlateGray
                    OutputbutSYNCCH1.Text = "CH1"
                    ChannelOne.SYNCSour = "CH1"
                    OutputbutSYNCCH2.BackColor = Color.White
                    OutputbutSYNCCH2.Text = ""
                    BurstbutTrigger.Visible = False
                    SweepbutTrigger.Visible = False
                    ' The form's load routine is reused to put every control back to its start-up
                    ' state, which is why the unit-factor and tab handlers must be rerun after
                    ' sending is turned back on.
                    MDIParentForm_Load(sender, e)
                    IsSendOK = True
                    ' The load set the unit combos while sending was off, so their factors are
                    ' brought in line here; the width units are the seconds the load picks.
                    Ch1cobFreq_SelectedIndexChanged(sender, e)
                    Ch1cobAmpl_SelectedIndexChanged(sender, e)
                    Ch2cobFreq_SelectedIndexChanged(sender, e)
                    Ch2cobAmpl_SelectedIndexChanged(sender, e)
                    WidthUnit1 = 1
                    WidthUnit2 = 1
                    ' The load put the window back on the channel 1 tab while sending was off, so
                    ' the tab's own handler is run here to take up channel 1's command prefix.
                    TabControl1_SelectedIndexChanged(sender, e)
                    ' Both waveform previews are redrawn straight onto the picture boxes to match
                    ' the reset settings.
                    DrawPic(Pic1.CreateGraphics, 1)
                    DrawPic(Pic2.CreateGraphics, 2)
                End If
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' All state for both channels is written as a single comma-separated string behind the
    ''' "AFG225PC" marker. The open handler checks this marker before loading anything.
    ''' </summary>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click, SaveAsToolStripMenuItem.Click
        Dim sfile As New SaveFileDialog()
        Dim ArbSend As String = ""
        Try
            sfile.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            sfile.Filter = "Curve File (*.BIN)|*.BIN"
            If sfile.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Dim savepath As String = sfile.FileName
                ' Any existing file is deleted first because FileMode.OpenOrCreate does not
                ' truncate, and a shorter record would otherwise leave old bytes at the end.
                If My.Computer.FileSystem.FileExists(savepath) Then
                    My.Computer.FileSystem.DeleteFile(savepath)
                End If
                Dim filestr As New FileStream(savepath, FileMode.OpenOrCreate)
                Dim writer As New BinaryWriter(filestr)
                writer.BaseStream.Seek(0, SeekOrigin.Begin)
                ' The fields are positional: the marker, the selected tab, then the channel 1
                ' block ending with ARB1 frequency and rate. Any change in their order or count
                ' must be matched wherever word_array is read back. No field may contain a comma,
                ' since reading splits on commas.
                ArbSend = "AFG225PC," & TabControl1.SelectedIndex & "," & ChannelOne.Ampl & "," & ChannelOne.Freq & "," & ChannelOne.Offset & "," & ChannelOne.Phase & "," & ChannelOne.OUTPutLoad & "," & ChannelOne.Output & "," & ChannelOne.Waveform & "," & ChannelOne.SquDuty & "," & ChannelOne.PulseWidth & "," & ChannelOne.RampSYMM & "," & Ch1Mode & "," & Mod1.State & "," & Mod1.ModAM.Shape & "," & Mod1.ModAM.Depth & "," & Mod1.ModAM.AmFreq & "," & Mod1.ModFM.Shape & "," & Mod1.ModFM.FmFreq & "," & Mod1.ModFM.FreqDev & "," & Mod1.ModFSK.HopFreq & "," & Mod1.ModFSK.FSKRate & "," & Mod1.ModPM.Shape & "," & Mod1.ModPM.PhaseDev & "," & Mod1.ModPM.PmFreq & "," & Mod1.ModSUM.Shape & "," & Mod1.ModSUM.SumAmpl & "," & Mod1.ModSUM.SumFreq & "," & Sweep1.Marker & "," & Sweep1.MarkerON & "," & Sweep1.Source & "," & Sweep1.StartValue & "," & Sweep1.StopValue & "," & Sweep1.SweepTime & "," & Sweep1.Type & "," & Burst1.Cycles & "," & Burst1.Delay & "," & Burst1.Infinite & "," & Burst1.Period & "," & Burst1.Phase & "," & Burst1.Source & "," & Burst1.TRIGout & "," & Burst1.TRIGoutON & "," & ARB1.ARBFreq & "," & ARB1.ARBRate
                ' The channel 2 block follows in the same order as channel 1, then the sync state,
                ' the three coupling flags and the sync source close the record.
                ArbSend = ArbSend & "," & ChannelTwo.Ampl & "," & ChannelTwo.Freq & "," & ChannelTwo.Offset & "," & ChannelTwo.Phase & "," & ChannelTwo.OUTPutLoad & "," & ChannelTwo.Output & "," & ChannelTwo.Waveform & "," & ChannelTwo.SquDuty & "," & ChannelTwo.PulseWidth & "," & ChannelTwo.RampSYMM & "," & Ch2Mode & "," & Mod2.State & "," & Mod2.ModAM.Shape & "," & Mod2.ModAM.Depth & "," & Mod2.ModAM.AmFreq & "," & Mod2.ModFM.Shape & "," & Mod2.ModFM.FmFreq & "," & Mod2.ModFM.FreqDev & "," & Mod2.ModFSK.HopFreq & "," & Mod2.ModFSK.FSKRate & "," & Mod2.ModPM.Shape & "," & Mod2.ModPM.PhaseDev & "," & Mod2.ModPM.PmFreq & "," & Mod2.ModSUM.Shape & "," & Mod2.ModSUM.SumAmpl & "," & Mod2.ModSUM.SumFreq & "," & Sweep2.Marker & "," & Sweep2.MarkerON & "," & Sweep2.Source & "," & Sweep2.StartValue & "," & Sweep2.StopValue & "," & Sweep2.SweepTime & "," & Sweep2.Type & "," & Burst2.Cycles & "," & Burst2.Delay & "," & Burst2.Infinite & "," & Burst2.Period & "," & Burst2.Phase & "," & Burst2.Source & "," & Burst2.TRIGout & "," & Burst2.TRIGoutON & "," & ARB2.ARBFreq & "," & ARB2.ARBRate & "," & ChannelOne.OutputSYNC & "," & Couple.Freq & "," & Couple.Ampl & "," & Couple.Track & "," & ChannelOne.SYNCSour

                ' BinaryWriter.Write(String) puts a length prefix before the UTF-8 text. The open
                ' handler strips this prefix.
                writer.Write(ArbSend)
                filestr.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' This only runs when connected. The chosen file is read whole, its marker field is checked,
    ''' and the remaining fields are replayed through LoadForm with sending off.
    ''' </summary>
    Private Sub OpenToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click, OpenToolStripMenuItem.Click
        Dim sfile As New OpenFileDialog()
        Dim ReceiveData() As Byte
        Dim appPath As String
        Dim word_array() As String
        Dim end_length As Integer
        Dim ArbReceive As String = ""
        end_length = 0
        If IsConnect Then
            sfile.InitialDirectory = appPath
            sfile.Filter = "Curve File (*.BIN)|*.BIN"
            If sfile.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Dim savepath As String = sfile.FileName
                Dim filestr As New FileStream(savepath, FileMode.Open, FileAccess.Read)
                Dim reader As New BinaryReader(filestr)
                Try
                    reader.BaseStream.Seek(0, SeekOrigin.Begin)
                    ' ReadBytes takes an Integer count, so the file's Long length is narrowed
                    ' implicitly under Option Strict Off.
                    ReceiveData = reader.ReadBytes(filestr.Length)
                    ArbReceive = System.Text.Encoding.UTF8.GetString(ReceiveData)
                    ' Mid drops the first two characters, which is where the length prefix written
                    ' by BinaryWriter ends up. A record longer than 127 bytes gets a two-byte
                    ' prefix, and each prefix byte decodes to one character.
                    ArbReceive = Mid(ArbReceive, 3)
                    word_array = ArbReceive.Split(",")
                    ' A file whose first field is not the save marker is ignored silently, without
                    ' any message.
                    If word_array(0) = "AFG225PC" Then
                        IsSendOK = False
                        ' LoadForm receives the field array and then runs as a modal dialog, so
                        ' sending is only turned back on once it has closed.
                        LoadForm.LoadData(word_array)
                        LoadForm.ShowDialog(Me)
                        IsSendOK = True
                        ' The replay picks the saved channel tab while sending is off, so the tab's
                        ' own handler is run here to take up that channel's command prefix.
                        TabControl1_SelectedIndexChanged(sender, e)
                    End If
                Catch ex As Exception
                    IsSendOK = True
                    LoadForm.Close()
                    MessageBox.Show(ex.ToString)
                Finally
                    filestr.Close()
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' The button's text acts as the state flag. An empty text means channel 1 is off, so a click
    ''' while it already reads "ON" sends nothing.
    ''' </summary>
    Private Sub OutputbutCH1ON_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutputbutCH1ON.Click
        Try
            If IsSendOK Then
                IsSendOK = False
                ' Turning the output on sends the command first and then repaints both buttons, so
                ' the ON button is highlighted and the OFF button is blanked. ChannelOne.Output is
                ' updated as well, so a later save records the new state.
                If OutputbutCH1ON.Text = "" Then
                    AFG.SendCMD("outp1 on")
                    OutputbutCH1ON.BackColor = Color.DeepSkyBlue
                    OutputbutCH1ON.Text = "ON"
                    ChannelOne.Output = "ON"
                    OutputbutCH1OFF.BackColor = Color.White
                    OutputbutCH1OFF.Text = ""
                End If
                IsSendOK = True
            End If
        Catch ex As Exception
            IsSendOK = True
            MessageBox.Show(ex.ToString)
        End Try
    End Sub


End Class
