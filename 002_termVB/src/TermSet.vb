Public Class TermSet

    '表示の度に現在の設定を読み込む.
    Private Sub TermSet_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            ShowSettings()
        End If
    End Sub

    'OK.
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        StoreSettings()
        Me.DialogResult = DialogResult.OK
    End Sub

    Protected Overridable Sub ShowSettings()
        SetLines(String.Join(",", Form1.ComPort, Form1.ComSpeed, Form1.ComDataLength, Form1.ComStopBit, Form1.ComParity, Form1.ComXParameter), _
                 String.Join(",", Form1.NewLine_Receive, Form1.NewLine_Transmit, Form1.Kanji_Receive, Form1.Kanji_Transmit))
    End Sub

    Protected Overridable Sub StoreSettings()
        Form1.dat(0) = PortLine()
        Form1.dat(1) = NewLineLine()
        Form1.ComPort = cmbComPort.SelectedIndex
        Form1.ComSpeed = cmbComSpeed.SelectedIndex
        Form1.ComDataLength = cmbComDataLength.SelectedIndex
        Form1.ComStopBit = cmbComStopBit.SelectedIndex
        Form1.ComParity = cmbComParity.SelectedIndex
        Form1.ComXParameter = cmbComXParameter.SelectedIndex
        Form1.NewLine_Receive = cmbNewLine_Receive.SelectedIndex
        Form1.NewLine_Transmit = cmbNewLine_Transmit.SelectedIndex
        Form1.Kanji_Receive = cmbKanji_Receive.SelectedIndex
        Form1.Kanji_Transmit = cmbKanji_Transmit.SelectedIndex
    End Sub

    'ポート設定と改行コード・漢字コード設定の順に並ぶ(一覧の位置がそのまま設定値).
    Private Function Boxes() As ComboBox()
        Return New ComboBox() {cmbComPort, cmbComSpeed, cmbComDataLength, cmbComStopBit, cmbComParity, cmbComXParameter, _
                               cmbNewLine_Receive, cmbNewLine_Transmit, cmbKanji_Receive, cmbKanji_Transmit}
    End Function

    'term.dat の2行(ポート設定,改行コード設定)を一覧に表示する.
    Protected Sub SetLines(ByVal line1 As String, ByVal line2 As String)
        ' line2 must hold four values; with only two, values(8) is out of range and the loop
        ' throws.
        Dim values() As String = (line1 & "," & line2).Split(","c)
        Dim b() As ComboBox = Boxes()
        For i As Integer = 0 To b.Length - 1
            b(i).SelectedIndex = Integer.Parse(values(i))
        Next
    End Sub

    Protected Function PortLine() As String
        Return Line(0, 6)
    End Function

    Protected Function NewLineLine() As String
        ' The count is four here: two line-ending boxes and two kanji boxes.
        Return Line(6, Boxes().Length - 6)
    End Function

    Private Function Line(ByVal first As Integer, ByVal count As Integer) As String
        ' Every box is read, then only the first…first+count−1 slice is joined.
        Dim values() As String = Array.ConvertAll(Boxes(), Function(b) b.SelectedIndex.ToString())
        Return String.Join(",", values, first, count)
    End Function

End Class
