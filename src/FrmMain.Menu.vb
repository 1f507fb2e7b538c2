' Shuts down the whole application when the main form's exit menu item is clicked.
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    Private Sub ExitClick(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub
End Class
