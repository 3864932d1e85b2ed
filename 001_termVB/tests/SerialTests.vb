'接続、送信、切断(stubs/nullmodem.sh の擬似ポート COM3 を使う. 002 も同じファイルを使う).
Public Class SerialTests

    'ファイル > 接続: ポート未設定なら断り、無いポートなら警告し、あれば設定どおりに開く.
    <Fact>
    Public Sub ConnectOpensPortWithSettings()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.Start(Part.Defaults, "")
                   ' With port -1, a dialog titled 接続 opens instead of a connection, and Connect
                   ' stays enabled.
                   Assert.Equal("接続", Ui.Answer(AddressOf f.mnuFileConnect.PerformClick, Sub(d) d.Close()).Text)
                   Assert.True(f.mnuFileConnect.Enabled)

                   ' Port index 3 names a port that no Peer created, so a 注意 warning is expected
                   ' and the port stays closed.
                   f = Ui.Start("3,10,0,1,2,1" & vbCrLf & Part.NewLines, Nothing)
                   Assert.Equal("注意", Ui.Answer(AddressOf f.mnuFileConnect.PerformClick, Sub(d) d.Close()).Text)
                   Assert.True(f.mnuFileConnect.Enabled)
                   Assert.False(f.SerialPort1.IsOpen)

                   f = Ui.Start("2,10,0,1,2,1" & vbCrLf & Part.NewLines, Nothing)
                   Using peer As New Ui.Peer("COM3")
                       ' A successful connect opens no modal form and disables Connect.
                       Assert.Null(Ui.Answer(AddressOf f.mnuFileConnect.PerformClick, Sub(d) d.Close()))
                       Assert.False(f.mnuFileConnect.Enabled)
                       Assert.True(f.SerialPort1.IsOpen)
                       Assert.Equal("COM3", f.SerialPort1.PortName)
                       ' These values show how "2,10,0,1,2,1" is applied: COM3, 115200 baud, 7
                       ' data bits, two stop bits, odd parity, XOn/XOff.
                       Assert.Equal(115200, f.SerialPort1.BaudRate)
                       Assert.Equal(7, f.SerialPort1.DataBits)
                       Assert.Equal(IO.Ports.StopBits.Two, f.SerialPort1.StopBits)
                       Assert.Equal(IO.Ports.Parity.Odd, f.SerialPort1.Parity)
                       Assert.Equal(IO.Ports.Handshake.XOnXOff, f.SerialPort1.Handshake)
                       Part.AssertConnected(f, peer)
                   End Using
               End Sub)
    End Sub

    '送信: 接続中だけ、文字列に送信時改行コードを付けて送る.
    <Fact>
    Public Sub SendWritesTextAndLineEnding()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.Start("2,6,1,0,0,0" & vbCrLf & Part.NewLines, "")
                   Using peer As New Ui.Peer("COM3")
                       f.TextBox1.Text = "ATZ"
                       f.Send_Button.PerformClick()
                       ' Before connecting, Send must write nothing; the short timeout keeps the
                       ' empty read quick.
                       peer.Port.ReadTimeout = 300
                       Assert.Equal("", peer.Received(1))

                       f.mnuFileConnect.PerformClick()
                       peer.Port.ReadTimeout = 3000
                       ' Takes whatever is sent on connect, so only the sent text remains to be
                       ' read.
                       Assert.Equal(Part.Greeting, peer.Received(Part.Greeting.Length))
                       f.Send_Button.PerformClick()
                       ' With NewLines "1,1" the transmit ending is CR LF, so three characters
                       ' plus two make 5 bytes.
                       Assert.Equal("ATZ" & vbCrLf, peer.Received(5))
                   End Using
               End Sub)
    End Sub

    'ファイル > 切断: ポートを閉じ、接続を再び選べるようにする.
    <Fact>
    Public Sub DisconnectClosesPort()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.Start("2,6,1,0,0,0" & vbCrLf & Part.NewLines, "")
                   Using peer As New Ui.Peer("COM3")
                       f.mnuFileConnect.PerformClick()
                       Assert.True(f.SerialPort1.IsOpen)
                       f.mnuFileDisConnect.PerformClick()
                       Assert.False(f.SerialPort1.IsOpen)
                       Assert.True(f.mnuFileConnect.Enabled)
                       Part.AssertDisconnected(f)
                   End Using
               End Sub)
    End Sub

End Class
