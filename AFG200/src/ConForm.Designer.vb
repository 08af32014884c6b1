<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConForm
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cobCOM = New System.Windows.Forms.ComboBox()
        Me.LabelCOM = New System.Windows.Forms.Label()
        Me.ButtOK = New System.Windows.Forms.Button()
        Me.ButtCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cobCOM
        '
        Me.cobCOM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cobCOM.FormattingEnabled = True
        Me.cobCOM.Location = New System.Drawing.Point(81, 12)
        Me.cobCOM.Name = "cobCOM"
        Me.cobCOM.Size = New System.Drawing.Size(172, 21)
        Me.cobCOM.TabIndex = 1
        '
        'LabelCOM
        '
        Me.LabelCOM.AutoSize = True
        Me.LabelCOM.Location = New System.Drawing.Point(29, 15)
        Me.LabelCOM.Name = "LabelCOM"
        Me.LabelCOM.Size = New System.Drawing.Size(37, 13)
        Me.LabelCOM.TabIndex = 3
        Me.LabelCOM.Text = "COM :"
        '
        'ButtOK
        '
        Me.ButtOK.Location = New System.Drawing.Point(145, 66)
        Me.ButtOK.Name = "ButtOK"
        Me.ButtOK.Size = New System.Drawing.Size(57, 23)
        Me.ButtOK.TabIndex = 6
        Me.ButtOK.Text = "OK"
        Me.ButtOK.UseVisualStyleBackColor = True
        '
        'ButtCancel
        '
        Me.ButtCancel.Location = New System.Drawing.Point(227, 66)
        Me.ButtCancel.Name = "ButtCancel"
        Me.ButtCancel.Size = New System.Drawing.Size(57, 23)
        Me.ButtCancel.TabIndex = 7
        Me.ButtCancel.Text = "Cancel"
        Me.ButtCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.DarkRed
        Me.Label1.Location = New System.Drawing.Point(113, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Label1"
        '
        'ConForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(314, 101)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtCancel)
        Me.Controls.Add(Me.ButtOK)
        Me.Controls.Add(Me.LabelCOM)
        Me.Controls.Add(Me.cobCOM)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Connect"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cobCOM As System.Windows.Forms.ComboBox
    Friend WithEvents LabelCOM As System.Windows.Forms.Label
    Friend WithEvents ButtOK As System.Windows.Forms.Button
    Friend WithEvents ButtCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
