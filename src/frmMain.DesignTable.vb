Partial Public Class frmMain

    ''' <summary>
    ''' Design Table (toolbar and tree menu): opens the design of the selected table node and, when
    ''' the design changed the table, refreshes the tree so that tree and grid show its columns.
    ''' </summary>
    Private Sub DesignTable(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTblDesign.Click, mnuDesignTable.Click
        Dim node As TreeNode = tvwData.SelectedNode
        ' A table is a node under the tables node, which is the root's second child (index 1).
        If node Is Nothing OrElse node.Parent Is Nothing Then Exit Sub
        If Not (CStr(node.Tag) = "Table" Or (node.Level = 2 And node.Parent.Index = 1)) Then Exit Sub
        Dim frm As New frmTableDesign
        frm.TableName = node.Text
        frm.strConnect = ConnectionString()
        frm.vData = tvwData
        frm.bCreateTable = False
        frm.ShowDialog(Me)
        If frm.Updated Then RefreshTree(Nothing, Nothing)
    End Sub

End Class
