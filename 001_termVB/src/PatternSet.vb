Public Class PatternSet

    '編集中の term.dat の写し(パターンnは 5n:名前, 5n+1:ポート設定, 5n+2:改行コード設定).
    Private work(104) As String
    Private current As Integer

    Protected Overrides Sub ShowSettings()
        Array.Copy(Form1.dat, work, work.Length)
        current = 0
        cmbPattern.Items.Clear()
        For n As Integer = 1 To 20
            cmbPattern.Items.Add(work(5 * n))
        Next
        cmbPattern.SelectedIndex = 0
    End Sub

    'パターンの切替え.
    Private Sub cmbPattern_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPattern.SelectedIndexChanged
        KeepPattern()
        ' List index i is pattern i+1; for example, index 19 reads work(100), work(101) and
        ' work(102).
        current = cmbPattern.SelectedIndex + 1
        txtName.Text = work(5 * current)
        SetLines(work(5 * current + 1), work(5 * current + 2))
    End Sub

    '表示中のパターンを写しに戻す.
    Private Sub KeepPattern()
        If current = 0 Then
            Exit Sub
        End If
        work(5 * current) = txtName.Text
        work(5 * current + 1) = PortLine()
        work(5 * current + 2) = NewLineLine()
    End Sub

    Protected Overrides Sub StoreSettings()
        KeepPattern()
        Array.Copy(work, 5, Form1.dat, 5, 100)
    End Sub

End Class
