Partial Public Class frmMain

    Private Sub ConnectToDatabase(ByVal bTarget As Boolean, ByVal bRefresh As Boolean)
        ' issue 3
    End Sub

    Private Sub SetMode(ByVal bRefresh As Boolean, ByVal bTarget As Boolean)
        ' issue 4
    End Sub

    Private Sub ChildSeleccionados(ByVal bSelected As Boolean, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        ' issue 4
    End Sub

    Private Sub SetTreeExpansion(ByVal bExpand As Boolean, ByVal e As System.EventArgs)
        ' issue 4
    End Sub

    Private Sub HandleTreeMouse(ByVal sender As Object, ByVal bUp As Boolean, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' issue 4
    End Sub

    Private Sub HandleTreeKey(ByVal bUp As Boolean, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' issue 4
    End Sub

End Class
