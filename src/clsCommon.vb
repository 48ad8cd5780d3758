' Shared WinForms helpers: one lays out a bound DataGridView by column position, and three show
' folder, save and open dialogs that return the chosen path or an empty string. The save and open
' dialogs both filter on FileExtension, so changing that field changes both.
Imports System.Windows.Forms
Public Class clsCommon

    Public Shared FileExtension As String = "SQLBackup"

    Public Shared Sub Format_Grid(ByRef dg As DataGridView)
        ' Unbound grids are left as they are. Columns are styled by index, so the data source's
        ' column order decides width and editability, and names matter only at indexes 2 and 5.
        If Not IsNothing(dg.DataSource) Then
            For i As Integer = 0 To dg.Columns.Count - 1
                If i = 0 Then
                    dg.Columns(0).Width = 200
                    dg.Columns(0).ReadOnly = True
                End If
                If i = 1 Then
                    dg.Columns(1).Width = 80
                    dg.Columns(1).ReadOnly = False
                End If
                If i = 2 Then
                    dg.Columns(2).Width = 150
                    dg.Columns(2).ReadOnly = False
                    If dg.Columns(2).Name = "ScriptSQL" Then dg.Columns(2).Visible = False
                    If dg.Columns(2).Name = "Status" Then dg.Columns(2).ReadOnly = True
                End If
                If i = 3 Then
                    dg.Columns(3).Width = 200
                    dg.Columns(3).ReadOnly = False
                End If
                If i = 4 Then
                    dg.Columns(4).Width = 200
                    dg.Columns(4).ReadOnly = False
                    ' Column 4 is left editable but hidden.
                    dg.Columns(4).Visible = False
                End If
                If i = 5 Then
                    dg.Columns(5).Width = 200
                    If dg.Columns(5).Name = "Status" Then dg.Columns(5).ReadOnly = True
                End If
            Next
            dg.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Users can edit cells but cannot add, delete or resize rows.
            dg.AllowUserToAddRows = False
            dg.AllowUserToDeleteRows = False
            dg.AllowUserToResizeRows = False
        End If
    End Sub

    Public Shared Function AskDirectory() As String
        Dim fwd As New FolderBrowserDialog
        If fwd.ShowDialog() = DialogResult.OK Then
            Return fwd.SelectedPath
        End If
        ' Cancelling or closing the dialog returns "", so callers must check for an empty result.
        Return ""
    End Function

    Public Shared Function AskSaveAsFile() As String
        Dim fsa As New SaveFileDialog
        ' With FileExtension "SQLBackup" the pattern becomes "*.SQLBackup".
        fsa.Filter = "SQLBackup Files | *." & FileExtension
        If fsa.ShowDialog = DialogResult.OK Then
            Return fsa.FileName
        End If
        Return ""
    End Function

    Public Shared Function AskOpenFile() As String
        Dim fof As New OpenFileDialog
        fof.Filter = "SQLBackup Files | *." & FileExtension
        If fof.ShowDialog = DialogResult.OK Then
            Return fof.FileName
        End If
        Return ""
    End Function

End Class
