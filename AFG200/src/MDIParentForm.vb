' Declares the main form's half of a designer-generated partial class: the Friend WithEvents
' controls that event handlers bind to, and private per-instance state. That state is a canvas
' reference, a point array, Double duty and symmetry values for two channels, and String settings.
' Code in the class's other partial part can use every field here.
Imports System.ComponentModel
Imports System.Timers
Imports System.IO.Ports
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets any code in the same assembly reach these controls. WithEvents lets methods with
    ''' a Handles clause receive their events, and assigning a new control to a field moves those
    ''' handlers to the new instance.
    ''' </summary>
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents PowerRB1 As System.Windows.Forms.RadioButton
    Friend WithEvents PowerRB2 As System.Windows.Forms.RadioButton
    Friend WithEvents PowerRB0 As System.Windows.Forms.RadioButton
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents OutputbutCH1OFF As System.Windows.Forms.Button
    Friend WithEvents OutputbutPowerOFF As System.Windows.Forms.Button
    Friend WithEvents OutputbutPowerON As System.Windows.Forms.Button
    Friend WithEvents OutputbutSYNCCH1 As System.Windows.Forms.Button
    Friend WithEvents OutputbutSYNCCH2 As System.Windows.Forms.Button
    Friend WithEvents OutputbutCH2OFF As System.Windows.Forms.Button
    Friend WithEvents OutputbutCH2ON As System.Windows.Forms.Button
    Friend WithEvents ModbutStatOFF As System.Windows.Forms.Button
    Friend WithEvents ModbutstatON As System.Windows.Forms.Button
    Friend WithEvents SweepbutStatOFF As System.Windows.Forms.Button
    Friend WithEvents SweepbutStatON As System.Windows.Forms.Button
    Friend WithEvents BurstbutStatOFF As System.Windows.Forms.Button
    Friend WithEvents BurstbutStatON As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CplRbAmpl As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, so storing it in a Double or Integer field needs a
    ''' conversion.
    ''' </summary>
    Friend WithEvents ARB1numStart As System.Windows.Forms.NumericUpDown
    Friend WithEvents ARB1numLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents ARB2numLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents ARB2numStart As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents ARBToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SYNCONOFF As System.Windows.Forms.RadioButton
    Friend WithEvents SweepbutTrigger As System.Windows.Forms.Button
    Friend WithEvents BurstbutTrigger As System.Windows.Forms.Button

    ''' <summary>
    ''' Class-level Dim fields are Private, so unlike the controls above only this class can read or
    ''' set them.
    ''' </summary>
    Dim MP As MyCanvas
    ''' <summary>
    ''' Declared without bounds, so it stays Nothing until an array is assigned, and indexing it
    ''' earlier throws.
    ''' </summary>
    Dim Pts() As Double

    Private m_ChildFormNumber As Integer

    ''' <summary>
    ''' These Doubles hold 0.0 until assigned.
    ''' </summary>
    Dim ch1Duty As Double
    Dim ch1Symm As Double
    Dim ch2Duty As Double
    Dim ch2Symm As Double

    ''' <summary>
    ''' These String fields are Nothing until assigned, so calling a member on one before then
    ''' throws.
    ''' </summary>
    Dim Waveform As String
    Dim Freq As String
    Dim Ampl As String
    Dim DcOffset As String
    Dim OUTPLoad As String
    Dim OUTP As String
    Dim AmplUnit As String

    Dim strSour As String
    Dim strShape As String
    Dim strDepth As String
    Dim strFreq As String

End Class
