''' <summary>
''' Sets the window caption and version label from the application's title and version when the form
''' loads.
''' </summary>
Public Class About

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.Title & " のバージョン情報"
        lblVersion.Text = My.Application.Info.Title & " バージョン " & My.Application.Info.Version.ToString()
    End Sub

End Class
