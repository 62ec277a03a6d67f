''' <summary>
''' A text column whose cells carry a small button at their right edge. Clicking the button raises
''' ButtonClick with the column, its MappingName and the name of its data type; the rest of the
''' cell edits as a DataGridTextBoxColumn does.
''' </summary>
Public Class DataGridXPButtonColumn
    Inherits DataGridTextBoxColumn

    Public Event ButtonClick(ByVal sender As DataGridXPButtonColumn, ByVal ColumnName As String, ByVal ColumnType As String)

    ''' <summary>
    ''' Width in pixels of the button painted in every cell.
    ''' </summary>
    Public ButtonWidth As Integer = 18
    Private _grid As DataGrid

    ''' <summary>
    ''' The button's part of a cell's bounds.
    ''' </summary>
    Private Function ButtonBounds(ByVal Bounds As Rectangle) As Rectangle
        Return New Rectangle(Bounds.Right - ButtonWidth, Bounds.Y, ButtonWidth, Bounds.Height)
    End Function

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer, ByVal BackBrush As Brush, ByVal ForeBrush As Brush, ByVal AlignToRight As Boolean)
        MyBase.Paint(g, New Rectangle(Bounds.X, Bounds.Y, Bounds.Width - ButtonWidth, Bounds.Height), Source, RowNum, BackBrush, ForeBrush, AlignToRight)
        Dim btn As Rectangle = ButtonBounds(Bounds)
        ControlPaint.DrawButton(g, btn, ButtonState.Normal)
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        g.DrawString("...", Me.DataGridTableStyle.DataGrid.Font, SystemBrushes.ControlText, RectangleF.op_Implicit(btn), sf)
    End Sub

    ''' <summary>
    ''' The text box leaves the button uncovered, so the button can still be clicked while the cell
    ''' is edited.
    ''' </summary>
    Protected Overloads Overrides Sub Edit(ByVal Source As CurrencyManager, ByVal Rownum As Integer, ByVal Bounds As Rectangle, ByVal [ReadOnly] As Boolean, ByVal InstantText As String, ByVal CellIsVisible As Boolean)
        MyBase.Edit(Source, Rownum, New Rectangle(Bounds.X, Bounds.Y, Math.Max(0, Bounds.Width - ButtonWidth), Bounds.Height), [ReadOnly], InstantText, CellIsVisible)
    End Sub

    Protected Overrides Sub SetDataGridInColumn(ByVal Value As DataGrid)
        MyBase.SetDataGridInColumn(Value)
        If _grid IsNot Nothing Then RemoveHandler _grid.MouseUp, AddressOf Grid_MouseUp
        _grid = Value
        If _grid IsNot Nothing Then AddHandler _grid.MouseUp, AddressOf Grid_MouseUp
    End Sub

    ''' <summary>
    ''' A click on a cell of this column within the button's part of it raises ButtonClick.
    ''' </summary>
    Private Sub Grid_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim hti As DataGrid.HitTestInfo = _grid.HitTest(e.X, e.Y)
        If hti.Type <> DataGrid.HitTestType.Cell Then Exit Sub
        If Me.DataGridTableStyle.GridColumnStyles.IndexOf(Me) <> hti.Column Then Exit Sub
        If ButtonBounds(_grid.GetCellBounds(hti.Row, hti.Column)).Contains(e.X, e.Y) Then PerformClick()
    End Sub

    Public Sub PerformClick()
        RaiseEvent ButtonClick(Me, Me.MappingName, If(Me.PropertyDescriptor Is Nothing, "", Me.PropertyDescriptor.PropertyType.Name))
    End Sub
End Class
