Partial Class MDIParentForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents CplRbFreq As System.Windows.Forms.RadioButton
    Friend WithEvents CplRbTrack As System.Windows.Forms.RadioButton
End Class
