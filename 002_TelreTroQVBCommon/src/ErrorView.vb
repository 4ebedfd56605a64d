''' <summary>
''' Modal error dialog: ShowMe passes the title, window icon, caption and body text to Setup, which
''' fills the controls and beeps, then blocks in ShowDialog until the user closes it.
''' </summary>
Public Class ErrorView

    Friend Sub ShowMe(ByVal title As String, ByVal caption As String, ByVal text As String, ByVal titleBarIcon As System.Drawing.Icon)
        Setup(title, caption, text, titleBarIcon)
        Me.ShowDialog()
    End Sub

    Private Sub Setup(ByVal title As String, ByVal caption As String, ByVal text As String, ByVal titleBarIcon As System.Drawing.Icon)
        Me.Text = title
        Me.Icon = titleBarIcon
        Me.lblCaption.Text = caption
        Me.txtView.Text = text

        Beep()
    End Sub

End Class
