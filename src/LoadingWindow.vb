' Form that sets its window icon when loaded and ends the whole application when NahButton is
' clicked.
Namespace DeltaLauncher
Public Class LoadingWindow

    Private Sub LoadingWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.DeltaIcon
    End Sub

    Private Sub NahButton_Click(sender As Object, e As EventArgs) Handles NahButton.Click
        Application.Exit()
    End Sub
End Class
End Namespace
