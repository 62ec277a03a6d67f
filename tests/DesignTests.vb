Imports System.Reflection
Imports System.Data.Common

''' <summary>
''' Design Table on the Oracle stand-in as user SCOTT_DESIGN, and the NumericBox editor.
''' </summary>
Public Class DesignTests

    ''' <summary>
    ''' Set after the first Conn call, and Shared, so the user is created only once for the whole
    ''' class.
    ''' </summary>
    Private Shared created As Boolean

    Private Shared Function Conn() As String
        If Not created Then
            CreateOracleUser("SCOTT_DESIGN")
            created = True
        End If
        ' The same string every time; FailedConnectionIsReported derives a failing one from it by
        ' replacing the password.
        Return "Provider=MSDAORA; Data Source=ORCL; User ID=SCOTT_DESIGN; Password=TIGER;"
    End Function

    ''' <summary>A connection of the program's OLE DB classes (the stand-in).</summary>
    Private Shared Function Open() As DbConnection
        ' The type is looked up by name in the program's assembly, not taken from the framework's
        ' System.Data.OleDb.
        Dim c As DbConnection = Activator.CreateInstance(GetType(Dranelix.AppSettings).Assembly.GetType("System.Data.OleDb.OleDbConnection"), Conn())
        c.Open()
        Return c
    End Function

    ''' <summary>
    ''' Every exception is swallowed, so dropping a table that does not exist yet lets setup go on;
    ''' a failing CREATE is silent too and shows only in later assertions.
    ''' </summary>
    Private Shared Sub Exec(ByVal sql As String)
        Using c = Open()
            Dim cmd = c.CreateCommand()
            cmd.CommandText = sql
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' One entry per column in column order, joined by commas; null fields are left out, so ID
    ''' NUMBER(6) with no default reads "ID NUMBER 22 6 0" and VARCHAR2(10) reads "NAME VARCHAR2
    ''' 10".
    ''' </summary>
    Private Shared Function Columns(ByVal table As String) As String
        Dim t As New DataTable
        Using c = Open()
            Dim cmd = c.CreateCommand()
            cmd.CommandText = "select column_name, data_type, data_length, data_precision, data_scale, data_default from user_tab_columns where table_name='" & table & "' order by column_id"
            t.Load(cmd.ExecuteReader())
        End Using
        ' Name, type and length, then precision, scale and default where the column has them.
        Return String.Join(",", t.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray.Where(Function(v) Not IsDBNull(v)))))
    End Function

    ''' <summary>
    ''' Only non-public members are searched, so a public one is not found and GetValue on Nothing
    ''' throws.
    ''' </summary>
    Private Shared Function Field(ByVal o As Object, ByVal name As String) As Object
        Dim p = o.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        If p IsNot Nothing Then Return p.GetValue(o)
        Return o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Shared Sub CallPrivate(ByVal o As Object, ByVal name As String, ByVal ParamArray args() As Object)
        o.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, args)
    End Sub

    ''' <summary>Clicks Ok; a message box it shows is closed and its text returned.</summary>
    Private Shared Function ClickOk(ByVal f As Dranelix.frmTableDesign) As String
        ' Collects each box as "caption: text" in turn, so an empty result means Ok showed no
        ' message box.
        Dim shown As String = ""
        ' btnOk_Click blocks while its message box is modal; that box's message loop still raises
        ' Tick, which closes it.
        Dim tm As New Timer With {.Interval = 300}
        AddHandler tm.Tick, Sub()
                                For Each w As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                    If w IsNot f AndAlso w.GetType().Name.Contains("MessageBox") Then
                                        ' Mono's message box draws its text, which it keeps in msgbox_text.
                                        Dim fi = w.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                        ' Without the msgbox_text field only the caption and ": "
                                        ' are recorded.
                                        shown &= w.Text & ": " & If(fi Is Nothing, "", fi.GetValue(w))
                                        w.Close()
                                    End If
                                Next
                            End Sub
        tm.Start()
        ' The handler is called directly with btnOk as sender, as a click would call it.
        CallPrivate(f, "btnOk_Click", Field(f, "btnOk"), EventArgs.Empty)
        tm.Stop()
        Return shown
    End Function

    Private Shared Function OpenDesign(ByVal table As String, ByVal create As Boolean) As Dranelix.frmTableDesign
        ' The table name, connection string and create flag are set before Show, which runs the
        ' form's Load; DoEvents then handles messages posted while it showed.
        Dim f As New Dranelix.frmTableDesign
        f.TableName = table
        f.strConnect = Conn()
        f.bCreateTable = create
        ' As the main window's Design Table and Create Table do: the design is owned by it.
        f.Show(New Dranelix.frmMain)
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub DesignShowsColumnsAndAddModifyDropReachTheDatabase()
        Exec("DROP TABLE DT_ITEMS")
        ' Dropping first gives each run the same three-column table; Exec ignores the drop of a
        ' missing table.
        Exec("CREATE TABLE DT_ITEMS (ID NUMBER(6) NOT NULL, NAME VARCHAR2(10), NOTE VARCHAR2(20))")
        Dim f = OpenDesign("DT_ITEMS", False)
        Dim grid As DataTable = Field(f, "tDataUpdt")
        Assert.Equal("ID,NAME,NOTE", String.Join(",", grid.Rows.Cast(Of DataRow).Select(Function(r) r("FieldName").ToString)))
        ' The design grid shows seven columns for each table column.
        Assert.Equal(7, CType(Field(f, "DataGrid1"), DataGrid).TableStyles(0).GridColumnStyles.Count)
        ' PRICE is added, NAME lengthened, ID's precision raised and NOTE deleted, all before a
        ' single Ok.
        Dim added = grid.NewRow()
        added("FieldName") = "PRICE"
        added("FieldType") = "NUMBER"
        added("FieldPrecision") = 8
        added("FieldScale") = 2
        added("FieldDefault") = "0"
        grid.Rows.Add(added)
        grid.Select("FieldName='NAME'")(0)("FieldLength") = 30
        grid.Select("FieldName='ID'")(0)("FieldPrecision") = 10
        grid.Select("FieldName='NOTE'")(0).Delete()
        Assert.Equal("", ClickOk(f))
        Assert.True(f.Updated)
        ' Column order is kept with NOTE gone and PRICE last; the default entered as "0" reads
        ' back as 0.00 from the data dictionary.
        Assert.Equal("ID NUMBER 22 10 0,NAME VARCHAR2 30,PRICE NUMBER 22 8 2 0.00", Columns("DT_ITEMS"))
    End Sub

    <Fact>
    Public Sub CreateTableWithNumberAndTextColumns()
        Exec("DROP TABLE DT_NEW")
        Dim f = OpenDesign("DT_NEW", True)
        Dim grid As DataTable = Field(f, "tDataUpdt")
        ' Each array is name, type, precision, scale and default; an empty string leaves that cell
        ' DBNull.
        For Each c In {({"ID", "NUMBER", "6", "", ""}), ({"PRICE", "NUMBER", "8", "2", "0"}), ({"TITLE", "VARCHAR2", "", "", ""})}
            Dim r = grid.NewRow()
            r("FieldName") = c(0)
            r("FieldType") = c(1)
            If c(2) <> "" Then r("FieldPrecision") = c(2)
            If c(3) <> "" Then r("FieldScale") = c(3)
            If c(4) <> "" Then r("FieldDefault") = c(4)
            ' Only ID is marked as primary key, which the script ends with as primary key (ID).
            r("PrimaryKey") = If(c(0) = "ID", 1, 0)
            grid.Rows.Add(r)
        Next
        ' The Script tab shows the statement that Ok runs: precision and scale, an unquoted number.
        CType(Field(f, "TabControl1"), TabControl).SelectedIndex = 1
        ' TITLE has no length set and the script gives it VARCHAR2(10); PRICE carries precision
        ' and scale together and a numeric default without quotes.
        Assert.Equal("Create Table DT_NEW (ID NUMBER(6), " & vbLf & "PRICE NUMBER(8,2) Default 0, " & vbLf & "TITLE VARCHAR2(10), primary key (ID))", CType(Field(f, "rchBox"), RichTextBox).Text)
        Assert.Equal("", ClickOk(f))
        Assert.True(f.Updated)
        Assert.Equal("ID NUMBER 22 6 0,PRICE NUMBER 22 8 2 0.00,TITLE VARCHAR2 10", Columns("DT_NEW"))
    End Sub

    <Fact>
    Public Sub RefusedStatementReportsAnError()
        Exec("DROP TABLE DT_BAD")
        Exec("CREATE TABLE DT_BAD (ID NUMBER(6))")
        Dim f = OpenDesign("DT_BAD", False)
        Dim grid As DataTable = Field(f, "tDataUpdt")
        Dim r = grid.NewRow()
        r("FieldName") = "ID2"
        r("FieldType") = "NUMBER"
        r("FieldPrecision") = 70
        grid.Rows.Add(r)
        ' NUMBER(70) is past the largest precision the database takes.
        Dim shown = ClickOk(f)
        ' The failure is reported in a box, Updated stays False and the table is unchanged, so no
        ' part of the statement was applied.
        Assert.Contains("Cannot update DT_BAD", shown)
        Assert.False(f.Updated)
        Assert.Equal("ID NUMBER 22 6 0", Columns("DT_BAD"))
    End Sub

    Private Shared Function Scalar(ByVal sql As String) As String
        Using c = Open()
            Dim cmd = c.CreateCommand()
            cmd.CommandText = sql
            ' Convert.ToString turns a DBNull or Nothing result into an empty string.
            Return Convert.ToString(cmd.ExecuteScalar())
        End Using
    End Function

    <Fact>
    Public Sub DefaultsLoadWholeAndRenameKeepsTheOtherChanges()
        Exec("DROP TABLE DT_REN")
        Exec("CREATE TABLE DT_REN (ID NUMBER(6) DEFAULT 5, PRICE NUMBER(8,2) DEFAULT 0, NAME VARCHAR2(10) DEFAULT 'ABC')")
        Exec("INSERT INTO DT_REN (ID, NAME) VALUES (1, 'SMITH')")
        Dim f = OpenDesign("DT_REN", False)
        Dim grid As DataTable = Field(f, "tDataUpdt")
        ' A number's default stays whole, a text default loses its quotes.
        Assert.Equal("ID=5,PRICE=0.00,NAME=ABC", String.Join(",", grid.Rows.Cast(Of DataRow).Select(Function(r) r("FieldName").ToString & "=" & r("FieldDefault").ToString)))
        ' Rename NAME to TITLE and change its length, default and nullability in one Update.
        Dim renamed = grid.Select("FieldName='NAME'")(0)
        renamed("FieldName") = "TITLE"
        renamed("FieldLength") = 30
        renamed("FieldDefault") = "it's"
        renamed("FieldNullable") = 0
        ' Setting PRICE's default to DBNull must drop it: PRICE reads back below with no default
        ' at all.
        grid.Select("FieldName='PRICE'")(0)("FieldDefault") = DBNull.Value
        Assert.Equal("", ClickOk(f))
        ' The apostrophe of it's is doubled inside the quoted default, so the dictionary holds
        ' 'it''s'.
        Assert.Equal("ID NUMBER 22 6 0 5,PRICE NUMBER 22 8 2,TITLE VARCHAR2 30 'it''s'", Columns("DT_REN"))
        Assert.Equal("N", Scalar("select nullable from user_tab_columns where table_name='DT_REN' and column_name='TITLE'"))
        ' The row inserted before the design keeps its value under the new column name.
        Assert.Equal("SMITH", Scalar("select TITLE from DT_REN"))
    End Sub

    <Fact>
    Public Sub EmptyFieldNameStopsTheUpdate()
        Exec("DROP TABLE DT_CHK")
        Exec("CREATE TABLE DT_CHK (ID NUMBER(6))")
        Dim f = OpenDesign("DT_CHK", False)
        Dim grid As DataTable = Field(f, "tDataUpdt")
        For Each name As Object In {"A", DBNull.Value}
            Dim r = grid.NewRow()
            r("FieldName") = name
            grid.Rows.Add(r)
        Next
        Assert.NotEqual("", ClickOk(f))
        Assert.False(f.Updated)
        ' The table still has only ID, so the valid row "A" was not added either: the empty name
        ' stops the whole update.
        Assert.Equal("ID NUMBER 22 6 0", Columns("DT_CHK"))
    End Sub

    <Fact>
    Public Sub FailedConnectionIsReported()
        ' On opening, the design says so and closes.
        Dim f As New Dranelix.frmTableDesign
        f.TableName = "DT_ITEMS"
        f.strConnect = Conn().Replace("TIGER", "WRONG")
        ' The dialog handler is set up before Show, as the failure appears while the form opens.
        Dim shown = OnDialog("MessageBoxForm", Sub(d) d.Close())
        f.Show(New Dranelix.frmMain)
        Application.DoEvents()
        Assert.Contains("Cannot open DT_ITEMS Table Design", String.Join("|", shown))
        Assert.False(f.Visible)
        ' On Ok, it says so too.
        Dim g = OpenDesign("DT_ITEMS", False)
        g.strConnect = f.strConnect
        Assert.Contains("Cannot update DT_ITEMS", ClickOk(g))
    End Sub

    <Fact>
    Public Sub NumericBoxKeepsGoodInputAndRefusesBad()
        Dim nb As New Dranelix.NumericBox
        Dim ed = nb.Editor
        ' Range 10 to 100; gaining focus records "50" as the text on entry.
        ed.MinValue = 10
        ed.MaxValue = 100
        ed.DelimiterChar = "."
        ed.Text = "50"
        CallPrivate(ed, "OnGotFocus", EventArgs.Empty)
        ed.Text = "42"
        CallPrivate(ed, "OnLostFocus", EventArgs.Empty)
        Assert.Equal("42", ed.Text)
        ed.Text = "5"
        CallPrivate(ed, "OnLostFocus", EventArgs.Empty)
        ' 5 is below the minimum, so losing focus puts back the text on entry, 50.
        Assert.Equal("50", ed.Text)
        ' A key that takes the value past the maximum is refused: the text before that key stays
        ' (not the text on entry) and typing goes on at its end.
        ed.Text = "99"
        CallPrivate(ed, "OnKeyDown", New KeyEventArgs(Keys.D0))
        ed.Text = "990"
        CallPrivate(ed, "OnKeyUp", New KeyEventArgs(Keys.D0))
        Assert.Equal("99", ed.Text)
        ' Key down saw "99", key up sees "990", above 100, so the text returns to "99" with the
        ' caret at index 2, its end.
        Assert.Equal(2, ed.SelectionStart)
    End Sub

    ' The design grid's text columns measure their rows, an empty cell as one line.
    <Fact>
    Public Sub TextEditColumnMeasuresEmptyAndFilledCells()
        Exec("DROP TABLE DT_HEIGHT")
        Exec("CREATE TABLE DT_HEIGHT (ID NUMBER(6) DEFAULT 0, NAME VARCHAR2(10))")
        Dim f = OpenDesign("DT_HEIGHT", False)
        Dim grid As DataGrid = Field(f, "DataGrid1")
        ' The column style is found by its mapping name FieldDefault; GetPreferredHeight is
        ' protected, so it is called by reflection.
        Dim col As Dranelix.DataGridTextEditColumn = grid.TableStyles(0).GridColumnStyles("FieldDefault")
        Dim preferred = col.GetType().GetMethod("GetPreferredHeight", BindingFlags.NonPublic Or BindingFlags.Instance)
        Using g As Graphics = grid.CreateGraphics()
            ' as the grid asks when it sizes a row: the default of ID, then NAME's (none, shown as "")
            For intRow As Integer = 0 To 1
                ' Each row, ID's default 0 and NAME's empty default, measures one line: the editor
                ' font's height plus 1.
                Assert.Equal(col.txtBox.Font.Height + 1, preferred.Invoke(col, {g, grid(intRow, 6)}))
            Next
        End Using
        ' NAME has no default, and its cell shows an empty string.
        Assert.Equal("", grid(1, 6).ToString())
        f.Close()
    End Sub
End Class
