''' <summary>
''' Checks connecting to the instrument and talking to it. A good connect finds the model in IDNames
''' and enables the main form's tabs, send menu and Pic2. The port list includes the instrument's
''' port. A port that never answers fails within seconds and leaves the menu off. Typed commands
''' show their replies in the send form. The instrument answers *IDN? as MAKER,model,SN0001,V1.00,
''' with AFG-2225 as its default model.
''' </summary>
Public Class ConnectTests
    <Fact>
    Public Sub ConnectReadsTheModelAndEnablesThePanel()
        Ui.Run(Sub()
                   IsConnect = False
                   Assert.True(Ui.Connect())
                   Assert.Contains("AFG-2225", IDNames)
                   Assert.True(Ui.App.MDIParentForm.TabControl1.Enabled)
                   Assert.True(Ui.App.MDIParentForm.SendCommandsToolStripMenuItem.Enabled)
                   Assert.True(Ui.App.MDIParentForm.Pic2.Visible)
                   ' A second Connect while connected closes the port first and connects again.
                   Ui.Messages.Clear()
                   Assert.True(Ui.Connect())
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Public Sub PortListOffersTheInstrument()
        Ui.Run(Sub()
                   Ui.App.ConForm.Show()
                   Assert.Contains(Ui.Port, Ui.App.ConForm.cobCOM.Items.Cast(Of String))
               End Sub)
    End Sub

    <Fact>
    Public Sub ConnectToAPortThatDoesNotAnswerFails()
        Ui.Run(Sub()
                   Dim took As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
                   Assert.False(Ui.Connect(Ui.SilentPort))
                   ' Its *IDN? query gives up after the default timeout of 1 s, not ten times that.
                   Assert.InRange(took.ElapsedMilliseconds, 0, 5000)
                   Assert.False(Ui.App.MDIParentForm.SendCommandsToolStripMenuItem.Enabled)
                   Assert.Contains(Ui.Messages, Function(m) m.StartsWith("Error Occured"))
               End Sub)
    End Sub

    <Fact>
    Public Sub SendCommandsShowsRepliesAndSetsState()
        Ui.Run(Sub()
                   Assert.True(Ui.Connect())
                   Dim f As SendForm = Ui.App.SendForm
                   f.Show()
                   f.TextCMD.Text = "*IDN?"
                   f.buttWrite.PerformClick()
                   Assert.Contains("AFG-2225", f.TextBox1.Text)
                   f.TextCMD.Text = "sour1:freq 2500"
                   f.buttWrite.PerformClick()
                   ' A set command gets no answer from the instrument, so the reply box stays
                   ' empty.
                   Assert.Equal("", f.TextBox1.Text)
                   f.TextCMD.Text = "sour1:freq?"
                   f.buttWrite.PerformClick()
                   ' Queries are answered from the value last set under the same shortened header,
                   ' so sour1:freq? reads back 2500; Trim drops the line end that follows each
                   ' reply.
                   Assert.Equal("2500", f.TextBox1.Text.Trim)
               End Sub)
    End Sub
End Class
