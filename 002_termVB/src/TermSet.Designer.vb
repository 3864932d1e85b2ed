<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TermSet
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblComPort = New System.Windows.Forms.Label()
        Me.cmbComPort = New System.Windows.Forms.ComboBox()
        Me.lblComSpeed = New System.Windows.Forms.Label()
        Me.cmbComSpeed = New System.Windows.Forms.ComboBox()
        Me.lblComDataLength = New System.Windows.Forms.Label()
        Me.cmbComDataLength = New System.Windows.Forms.ComboBox()
        Me.lblComStopBit = New System.Windows.Forms.Label()
        Me.cmbComStopBit = New System.Windows.Forms.ComboBox()
        Me.lblComParity = New System.Windows.Forms.Label()
        Me.cmbComParity = New System.Windows.Forms.ComboBox()
        Me.lblComXParameter = New System.Windows.Forms.Label()
        Me.cmbComXParameter = New System.Windows.Forms.ComboBox()
        Me.lblNewLine_Receive = New System.Windows.Forms.Label()
        Me.cmbNewLine_Receive = New System.Windows.Forms.ComboBox()
        Me.lblNewLine_Transmit = New System.Windows.Forms.Label()
        Me.cmbNewLine_Transmit = New System.Windows.Forms.ComboBox()
        Me.lblKanji_Receive = New System.Windows.Forms.Label()
        Me.cmbKanji_Receive = New System.Windows.Forms.ComboBox()
        Me.lblKanji_Transmit = New System.Windows.Forms.Label()
        Me.cmbKanji_Transmit = New System.Windows.Forms.ComboBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblComPort
        '
        Me.lblComPort.AutoSize = True
        Me.lblComPort.Location = New System.Drawing.Point(12, 16)
        Me.lblComPort.Name = "lblComPort"
        Me.lblComPort.Text = "COMポート"
        '
        'cmbComPort
        '
        Me.cmbComPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbComPort.Items.AddRange(New Object() {"COM1", "COM2", "COM3", "COM4", "COM5", "COM6", "COM7", "COM8", "COM9", "COM10", "COM11", "COM12", "COM13", "COM14", "COM15", "COM16", "COM17", "COM18", "COM19", "COM20"})
        Me.cmbComPort.Location = New System.Drawing.Point(140, 12)
        Me.cmbComPort.Name = "cmbComPort"
        Me.cmbComPort.Size = New System.Drawing.Size(130, 20)
        Me.cmbComPort.TabIndex = 0
        '
        'lblComSpeed
        '
        Me.lblComSpeed.AutoSize = True
        Me.lblComSpeed.Location = New System.Drawing.Point(12, 43)
        Me.lblComSpeed.Name = "lblComSpeed"
        Me.lblComSpeed.Text = "ボーレート(bps)"
        '
        'cmbComSpeed
        '
        Me.cmbComSpeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbComSpeed.Items.AddRange(New Object() {"110", "300", "600", "1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200", "230400", "460800", "921600"})
        Me.cmbComSpeed.Location = New System.Drawing.Point(140, 39)
        Me.cmbComSpeed.Name = "cmbComSpeed"
        Me.cmbComSpeed.Size = New System.Drawing.Size(130, 20)
        Me.cmbComSpeed.TabIndex = 1
        '
        'lblComDataLength
        '
        Me.lblComDataLength.AutoSize = True
        Me.lblComDataLength.Location = New System.Drawing.Point(12, 70)
        Me.lblComDataLength.Name = "lblComDataLength"
        Me.lblComDataLength.Text = "データ長(ビット)"
        '
        'cmbComDataLength
        '
        Me.cmbComDataLength.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbComDataLength.Items.AddRange(New Object() {"7", "8"})
        Me.cmbComDataLength.Location = New System.Drawing.Point(140, 66)
        Me.cmbComDataLength.Name = "cmbComDataLength"
        Me.cmbComDataLength.Size = New System.Drawing.Size(130, 20)
        Me.cmbComDataLength.TabIndex = 2
        '
        'lblComStopBit
        '
        Me.lblComStopBit.AutoSize = True
        Me.lblComStopBit.Location = New System.Drawing.Point(12, 97)
        Me.lblComStopBit.Name = "lblComStopBit"
        Me.lblComStopBit.Text = "ストップビット(ビット)"
        '
        'cmbComStopBit
        '
        Me.cmbComStopBit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbComStopBit.Items.AddRange(New Object() {"1", "2"})
        Me.cmbComStopBit.Location = New System.Drawing.Point(140, 93)
        Me.cmbComStopBit.Name = "cmbComStopBit"
        Me.cmbComStopBit.Size = New System.Drawing.Size(130, 20)
        Me.cmbComStopBit.TabIndex = 3
        '
        'lblComParity
        '
        Me.lblComParity.AutoSize = True
        Me.lblComParity.Location = New System.Drawing.Point(12, 124)
        Me.lblComParity.Name = "lblComParity"
        Me.lblComParity.Text = "パリティ"
        '
        'cmbComParity
        '
        Me.cmbComParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbComParity.Items.AddRange(New Object() {"なし", "偶数", "奇数"})
        Me.cmbComParity.Location = New System.Drawing.Point(140, 120)
        Me.cmbComParity.Name = "cmbComParity"
        Me.cmbComParity.Size = New System.Drawing.Size(130, 20)
        Me.cmbComParity.TabIndex = 4
        '
        'lblComXParameter
        '
        Me.lblComXParameter.AutoSize = True
        Me.lblComXParameter.Location = New System.Drawing.Point(12, 151)
        Me.lblComXParameter.Name = "lblComXParameter"
        Me.lblComXParameter.Text = "フロー制御"
        '
        'cmbComXParameter
        '
        Me.cmbComXParameter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbComXParameter.Items.AddRange(New Object() {"なし", "XON/XOFF", "RTS/CTS"})
        Me.cmbComXParameter.Location = New System.Drawing.Point(140, 147)
        Me.cmbComXParameter.Name = "cmbComXParameter"
        Me.cmbComXParameter.Size = New System.Drawing.Size(130, 20)
        Me.cmbComXParameter.TabIndex = 5
        '
        'lblNewLine_Receive
        '
        Me.lblNewLine_Receive.AutoSize = True
        Me.lblNewLine_Receive.Location = New System.Drawing.Point(12, 178)
        Me.lblNewLine_Receive.Name = "lblNewLine_Receive"
        Me.lblNewLine_Receive.Text = "受信時改行コード"
        '
        'cmbNewLine_Receive
        '
        Me.cmbNewLine_Receive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNewLine_Receive.Items.AddRange(New Object() {"CR", "CR+LF"})
        Me.cmbNewLine_Receive.Location = New System.Drawing.Point(140, 174)
        Me.cmbNewLine_Receive.Name = "cmbNewLine_Receive"
        Me.cmbNewLine_Receive.Size = New System.Drawing.Size(130, 20)
        Me.cmbNewLine_Receive.TabIndex = 6
        '
        'lblNewLine_Transmit
        '
        Me.lblNewLine_Transmit.AutoSize = True
        Me.lblNewLine_Transmit.Location = New System.Drawing.Point(12, 205)
        Me.lblNewLine_Transmit.Name = "lblNewLine_Transmit"
        Me.lblNewLine_Transmit.Text = "送信時改行コード"
        '
        'cmbNewLine_Transmit
        '
        Me.cmbNewLine_Transmit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNewLine_Transmit.Items.AddRange(New Object() {"CR", "CR+LF"})
        Me.cmbNewLine_Transmit.Location = New System.Drawing.Point(140, 201)
        Me.cmbNewLine_Transmit.Name = "cmbNewLine_Transmit"
        Me.cmbNewLine_Transmit.Size = New System.Drawing.Size(130, 20)
        Me.cmbNewLine_Transmit.TabIndex = 7
        '
        'lblKanji_Receive
        '
        Me.lblKanji_Receive.AutoSize = True
        Me.lblKanji_Receive.Location = New System.Drawing.Point(12, 232)
        Me.lblKanji_Receive.Name = "lblKanji_Receive"
        Me.lblKanji_Receive.Text = "受信時漢字コード"
        '
        'cmbKanji_Receive
        '
        Me.cmbKanji_Receive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKanji_Receive.Items.AddRange(New Object() {"Shift JIS", "Unicode"})
        Me.cmbKanji_Receive.Location = New System.Drawing.Point(140, 228)
        Me.cmbKanji_Receive.Name = "cmbKanji_Receive"
        Me.cmbKanji_Receive.Size = New System.Drawing.Size(130, 20)
        Me.cmbKanji_Receive.TabIndex = 8
        '
        'lblKanji_Transmit
        '
        Me.lblKanji_Transmit.AutoSize = True
        Me.lblKanji_Transmit.Location = New System.Drawing.Point(12, 259)
        Me.lblKanji_Transmit.Name = "lblKanji_Transmit"
        Me.lblKanji_Transmit.Text = "送信時漢字コード"
        '
        'cmbKanji_Transmit
        '
        Me.cmbKanji_Transmit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKanji_Transmit.Items.AddRange(New Object() {"Shift JIS", "Unicode"})
        Me.cmbKanji_Transmit.Location = New System.Drawing.Point(140, 255)
        Me.cmbKanji_Transmit.Name = "cmbKanji_Transmit"
        Me.cmbKanji_Transmit.Size = New System.Drawing.Size(130, 20)
        Me.cmbKanji_Transmit.TabIndex = 9
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(114, 290)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 10
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(195, 290)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 11
        Me.Cancel_Button.Text = "キャンセル"
        '
        'TermSet
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(282, 325)
        Me.Controls.Add(Me.lblComPort)
        Me.Controls.Add(Me.cmbComPort)
        Me.Controls.Add(Me.lblComSpeed)
        Me.Controls.Add(Me.cmbComSpeed)
        Me.Controls.Add(Me.lblComDataLength)
        Me.Controls.Add(Me.cmbComDataLength)
        Me.Controls.Add(Me.lblComStopBit)
        Me.Controls.Add(Me.cmbComStopBit)
        Me.Controls.Add(Me.lblComParity)
        Me.Controls.Add(Me.cmbComParity)
        Me.Controls.Add(Me.lblComXParameter)
        Me.Controls.Add(Me.cmbComXParameter)
        Me.Controls.Add(Me.lblNewLine_Receive)
        Me.Controls.Add(Me.cmbNewLine_Receive)
        Me.Controls.Add(Me.lblNewLine_Transmit)
        Me.Controls.Add(Me.cmbNewLine_Transmit)
        Me.Controls.Add(Me.lblKanji_Receive)
        Me.Controls.Add(Me.cmbKanji_Receive)
        Me.Controls.Add(Me.lblKanji_Transmit)
        Me.Controls.Add(Me.cmbKanji_Transmit)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TermSet"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblComPort As System.Windows.Forms.Label
    Friend WithEvents cmbComPort As System.Windows.Forms.ComboBox
    Friend WithEvents lblComSpeed As System.Windows.Forms.Label
    Friend WithEvents cmbComSpeed As System.Windows.Forms.ComboBox
    Friend WithEvents lblComDataLength As System.Windows.Forms.Label
    Friend WithEvents cmbComDataLength As System.Windows.Forms.ComboBox
    Friend WithEvents lblComStopBit As System.Windows.Forms.Label
    Friend WithEvents cmbComStopBit As System.Windows.Forms.ComboBox
    Friend WithEvents lblComParity As System.Windows.Forms.Label
    Friend WithEvents cmbComParity As System.Windows.Forms.ComboBox
    Friend WithEvents lblComXParameter As System.Windows.Forms.Label
    Friend WithEvents cmbComXParameter As System.Windows.Forms.ComboBox
    Friend WithEvents lblNewLine_Receive As System.Windows.Forms.Label
    Friend WithEvents cmbNewLine_Receive As System.Windows.Forms.ComboBox
    Friend WithEvents lblNewLine_Transmit As System.Windows.Forms.Label
    Friend WithEvents cmbNewLine_Transmit As System.Windows.Forms.ComboBox
    Friend WithEvents lblKanji_Receive As System.Windows.Forms.Label
    Friend WithEvents cmbKanji_Receive As System.Windows.Forms.ComboBox
    Friend WithEvents lblKanji_Transmit As System.Windows.Forms.Label
    Friend WithEvents cmbKanji_Transmit As System.Windows.Forms.ComboBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
