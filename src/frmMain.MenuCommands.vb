Partial Public Class frmMain

    Private Sub ExitProgram(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        Me.Close()
    End Sub

    Private Sub ShowAbout(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Dim about As New AboutForm
        ' ShowDialog is modal, so the main form stays blocked until the about box closes.
        about.ShowDialog()
    End Sub

    Private Sub ShowSecureCode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        Dim secure As New frmSecureCode
        secure.curAppName = "Dranelix"
        secure.frmNumber = "71219"
        secure.ShowDialog()
    End Sub

    Private Sub ShowOptions(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem18.Click
        Dim options As New frmOptions
        ' The dialog starts from the grid's current font.
        options.DataGridFont = DataGrid1.Font
        ' Only OK copies the chosen font back to the grid; any other result leaves the grid's font
        ' unchanged.
        If options.ShowDialog() = Windows.Forms.DialogResult.OK Then
            DataGrid1.Font = options.DataGridFont
        End If
    End Sub

End Class
