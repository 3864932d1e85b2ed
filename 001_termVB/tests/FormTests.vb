<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'001 と 002 で同じ Form1 の仕事のテスト(002 も同じファイルを使う).
Public Class FormTests

    ''' <summary>
    ''' Used to compare term.log contents as Shift JIS bytes or text.
    ''' </summary>
    Private Shared ReadOnly SJis As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift-jis")

    '起動: term.dat の設定を適用し term.log を履歴に表示する. 無ければ両方を作り、初期値を使う.
    <Fact>
    Public Sub StartAppliesDataFileAndShowsLog()
        Ui.Run(Sub()
                   ' The port line must reach the six port fields unchanged, and the log text must
                   ' appear exactly as written in the history box.
                   Dim f As Form1 = Ui.Start("2,10,0,1,2,1" & vbCrLf & Part.NewLines, "前回の履歴" & vbCrLf)
                   Assert.Equal(New Integer() {2, 10, 0, 1, 2, 1}, New Integer() {f.ComPort, f.ComSpeed, f.ComDataLength, f.ComStopBit, f.ComParity, f.ComXParameter})
                   Assert.Equal("前回の履歴" & vbCrLf, f.TextBox2.Text)

                   ' With both files gone, start-up must create them and fall back to the
                   ' defaults, where port -1 means no port is selected.
                   File.Delete(Path.Combine(Ui.Folder(), "term.dat"))
                   File.Delete(Path.Combine(Ui.Folder(), "term.log"))
                   f = Ui.Start(Nothing, Nothing)
                   Assert.Equal(New Integer() {-1, 6, 1, 0, 0, 0}, New Integer() {f.ComPort, f.ComSpeed, f.ComDataLength, f.ComStopBit, f.ComParity, f.ComXParameter})
                   Assert.True(File.Exists(Path.Combine(Ui.Folder(), "term.dat")))
                   Assert.Equal("", File.ReadAllText(Path.Combine(Ui.Folder(), "term.log")))

                   'どちらかが作れない(ここでは同じ名前のフォルダーがある)なら、知らせて閉じ、term.log は書かない.
                   Dim refused As Action(Of String, String, String) = Sub(name, dat, log)
                                                                          Dim folder As String = Path.Combine(Ui.Folder(), name)
                                                                          ' Removes the file first so a directory can be
                                                                          ' created under its name.
                                                                          File.Delete(folder)
                                                                          Directory.CreateDirectory(folder)
                                                                          Try
                                                                              ' The message box is closed through Answer, so its
                                                                              ' caption must be 注意 and the form must already be
                                                                              ' disposed.
                                                                              Assert.Equal("注意", Ui.Answer(Sub() f = Ui.Start(dat, log), Sub(d) d.Close()).Text)
                                                                              Assert.True(f.IsDisposed)
                                                                          Finally
                                                                              Directory.Delete(folder)
                                                                          End Try
                                                                      End Sub
                   ' term.dat is blocked while term.log holds text; the log keeping its old
                   ' contents shows that nothing was written to it.
                   refused("term.dat", Nothing, "前回の履歴")
                   Assert.Equal("前回の履歴", File.ReadAllText(Path.Combine(Ui.Folder(), "term.log"), SJis))
                   ' term.dat is written here so that only the log fails.
                   refused("term.log", Part.Defaults, Nothing)
               End Sub)
    End Sub

    'ファイル > 新規ログ: 確認して消す. 空なら何も聞かない.
    <Fact>
    Public Sub NewLogAsksBeforeClearing()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.Start(Part.Defaults, "")
                   ' With an empty history no confirmation opens, so Answer returns Nothing.
                   Assert.Null(Ui.Answer(AddressOf f.mnuFileNew.PerformClick, Sub(d) d.Close()))

                   f.TextBox2.Text = "履歴"
                   ' Answering No must keep the history; the Yes answer below must clear it.
                   Dim asked As Form = Ui.Answer(AddressOf f.mnuFileNew.PerformClick, Sub(d) d.DialogResult = DialogResult.No)
                   Assert.Equal("新規ログ", asked.Text)
                   Assert.Equal("履歴", f.TextBox2.Text)
                   Ui.Answer(AddressOf f.mnuFileNew.PerformClick, Sub(d) d.DialogResult = DialogResult.Yes)
                   Assert.Equal("", f.TextBox2.Text)
               End Sub)
    End Sub

    'ファイル > 終了: 履歴を term.log に Shift JIS で書き、次の起動で表示する.
    <Fact>
    Public Sub ExitSavesLogForNextStart()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.Start(Part.Defaults, "")
                   f.TextBox2.Text = "受信した行" & vbCrLf
                   ' Exit must dispose the form and save exactly the Shift JIS bytes of the
                   ' history.
                   f.mnuFileExit.PerformClick()
                   Assert.True(f.IsDisposed)
                   Assert.Equal(SJis.GetBytes("受信した行" & vbCrLf), File.ReadAllBytes(Path.Combine(Ui.Folder(), "term.log")))
                   ' A start that writes no files must show the saved log again.
                   Assert.Equal("受信した行" & vbCrLf, Ui.Start(Nothing, Nothing).TextBox2.Text)
               End Sub)
    End Sub

    'ツール > 設定 のキャンセル: 何も変えない.
    <Fact>
    Public Sub SettingsCancelChangesNothing()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.Start(Part.Defaults, "")
                   Dim before() As String = Ui.ReadDat()
                   Ui.Answer(AddressOf f.mnuToolSet.PerformClick, Sub(d)
                                                                    ' The box is changed and then cancelled; neither
                                                                    ' Form1's field nor term.dat may change.
                                                                    CType(d, TermSet).cmbComPort.SelectedIndex = 4
                                                                    CType(d, TermSet).Cancel_Button.PerformClick()
                                                                End Sub)
                   Assert.Equal(-1, f.ComPort)
                   Assert.Equal(before, Ui.ReadDat())
                   Ui.Answer(AddressOf f.mnuToolPattern.PerformClick, Sub(d)
                                                                        CType(d, PatternSet).txtName.Text = "変更"
                                                                        CType(d, PatternSet).Cancel_Button.PerformClick()
                                                                    End Sub)
                   ' Pattern 1's name must stay パターン1 although the name box was edited before
                   ' cancelling.
                   Assert.Equal("パターン1", f.dat(5))
                   Assert.Equal(before, Ui.ReadDat())
               End Sub)
    End Sub

    'ヘルプ > バージョン情報.
    <Fact>
    Public Sub AboutShowsVersion()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.Start(Part.Defaults, "")
                   Dim text As String = Nothing
                   Ui.Answer(AddressOf f.mnuHelpAbout.PerformClick, Sub(d)
                                                                      text = CType(d, About).lblVersion.Text
                                                                      d.Close()
                                                                  End Sub)
                   ' Only checks that the version string appears somewhere in the label.
                   Assert.Contains(term_VB.My.MyProject.Application.Info.Version.ToString(), text)
               End Sub)
    End Sub

    'ヘルプ > 目次: MONO_HELP_VIEWER のプログラムに term.html を渡す(実行ファイルの場所から起動したとき).
    <Fact>
    Public Sub HelpOpensTermHtml()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.Start(Part.Defaults, "")
                   Dim record As String = Path.Combine(Ui.Folder(), "help.txt")
                   Dim viewer As String = Path.Combine(Ui.Folder(), "viewer.sh")
                   File.Delete(record)
                   ' A shell script that writes its first argument to help.txt becomes
                   ' MONO_HELP_VIEWER, so the test can see which file Help opened.
                   File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & record & """" & vbLf)
                   Process.Start("chmod", "+x """ & viewer & """").WaitForExit()
                   Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
                   ' Help is opened from the executable's folder, so the current directory is set
                   ' there first.
                   Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
                   f.mnuHelpIndex.PerformClick()
                   ' The viewer runs in its own process; this polls up to 100 × 50 ms for a
                   ' non-empty record.
                   For i As Integer = 1 To 100
                       If File.Exists(record) AndAlso File.ReadAllText(record) <> "" Then
                           Exit For
                       End If
                       Threading.Thread.Sleep(50)
                   Next
                   Dim shown As String = File.ReadAllText(record).Trim()
                   ' The recorded path must name term.html and point to an existing file.
                   Assert.Equal("term.html", Path.GetFileName(shown))
                   Assert.True(File.Exists(shown))
               End Sub)
    End Sub

End Class
