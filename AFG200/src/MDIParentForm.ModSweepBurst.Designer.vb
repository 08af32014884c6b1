Imports System.Windows.Forms
Partial Class MDIParentForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents ModPanel As System.Windows.Forms.Panel
    Friend WithEvents ModcobDev As System.Windows.Forms.ComboBox
    Friend WithEvents ModcobShape As System.Windows.Forms.ComboBox
    Friend WithEvents ModnumFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents ModcobFreq As System.Windows.Forms.ComboBox
    Friend WithEvents ModnumDepth As System.Windows.Forms.NumericUpDown
    Friend WithEvents ModrbEXT As System.Windows.Forms.RadioButton
    Friend WithEvents ModrbINT As System.Windows.Forms.RadioButton
    Friend WithEvents ModlabFreq As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ModlabDepth As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ModcobType As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents SweepPanel As System.Windows.Forms.Panel
    Friend WithEvents SweeprbMarker As System.Windows.Forms.RadioButton
    Friend WithEvents SweepcobMarker As System.Windows.Forms.ComboBox
    Friend WithEvents SweepnumMarker As System.Windows.Forms.NumericUpDown
    Friend WithEvents SweepcobSWPTime As System.Windows.Forms.ComboBox
    Friend WithEvents SweepnumSWPTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents SweepcobStop As System.Windows.Forms.ComboBox
    Friend WithEvents SweepnumStop As System.Windows.Forms.NumericUpDown
    Friend WithEvents SweepcobStart As System.Windows.Forms.ComboBox
    Friend WithEvents SweepnumStart As System.Windows.Forms.NumericUpDown
    Friend WithEvents SweepcobType As System.Windows.Forms.ComboBox
    Friend WithEvents SweepcobSource As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents BurstPanel As System.Windows.Forms.Panel
    Friend WithEvents BurstcobPeriod As System.Windows.Forms.ComboBox
    Friend WithEvents BurstcobDelay As System.Windows.Forms.ComboBox
    Friend WithEvents BurstnumDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents BurstnumPeriod As System.Windows.Forms.NumericUpDown
    Friend WithEvents BurstnumCycle As System.Windows.Forms.NumericUpDown
    Friend WithEvents BurstnumPhase As System.Windows.Forms.NumericUpDown
    Friend WithEvents BurstcobTrigOUT As System.Windows.Forms.ComboBox
    Friend WithEvents BurstrbTrigOUT As System.Windows.Forms.RadioButton
    Friend WithEvents BurstcobSource As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents OutputbutCH1ON As System.Windows.Forms.Button

End Class
