'001 だけの値と確認.
Public Module Part
    Public Const NewLines As String = "1,1"
    ''' <summary>
    ''' Start-up term.dat for most tests: no port (-1), speed index 6, then NewLines.
    ''' </summary>
    Public Const Defaults As String = "-1,6,1,0,0,0" & vbCrLf & NewLines
    ''' <summary>
    ''' Nothing is sent on connect, so the shared send test reads Greeting.Length bytes, which is
    ''' zero.
    ''' </summary>
    Public Const Greeting As String = ""

    ''' <summary>
    ''' peer is not read here; the connection shows only in the status text.
    ''' </summary>
    Public Sub AssertConnected(ByVal f As Form1, ByVal peer As Ui.Peer)
        Assert.Equal("接続中", f.ToolStripStatusLabel1.Text)
    End Sub

    Public Sub AssertDisconnected(ByVal f As Form1)
        Assert.Equal("", f.ToolStripStatusLabel1.Text)
    End Sub
End Module

'001 だけの仕事: 起動時のパターン、設定の保存、受信.
Public Class PartTests

    'term.exe N: パターン N (1〜20)の設定で起動する. それ以外は初期設定.
    <Fact>
    Public Sub StartWithPatternAppliesIt()
        Ui.Run(Sub()
                   Dim lines(104) As String
                   lines(0) = "1,6,1,0,0,0"
                   lines(1) = "1,1"
                   lines(15) = "パターン3"
                   lines(16) = "4,9,0,1,1,2"
                   lines(17) = "2,0"
                   Dim dat As String = String.Join(vbCrLf, lines)
                   Dim f As Form1 = Ui.Start(dat, "", "3")
                   Assert.Equal(New Integer() {4, 9, 0, 1, 1, 2, 2, 0}, New Integer() {f.ComPort, f.ComSpeed, f.ComDataLength, f.ComStopBit, f.ComParity, f.ComXParameter, f.NewLine_Receive, f.NewLine_Transmit})
                   Assert.Equal("", f.ToolStripStatusLabel1.Text)
                   For Each other As String In New String() {"21", "x"}
                       f = Ui.Start(Nothing, Nothing, other)
                       Assert.Equal(New Integer() {1, 6, 1, 1}, New Integer() {f.ComPort, f.ComSpeed, f.NewLine_Receive, f.NewLine_Transmit})
                   Next
               End Sub)
    End Sub

    'ツール > 設定: 現在の値を表示し、OK で term.dat の先頭2行に書き、次の接続と起動に使う.
    <Fact>
    Public Sub SettingsOkStoresAndApplies()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.Start(Part.Defaults, "")
                   ' Starts at 0 so the -1 check below proves the dialog showed the unset port.
                   Dim shownPort As Integer = 0
                   Ui.Answer(AddressOf f.mnuToolSet.PerformClick, Sub(d)
                                                                    Dim t As TermSet = CType(d, TermSet)
                                                                    shownPort = t.cmbComPort.SelectedIndex
                                                                    Assert.Equal("9600", t.cmbComSpeed.Text)
                                                                    t.cmbComPort.SelectedIndex = 2
                                                                    t.cmbComSpeed.SelectedIndex = 13
                                                                    t.cmbComParity.SelectedIndex = 1
                                                                    t.cmbNewLine_Transmit.SelectedIndex = 2
                                                                    t.OK_Button.PerformClick()
                                                                End Sub)
                   Assert.Equal(-1, shownPort)
                   ' Only the first two lines are compared: the port line becomes 2,13,1,0,1,0 and
                   ' the line-ending line becomes 1,2.
                   Assert.Equal(New String() {"2,13,1,0,1,0", "1,2"}, Ui.ReadDat().Take(2).ToArray())
                   Assert.Equal(New Integer() {2, 13, 1, 2}, New Integer() {f.ComPort, f.ComSpeed, f.ComParity, f.NewLine_Transmit})
                   ' A fresh start must read the saved lines back.
                   f = Ui.Start(Nothing, Nothing)
                   Assert.Equal(New Integer() {2, 13, 1, 2}, New Integer() {f.ComPort, f.ComSpeed, f.ComParity, f.NewLine_Transmit})
               End Sub)
    End Sub

    'ツール > パターン設定: 選んだパターンの名前と設定を 5n〜5n+2 に書き、term.exe n で使う.
    <Fact>
    Public Sub PatternOkStoresAndStartUsesIt()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.Start(Part.Defaults, "")
                   Ui.Answer(AddressOf f.mnuToolPattern.PerformClick, Sub(d)
                                                                        Dim p As PatternSet = CType(d, PatternSet)
                                                                        ' Moving from pattern 2 to pattern 20 must keep
                                                                        ' pattern 2's edits before pattern 20 loads.
                                                                        p.cmbPattern.SelectedIndex = 1
                                                                        p.txtName.Text = "試験機"
                                                                        p.cmbComPort.SelectedIndex = 5
                                                                        p.cmbPattern.SelectedIndex = 19
                                                                        p.txtName.Text = "最後"
                                                                        p.cmbComSpeed.SelectedIndex = 10
                                                                        p.cmbNewLine_Receive.SelectedIndex = 0
                                                                        p.OK_Button.PerformClick()
                                                                    End Sub)
                   Dim dat() As String = Ui.ReadDat()
                   ' Pattern 2 is at 10–12 and pattern 20 at 100–102; boxes left alone keep their
                   ' default values.
                   Assert.Equal(New String() {"試験機", "5,6,1,0,0,0", "1,1"}, dat.Skip(10).Take(3).ToArray())
                   Assert.Equal(New String() {"最後", "-1,10,1,0,0,0", "0,1"}, dat.Skip(100).Take(3).ToArray())
                   Assert.Equal("-1,6,1,0,0,0", dat(0))
                   f = Ui.Start(Nothing, Nothing, "2")
                   Assert.Equal(5, f.ComPort)
               End Sub)
    End Sub

    '受信: 届いた行を改行(CR LF)付きで履歴に足す.
    <Fact>
    Public Sub ReceivedLinesAreAppended()
        Ui.Run(Sub()
                   ' Receive line-ending index 0 is used here; lines ending in CR must appear in
                   ' the history ending in CR LF.
                   Dim f As Form1 = Ui.Start("2,6,1,0,0,0" & vbCrLf & "0,1", "前" & vbCrLf)
                   Using peer As New Ui.Peer("COM3")
                       f.mnuFileConnect.PerformClick()
                       peer.Port.Write("ABC" & vbCr & "DEF" & vbCr)
                       'Windows では受信スレッドが次の行を待ち続ける. ここでは待ちを区切り、受信スレッドを終える.
                       f.SerialPort1.ReadTimeout = 300
                       ' 8 is the byte count of "ABC" CR "DEF" CR.
                       Ui.RaiseDataReceived(f, 8)
                       Assert.Equal("前" & vbCrLf & "ABC" & vbCrLf & "DEF" & vbCrLf, f.TextBox2.Text)
                   End Using
               End Sub)
    End Sub

End Class
