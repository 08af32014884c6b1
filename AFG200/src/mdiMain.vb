' Declares the main window form with designer-managed toolstrip items and private fields for a
' child-form counter, a folder string, a rate and a wave start and length.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mdiMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods subscribe to these items' events through Handles clauses.
    ''' </summary>
    Friend WithEvents EnglishToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChinesesimpleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChinesefanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AmpToolStripTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator

    Private m_ChildFormNumber As Integer
    Private FileFolder As String
    Private SRate As Double
    ''' <summary>
    ''' Being Long, the start and length hold 64-bit values beyond the Integer range.
    ''' </summary>
    Private WaveStart As Long
    Private WaveLength As Long

    'for max and min wave scale and amplitude

End Class
