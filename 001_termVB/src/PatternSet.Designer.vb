<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PatternSet
    Inherits TermSet

    'Windows フォーム デザイナーで必要です。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPattern = New System.Windows.Forms.Label()
        Me.cmbPattern = New System.Windows.Forms.ComboBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblPattern
        '
        Me.lblPattern.AutoSize = True
        Me.lblPattern.Location = New System.Drawing.Point(330, 16)
        Me.lblPattern.Name = "lblPattern"
        Me.lblPattern.Text = "パターン"
        '
        'cmbPattern
        '
        Me.cmbPattern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPattern.Location = New System.Drawing.Point(390, 12)
        Me.cmbPattern.Name = "cmbPattern"
        Me.cmbPattern.Size = New System.Drawing.Size(130, 20)
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(330, 43)
        Me.lblName.Name = "lblName"
        Me.lblName.Text = "名前"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(390, 39)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(130, 19)
        '
        'PatternSet
        '
        Me.ClientSize = New System.Drawing.Size(532, Me.ClientSize.Height)
        Me.Controls.Add(Me.lblPattern)
        Me.Controls.Add(Me.cmbPattern)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Name = "PatternSet"
        Me.Text = "パターン設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPattern As System.Windows.Forms.Label
    Friend WithEvents cmbPattern As System.Windows.Forms.ComboBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox

End Class
