' テストの共通部品(001 と 002 で共用). 画面の操作はすべて一つのスレッドで行う.
Public Module Ui
    ''' <summary>
    ''' Actions queued here run one at a time on the single STA thread started by the module
    ''' constructor.
    ''' </summary>
    Private ReadOnly work As New System.Collections.Concurrent.BlockingCollection(Of Action)
    ''' <summary>
    ''' The latest Answer timer, kept so the next call can dispose it.
    ''' </summary>
    Private pending As System.Windows.Forms.Timer

    ''' <summary>
    ''' The background STA thread lives as long as the process and runs queued actions in order, so
    ''' every form is created and used on that one thread.
    ''' </summary>
    Sub New()
        Dim t As New Thread(Sub()
                                For Each a As Action In work.GetConsumingEnumerable()
                                    a()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
    End Sub

    'テスト本体を画面のスレッドで実行する.
    Public Sub Run(ByVal body As Action)
        ' Set on the UI thread and read here only after done is signalled.
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim()
            work.Add(Sub()
                         '答えのないダイアログで止まらないよう、10 秒後に閉じて失敗にする.
                         Dim stuck As String = Nothing
                         ' The timer ticks only while body pumps messages, as inside a modal
                         ' ShowDialog. After 10 s it closes every modal form and records the last
                         ' caption.
                         Dim watchdog As New System.Windows.Forms.Timer() With {.Interval = 10000}
                         AddHandler watchdog.Tick, Sub()
                                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToArray()
                                                           stuck = f.Text
                                                           f.Close()
                                                       Next
                                                   End Sub
                         watchdog.Start()
                         '画面の処理が飲み込んだ例外も失敗にする.
                         Dim swallowed As ThreadExceptionEventHandler = Sub(sender, e) failure = e.Exception
                         AddHandler Application.ThreadException, swallowed
                         Try
                             body()
                         Catch ex As Exception
                             failure = ex
                         Finally
                             RemoveHandler Application.ThreadException, swallowed
                             watchdog.Dispose()
                             If stuck IsNot Nothing Then
                                 ' The stuck dialog becomes the failure, with any earlier
                                 ' exception kept as its inner exception.
                                 failure = New Exception("ダイアログが開いたまま: " & stuck, failure)
                             End If
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then
            ' Rethrown on the test's thread with the original stack trace.
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        End If
    End Sub

    'プログラムの置き場所(term.dat, term.log, COMn).
    Public Function Folder() As String
        Return term_VB.My.MyProject.Application.Info.DirectoryPath
    End Function

    'term.dat と term.log を書いて(Nothing ならそのまま) Form1 を開く. args は起動時の引数.
    Public Function Start(ByVal dat As String, ByVal log As String, ByVal ParamArray args() As String) As Form1
        ' Clearing the My.Forms defaults makes the next access create new instances, so each Start
        ' gets fresh forms.
        With term_VB.My.MyProject.Forms
            .Form1 = Nothing
            .TermSet = Nothing
            .PatternSet = Nothing
        End With
        Write("term.dat", dat)
        Write("term.log", log)
        ' Replaces the non-public command-line collection that the My application object reads, so
        ' Form1 sees args as its start arguments; empty args means no arguments.
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .SetValue(term_VB.My.MyProject.Application, New ObjectModel.ReadOnlyCollection(Of String)(args))
        Dim f As Form1 = term_VB.My.MyProject.Forms.Form1
        f.Show()
        ' Processes messages queued by Show before returning.
        Application.DoEvents()
        Return f
    End Function

    Private Sub Write(ByVal name As String, ByVal text As String)
        ' Nothing leaves the existing file as it is, for starts that must read what the program
        ' wrote.
        If text IsNot Nothing Then
            File.WriteAllText(Path.Combine(Folder(), name), text, System.Text.Encoding.GetEncoding("shift-jis"))
        End If
    End Sub

    Public Function ReadDat() As String()
        Return File.ReadAllLines(Path.Combine(Folder(), "term.dat"), System.Text.Encoding.GetEncoding("shift-jis"))
    End Function

    '次に開くモーダルの画面(ダイアログ、メッセージボックス)を answer で操作する. 開かなければ Nothing を返す.
    Public Function Answer(ByVal click As Action, ByVal answerWith As Action(Of Form)) As Form
        Dim shown As Form = Nothing
        ' Only one timer is kept; the previous call's timer is discarded.
        If pending IsNot Nothing Then
            pending.Dispose()
        End If
        ' Polling works because a modal ShowDialog runs its own message loop on this thread, so
        ' Tick fires while click has not yet returned.
        pending = New System.Windows.Forms.Timer() With {.Interval = 50}
        AddHandler pending.Tick, Sub()
                                     For Each f As Form In Application.OpenForms
                                         ' The shown check answers only the first modal form
                                         ' found.
                                         If f.Modal AndAlso f.Visible AndAlso shown Is Nothing Then
                                             shown = f
                                             pending.Stop()
                                             answerWith(f)
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        pending.Start()
        click()
        ' If click returns without a modal form, about 100 ms of message processing lets a
        ' deferred dialog appear; after that the result is Nothing.
        For i As Integer = 1 To 5
            Application.DoEvents()
            Thread.Sleep(20)
        Next
        pending.Stop()
        Return shown
    End Function

    '相手側が書いた count バイトが届いてから、Windows のように別のスレッドで DataReceived を起こし(Mono は起こさない)、
    '終わるまで画面のメッセージを処理する. デバッガーの下のように、別のスレッドからの画面の操作は例外にする.
    Public Sub RaiseDataReceived(ByVal f As Form1, ByVal count As Integer)
        ' Waits up to 100 × 30 ms for count bytes, then carries on regardless.
        For i As Integer = 1 To 100
            If f.SerialPort1.BytesToRead >= count Then
                Exit For
            End If
            Thread.Sleep(30)
        Next
        ' Makes access to a control from another thread throw, so a handler that touches the form
        ' off the UI thread fails the test.
        Control.CheckForIllegalCrossThreadCalls = True
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' The event args constructor and OnDataReceived are non-public, so reflection builds the
        ' args and raises the event with SerialData.Chars.
        Dim e As Object = Activator.CreateInstance(GetType(SerialDataReceivedEventArgs), flags, Nothing, New Object() {SerialData.Chars}, Nothing)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    GetType(SerialPort).GetMethod("OnDataReceived", flags, Nothing, New Type() {GetType(SerialDataReceivedEventArgs)}, Nothing) _
                                        .Invoke(f.SerialPort1, New Object() {e})
                                Catch ex As Exception
                                    ' Reflection invoke wraps the handler's exception, so the
                                    ' wrapper is what gets thrown.
                                    failure = ex
                                End Try
                            End Sub)
        t.Start()
        ' Messages are pumped while waiting so Invoke calls from the handler to the UI thread can
        ' finish; waiting without pumping would block them both.
        Do
            Application.DoEvents()
        Loop Until t.Join(20)
        ' One more pass runs anything posted just before the thread ended.
        Application.DoEvents()
        If failure IsNot Nothing Then
            Throw failure
        End If
    End Sub

    'stubs/nullmodem.sh でつないだ相手側の機器.
    Public Class Peer
        Implements IDisposable
        Private ReadOnly socat As Process
        Public ReadOnly Port As SerialPort

        Public Sub New(ByVal name As String)
            Environment.CurrentDirectory = Folder()
            File.Delete(name)
            File.Delete(name & ".peer")
            ' nullmodem.sh is looked for in the folder of the library named by LD_PRELOAD.
            Dim script As String = Path.Combine(Path.GetDirectoryName(Environment.GetEnvironmentVariable("LD_PRELOAD")), "nullmodem.sh")
            socat = Process.Start(New ProcessStartInfo("bash", """" & script & """ " & name) With {.UseShellExecute = False})
            ' Waits up to 100 × 50 ms for the script to create both ends, name and name.peer.
            For i As Integer = 1 To 100
                If File.Exists(name & ".peer") AndAlso File.Exists(name) Then
                    Exit For
                End If
                Thread.Sleep(50)
            Next
            ' The test opens the .peer end, leaving name for the program.
            Port = New SerialPort(name & ".peer") With {.ReadTimeout = 3000}
            Port.Open()
        End Sub

        '受信したバイト列(来なければ時間切れまでに来た分).
        Public Function Received(ByVal count As Integer) As String
            ' Each byte becomes one character through Chr; on TimeoutException the text read so
            ' far is returned.
            Dim text As String = ""
            Try
                While text.Length < count
                    text &= Chr(Port.ReadByte())
                End While
            Catch ex As TimeoutException
            End Try
            Return text
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Closes the test's end before stopping the script.
            Port.Close()
            socat.Kill()
            socat.WaitForExit()
        End Sub
    End Class

End Module
