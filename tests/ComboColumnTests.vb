''' <summary>
''' The combo column of the DataGrid (DataGridComboBoxColumn), its box (DataGridComboBox) and the
''' lookup window frmDG that the box opens.
''' </summary>
Public Class ComboColumnTests

    ''' <summary>A lookup list of department codes with their names and locations.</summary>
    Private Shared Function Depts() As DataTable
        Dim t As New DataTable("DEPT")
        t.Columns.Add("CODE", GetType(String))
        t.Columns.Add("NAME", GetType(String))
        t.Columns.Add("LOC", GetType(String))
        t.Rows.Add("A1", "ACCOUNTING", "")
        t.Rows.Add("R2", "RESEARCH", "")
        t.Rows.Add("S3", "SALES", "")
        Return t
    End Function

    ''' <summary>A box on a shown form (inside grid when given) listing Depts by name.</summary>
    Private Shared Function NewBox(ByVal f As Form, Optional ByVal grid As DataGrid = Nothing) As Dranelix.DataGridComboBox
        Dim box As New Dranelix.DataGridComboBox
        If grid Is Nothing Then f.Controls.Add(box) Else grid.Controls.Add(box)
        f.Show()
        box.DataSource = Depts()
        box.DisplayMember = "NAME"
        box.ValueMember = "CODE"
        Application.DoEvents()
        Return box
    End Function

    Private Shared Function Grid(ByVal d As Dranelix.frmDG) As DataGrid
        Return d.GetType().GetProperty("DataGrid1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(d)
    End Function

    ''' <summary>Opens the box's lookup window, runs act in it, then picks row by OK.</summary>
    Private Shared Sub PickInLookup(ByVal box As Dranelix.DataGridComboBox, ByVal row As Integer, ByVal act As Action(Of Dranelix.frmDG))
        Dim seen = OnDialog("frmDG", Sub(d)
                                         act(d)
                                         Grid(d).CurrentRowIndex = row
                                         RunPrivate(d, "btnOk_Click", d, EventArgs.Empty)
                                     End Sub)
        box.DataGridComboBoxCallDictionary(box)
        Assert.Equal(1, seen.Count)
    End Sub

    <Fact>
    Public Sub LookupWithoutChildFieldsShowsEveryColumnAndPutsThePickedRowInTheBox()
        Using f As New Form
            Dim box = NewBox(f)
            box.allDictionaryColumns = 1
            Dim styled As Integer = -1
            PickInLookup(box, 2, Sub(d)
                                     styled = If(Grid(d).TableStyles.Count = 0, 0, Grid(d).TableStyles(0).GridColumnStyles.Count)
                                 End Sub)
            Assert.Equal(3, styled)
            Assert.Equal("SALES", box.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The box sits in a grid of employees, with LOC in the list paired to DEPTNO of the grid's
    ''' current row; the user edits a name in the lookup window. Returns every LOC afterwards.
    ''' </summary>
    Private Shared Function LocsAfterAnEdit(ByVal sort As String, ByVal current As Integer) As String
        Using f As New Form
            Dim ds As New DataSet
            Dim emp As DataTable = ds.Tables.Add("EMP")
            emp.Columns.Add("ENAME", GetType(String))
            emp.Columns.Add("DEPTNO", GetType(String))
            emp.Rows.Add("SMITH", "20")
            emp.Rows.Add("ALLEN", "30")
            emp.Rows.Add("CLARK", "10")
            Dim grid As New DataGrid With {.Dock = DockStyle.Fill}
            f.Controls.Add(grid)
            grid.SetDataBinding(ds, "EMP")
            Dim box = NewBox(f, grid)
            box.ChildFields = New String() {"LOC"}
            box.MasterFields = New String() {"DEPTNO"}
            CType(CType(grid.BindingContext(ds, "EMP"), CurrencyManager).List, DataView).Sort = sort
            grid.CurrentRowIndex = current
            PickInLookup(box, 0, Sub(d) d.Tbl.Rows(0)("NAME") = "ACCOUNTS")
            Return String.Join(",", CType(box.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("LOC").ToString))
        End Using
    End Function

    <Fact>
    Public Sub EditInLookupGivesEveryListRowTheMasterValue()
        Assert.Equal("30,30,30", LocsAfterAnEdit("", 1))
    End Sub

    <Fact>
    Public Sub EditInLookupTakesTheMasterValueFromTheSortedGridsCurrentRow()
        ' sorted by name: ALLEN, CLARK, SMITH
        Assert.Equal("20,20,20", LocsAfterAnEdit("ENAME", 2))
    End Sub

    ''' <summary>A grid shown on f, bound to table EMP of ds through a style of the given columns.</summary>
    Private Shared Function ShownGrid(ByVal f As Form, ByVal ds As DataSet, ByVal ParamArray cols() As DataGridColumnStyle) As DataGrid
        Dim ts As New DataGridTableStyle With {.MappingName = "EMP"}
        For Each c In cols
            ts.GridColumnStyles.Add(c)
        Next
        Dim grid As New DataGrid With {.Dock = DockStyle.Fill}
        grid.TableStyles.Add(ts)
        f.Controls.Add(grid)
        f.Show()
        grid.SetDataBinding(ds, "EMP")
        Application.DoEvents()
        Return grid
    End Function

    <Fact>
    Public Sub RowWithAnEmptyCodeFitsItsHeightOnDoubleClick()
        Using f As New Form With {.Size = New Size(400, 300)}
            Dim ds As New DataSet
            Dim emp As DataTable = ds.Tables.Add("EMP")
            emp.Columns.Add("DEPT", GetType(String))
            emp.Rows.Add("")
            emp.Rows.Add("A1")
            Dim grid = ShownGrid(f, ds, New Dranelix.DataGridComboBoxColumn(Depts(), 1, 0, False, False, False, Dranelix.DataGridComboBoxColumn.DisplayModes.ShowDisplayMember, 0, False) With {.MappingName = "DEPT", .Width = 120})
            ' a double click on the row header's lower edge fits the row to its cells
            Dim cell As Rectangle = grid.GetCellBounds(0, 0)
            Dim y As Integer = Enumerable.Range(cell.Bottom - 4, 9).First(Function(v) grid.HitTest(cell.X - 3, v).Type = DataGrid.HitTestType.RowResize AndAlso grid.HitTest(cell.X - 3, v).Row = 0)
            RunPrivate(grid, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 2, cell.X - 3, y, 0))
            RunPrivate(grid, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 2, cell.X - 3, y, 0))
        End Using
    End Sub

    ''' <summary>A number column's combo as Filter records builds it: the values in the list, typed text searched in it.</summary>
    <Fact>
    Public Sub NumberTypedInTheComboIsStored()
        Using f As New Form With {.Size = New Size(400, 300)}
            Dim ds As New DataSet
            Dim emp As DataTable = ds.Tables.Add("EMP")
            emp.Columns.Add("EMPNO", GetType(Decimal))
            emp.Columns.Add("ENAME", GetType(String))
            emp.Rows.Add(DBNull.Value, "")
            Dim list As New DataTable
            list.Columns.Add("EMPNO", GetType(Decimal))
            list.Rows.Add(7369D)
            list.Rows.Add(7782D)
            Dim col As New Dranelix.DataGridComboBoxColumn(list, 0, 0, True, False, False, Dranelix.DataGridComboBoxColumn.DisplayModes.ShowDisplayMember, 0, True) With {.MappingName = "EMPNO", .Width = 120}
            Dim grid = ShownGrid(f, ds, col, New DataGridTextBoxColumn With {.MappingName = "ENAME"})
            grid.CurrentCell = New DataGridCell(0, 0)
            Application.DoEvents()
            col.combo.Text = "7782"
            grid.CurrentCell = New DataGridCell(0, 1)
            Application.DoEvents()
            Assert.Equal(7782D, emp.Rows(0)("EMPNO"))
        End Using
    End Sub
End Class
