Imports System.Drawing.Graphics
Imports System.Environment
Imports System.IO.Ports
Imports System.Globalization
Partial Public Class MDIParentForm
    Inherits System.Windows.Forms.Form

#Region "Generic Declarations"
#End Region

#Region "Variables for functions setting value"
    Dim Duty As Double = 50
    Dim Symm As Double = 0.5
    Dim Offset As Double = 0.25
    Dim Vp As Double = 0.5
    Dim VHi As Integer = 500
    Dim VLo As Integer = -500
    Dim IsSendOK As Boolean = False
    Dim Channel As String = "Source1:"
    Dim LastWaveform As String = "Sin"
    Dim WidthUnit1 As Single = 1 'The units selected for pulse width of Channel1
    Dim WidthUnit2 As Single = 1 'The units selected for pulse width of Channel2
    Dim FreqUnit As Single = 1   'The units selected for Frequency
    Dim DevUnit As Single = 1   'The units selected for Deviation
    Dim ModFreqUnit As Single = 1   'The units selected for ModFrequency
    Dim AmplUnitcount As Single = 1 'The units selected for Amplitude
    Dim sweStartUnit As Single = 1 'The units selected for Frequency
    Dim sweStopUnit As Single = 1   'The units selected for Frequency
    Dim sweTimeUnit As Single = 1
    Dim sweMarkUnit As Single = 1   'The units selected for Frequency
    Dim burPerUnit As Single = 1
    Dim burDelUnit As Single = 1
    Dim arbRateUnit1 As Single = 1 'The units selected for Arb sample rate
    Dim arbRateUnit2 As Single = 1 'The units selected for Arb sample rate
    Dim arbFreqUnit1 As Single = 1 'The units selected for Arb frequency
    Dim arbFreqUnit2 As Single = 1 'The units selected for Arb frequency
    Dim FreqUnit2 As Single = 1   'The units selected for Frequency of channel 2
    Dim AmplUnitcount2 As Single = 1 'The units selected for Amplitude of channel 2
    ''' <summary>
    ''' The en-US culture always writes a period as the decimal separator, whatever the regional
    ''' settings of the PC.
    ''' </summary>
    Dim cultureFormat As New CultureInfo("en-US")

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the form holds no designer components, so it is
            ' checked before use. When disposing is False, the call comes from the finalizer and
            ' managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
