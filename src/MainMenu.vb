''' <summary>
''' Main menu form; its About button shows frmAbout as a modal dialog.
''' </summary>
Public Class MainMenu

    Private Sub cmdAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbout.Click
        My.Forms.frmAbout.ShowDialog()
    End Sub
End Class
