Imports System.Reflection
Imports System.Data.Common

' The Options applied to the grid that FillGrid fills, against the Oracle stand-in (user SCOTT_OPT).
Public Class OptionsTests
    ''' <summary>
    ''' Each DROP IF EXISTS lets the script run again on a renewed user, so every Shown call starts
    ''' from these rows: three EMP rows, with WARD's HIREDATE NULL, and two NOTES rows whose REMARK
    ''' is the column the memo tests expect as a memo column.
    ''' </summary>
    Private Const Schema As String =
        "DROP TABLE IF EXISTS EMP;" & vbLf & "DROP TABLE IF EXISTS NOTES;" & vbLf &
        "CREATE TABLE EMP (EMPNO NUMBER(4) PRIMARY KEY, ENAME VARCHAR2(10) NOT NULL, HIREDATE DATE, SAL NUMBER(7,2));" & vbLf &
        "INSERT INTO EMP VALUES (7369, 'SMITH', DATE '1980-12-17', 800), (7499, 'ALLEN', DATE '1981-02-20', 1600), (7521, 'WARD', NULL, 1250);" & vbLf &
        "CREATE TABLE NOTES (ID NUMBER(4) PRIMARY KEY, REMARK VARCHAR2(2000));" & vbLf &
        "INSERT INTO NOTES VALUES (1, 'A long text'), (2, 'Another');" & vbLf

    ' The main window connected to SCOTT_OPT, showing a table as FillGrid fills it.
    Private Shared Function Shown(ByVal table As String) As Dranelix.frmMain
        ' a fresh schema for each test that changes rows
        CreateOracleUser("SCOTT_OPT", Schema)
        ' ConnectAs only fills the shared AppSettings connection fields, so it must run before
        ' FillGrid queries the table as that user.
        ConnectAs("SCOTT_OPT")
        Dim f As New Dranelix.frmMain
        f.Show()
        Application.DoEvents()
        ' FillGrid builds the grid's rows and column styles from the current AppSettings, so every
        ' option a test wants must be set before Shown is called.
        RunPrivate(f, "FillGrid", table, True)
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' AppSettings is shared by all tests, so each test first resets these grid options and then
    ''' overrides only what it checks; colours and connection options are not reset here.
    ''' </summary>
    Private Shared Sub Defaults()
        Dranelix.AppSettings.BOOLAllowEdit = True
        Dranelix.AppSettings.BOOLFormatCheck = True
        Dranelix.AppSettings.BOOLValidateFormat = True
        Dranelix.AppSettings.BOOLMemoWindow = True
        Dranelix.AppSettings.BOOLShowRowID = True
        Dranelix.AppSettings.BOOLAlternateRows = True
        Dranelix.AppSettings.strDateTimeFormat = "DD MM YYYY"
        Dranelix.AppSettings.strDateTimeDelimiter = "/"
    End Sub

    Private Shared Function Grid(ByVal f As Object) As DataGrid
        Return f.GetType().GetProperty("DataGrid1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    Private Shared Function Rows(ByVal f As Object) As DataTable
        Dim g As DataGrid = Grid(f)
        ' The grid's DataSource is a DataSet and its DataMember names the shown table, so changing
        ' rows of this table acts like editing them in the grid.
        Return CType(g.DataSource, DataSet).Tables(g.DataMember)
    End Function

    Private Shared Function Styles(ByVal f As Object) As GridColumnStylesCollection
        Return Grid(f).TableStyles(0).GridColumnStyles
    End Function

    ''' <summary>
    ''' Reads over a separate connection of its own, so the asserts see what reached the database
    ''' rather than the grid's cached rows.
    ''' </summary>
    Private Shared Function Query(ByVal sql As String) As DataTable
        Dim t As New DataTable
        ' The OleDb connection type is looked up by name in the assembly that holds AppSettings,
        ' then used only through the DbConnection and DbCommand base members.
        Using c As DbConnection = Activator.CreateInstance(GetType(Dranelix.AppSettings).Assembly.GetType("System.Data.OleDb.OleDbConnection"), "Provider=MSDAORA; Data Source=ORCL; User ID=SCOTT_OPT; Password=TIGER;")
            c.Open()
            Dim cmd As DbCommand = c.CreateCommand()
            cmd.CommandText = sql
            t.Load(cmd.ExecuteReader())
        End Using
        Return t
    End Function

    <Fact>
    Public Sub DateColumnEditsThroughPickerInChosenFormat()
        Defaults()
        ' Worked example: parts YYYY MM DD with delimiter '-' should give the picker the custom
        ' format yyyy-MM-dd: the parts stay in order and are joined by the delimiter, with year
        ' and day in .NET's lower case.
        Dranelix.AppSettings.strDateTimeFormat = "YYYY MM DD"
        Dranelix.AppSettings.strDateTimeDelimiter = "-"
        Using f = Shown("EMP")
            Dim col As Dranelix.DataGridDateTimePicker = Styles(f)("HIREDATE")
            Assert.Equal("yyyy-MM-dd", col.picker.CustomFormat)
            Dim g As DataGrid = Grid(f)
            g.Focus()
            ' Making HIREDATE of row 0 (EMPNO 7369) the current cell must show the picker, placed
            ' inside the grid as its parent.
            g.CurrentCell = New DataGridCell(0, Styles(f).IndexOf(col))
            Application.DoEvents()
            Assert.True(col.picker.Visible)
            Assert.Same(g, col.picker.Parent)
            col.picker.Value = New Date(1985, 3, 4)
            ' Leaving the row ends the edit; the query below expects the picked date already
            ' stored for 7369 with no explicit save call.
            g.CurrentCell = New DataGridCell(1, 1)
            Application.DoEvents()
            Assert.Equal(New Date(1985, 3, 4), Query("SELECT HIREDATE FROM EMP WHERE EMPNO = 7369").Rows(0)(0))
        End Using
    End Sub

    <Fact>
    Public Sub GridIsReadOnlyUnlessEditingAllowed()
        Defaults()
        ' With editing off, the grid and its table style must both be read-only, and even a direct
        ' change to the bound row must leave 7369's SAL at 800 in the database.
        Dranelix.AppSettings.BOOLAllowEdit = False
        Using f = Shown("EMP")
            Assert.True(Grid(f).ReadOnly)
            Assert.True(Grid(f).TableStyles(0).ReadOnly)
            Rows(f).Rows(0)("SAL") = 999
            Assert.Equal(800D, CDec(Query("SELECT SAL FROM EMP WHERE EMPNO = 7369").Rows(0)(0)))
        End Using
    End Sub

    <Fact>
    Public Sub ChangedAddedAndDeletedRowsReachTheTable()
        Defaults()
        Using f = Shown("EMP")
            Assert.False(Grid(f).ReadOnly)
            Dim t As DataTable = Rows(f)
            ' A change, an insert and a delete are made on the bound table with no save call, and
            ' the query expects all three in the database at once: 7521 gone, 7900 added, 7369's
            ' SAL now 900.
            t.Rows(0)("SAL") = 900
            ' Nothing fills the first column, the ROWID one that Defaults leaves switched on; the
            ' other values follow EMP's column order.
            t.Rows.Add(Nothing, 7900, "JAMES", New Date(1981, 12, 3), 950)
            t.Select("EMPNO = 7521")(0).Delete()
            Dim db As DataTable = Query("SELECT EMPNO, SAL FROM EMP ORDER BY EMPNO")
            Assert.Equal({7369D, 7499D, 7900D}, db.Rows.Cast(Of DataRow).Select(Function(r) CDec(r(0))).ToArray())
            Assert.Equal(900D, CDec(db.Rows(0)(1)))
            Assert.Equal(DataRowState.Unchanged, t.Rows(0).RowState)
        End Using
    End Sub

    <Fact>
    Public Sub RefusedValueShowsDatabaseErrorAndRowKeepsInput()
        Defaults()
        Using f = Shown("EMP")
            ' The message box blocks, so it is closed by the timer that OnDialog starts; its title
            ' and text are collected in seen.
            Dim seen = OnDialog("MessageBoxForm", Sub(m) m.Close())
            Dim r As DataRow = Rows(f).Rows(0)
            ' 7499 is already ALLEN's key, so the database refuses the change with ORA-00001: one
            ' message is shown, the row keeps the typed 7499 with the error in RowError, and 7369
            ' is still stored.
            r("EMPNO") = 7499
            Assert.Contains("ORA-00001", seen.Single())
            Assert.Equal(7499D, r("EMPNO"))
            Assert.Contains("ORA-00001", r.RowError)
            Assert.Equal(1, Query("SELECT ENAME FROM EMP WHERE EMPNO = 7369").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub WrongNumberRefusedWithMessageOnlyWhenMessagesOn()
        Defaults()
        ' Both values of BOOLValidateFormat are tried: the input is refused either way, and only
        ' the tooltip text depends on it.
        For Each bMessages As Boolean In {True, False}
            Dranelix.AppSettings.BOOLValidateFormat = bMessages
            Using f = Shown("EMP")
                Dim col As Dranelix.DataGridNumericColumn = Styles(f)("SAL")
                Dim g As DataGrid = Grid(f)
                g.CurrentCell = New DataGridCell(0, Styles(f).IndexOf(col))
                Application.DoEvents()
                Dim box As Dranelix.NumericTextBox = col.numBox.Editor
                ' SAL is NUMBER(7,2), so it allows five integer digits at most: 123456 has six and
                ' is refused, and the limit shown is 99999.99.
                box.Text = "123456"
                ' OnKeyUp is protected, so it is invoked by reflection to run the check that a key
                ' press in the box would run.
                box.GetType().GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.D6)})
                Dim tip As ToolTip = box.GetType().GetField("toolTipErrProvider", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
                Assert.NotEqual("123456", box.Text)
                Assert.Equal(If(bMessages, "Max value is 99999.99", ""), tip.GetToolTip(box))
            End Using
        Next
        ' With format checking off, SAL should get a plain text box column instead of the numeric
        ' one.
        Dranelix.AppSettings.BOOLFormatCheck = False
        Using f = Shown("EMP")
            Assert.IsType(Of DataGridTextBoxColumn)(Styles(f)("SAL"))
        End Using
    End Sub

    <Fact>
    Public Sub LongTextOpensMemoWindow()
        Defaults()
        Using f = Shown("NOTES")
            Dim col As Dranelix.DataGridMemoColumn = Styles(f)("REMARK")
            ' Entering the REMARK cell opens the memo dialog modally; the timer handler writes new
            ' text into its rich text box and closes it.
            Dim seen = OnDialog("frmMemoTxtBox", Sub(d)
                                                     CType(d.Controls.Find("rchtbMemo", True)(0), RichTextBox).Text = "Edited in the memo window"
                                                     d.Close()
                                                 End Sub)
            Dim g As DataGrid = Grid(f)
            g.CurrentCell = New DataGridCell(0, Styles(f).IndexOf(col))
            Application.DoEvents()
            ' Moving to row 1 ends the edit, and after that the new text must be stored for ID 1.
            g.CurrentCell = New DataGridCell(1, 1)
            Application.DoEvents()
            ' The entry holds the dialog's title, which is the column name, then ': ' with no
            ' message text after it.
            Assert.Equal("REMARK: ", seen.Single())
            Assert.Equal("Edited in the memo window", Query("SELECT REMARK FROM NOTES WHERE ID = 1").Rows(0)(0))
        End Using
        Dranelix.AppSettings.BOOLMemoWindow = False
        Using f = Shown("NOTES")
            Assert.IsType(Of DataGridTextBoxColumn)(Styles(f)("REMARK"))
        End Using
    End Sub

    <Fact>
    Public Sub RowIdShowsOrHidesWithItsOption()
        Defaults()
        Using f = Shown("EMP")
            ' With ShowRowID on, the first style is a read-only label column mapped to ROWID; for
            ' this table its value reads the same as EMPNO, 7369 in the first row.
            Dim col As DataGridColumnStyle = Styles(f)(0)
            Assert.IsType(Of Dranelix.DataGridLabelColumn)(col)
            Assert.Equal("ROWID", col.MappingName)
            Assert.True(col.ReadOnly)
            Assert.Equal("7369", Rows(f).Rows(0)("ROWID"))
        End Using
        Dranelix.AppSettings.BOOLShowRowID = False
        Using f = Shown("EMP")
            Assert.False(Styles(f).Contains("ROWID"))
            Assert.Equal("EMPNO", Styles(f)(0).MappingName)
        End Using
    End Sub

    <Fact>
    Public Sub ColoursFollowOptions()
        Defaults()
        ' Colour options are stored as the decimal text of ARGB integers, so each is set with CStr
        ' of ToArgb and compared through ToArgb.
        Dranelix.AppSettings.strBackColor = CStr(Color.Ivory.ToArgb())
        Dranelix.AppSettings.strAltBackColor = CStr(Color.LightBlue.ToArgb())
        Dranelix.AppSettings.strForeColor = CStr(Color.Navy.ToArgb())
        Dranelix.AppSettings.strTitleBackColor = CStr(Color.Gold.ToArgb())
        Dranelix.AppSettings.strTitleForeColor = CStr(Color.Maroon.ToArgb())
        Using f = Shown("EMP")
            Dim ts As DataGridTableStyle = Grid(f).TableStyles(0)
            Assert.Equal(Color.Ivory.ToArgb(), ts.BackColor.ToArgb())
            Assert.Equal(Color.LightBlue.ToArgb(), ts.AlternatingBackColor.ToArgb())
            Assert.Equal(Color.LightBlue.ToArgb(), Grid(f).AlternatingBackColor.ToArgb())
            Assert.Equal(Color.Navy.ToArgb(), ts.ForeColor.ToArgb())
            Assert.Equal(Color.Gold.ToArgb(), ts.HeaderBackColor.ToArgb())
            Assert.Equal(Color.Maroon.ToArgb(), ts.HeaderForeColor.ToArgb())
        End Using
        Dranelix.AppSettings.BOOLAlternateRows = False
        Using f = Shown("EMP")
            ' With alternating rows off, the alternating colour must equal the plain back colour,
            ' Ivory, so all rows look alike.
            Assert.Equal(Color.Ivory.ToArgb(), Grid(f).TableStyles(0).AlternatingBackColor.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub ConnectionOptionsDecideSaveAndList()
        ' Defaults leaves these options alone; set together, they must hide the save checkbox and
        ' the connections button when frmOpenDB shows, and cleared together, they must show both.
        Dranelix.AppSettings.BOOLConnNeverSave = True
        Dranelix.AppSettings.BOOLConnNoList = True
        Using d As New Dranelix.frmOpenDB
            d.Show()
            Assert.False(d.Controls.Find("chbSaveInfo", True)(0).Visible)
            Assert.False(d.Controls.Find("btnConnections", True)(0).Visible)
        End Using
        Dranelix.AppSettings.BOOLConnNeverSave = False
        Dranelix.AppSettings.BOOLConnNoList = False
        Using d As New Dranelix.frmOpenDB
            d.Show()
            Assert.True(d.Controls.Find("chbSaveInfo", True)(0).Visible)
            Assert.True(d.Controls.Find("btnConnections", True)(0).Visible)
        End Using
    End Sub

    ' A column the caller makes read-only lets no edit through.
    <Fact>
    Public Sub ReadOnlyDateAndMemoColumnsKeepTheirValues()
        Defaults()
        Using f = Shown("EMP")
            Dim col As Dranelix.DataGridDateTimePicker = Styles(f)("HIREDATE")
            ' A ReadOnly flag set by the caller still lets the picker show on the current cell,
            ' but disabled, so its date cannot change.
            col.ReadOnly = True
            Grid(f).CurrentCell = New DataGridCell(0, Styles(f).IndexOf(col))
            Application.DoEvents()
            Assert.True(col.picker.Visible)
            Assert.False(col.picker.Enabled)
        End Using
        Using f = Shown("NOTES")
            Dim col As Dranelix.DataGridMemoColumn = Styles(f)("REMARK")
            col.ReadOnly = True
            ' Starts True, so the assert passes only if the handler found the memo box read-only.
            Dim bEditable As Boolean = True
            Dim seen = OnDialog("frmMemoTxtBox", Sub(d)
                                                     Dim box As RichTextBox = d.Controls.Find("rchtbMemo", True)(0)
                                                     bEditable = Not box.ReadOnly
                                                     box.Text = "Edited in the memo window"
                                                     d.Close()
                                                 End Sub)
            Dim g As DataGrid = Grid(f)
            g.CurrentCell = New DataGridCell(0, Styles(f).IndexOf(col))
            Application.DoEvents()
            g.CurrentCell = New DataGridCell(1, 1)
            Application.DoEvents()
            Assert.Equal("REMARK: ", seen.Single())
            Assert.False(bEditable)
            ' Both the bound row and the stored row must keep the original text after the handler
            ' tried to replace it.
            Assert.Equal("A long text", Rows(f).Rows(0)("REMARK"))
            Assert.Equal("A long text", Query("SELECT REMARK FROM NOTES WHERE ID = 1").Rows(0)(0))
        End Using
    End Sub

End Class
