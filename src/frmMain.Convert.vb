Partial Public Class frmMain

    ''' <summary>
    ''' Opens frmConvert for the rows DataGrid1 shows: their view, its data set (whose name, e.g.
    ''' "SCOTT.EMP", gives the file name) and this form for the column types. A hidden grid converts
    ''' nothing.
    ''' </summary>
    Private Sub ConvertGrid(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnConvert.Click, btnConvert.Click
        Dim frm As Dranelix.frmConvert
        Try
            If DataGrid1.Visible = True Then
                frm = New Dranelix.frmConvert
                frm.DBView = CType(DataGrid1.BindingContext(DataGrid1.DataSource, DataGrid1.DataMember), CurrencyManager).List
                frm.DBDataSet = frm.DBView.Table.DataSet
                frm.MainForm = Me
                frm.ShowDialog()
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
