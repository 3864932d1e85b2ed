' A serial terminal form. On load it fills a table of default settings and overlays it with the
' lines of term.dat. It then parses the first two lines into the Com and newline/encoding fields
' and shows the saved term.log in TextBox2. FileConnect turns those fields into SerialPort1
' settings and opens the port; after that, received lines are appended to TextBox2 and Send_Button
' writes TextBox1 with the chosen line ending. The disabled state of the Connect menu item is the
' connected flag shared by connect, disconnect and send. The log is written back on closing, and
' the table is written back when the settings or pattern dialog returns OK.
Imports System.IO
Imports System.IO.Ports

Public Class Form1
    ''' <summary>
    ''' Holds a list position, not a port number: -1 means no port is set and 0 means COM1. The
    ''' other Com fields are also list positions, which FileConnect translates into SerialPort
    ''' values.
    ''' </summary>
    Public ComPort As Integer
    Public ComSpeed As Integer
    Public ComDataLength As Integer
    Public ComStopBit As Integer
    Public ComParity As Integer
    Public ComXParameter As Integer
    ''' <summary>
    ''' Receive and transmit line-ending and encoding choices, parsed by ComSet from the second
    ''' settings line.
    ''' </summary>
    Public NewLine_Receive As Integer
    Public NewLine_Transmit As Integer
    Public Kanji_Receive As Integer
    Public Kanji_Transmit As Integer

    ''' <summary>
    ''' Built from the executable's directory, so the settings file sits beside the program.
    ''' </summary>
    Private datPath As String = My.Application.Info.DirectoryPath + "\term.dat"

    ''' <summary>
    ''' A table of 106 strings. Slots 0 and 1 hold the active settings. Pattern k (1 to 20) keeps
    ''' its name at 5k, its port line at 5k+1 and its newline/encoding line at 5k+2. Only slots 0 to
    ''' 104 are read from or written to term.dat.
    ''' </summary>
    Public dat(105) As String

    Private logPath As String = My.Application.Info.DirectoryPath + "\term.log"
    Private helpFileName As String = "term.html"

    ' ロードされた時のイベント処理
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' 定数パターンの設定
        dat(0) = "-1,6,1,0,0,0"
        ' ComSet reads these defaults as no port (-1), speed index 6 = 9600 baud, data index 1 = 8
        ' bits, one stop bit, no parity and no handshake. The second line, "1,1,0,0", gives CR+LF
        ' for receive and send and Shift-JIS both ways.
        dat(1) = "1,1,0,0"
        ' Every pattern repeats the same defaults, so a term.dat shorter than 105 lines leaves the
        ' later patterns at these values.
        dat(5) = "パターン1"
        dat(6) = "-1,6,1,0,0,0"
        dat(7) = "1,1,0,0"
        dat(10) = "パターン2"
        dat(11) = "-1,6,1,0,0,0"
        dat(12) = "1,1,0,0"
        dat(15) = "パターン3"
        dat(16) = "-1,6,1,0,0,0"
        dat(17) = "1,1,0,0"
        dat(20) = "パターン4"
        dat(21) = "-1,6,1,0,0,0"
        dat(22) = "1,1,0,0"
        dat(25) = "パターン5"
        dat(26) = "-1,6,1,0,0,0"
        dat(27) = "1,1,0,0"
        dat(30) = "パターン6"
        dat(31) = "-1,6,1,0,0,0"
        dat(32) = "1,1,0,0"
        dat(35) = "パターン7"
        dat(36) = "-1,6,1,0,0,0"
        dat(37) = "1,1,0,0"
        dat(40) = "パターン8"
        dat(41) = "-1,6,1,0,0,0"
        dat(42) = "1,1,0,0"
        dat(45) = "パターン9"
        dat(46) = "-1,6,1,0,0,0"
        dat(47) = "1,1,0,0"
        dat(50) = "パターン10"
        dat(51) = "-1,6,1,0,0,0"
        dat(52) = "1,1,0,0"
        dat(55) = "パターン11"
        dat(56) = "-1,6,1,0,0,0"
        dat(57) = "1,1,0,0"
        dat(60) = "パターン12"
        dat(61) = "-1,6,1,0,0,0"
        dat(62) = "1,1,0,0"
        dat(65) = "パターン13"
        dat(66) = "-1,6,1,0,0,0"
        dat(67) = "1,1,0,0"
        dat(70) = "パターン14"
        dat(71) = "-1,6,1,0,0,0"
        dat(72) = "1,1,0,0"
        dat(75) = "パターン15"
        dat(76) = "-1,6,1,0,0,0"
        dat(77) = "1,1,0,0"
        dat(80) = "パターン16"
        dat(81) = "-1,6,1,0,0,0"
        dat(82) = "1,1,0,0"
        dat(85) = "パターン17"
        dat(86) = "-1,6,1,0,0,0"
        dat(87) = "1,1,0,0"
        dat(90) = "パターン18"
        dat(91) = "-1,6,1,0,0,0"
        dat(92) = "1,1,0,0"
        dat(95) = "パターン19"
        dat(96) = "-1,6,1,0,0,0"
        dat(97) = "1,1,0,0"
        dat(100) = "パターン20"
        dat(101) = "-1,6,1,0,0,0"
        dat(102) = "1,1,0,0"


        ' DATAファイルの存在を確認する
        Try
            ' OpenOrCreate makes an empty term.dat when none exists, so the reader below does not
            ' fail on a missing file; an empty file leaves every default in place.
            Dim fs As New FileStream(datPath, FileMode.OpenOrCreate)
            fs.Close()
        Catch ex As Exception
            MessageBox.Show("DATAファイルが作成できません。", "注意", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Detaching the closing handler keeps FileExit from writing the log while the form
            ' closes after this failure.
            RemoveHandler Me.FormClosing, AddressOf Form1_FormClosing
            Me.Close()
            Exit Sub
        End Try

        ' DATAファイルの読込み
        Using sr As New StreamReader(datPath, System.Text.Encoding.GetEncoding("shift-jis"))
            Dim line As String
            Dim i As Integer = 0
            ' Line i of the file replaces dat(i) in order, and a blank line replaces it with an
            ' empty string. The Do body runs once even on an empty file, where ReadLine returns
            ' Nothing and nothing changes. The loop stops at end of file or after 105 lines, the
            ' count DataFileWrite produces.
            Do
                line = sr.ReadLine

                If Not line Is Nothing Then
                    dat(i) = ""
                    dat(i) = line
                    i = i + 1
                End If
            Loop Until sr.Peek = -1 Or i = 105
        End Using

        ' 通信設定の展開
        ComSet(dat(0), dat(1))

        ' LOGファイルの存在を確認する
        Try
            Dim fs As New FileStream(logPath, FileMode.OpenOrCreate)
            fs.Close()
        Catch ex As Exception
            MessageBox.Show("ログファイルが作成できません。", "注意", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            RemoveHandler Me.FormClosing, AddressOf Form1_FormClosing
            Me.Close()
            Exit Sub
        End Try

        ' LOGファイルの読込み
        Dim kanji As String
        ' Kanji_Receive 1 selects the .NET "Unicode" encoding (UTF-16 little-endian); 0 and any
        ' other value select Shift-JIS. FileExit uses the same mapping when it writes the log
        ' back.
        Select Case Kanji_Receive
            Case 0
                kanji = "shift-jis"
            Case 1
                kanji = "Unicode"
            Case Else
                kanji = "shift-jis"
        End Select
        Using sr As New StreamReader(logPath, System.Text.Encoding.GetEncoding(kanji))
            ' The whole saved log becomes the terminal's starting text, so each session continues
            ' after the previous one.
            TextBox2.Text = sr.ReadToEnd
        End Using


    End Sub

    ' mnuFile_Connect_Click
    Private Sub mnuFileConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileConnect.Click
        FileConnect()
    End Sub

    ' mnuFile_DisConnect_Click
    Private Sub mnuFileDisConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileDisConnect.Click
        FileDisConnect()
    End Sub
    ' mnuFile_New_Click
    Private Sub mnuFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileNew.Click
        FileNew()
    End Sub

    ' mnuFile_Exit_Click
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        ' FileExit saves the log before Close. Close then raises FormClosing, whose handler calls
        ' FileExit again with the same text.
        FileExit()
        ' このフォームを閉じ、アプリケーションを終了する
        Me.Close()
    End Sub

    ' mnuTool_Set_Click
    Private Sub mnuToolSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolSet.Click
        ToolSet()
    End Sub

    ' mnuTool_Pattern_Click
    Private Sub mnuToolPattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolPattern.Click
        ToolPattern()
    End Sub

    ' mnuHelp_Index_Click
    Private Sub mnuHelpIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpIndex.Click
        HelpIndex()
    End Sub

    ' mnuHelp_About_Click
    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        HelpAbout()
    End Sub


    ' 閉じる前のイベント処理
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs for every close, including the window's close button, so the log is saved however
        ' the form closes, unless Form1_Load has detached this handler.
        FileExit()
    End Sub


    ' FileConnectサブルーチン
    Private Sub FileConnect()

        ' 通信設定の確認
        If ComPort = -1 Then
            MessageBox.Show( _
                "COMポートを設定してください。", _
                "接続", _
                MessageBoxButtons.OK)
            Exit Sub
        End If

        ' ComPort は一覧の位置(0 が COM1)
        Select Case ComPort + 1
            Case 1
                SerialPort1.PortName = "COM1"
            Case 2
                SerialPort1.PortName = "COM2"
            Case 3
                SerialPort1.PortName = "COM3"
            Case 4
                SerialPort1.PortName = "COM4"
            Case 5
                SerialPort1.PortName = "COM5"
            Case 6
                SerialPort1.PortName = "COM6"
            Case 7
                SerialPort1.PortName = "COM7"
            Case 8
                SerialPort1.PortName = "COM8"
            Case 9
                SerialPort1.PortName = "COM9"
            Case 10
                SerialPort1.PortName = "COM10"
            Case 11
                SerialPort1.PortName = "COM11"
            Case 12
                SerialPort1.PortName = "COM12"
            Case 13
                SerialPort1.PortName = "COM13"
            Case 14
                SerialPort1.PortName = "COM14"
            Case 15
                SerialPort1.PortName = "COM15"
            Case 16
                SerialPort1.PortName = "COM16"
            Case 17
                SerialPort1.PortName = "COM17"
            Case 18
                SerialPort1.PortName = "COM18"
            Case 19
                SerialPort1.PortName = "COM19"
            Case 20
                SerialPort1.PortName = "COM20"
        End Select

        ' Index 0 is 110 baud and 13 is 921600. This Case Else, like the Case Else branches below,
        ' leaves the port's current value unchanged.
        Select Case ComSpeed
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
            Case Else
        End Select

        Select Case ComDataLength
            Case 0
                SerialPort1.DataBits = 7
            Case 1
                SerialPort1.DataBits = 8
            Case Else
        End Select

        Select Case ComStopBit
            Case 0
                SerialPort1.StopBits = StopBits.One
            Case 1
                SerialPort1.StopBits = StopBits.Two
            Case Else
        End Select

        Select Case ComParity
            Case 0
                SerialPort1.Parity = Parity.None
            Case 1
                SerialPort1.Parity = Parity.Even
            Case 2
                SerialPort1.Parity = Parity.Odd
            Case Else
        End Select

        ' Index 2 selects RTS/CTS hardware flow control.
        Select Case ComXParameter
            Case 0
                SerialPort1.Handshake = Handshake.None
            Case 1
                SerialPort1.Handshake = Handshake.XOnXOff
            Case 2
                SerialPort1.Handshake = Handshake.RequestToSend
            Case Else
        End Select

        ' 現在の設定で通信開始
        Err.Clear()

        Try
            SerialPort1.Open()

            ' Drops bytes that arrived before the terminal was ready. It sits inside the Try
            ' because it throws if the port is not open.
            SerialPort1.DiscardInBuffer()
        Catch ex As Exception
            ' Puts the component back in a closed state so that Connect can be tried again.
            SerialPort1.Close()
            MessageBox.Show( _
                    "COMポートがオープンできません。", _
                    "注意", _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Warning)
            Exit Sub
        End Try

        ' 強制的にモデムモードにする
        SerialPort1.Write("MD" + Chr(13) + Chr(10))
        ' A disabled Connect item marks the port as connected. Send_Button_Click refuses to send
        ' while the item is enabled, and FileDisConnect enables it again.
        mnuFileConnect.Enabled = False

    End Sub

    ' FileDisConnectサブルーチン
    Private Sub FileDisConnect()

        ' Stopping Timer1 before Close keeps its Tick from calling ReadLine on the port being
        ' closed.
        Timer1.Enabled = False

        SerialPort1.Close()
        mnuFileConnect.Enabled = True

    End Sub

    ' FileReceive サブルーチン
    Private Sub SerialPort1_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        Dim sbuffer As String
        Dim snewline As String
        ' DataReceived runs on a SerialPort worker thread, so text reaches TextBox2 on the UI
        ' thread through BeginInvoke with this delegate. BeginInvoke returns at once, so reading
        ' continues while the UI catches up.
        Dim append As New Action(Of String)(Sub(s) TextBox2.Text = TextBox2.Text + s)

        Select Case NewLine_Receive
            Case 0 : snewline = Chr(13)
            Case 1 : snewline = Chr(13) + Chr(10)
            Case Else : snewline = Chr(13) + Chr(10)
        End Select

        ' Any exception, such as the port closing during a read, ends the loop without a message.
        ' Text already queued through BeginInvoke still reaches TextBox2.
        Try
            ' ReadLine waits for the port's NewLine, which the designer leaves at its default line
            ' feed, and returns the text without it, so the line feed is put back. Every line
            ' already received is read in this event.
            Do
                sbuffer = SerialPort1.ReadLine

                If Not sbuffer Is Nothing Then
                    ' Each line is shown with one line feed added, whatever NewLine_Receive holds.
                    Select Case NewLine_Receive
                        Case 0 : Me.BeginInvoke(append, sbuffer + Chr(10))
                        Case 1 : Me.BeginInvoke(append, sbuffer + Chr(10))
                        Case Else : Me.BeginInvoke(append, sbuffer + Chr(10))
                    End Select
                End If
            Loop While SerialPort1.BytesToRead > 0

        Catch ex As Exception
        End Try

    End Sub

    ' FileReceiveCR サブルーチン 
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Runs on the UI thread, so it writes TextBox2 directly. It reads at most one line and
        ' then turns Timer1 off, so each start of the timer yields a single read.
        Dim sbuffer As String
        Dim snewline As String

        Select Case NewLine_Receive
            Case 0 : snewline = Chr(13)
            Case 1 : snewline = Chr(13) + Chr(10)
            Case Else : snewline = Chr(13) + Chr(10)
        End Select

        Try
            ' ReadLine blocks the UI thread until a full line arrives or the read fails. A failure
            ' is swallowed, and the timer is still stopped below.
            sbuffer = SerialPort1.ReadLine

            If Not sbuffer Is Nothing Then
                Select Case NewLine_Receive
                    Case 0 : TextBox2.Text = TextBox2.Text + sbuffer + Chr(10)
                    Case 1 : TextBox2.Text = TextBox2.Text + sbuffer + Chr(10)
                    Case Else : TextBox2.Text = TextBox2.Text + sbuffer + Chr(10)
                End Select
            End If

        Catch ex As Exception
        End Try

        ' Timer1を停止
        Timer1.Enabled = False

    End Sub


    ' Send_Buttonクリック
    Private Sub Send_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Send_Button.Click

        ' 未接続時にはTEXT送信しない
        If mnuFileConnect.Enabled = True Then Exit Sub

        ' Send Data ( 1line - NewLine_Transmit )
        Try
            ' Setting 0 ends the text with CR alone; 1 and any other value end it with CR+LF. The
            ' port's NewLine setting plays no part, because Write is used instead of WriteLine.
            Select Case NewLine_Transmit
                Case 0 : SerialPort1.Write(TextBox1.Text + Chr(13))
                Case 1 : SerialPort1.Write(TextBox1.Text + Chr(13) + Chr(10))
                Case Else : SerialPort1.Write(TextBox1.Text + Chr(13) + Chr(10))
            End Select

        Catch ex As Exception
            ' Reached when Write throws; the Connect menu still shows the port as connected
            ' afterwards.
            MessageBox.Show("送信できません。", "注意", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    ' ファイル、新規ログ
    Private Sub FileNew()

        Dim msg As DialogResult

        ' An empty log is left alone without asking. Otherwise it is cleared only on Yes, and
        ' term.log itself changes only when FileExit next writes it.
        If TextBox2.Text <> "" Then
            msg = MessageBox.Show( _
                    "ログを消去します。よろしいですか?", _
                    "新規ログ", _
                    MessageBoxButtons.YesNo)
            If msg <> DialogResult.Yes Then Exit Sub
            TextBox2.Text = ""
        End If

    End Sub


    ' ファイル、終了
    Private Sub FileExit()
        Dim kanji As String

        ' LOGファイルの書込み
        Select Case Kanji_Receive
            Case 0
                kanji = "shift-jis"
            Case 1
                kanji = "Unicode"
            Case Else
                kanji = "shift-jis"
        End Select
        ' Append False truncates term.log, so the file holds just the current TextBox2 text in the
        ' Kanji_Receive encoding.
        Using sw As New StreamWriter(logPath, False, System.Text.Encoding.GetEncoding(kanji))
            sw.Write(TextBox2.Text)
        End Using

    End Sub

    ' ツール、設定
    Private Sub ToolSet()

        ' サブフォームの表示
        TermSet.ShowDialog()

        ' サブフォームの戻り値がOKなら更新する
        ' (ダイアログボックスで起動したときのみ有効)
        If TermSet.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The table goes to term.dat only on OK, so Cancel leaves the file as it was.
            DataFileWrite()
        End If

    End Sub

    ' ツール、パターン設定
    Private Sub ToolPattern()

        ' サブフォームの表示
        PatternSet.ShowDialog()

        ' サブフォームの戻り値がOKなら更新する
        ' (ダイアログボックスで起動したときのみ有効)
        If PatternSet.DialogResult = Windows.Forms.DialogResult.OK Then
            ' ToolSet and ToolPattern are the two callers of DataFileWrite, so pattern changes
            ' reach term.dat only through a confirmed dialog.
            DataFileWrite()
        End If

    End Sub

    ' ヘルプ、目次
    Private Sub HelpIndex()

        Try
            ' Any exception from ShowHelp is reported as a missing help file.
            Help.ShowHelp(Me, helpFileName)
        Catch ex As Exception
            MessageBox.Show("ヘルプファイルが見つかりません")
        End Try

    End Sub

    ' ヘルプ、バージョン情報
    Private Sub HelpAbout()
        ' A new About form is created on each call and shown modally, so it keeps nothing between
        ' openings.
        Dim frmAbout As New About
        frmAbout.ShowDialog()
    End Sub

    ''' <summary>
    ''' Parses the active settings pair. line1 gives port, speed, data length, stop bits, parity and
    ''' handshake, in that order. line2 gives receive newline, transmit newline, receive encoding
    ''' and transmit encoding. With "-1,6,1,0,0,0", ComPort becomes -1 and ComSpeed becomes 6.
    ''' </summary>
    Private Sub ComSet(ByVal line1 As String, ByVal line2 As String)
        Dim delimChars As Char()
        Dim com1 As String()
        com1 = Nothing

        ' com1.dat
        delimChars = ",".ToCharArray
        ' Split is limited to six fields, so extra commas stay in the last field and make its
        ' Parse throw. Fewer than six fields or a non-number also throws, and nothing here catches
        ' it. For example, "1,6,1,0,0,0,9" leaves "0,9" in com1(5). The split of line2 below behaves
        ' the same way with four fields.
        com1 = line1.Split(delimChars, 6)

        ComPort = Integer.Parse(com1(0))
        ComSpeed = Integer.Parse(com1(1))
        ComDataLength = Integer.Parse(com1(2))
        ComStopBit = Integer.Parse(com1(3))
        ComParity = Integer.Parse(com1(4))
        ComXParameter = Integer.Parse(com1(5))

        ' com2.dat
        Dim com2 As String()
        com2 = Nothing
        com2 = line2.Split(delimChars, 4)

        NewLine_Receive = Integer.Parse(com2(0))
        NewLine_Transmit = Integer.Parse(com2(1))
        Kanji_Receive = Integer.Parse(com2(2))
        Kanji_Transmit = Integer.Parse(com2(3))
    End Sub

    ' DATAファイルの書込み
    Private Sub DataFileWrite()
        Dim i As Integer
        Using sw As New StreamWriter(datPath, False, System.Text.Encoding.GetEncoding("shift-jis"))
            ' Writes slots 0 to 104, the 105 lines that Form1_Load reads back; dat(105) is neither
            ' written nor read. A slot never assigned is Nothing and is written as a blank line,
            ' which the next load reads as an empty string.
            For i = 0 To 104
                sw.WriteLine(dat(i))
            Next
        End Using
    End Sub

End Class
