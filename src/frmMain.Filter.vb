Option Strict Off
Option Explicit On

Partial Public Class frmMain

    ''' <summary>
    ''' Filter records (F3, toolbar). While a filter is on, it is discarded and every row shows
    ''' again; otherwise frmFilter asks for the conditions, and when it returns Filtered they are
    ''' applied to the rows DataGrid1 shows.
    ''' </summary>
    Private Sub FilterRecords(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFilter.Click, mnFilter.Click
        Dim dv As DataView
        Dim fltr As frmFilter
        Try
            If DataGrid1.Visible = True Then
                dv = CType(Me.BindingContext(DataGrid1.DataSource, DataGrid1.DataMember), CurrencyManager).List
                If IsFilterActive Then
                    dv.RowFilter = ""
                    IsFilterActive = False
                Else
                    fltr = New frmFilter
                    With fltr
                        .Title = DataGrid1.CaptionText
                        .sConn = ConnectionString()
                        .tableName = dv.Table.TableName
                        .dGrid = DataGrid1
                        ' one empty criteria row with the table's column types, and one for the
                        ' sub-dialogs' expressions
                        ._filterTable = New DataTable(dv.Table.TableName)
                        .tblXtra = New DataTable(dv.Table.TableName)
                        For Each col As DataColumn In dv.Table.Columns
                            ._filterTable.Columns.Add(col.ColumnName, col.DataType)
                            .tblXtra.Columns.Add(col.ColumnName, GetType(String))
                        Next
                        ._filterTable.Rows.Add(._filterTable.NewRow)
                        .tblXtra.Rows.Add(.tblXtra.NewRow)
                        .ShowDialog()
                        If .Filtered Then
                            dv.RowFilter = RowFilterOf(.strCondition)
                            IsFilterActive = True
                        End If
                    End With
                End If
                ShowPosition()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Filter records")
        End Try
    End Sub

    ''' <summary>
    ''' frmFilter writes its conditions as a user reads them ("NAME contains 'ab'", "QTY != 5");
    ''' a DataView's RowFilter knows them as LIKE and &lt;&gt;.
    ''' </summary>
    Private Function RowFilterOf(ByVal strCondition As String) As String
        strCondition = Replace(strCondition, "!=", "<>")
        strCondition = System.Text.RegularExpressions.Regex.Replace(strCondition, " begins with '((?:[^']|'')*)'", " like '$1*'")
        strCondition = System.Text.RegularExpressions.Regex.Replace(strCondition, " ends with '((?:[^']|'')*)'", " like '*$1'")
        Return System.Text.RegularExpressions.Regex.Replace(strCondition, " contains '((?:[^']|'')*)'", " like '*$1*'")
    End Function
End Class
