Imports System.Reflection

''' <summary>
''' Filter records: btnFilter on a main window whose grid shows a table, frmFilter and
''' its string, date and number dialogs driven by a timer as a user would fill them.
''' </summary>
Public Class FilterTests

    Private Shared Function Field(ByVal o As Object, ByVal name As String) As Object
        Dim p = o.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        If p IsNot Nothing Then Return p.GetValue(o)
        Return o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>A main window whose grid shows EMP as browsing fills it.</summary>
    Private Shared Function MainWithRows() As Dranelix.frmMain
        Dim ds As New DataSet("SCOTT_FILTER.EMP")
        Dim t As DataTable = ds.Tables.Add("EMP")
        t.Columns.Add("ENAME", GetType(String))
        t.Columns.Add("HIREDATE", GetType(Date))
        t.Columns.Add("SAL", GetType(Decimal))
        t.Rows.Add("SMITH", #12/17/2000#, 800D)
        t.Rows.Add("ALLEN", #2/20/2001#, 1600D)
        t.Rows.Add("JONES", #4/2/2002#, 2975D)
        t.Rows.Add("CLARK", #6/9/2003#, 2450D)
        Dim f As New Dranelix.frmMain
        f.Show()
        Dim grid As DataGrid = Field(f, "DataGrid1")
        grid.CaptionText = "EMP"
        grid.SetDataBinding(ds, "EMP")
        grid.Visible = True
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Shown(ByVal f As Dranelix.frmMain) As String
        Dim grid As DataGrid = Field(f, "DataGrid1")
        Dim dv As DataView = CType(f.BindingContext(grid.DataSource, grid.DataMember), CurrencyManager).List
        Return String.Join(",", dv.Cast(Of DataRowView).Select(Function(r) r("ENAME").ToString))
    End Function

    ''' <summary>
    ''' Clicks Filter on the main window; each step runs on the form of its type once it is the
    ''' newest open form (dialogs are modal, so the steps run from a timer).
    ''' </summary>
    Private Shared Sub ClickFilter(ByVal f As Dranelix.frmMain, ByVal ParamArray steps() As Action(Of Form))
        Dim queue As New Queue(Of Action(Of Form))(steps)
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                Dim top As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                If queue.Count > 0 AndAlso top IsNot f AndAlso top.Visible Then
                                    ' run outside the Tick, so that the timer ticks on in a dialog the step opens
                                    f.BeginInvoke(queue.Dequeue(), top)
                                End If
                            End Sub
        tm.Start()
        f.GetType().GetMethod("FilterRecords", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {Field(f, "btnFilter"), EventArgs.Empty})
        tm.Stop()
        Assert.Equal(0, queue.Count)
    End Sub

    ''' <summary>
    ''' Clicks the button in the criteria grid's cell of the column, as the user does: a text or
    ''' number column's combo shows its extra button in the current cell.
    ''' </summary>
    Private Shared Sub ClickColumnButton(ByVal frm As Form, ByVal column As String)
        Dim grid As DataGrid = Field(frm, "DataGrid1")
        Dim cs As DataGridColumnStyle = grid.TableStyles(0).GridColumnStyles(column)
        If TypeOf cs Is Dranelix.DataGridComboBoxColumn Then
            grid.CurrentCell = New DataGridCell(0, grid.TableStyles(0).GridColumnStyles.IndexOf(cs))
            Dim btn As Control = Field(cs, "BTN")
            btn.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(btn, New Object() {EventArgs.Empty})
            Return
        End If
        Dim rc As Rectangle = grid.GetCellBounds(0, grid.TableStyles(0).GridColumnStyles.IndexOf(cs))
        grid.GetType().GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, New Object() {New MouseEventArgs(MouseButtons.Left, 1, rc.Right - 4, rc.Y + 4, 0)})
    End Sub

    Private Shared Function Dialog(ByVal op1 As String, ByVal v1 As String, Optional ByVal op2 As String = "", Optional ByVal v2 As String = "") As Action(Of Form)
        Return Sub(d As Form)
                   CType(Field(d, "ComboBox1"), ComboBox).Text = op1
                   CType(Field(d, "TextBox1"), TextBox).Text = v1
                   If op2 <> "" Then
                       CType(Field(d, "ComboBox2"), ComboBox).Text = op2
                       CType(Field(d, "TextBox2"), TextBox).Text = v2
                   End If
                   CType(Field(d, "btnFilter"), Button).PerformClick()
               End Sub
    End Function

    Private Shared ReadOnly SetFilter As Action(Of Form) = Sub(d As Form) CType(Field(d, "btnFilter"), Button).PerformClick()

    <Fact>
    Public Sub TextConditionLeavesMatchingRows()
        Using f = MainWithRows()
            ClickFilter(f, Sub(d) ClickColumnButton(d, "ENAME"), Dialog("contains", "LL"), SetFilter)
            Assert.Equal("ALLEN", Shown(f))
        End Using
    End Sub

    <Fact>
    Public Sub DateRangeLeavesMatchingRows()
        Using f = MainWithRows()
            ClickFilter(f, Sub(d) ClickColumnButton(d, "HIREDATE"), Dialog(">=", "01/01/2001", "<", "01/01/2003"), SetFilter)
            Assert.Equal("ALLEN,JONES", Shown(f))
        End Using
    End Sub

    <Fact>
    Public Sub NumberComparisonThenDiscardShowsAllAgain()
        Using f = MainWithRows()
            ClickFilter(f, Sub(d) ClickColumnButton(d, "SAL"), Dialog(">", "2000", "!=", "2975"), SetFilter)
            Assert.Equal("CLARK", Shown(f))
            Assert.Equal("1 of 1", CType(Field(f, "lblNavigate"), Label).Text)
            ClickFilter(f)
            Assert.Equal("SMITH,ALLEN,JONES,CLARK", Shown(f))
        End Using
    End Sub

    <Fact>
    Public Sub ValueMatchingNothingEmptiesTheGrid()
        Using f = MainWithRows()
            ClickFilter(f, Sub(d)
                               CType(Field(d, "_filterTable"), DataTable).Rows(0)("ENAME") = "NOBODY"
                               SetFilter(d)
                           End Sub)
            Assert.Equal("", Shown(f))
        End Using
    End Sub

    <Fact>
    Public Sub TwoDigitYear00IsTheLeapYear2000()
        Assert.True(New Dranelix.DateTimeTextBox().ValidMonthDay(2, 29, 0))
    End Sub
End Class
