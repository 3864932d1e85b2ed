'002 だけの値と確認.
Public Module Part
    Public Const NewLines As String = "1,1,0,0"
    Public Const Defaults As String = "-1,6,1,0,0,0" & vbCrLf & NewLines
    ''' <summary>
    ''' Text that the peer must receive right after connecting.
    ''' </summary>
    Public Const Greeting As String = "MD" & vbCrLf

    '接続するとモデムモードにする.
    Public Sub AssertConnected(ByVal f As Form1, ByVal peer As Ui.Peer)
        ' The connection is checked by reading the greeting on the peer side.
        Assert.Equal(Greeting, peer.Received(Greeting.Length))
    End Sub

    Public Sub AssertDisconnected(ByVal f As Form1)
        ' Disconnect must leave Timer1 stopped.
        Assert.False(f.Timer1.Enabled)
    End Sub
End Module

'002 だけの仕事: 漢字コードを含む設定の保存、履歴の漢字コード、受信.
Public Class PartTests

    'ツール > 設定: 現在の値を表示し、OK で term.dat の先頭2行(漢字コードを含む)に書き、次の起動に使う.
    <Fact>
    Public Sub SettingsOkStoresAndApplies()
        Ui.Run(Sub()
                   ' Port 0 is used so the port the dialog shows can be told apart from the
                   ' initial -1.
                   Dim f As Form1 = Ui.Start("0,6,1,0,0,0" & vbCrLf & NewLines, "")
                   Dim shownPort As Integer = -1
                   Ui.Answer(AddressOf f.mnuToolSet.PerformClick, Sub(d)
                                                                    Dim t As TermSet = CType(d, TermSet)
                                                                    shownPort = t.cmbComPort.SelectedIndex
                                                                    t.cmbComXParameter.SelectedIndex = 2
                                                                    t.cmbNewLine_Receive.SelectedIndex = 0
                                                                    t.cmbKanji_Receive.SelectedIndex = 1
                                                                    t.OK_Button.PerformClick()
                                                                End Sub)
                   Assert.Equal(0, shownPort)
                   Assert.Equal(New String() {"0,6,1,0,0,2", "0,1,1,0"}, Ui.ReadDat().Take(2).ToArray())
                   Assert.Equal(New Integer() {2, 0, 1}, New Integer() {f.ComXParameter, f.NewLine_Receive, f.Kanji_Receive})
                   f = Ui.Start(Nothing, Nothing)
                   ' After the restart Kanji_Transmit keeps the 0 read from the file.
                   Assert.Equal(New Integer() {2, 0, 1, 0}, New Integer() {f.ComXParameter, f.NewLine_Receive, f.Kanji_Receive, f.Kanji_Transmit})
               End Sub)
    End Sub

    'ツール > パターン設定: 名前と設定(漢字コードを含む)を 5n〜5n+2 に書く.
    <Fact>
    Public Sub PatternOkStoresIt()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.Start(Defaults, "")
                   Ui.Answer(AddressOf f.mnuToolPattern.PerformClick, Sub(d)
                                                                        Dim p As PatternSet = CType(d, PatternSet)
                                                                        ' List index 6 is pattern 7, stored at 35, 36 and
                                                                        ' 37.
                                                                        p.cmbPattern.SelectedIndex = 6
                                                                        p.txtName.Text = "モデム"
                                                                        p.cmbComPort.SelectedIndex = 1
                                                                        p.cmbKanji_Transmit.SelectedIndex = 1
                                                                        p.OK_Button.PerformClick()
                                                                    End Sub)
                   Assert.Equal(New String() {"モデム", "1,6,1,0,0,0", "1,1,0,1"}, Ui.ReadDat().Skip(35).Take(3).ToArray())
                   ' Editing a pattern must not change the current port.
                   Assert.Equal(-1, f.ComPort)
               End Sub)
    End Sub

    '終了: 受信時漢字コードが 1 なら履歴を Unicode で書き、次の起動でそのまま読む.
    <Fact>
    Public Sub ExitWritesLogInUnicode()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.Start("-1,6,1,0,0,0" & vbCrLf & "1,1,1,0", "")
                   f.TextBox2.Text = "受信した行" & vbCrLf
                   f.mnuFileExit.PerformClick()
                   Dim unicode As System.Text.Encoding = System.Text.Encoding.GetEncoding("Unicode")
                   ' "Unicode" is UTF-16 little-endian, so the file must start with its byte-order
                   ' mark.
                   Assert.Equal(unicode.GetPreamble().Concat(unicode.GetBytes("受信した行" & vbCrLf)).ToArray(), File.ReadAllBytes(Path.Combine(Ui.Folder(), "term.log")))
                   Assert.Equal("受信した行" & vbCrLf, Ui.Start(Nothing, Nothing).TextBox2.Text)
               End Sub)
    End Sub

    '受信: 届いている行(LF まで)をすべて読み、LF を戻して履歴に加える. 読めなければ履歴はそのまま.
    <Fact>
    Public Sub ReceivedLinesAreAppended()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.Start("2,6,1,0,0,0" & vbCrLf & NewLines, "前" & vbCrLf)
                   Using peer As New Ui.Peer("COM3")
                       f.mnuFileConnect.PerformClick()
                       ' Discards the connect greeting so only the incoming data is checked.
                       peer.Received(Greeting.Length)
                       ' The trailing "GH" has no LF, so its read must time out and it must not
                       ' appear in the history.
                       peer.Port.Write("ABC" & vbCrLf & "DEF" & vbCrLf & "GH")
                       '行の途中で止まる. Windows では続きを待ち続ける. ここでは待ちを区切って読めなかったことにする.
                       f.SerialPort1.ReadTimeout = 300
                       ' 12 bytes: "ABC" CR LF (5), "DEF" CR LF (5) and "GH" (2).
                       Ui.RaiseDataReceived(f, 12)
                       Assert.Equal("前" & vbCrLf & "ABC" & vbCrLf & "DEF" & vbCrLf, f.TextBox2.Text)
                   End Using
               End Sub)
    End Sub

End Class
