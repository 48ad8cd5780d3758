''' <summary>
''' Closes the dialog from its close button, and opens the linked web page in the default handler
''' when the link is clicked.
''' </summary>
Public Class frmAbout

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.icsharpcode.net")
    End Sub
End Class
