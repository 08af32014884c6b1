' Reads one output channel's current modulation settings back from the instrument through AFG
' queries, then copies them into the shared modulation panel controls and into the matching Mod1
' or Mod2 state. Every routine follows the same order: pause, query the depth, deviation or hop
' value, then query the source. On INT it enables the internal-source controls and reads the shape
' and rate; otherwise it records EXT and disables those controls. The strDepth, strSour, strShape
' and strFreq buffers are reused by every routine, so each reply overwrites the last.
Imports System.Math

Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    Public Sub ReadAM2()
        ' Every query is preceded by a pause of 200, which spaces each command from the previous
        ' one.
        AFG.Delay(200)

        AFG.SendQuery("sour2:am:dept?", strDepth)
        ' Val parses only the leading numeric part of the reply, so "50" gives 50 and a
        ' non-numeric or empty reply gives 0.
        ModnumDepth.Value = Val(strDepth)
        Mod2.ModAM.Depth = Val(strDepth)

        AFG.Delay(200)
        AFG.SendQuery("sour2:am:sour?", strSour)
        ' Trim strips padding such as a trailing newline from the reply. Any reply that is not
        ' exactly INT after trimming, an empty one included, falls to the EXT branch.
        If strSour.Trim = "INT" Then

            Mod2.ModAM.Source = "INT"
            ModrbINT.Checked = True
            ModcobShape.Enabled = True
            ModnumFreq.Enabled = True
            ModcobFreq.Enabled = True

            AFG.Delay(200)
            AFG.SendQuery("sour2:am:int:func?", strShape)
            ' The model takes its shape from the combo's Text, so it stores the trimmed reply as
            ' the combo shows it.
            ModcobShape.Text = strShape.Trim
            Mod2.ModAM.Shape = ModcobShape.Text

            AFG.Delay(200)
            AFG.SendQuery("sour2:am:int:freq?", strFreq)
            ModnumFreq.Value = Val(strFreq)
            ' The frequency unit selector is set to index 1 whatever the reply, so the parsed
            ' value is always shown against that one entry.
            ModcobFreq.SelectedIndex = 1
            Mod2.ModAM.AmFreq = Val(strFreq)

        Else
            ' The EXT branch sends no shape or frequency query, so the model's earlier Shape and
            ' AmFreq values stay as they were.
            Mod2.ModAM.Source = "EXT"
            ModrbEXT.Checked = True
            ModcobShape.Enabled = False
            ModnumFreq.Enabled = False
            ModcobFreq.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Works like ReadAM2 for FM on channel 1, but the first value read is the frequency deviation
    ''' rather than a depth.
    ''' </summary>
    Public Sub ReadFM1()
        AFG.Delay(200)
        AFG.SendQuery("sour1:fm:dev?", strDepth)
        ' The deviation unit selector is set to index 2 before the value is loaded, whatever the
        ' reply.
        ModcobDev.SelectedIndex = 2
        ModnumDepth.Value = Val(strDepth)
        Mod1.ModFM.FreqDev = Val(strDepth)

        AFG.Delay(200)
        AFG.SendQuery("sour1:fm:sour?", strSour)
        If strSour.Trim = "INT" Then

            Mod1.ModFM.Source = "INT"
            ModrbINT.Checked = True
            ModcobShape.Enabled = True
            ModnumFreq.Enabled = True
            ModcobFreq.Enabled = True

            AFG.Delay(200)
            AFG.SendQuery("sour1:fm:int:func?", strShape)
            ModcobShape.Text = strShape.Trim
            Mod1.ModFM.Shape = ModcobShape.Text

            AFG.Delay(200)
            AFG.SendQuery("sour1:fm:int:freq?", strFreq)
            ModnumFreq.Value = Val(strFreq)
            ModcobFreq.SelectedIndex = 1
            Mod1.ModFM.FmFreq = Val(strFreq)

        Else
            Mod1.ModFM.Source = "EXT"
            ModrbEXT.Checked = True
            ModcobShape.Enabled = False
            ModnumFreq.Enabled = False
            ModcobFreq.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Channel 2 counterpart of ReadFM1, storing its results in Mod2.ModFM.
    ''' </summary>
    Public Sub ReadFM2()
        AFG.Delay(200)
        AFG.SendQuery("sour2:fm:dev?", strDepth)
        ModcobDev.SelectedIndex = 2
        ModnumDepth.Value = Val(strDepth)
        Mod2.ModFM.FreqDev = Val(strDepth)

        AFG.Delay(200)
        AFG.SendQuery("sour2:fm:sour?", strSour)
        If strSour.Trim = "INT" Then

            Mod2.ModFM.Source = "INT"
            ModrbINT.Checked = True
            ModcobShape.Enabled = True
            ModnumFreq.Enabled = True
            ModcobFreq.Enabled = True

            AFG.Delay(200)
            AFG.SendQuery("sour2:fm:int:func?", strShape)
            ModcobShape.Text = strShape.Trim
            Mod2.ModFM.Shape = ModcobShape.Text

            AFG.Delay(200)
            AFG.SendQuery("sour2:fm:int:freq?", strFreq)
            ModnumFreq.Value = Val(strFreq)
            ModcobFreq.SelectedIndex = 1
            Mod2.ModFM.FmFreq = Val(strFreq)

        Else
            Mod2.ModFM.Source = "EXT"
            ModrbEXT.Checked = True
            ModcobShape.Enabled = False
            ModnumFreq.Enabled = False
            ModcobFreq.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' For FSK on channel 1, the hop frequency goes into the depth control, and the internal branch
    ''' reads only a rate.
    ''' </summary>
    Public Sub ReadFSK1()
        AFG.Delay(200)
        AFG.SendQuery("sour1:fsk:freq?", strDepth)
        ModcobDev.SelectedIndex = 2
        ModnumDepth.Value = Val(strDepth)
        Mod1.ModFSK.HopFreq = Val(strDepth)

        AFG.Delay(200)
        AFG.SendQuery("sour1:fsk:sour?", strSour)
        If strSour.Trim = "INT" Then

            Mod1.ModFSK.Source = "INT"
            ModrbINT.Checked = True
            ModcobShape.Enabled = True
            ModnumFreq.Enabled = True
            ModcobFreq.Enabled = True

            AFG.Delay(200)
            ' No shape is queried here, so ModcobShape is enabled but keeps whatever text it held
            ' before.
            AFG.SendQuery("sour1:fsk:int:rate?", strFreq)
            ModnumFreq.Value = Val(strFreq)
            ModcobFreq.SelectedIndex = 1
            Mod1.ModFSK.FSKRate = Val(strFreq)

        Else
            Mod1.ModFSK.Source = "EXT"
            ModrbEXT.Checked = True
            ModcobShape.Enabled = False
            ModnumFreq.Enabled = False
            ModcobFreq.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Channel 2 counterpart of ReadFSK1, storing its results in Mod2.ModFSK.
    ''' </summary>
    Public Sub ReadFSK2()
        AFG.Delay(200)
        AFG.SendQuery("sour2:fsk:freq?", strDepth)
        ModcobDev.SelectedIndex = 2
        ModnumDepth.Value = Val(strDepth)
        Mod2.ModFSK.HopFreq = Val(strDepth)

        AFG.Delay(200)
        AFG.SendQuery("sour2:fsk:sour?", strSour)
        If strSour.Trim = "INT" Then

            Mod2.ModFSK.Source = "INT"
            ModrbINT.Checked = True
            ModcobShape.Enabled = True
            ModnumFreq.Enabled = True
            ModcobFreq.Enabled = True

            AFG.Delay(200)
            AFG.SendQuery("sour2:fsk:int:rate?", strFreq)
            ModnumFreq.Value = Val(strFreq)
            ModcobFreq.SelectedIndex = 1
            Mod2.ModFSK.FSKRate = Val(strFreq)

        Else
            Mod2.ModFSK.Source = "EXT"
            ModrbEXT.Checked = True
            ModcobShape.Enabled = False
            ModnumFreq.Enabled = False
            ModcobFreq.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Reads phase modulation on channel 1; unlike the FM and FSK routines, it leaves the ModcobDev
    ''' selection unchanged.
    ''' </summary>
    Public Sub ReadPM1()
        AFG.Delay(200)
        AFG.SendQuery("sour1:pm:dev?", strDepth)
        ' The phase deviation goes into the same depth control that the other routines use for
        ' depth, deviation and hop frequency.
        ModnumDepth.Value = Val(strDepth)
        Mod1.ModPM.PhaseDev = Val(strDepth)

        AFG.Delay(200)
        AFG.SendQuery("sour1:pm:sour?", strSour)
        If strSour.Trim = "INT" Then

            Mod1.ModPM.Source = "INT"
            ModrbINT.Checked = True
            ModcobShape.Enabled = True
            ModnumFreq.Enabled = True
            ModcobFreq.Enabled = True

            AFG.Delay(200)
            AFG.SendQuery("sour1:pm:int:func?", strShape)
            ModcobShape.Text = strShape.Trim
            Mod1.ModPM.Shape = ModcobShape.Text

            AFG.Delay(200)
            AFG.SendQuery("sour1:pm:int:freq?", strFreq)
            ModnumFreq.Value = Val(strFreq)
            ModcobFreq.SelectedIndex = 1
            Mod1.ModPM.PmFreq = Val(strFreq)

        Else
            Mod1.ModPM.Source = "EXT"
            ModrbEXT.Checked = True
            ModcobShape.Enabled = False
            ModnumFreq.Enabled = False
            ModcobFreq.Enabled = False
        End If
    End Sub

End Class
