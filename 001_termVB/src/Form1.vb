''' <summary>
''' A serial terminal form. At load it fills a 106-slot settings table with defaults and overlays
''' the lines of term.dat. It then picks one port line and one line-ending line, using the optional
''' command-line pattern number, and ComSet parses them into the Com* and NewLine_* fields. The log
''' from the previous run is restored into TextBox2 from term.log. Connecting turns those numeric
''' codes into SerialPort1 properties and line-ending strings. Received lines arrive on the port's
''' worker thread and are appended to TextBox2 through BeginInvoke, and Send writes TextBox1 plus
''' the transmit line ending. mnuFileConnect.Enabled serves as the connected flag, a normal close
''' saves TextBox2 to term.log, and an OK from either settings dialog rewrites term.dat from dat.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Index into the COM1–COM20 list, so 0 means COM1; -1 means no port has been chosen and
    ''' FileConnect refuses to connect.
    ''' </summary>
    Public ComPort As Integer                   'COMポート.
    ''' <summary>
    ''' A code, not a rate: FileConnect looks it up in its table, so the default 6 selects 9600 bps.
    ''' </summary>
    Public ComSpeed As Integer                  'ボーレート(bps)
    ''' <summary>
    ''' Code 0 selects 7 data bits and code 1 selects 8.
    ''' </summary>
    Public ComDataLength As Integer             'データ長(ビット).
    ''' <summary>
    ''' Code 0 selects one stop bit and code 1 selects two.
    ''' </summary>
    Public ComStopBit As Integer                'ストップビット(ビット).
    ''' <summary>
    ''' Code 0 is no parity, 1 is even and 2 is odd.
    ''' </summary>
    Public ComParity As Integer                 'パリティビット(ビット).
    ''' <summary>
    ''' Code 0 is no flow control, 1 is XOn/XOff and 2 is RTS/CTS.
    ''' </summary>
    Public ComXParameter As Integer             '同期フロー制御.
    ''' <summary>
    ''' Code 0 is CR, 1 is CRLF and 2 is LF; FileConnect turns it into nlReceive only when
    ''' connecting.
    ''' </summary>
    Public NewLine_Receive As Integer           '受信時改行コード.
    Public NewLine_Transmit As Integer          '送信時改行コード.
    ''' <summary>
    ''' The delimiter ReadTo splits incoming data on; it stays Nothing until FileConnect reaches its
    ''' line-ending step.
    ''' </summary>
    Public nlReceive As String                  '受信時改行コード.
    ''' <summary>
    ''' Appended after TextBox1's text on every send.
    ''' </summary>
    Public nlTransmit As String                 '送信時改行コード.
    Private datPath As String = My.Application.Info.DirectoryPath & "\term.dat"
    ''' <summary>
    ''' Has 106 slots (0–105). Slots 0 and 1 are the default port and line-ending lines. Pattern k
    ''' (1–20) uses slot 5k for its name, 5k+1 for the port codes and 5k+2 for the line-ending
    ''' codes. Other slots stay Nothing unless term.dat fills them.
    ''' </summary>
    Public dat(105) As String
    Private logPath As String = My.Application.Info.DirectoryPath & "\term.log"
    ''' <summary>
    ''' Unlike the two paths above, this name is not prefixed with the executable's folder.
    ''' </summary>
    Private helpFileName As String = "term.html"

    'スタートアップ.
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初期値.
        dat(0) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        ' A port line holds six comma-separated codes in ComSet's order: port, rate, data length,
        ' stop bits, parity, flow control. "-1,6,1,0,0,0" means no port, 9600 bps, 8 data bits,
        ' one stop bit, no parity and no flow control, and "1,1" means CRLF in both directions.
        dat(1) = "1,1"                 '改行コード:
        dat(5) = "パターン1"
        dat(6) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(7) = "1,1"                 '改行コード:
        dat(10) = "パターン2"
        dat(11) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(12) = "1,1"                 '改行コード:
        dat(15) = "パターン3"
        dat(16) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(17) = "1,1"                 '改行コード:
        dat(20) = "パターン4"
        dat(21) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(22) = "1,1"                 '改行コード:
        dat(25) = "パターン5"
        dat(26) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(27) = "1,1"                 '改行コード:
        dat(30) = "パターン6"
        dat(31) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(32) = "1,1"                 '改行コード:
        dat(35) = "パターン7"
        dat(36) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(37) = "1,1"                 '改行コード:
        dat(40) = "パターン8"
        dat(41) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(42) = "1,1"                 '改行コード:
        dat(45) = "パターン9"
        dat(46) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(47) = "1,1"                 '改行コード:
        dat(50) = "パターン10"
        dat(51) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(52) = "1,1"                 '改行コード:
        dat(55) = "パターン11"
        dat(56) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(57) = "1,1"                 '改行コード:
        dat(60) = "パターン12"
        dat(61) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(62) = "1,1"                 '改行コード:
        dat(65) = "パターン13"
        dat(66) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(67) = "1,1"                 '改行コード:
        dat(70) = "パターン14"
        dat(71) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(72) = "1,1"                 '改行コード:
        dat(75) = "パターン15"
        dat(76) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(77) = "1,1"                 '改行コード:
        dat(80) = "パターン16"
        dat(81) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(82) = "1,1"                 '改行コード:
        dat(85) = "パターン17"
        dat(86) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(87) = "1,1"                 '改行コード:
        dat(90) = "パターン18"
        dat(91) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(92) = "1,1"                 '改行コード:
        dat(95) = "パターン19"
        dat(96) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(97) = "1,1"                 '改行コード:
        dat(100) = "パターン20"
        dat(101) = "-1,6,1,0,0,0"        'COMポート:一覧から選択する.
        dat(102) = "1,1"                 '改行コード:


        Try
            ' OpenOrCreate makes an empty term.dat on first run, so the reader below finds a file;
            ' the stream is closed at once.
            Dim fs As New System.IO.FileStream(datPath, System.IO.FileMode.OpenOrCreate)
            fs.Close()
        Catch ex As Exception
            MessageBox.Show("DATAファイルが作成できません。", "注意", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Detaching the closing handler keeps FileExit from writing term.log while the form
            ' shuts down early.
            RemoveHandler Me.FormClosing, AddressOf Form1_FormClosing
            Me.Close()
            Exit Sub
        End Try

        ' File lines replace defaults in order from slot 0, so a short file leaves later slots at
        ' their defaults. At most 105 lines are read, the same count DataFileWrite writes.
        Using r As New System.IO.StreamReader(datPath, System.Text.Encoding.GetEncoding("shift-jis"))
            Dim text As String
            Dim cnt As Integer
            cnt = 0
            Do
                text = r.ReadLine()
                ' An empty file yields Nothing here and Peek then ends the loop, leaving every
                ' default in place.
                If text IsNot Nothing Then
                    dat(cnt) = ""
                    dat(cnt) = text
                    cnt = cnt + 1
                End If
            Loop Until r.Peek() = -1 Or cnt = 105
        End Using

        Dim indexStr As String
        Dim index As Integer
        Try
            ' A missing argument or non-numeric text throws, and the emptied indexStr then selects
            ' the default slots 0 and 1.
            indexStr = My.Application.CommandLineArgs(0)
            index = Integer.Parse(indexStr)
        Catch ex As Exception
            indexStr = ""
        End Try

        Dim comLine As Integer
        Dim nlLine As Integer
        If indexStr <> "" Then
            If 1 <= index AndAlso index <= 20 Then
                ' comLine picks the port-settings line and nlLine the line-ending line, the order
                ' ComSet takes them; for index 3 that is dat(16) for the six port fields and
                ' dat(17) for the two line-ending fields.
                comLine = 5 * index + 1
                nlLine = 5 * index + 2
            Else
                ' Numbers outside 1–20 fall back to the defaults instead of failing.
                comLine = 0
                nlLine = 1
            End If
        Else
            comLine = 0
            nlLine = 1
        End If

        '通信設定を有効にする.
        ComSet(dat(comLine), dat(nlLine))

        Try
            ' Makes sure term.log exists before it is read below, the same way term.dat is
            ' handled.
            Dim fs As New System.IO.FileStream(logPath, System.IO.FileMode.OpenOrCreate)
            fs.Close()
        Catch ex As Exception
            MessageBox.Show("ログファイルが作成できません。", "注意", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            RemoveHandler Me.FormClosing, AddressOf Form1_FormClosing
            Me.Close()
            Exit Sub
        End Try

        Using r As New System.IO.StreamReader(logPath, System.Text.Encoding.GetEncoding("shift-jis"))
            ' The log saved by the last FileExit becomes the starting terminal text.
            TextBox2.Text = r.ReadToEnd()
        End Using

        ' An empty status label means not connected, the same text FileDisConnect and a failed
        ' connect set.
        ToolStripStatusLabel1.Text = ""
    End Sub

    'ファイル.
    Private Sub mnuFileConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileConnect.Click
        '接続.
        FileConnect()
    End Sub
    Private Sub mnuFileDisConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileDisConnect.Click
        '切断.
        FileDisConnect()
    End Sub
    Private Sub mnuFileNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileNew.Click
        '新規ログ.
        FileNew()
    End Sub
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        '終了.
        FileExit()
        ' Close raises FormClosing, whose handler also runs FileExit.
        Me.Close()
    End Sub

    'ツール.
    Private Sub mnuToolSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolSet.Click
        '設定.
        ToolSet()
    End Sub

    Private Sub mnuToolPattern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolPattern.Click
        'パターン設定.
        ToolPattern()
    End Sub

    'ヘルプ.
    Private Sub mnuHelpIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpIndex.Click
        '目次.
        HelpIndex()
    End Sub
    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        'バージョン情報.
        HelpAbout()
    End Sub

    '閉じるイベント.
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close that keeps this handler attached saves the log, including closing from the
        ' window frame.
        FileExit()
    End Sub

    Private Sub FileConnect()
        '未設定処理.
        If ComPort = -1 Then
            ' The default ComPort of -1 stops here until a port is set.
            MessageBox.Show("COMポートを設定してください。", "接続", MessageBoxButtons.OK)
            Exit Sub
        End If

        'COMポート番号の取得.
        Select Case Me.ComPort
            ' Code n maps to COM(n+1); a code outside 0–19 leaves PortName as it was.
            Case 0
                SerialPort1.PortName = "COM1"
            Case 1
                SerialPort1.PortName = "COM2"
            Case 2
                SerialPort1.PortName = "COM3"
            Case 3
                SerialPort1.PortName = "COM4"
            Case 4
                SerialPort1.PortName = "COM5"
            Case 5
                SerialPort1.PortName = "COM6"
            Case 6
                SerialPort1.PortName = "COM7"
            Case 7
                SerialPort1.PortName = "COM8"
            Case 8
                SerialPort1.PortName = "COM9"
            Case 9
                SerialPort1.PortName = "COM10"
            Case 10
                SerialPort1.PortName = "COM11"
            Case 11
                SerialPort1.PortName = "COM12"
            Case 12
                SerialPort1.PortName = "COM13"
            Case 13
                SerialPort1.PortName = "COM14"
            Case 14
                SerialPort1.PortName = "COM15"
            Case 15
                SerialPort1.PortName = "COM16"
            Case 16
                SerialPort1.PortName = "COM17"
            Case 17
                SerialPort1.PortName = "COM18"
            Case 18
                SerialPort1.PortName = "COM19"
            Case 19
                SerialPort1.PortName = "COM20"
        End Select

        'ボーレートの設定.
        Select Case Me.ComSpeed
            ' The rates are listed in ascending order; a code outside 0–13 leaves BaudRate
            ' unchanged.
            Case 0
                SerialPort1.BaudRate = 110
            Case 1
                SerialPort1.BaudRate = 300
            Case 2
                SerialPort1.BaudRate = 600
            Case 3
                SerialPort1.BaudRate = 1200
            Case 4
                SerialPort1.BaudRate = 2400
            Case 5
                SerialPort1.BaudRate = 4800
            Case 6
                SerialPort1.BaudRate = 9600
            Case 7
                SerialPort1.BaudRate = 19200
            Case 8
                SerialPort1.BaudRate = 38400
            Case 9
                SerialPort1.BaudRate = 57600
            Case 10
                SerialPort1.BaudRate = 115200
            Case 11
                SerialPort1.BaudRate = 230400
            Case 12
                SerialPort1.BaudRate = 460800
            Case 13
                SerialPort1.BaudRate = 921600
        End Select

        'データ長の設定.
        Select Case Me.ComDataLength
            Case 0
                SerialPort1.DataBits = 7
            Case 1
                SerialPort1.DataBits = 8
        End Select

        'ストップビットの設定.
        Select Case Me.ComStopBit
            Case 0
                SerialPort1.StopBits = System.IO.Ports.StopBits.One
            Case 1
                SerialPort1.StopBits = System.IO.Ports.StopBits.Two
        End Select

        'パリティの設定.
        Select Case Me.ComParity
            Case 0
                SerialPort1.Parity = System.IO.Ports.Parity.None
            Case 1
                SerialPort1.Parity = System.IO.Ports.Parity.Even
            Case 2
                SerialPort1.Parity = System.IO.Ports.Parity.Odd
        End Select

        '同期フロー制御の設定.
        Select Case Me.ComXParameter
            Case 0
                SerialPort1.Handshake = System.IO.Ports.Handshake.None
            Case 1
                SerialPort1.Handshake = System.IO.Ports.Handshake.XOnXOff
            Case 2
                ' Code 2 selects hardware RTS/CTS handshaking.
                SerialPort1.Handshake = System.IO.Ports.Handshake.RequestToSend
        End Select

        '受信時改行コードコードの設定.
        Select Case Me.NewLine_Receive
            ' The line-ending strings are rebuilt on each connect attempt, so changed codes take
            ' effect at the next connection.
            Case 0
                nlReceive = Chr(13)
            Case 1
                nlReceive = Chr(13) & Chr(10)
            Case 2
                nlReceive = Chr(10)
        End Select

        '送信時改行コードコードの設定.
        Select Case Me.NewLine_Transmit
            Case 0
                nlTransmit = Chr(13)
            Case 1
                nlTransmit = Chr(13) & Chr(10)
            Case 2
                nlTransmit = Chr(10)
        End Select

        Err.Clear()

        Try
            ' Open throws if the port is missing or already in use. DiscardInBuffer drops bytes
            ' queued before this session, and disabling Connect is what marks the state as
            ' connected.
            SerialPort1.Open()
            SerialPort1.DiscardInBuffer()
            mnuFileConnect.Enabled = False
            ToolStripStatusLabel1.Text = "接続中"
        Catch ex As Exception
            SerialPort1.Close()
            MessageBox.Show("COMポートがオープンできません。", "注意", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Re-enabling Connect makes Send treat the port as disconnected again.
            mnuFileConnect.Enabled = True
            ToolStripStatusLabel1.Text = ""

        End Try

    End Sub


    Private Sub FileDisConnect()

        ' Re-enabling Connect puts Send back to ignoring clicks until the next successful connect.
        SerialPort1.Close()
        mnuFileConnect.Enabled = True
        ToolStripStatusLabel1.Text = ""

    End Sub


    '受信(サブスレッドから.)
    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        ' Runs on a SerialPort worker thread, not the UI thread.
        Dim text As String
        Do
            Try
                ' ReadTo returns the text before the next nlReceive and consumes that delimiter,
                ' so "ab", CRLF, "cd", CRLF gives "ab" and then "cd". An empty line (two
                ' delimiters in a row) ends the loop.
                text = SerialPort1.ReadTo(nlReceive)
                'テキストが取得できた場合は表示する.
                If text IsNot Nothing Then
                    ' Controls must be touched from the UI thread, so the append is queued there
                    ' with BeginInvoke. Each line ends with vbCrLf in the box, whatever the
                    ' receive line ending is.
                    Me.BeginInvoke(New Action(Of String)(Sub(line) TextBox2.Text = TextBox2.Text & line & vbCrLf), text)
                End If
            Catch ex As Exception
                ' A read failure, such as the port closing, ends this round; the next DataReceived
                ' event starts reading again.
                Exit Do
            End Try
        Loop Until text = ""
    End Sub

    '送信.
    Private Sub Send_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Send_Button.Click

        '未接続.
        If mnuFileConnect.Enabled Then
            ' An enabled Connect item means no open port, so the click is ignored silently.
            Exit Sub
        End If

        '送信
        Try
            ' With transmit code 1, typing "AT" sends "AT" followed by CR and LF.
            SerialPort1.Write(TextBox1.Text & nlTransmit)
        Catch ex As Exception
            MessageBox.Show("送信できません。", "注意", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    Private Sub FileNew()
        ' An empty log needs no confirmation.
        If TextBox2.Text <> "" Then
            Dim r As DialogResult = MessageBox.Show("ログを消去します。よろしいですか?", "新規ログ", MessageBoxButtons.YesNo)
            If r = DialogResult.Yes Then
                TextBox2.Text = ""
            End If
        End If
    End Sub

    Private Sub FileExit()
        ' False overwrites term.log with the whole box in Shift-JIS, the encoding Form1_Load reads
        ' it with.
        Using sw As New System.IO.StreamWriter(logPath, False, System.Text.Encoding.GetEncoding("shift-jis"))
            sw.Write(TextBox2.Text)
        End Using
    End Sub

    Private Sub ToolSet()
        ' Only an OK result persists dat. This method does not call ComSet, so it does not re-read
        ' the Com* fields from dat.
        TermSet.ShowDialog()
        If TermSet.DialogResult = DialogResult.OK Then
            DataFileWrite()
        End If
    End Sub

    Private Sub ToolPattern()
        ' Same flow as ToolSet: the dialog's OK result triggers a full rewrite of term.dat.
        PatternSet.ShowDialog()
        If PatternSet.DialogResult = DialogResult.OK Then
            DataFileWrite()
        End If
    End Sub
    Private Sub HelpIndex()
        Try
            ' An exception here is caught and reported with a message box instead of ending the
            ' program.
            Help.ShowHelp(Me, helpFileName)
        Catch ex As Exception
            MessageBox.Show("ヘルプファイルが見つかりません")
        End Try

    End Sub

    Private Sub HelpAbout()
        ' Each click shows a fresh About instance.
        Dim cAbout As New About
        cAbout.ShowDialog()
    End Sub

    ''' <summary>
    ''' Fills the Com* and NewLine_* fields that FileConnect later turns into port properties; it
    ''' does not touch SerialPort1 itself.
    ''' </summary>
    Private Sub ComSet(ByVal line1 As String, ByVal line2 As String)

        '通信設定
        Dim strCom() As String = Nothing
        Dim SplitChar As String
        Dim delimChars() As Char
        SplitChar = ","
        delimChars = SplitChar.ToCharArray
        'スプリットする
        strCom = line1.Split(delimChars, 6)

        ' With the split count capped at 6, extra commas stay inside the sixth field and
        ' Integer.Parse throws there. Fewer than six fields throw on indexing, so the line must
        ' hold exactly six integers.
        Me.ComPort = Integer.Parse(strCom(0))
        Me.ComSpeed = Integer.Parse(strCom(1))
        Me.ComDataLength = Integer.Parse(strCom(2))
        Me.ComStopBit = Integer.Parse(strCom(3))
        Me.ComParity = Integer.Parse(strCom(4))
        Me.ComXParameter = Integer.Parse(strCom(5))

        '改行コード
        Dim strNewLine() As String = Nothing
        'スプリットする
        strNewLine = line2.Split(delimChars, 2)

        ' The same rules apply with a cap of two fields, for the receive and transmit codes.
        Me.NewLine_Receive = Integer.Parse(strNewLine(0))
        Me.NewLine_Transmit = Integer.Parse(strNewLine(1))

    End Sub

    ''' <summary>
    ''' Writes slots 0–104 as 105 lines, where a Nothing slot becomes an empty line; slot 105 is
    ''' never saved.
    ''' </summary>
    Private Sub DataFileWrite()
        Using sw As New System.IO.StreamWriter(datPath, False, System.Text.Encoding.GetEncoding("shift-jis"))
            Dim cnt As Integer
            For cnt = 0 To 104
                sw.WriteLine(dat(cnt))
            Next
        End Using
    End Sub


End Class
