Imports System.Reflection

' Connect, browse, refresh, create, save and delete through frmMain, against the Oracle stand-in
' (user SCOTT_BROWSE, made afresh by stubs/oracle/create_user.sh from the script below).
Public Class BrowseTests
    ''' <summary>
    ''' Each object is dropped before it is created, and views go before their tables, so the script
    ''' can run over what an earlier run left. It also drops V_BROWSE_NEW, V_BAD and SEQ_DEL and
    ''' empties SYS$TYPE_SOURCE, which clears what the create and drop tests below leave behind. EMP
    ''' gets 14 rows, the count the grid assertions expect, and EMP_SALES keeps the 8 of them with
    ''' SAL below 2000. Each PL/SQL block ends with a line holding only "/".
    ''' </summary>
    Private Const Schema As String =
        "DROP VIEW IF EXISTS V_BROWSE_NEW;" & vbLf & "DELETE FROM SYS$TYPE_SOURCE;" & vbLf & "DROP VIEW IF EXISTS V_BAD;" & vbLf & "DROP SEQUENCE IF EXISTS SEQ_DEL;" & vbLf &
        "DROP VIEW IF EXISTS EMP_SALES;" & vbLf & "DROP TABLE IF EXISTS EMP;" & vbLf & "DROP TABLE IF EXISTS DEPT;" & vbLf &
        "DROP SEQUENCE IF EXISTS EMP_SEQ;" & vbLf & "DROP TABLE IF EXISTS BONUS;" & vbLf & "CREATE TABLE BONUS (ENAME VARCHAR2(10));" & vbLf &
        "CREATE TABLE DEPT (DEPTNO NUMBER(2) PRIMARY KEY, DNAME VARCHAR2(14));" & vbLf &
        "INSERT INTO DEPT VALUES (10, 'ACCOUNTING');" & vbLf &
        "CREATE TABLE EMP (EMPNO NUMBER(4) PRIMARY KEY, ENAME VARCHAR2(10), SAL NUMBER(7,2));" & vbLf &
        "INSERT INTO EMP VALUES (7369, 'SMITH', 800), (7499, 'ALLEN', 1600), (7521, 'WARD', 1250), (7566, 'JONES', 2975)," &
        " (7654, 'MARTIN', 1250), (7698, 'BLAKE', 2850), (7782, 'CLARK', 2450), (7788, 'SCOTT', 3000), (7839, 'KING', 5000)," &
        " (7844, 'TURNER', 1500), (7876, 'ADAMS', 1100), (7900, 'JAMES', 950), (7902, 'FORD', 3000), (7934, 'MILLER', 1300);" & vbLf &
        "CREATE VIEW EMP_SALES AS SELECT EMPNO, ENAME FROM EMP WHERE SAL < 2000;" & vbLf &
        "CREATE SEQUENCE EMP_SEQ START WITH 8000;" & vbLf &
        "CREATE OR REPLACE PROCEDURE RAISE_SAL(P_EMPNO NUMBER) AS" & vbLf & "BEGIN" & vbLf & "  UPDATE EMP SET SAL = SAL + 1 WHERE EMPNO = P_EMPNO;" & vbLf & "END;" & vbLf & "/" & vbLf &
        "CREATE OR REPLACE FUNCTION DEPT_TOTAL RETURN NUMBER AS" & vbLf & "BEGIN" & vbLf & "  RETURN 1;" & vbLf & "END;" & vbLf & "/" & vbLf &
        "CREATE OR REPLACE PACKAGE EMP_PKG AS" & vbLf & "  FUNCTION HEADCOUNT RETURN NUMBER;" & vbLf & "END;" & vbLf & "/" & vbLf &
        "CREATE OR REPLACE PACKAGE BODY EMP_PKG AS" & vbLf & "  FUNCTION HEADCOUNT RETURN NUMBER AS" & vbLf & "  BEGIN" & vbLf & "    RETURN 14;" & vbLf & "  END;" & vbLf & "END;" & vbLf & "/" & vbLf &
        "CREATE OR REPLACE TRIGGER EMP_BI BEFORE INSERT ON EMP FOR EACH ROW" & vbLf & "BEGIN" & vbLf & "  NULL;" & vbLf & "END;" & vbLf & "/" & vbLf

    ''' <summary>
    ''' Shared by every test in the class, so the user is built at most once per run. Later tests
    ''' then see whatever objects earlier tests created or dropped.
    ''' </summary>
    Private Shared created As Boolean

    Private Shared Sub CreateUser()
        If created Then Exit Sub
        ' The whole Schema script is given for this user; the asserts on EMP, EMP_SALES, RAISE_SAL
        ' and the other objects depend on what it creates.
        CreateOracleUser("SCOTT_BROWSE", Schema)
        created = True
    End Sub

    ' The main window connected to SCOTT_BROWSE without the dialog (as Refresh rebuilds the tree).
    Private Shared Function Connected() As Dranelix.frmMain
        CreateUser()
        ' The connection is made in code rather than through frmOpenDB, so the form below starts
        ' with the session already set.
        ConnectAs("SCOTT_BROWSE")
        Dim f As New Dranelix.frmMain
        f.Show()
        ' Lets the shown form handle its pending messages before the tree is filled.
        Application.DoEvents()
        ' LoadTree is private, so it is called by reflection, with the same two arguments the
        ' other tests pass when they reload the tree.
        RunPrivate(f, "LoadTree", True, False)
        Return f
    End Function

    ' A control of a form (Friend in the program).
    Private Shared Function C(ByVal f As Object, ByVal name As String) As Object
        ' Controls of the form are non-public instance properties, so reflection reads them. The
        ' result is Object, and callers use late binding on it (.Text, .PerformClick). A misspelt
        ' name makes GetProperty return Nothing, and the GetValue call then throws
        ' NullReferenceException.
        Return f.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    Private Shared Function Node(ByVal f As Dranelix.frmMain, ByVal group As Integer, ByVal name As String) As TreeNode
        ' Nodes(0) is the root and its children are the groups, in the order checked in
        ' ConnectFillsTreeInOrderWithTags: 1 Tables, 3 Views, 4 Procedures, 5 Functions, 6
        ' Packages, 7 Triggers, 8 Sequences, 9 Types.
        For Each n As TreeNode In C(f, "tvwData").Nodes(0).Nodes(group).Nodes
            If n.Text = name Then Return n
        Next
        ' Nothing when no node has exactly this text, which lets the drop tests assert Null after
        ' a delete.
        Return Nothing
    End Function

    ' Create ... from the tree's menu, naming the object in frmNewDBobject: the Script tab then holds
    ' its template.
    Private Shared Sub CreateFromMenu(ByVal f As Dranelix.frmMain, ByVal menu As String, ByVal name As String)
        ' The handler is set before the menu click that opens frmNewDBobject, so it is already
        ' waiting when the dialog appears.
        OnDialog("frmNewDBobject", Sub(d)
                                       C(d, "TextBox1").Text = name
                                       C(d, "btnOk").PerformClick()
                                   End Sub)
        C(f, menu).PerformClick()
    End Sub

    Private Shared Sub Press(ByVal d As Form, ByVal text As String)
        For Each c As Control In d.Controls
            ' The & of a keyboard mnemonic is removed before comparing, so "&Yes" matches "Yes".
            ' The matching control is assumed to be a Button.
            If c.Text.Replace("&", "") = text Then CType(c, Button).PerformClick() : Exit Sub
        Next
        ' When no caption matches, the dialog is closed, so the test goes on instead of waiting on
        ' it.
        d.Close()
    End Sub

    <Fact>
    Public Sub ConnectFillsTreeInOrderWithTags()
        ' Only the user is created here: the connection itself goes through frmOpenDB, unlike the
        ' tests that use Connected.
        CreateUser()
        Using f As New Dranelix.frmMain
            f.Show()
            OnDialog("frmOpenDB", Sub(d)
                                      Dim o As Object = d
                                      C(o, "txbxConnStr").Text = "orcl"
                                      C(o, "txbxUserName").Text = "scott_browse"
                                      C(o, "txbxPassword").Text = "TIGER"
                                      C(o, "chbSaveInfo").Checked = True
                                      C(o, "btnOk").PerformClick()
                                  End Sub)
            ' This menu item opens the frmOpenDB dialog answered above.
            C(f, "MenuItem30").PerformClick()
            Assert.Equal("SCOTT_BROWSE", Dranelix.AppSettings.gstrOraUser)
            ' The saved password is not kept as typed, and the saved connections give it back.
            Assert.NotEqual("TIGER", GetSetting("Dranelix", "Connections", "ORCL : SCOTT_BROWSE"))
            Using connections As New Dranelix.frmConnections
                connections.Show()
                Dim list As ListBox = C(connections, "ListBox1")
                list.SelectedItem = "ORCL : SCOTT_BROWSE"
                ' The double-click handler is private, so it is invoked directly with the list as
                ' sender. It loads the selected saved connection into the form.
                RunPrivate(connections, "ListBox1_DoubleClick", list, EventArgs.Empty)
                Assert.Equal("TIGER", connections.Password)
            End Using
            ' The group captions under the root, read in tree order.
            Dim groups = CType(C(f, "tvwData"), TreeView).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
            Assert.Equal({"Users", "Tables", "Indexes", "Views", "Procedures", "Functions", "Packages", "Triggers", "Sequences", "Types"}, groups)
            ' Each object node's Tag names its kind. The index in Node follows the group order
            ' asserted on the line above.
            Assert.Equal("Table", Node(f, 1, "EMP").Tag)
            Assert.Equal("View", Node(f, 3, "EMP_SALES").Tag)
            Assert.Equal("Procedure", Node(f, 4, "RAISE_SAL").Tag)
            Assert.Equal("Function", Node(f, 5, "DEPT_TOTAL").Tag)
            Assert.Equal("Package", Node(f, 6, "EMP_PKG").Tag)
            Assert.Equal("Trigger", Node(f, 7, "EMP_BI").Tag)
            Assert.Equal("Sequence", Node(f, 8, "EMP_SEQ").Tag)
        End Using
    End Sub

    ' A wrong password, and MS SQL Server (its provider, which this machine lacks, not Oracle's).
    <Theory>
    <InlineData(False, "WRONG", "ORA-01017")>
    <InlineData(True, "TIGER", "'SQLOLEDB' provider")>
    Public Sub RefusedConnectionShowsErrorAndKeepsDialogOpen(ByVal sqlServer As Boolean, ByVal password As String, ByVal message As String)
        CreateUser()
        Using d As New Dranelix.frmOpenDB
            d.Show()
            ' Both radio buttons are set explicitly, so the result does not depend on which one
            ' the dialog checks by default.
            d.rbOracle.Checked = Not sqlServer
            d.rbSQLServer.Checked = sqlServer
            C(d, "txbxConnStr").Text = "ORCL"
            C(d, "CatalogBox").Text = "master"
            C(d, "txbxUserName").Text = "SCOTT_BROWSE"
            C(d, "txbxPassword").Text = password
            ' seen collects the text of each message box, and each box is closed as it appears.
            ' Single() below also asserts that exactly one box was shown.
            Dim seen = OnDialog("MessageBoxForm", Sub(m) m.Close())
            C(d, "btnOk").PerformClick()
            ' ReturnCode False and a still-visible dialog mean the failed connect left the dialog
            ' open for another try.
            Assert.False(d.ReturnCode)
            Assert.True(d.Visible)
            Assert.StartsWith("Connection Error: ", seen.Single())
            Assert.Contains(message, seen.Single())
        End Using
    End Sub

    ' Enter in the script of a new table (off Oracle) starts a new line; Ctrl+Enter is OK.
    <Fact>
    Public Sub NewTableScriptTakesEnterAsANewLine()
        Using d As New Dranelix.frmNewTable
            d.Show()
            Dim box As RichTextBox = C(d, "rtxBox")
            ' OnKeyDown is protected, so it is invoked directly on the box. A plain Enter must
            ' leave the dialog open with frmReturn False.
            RunPrivate(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.True(d.Visible)
            Assert.False(d.frmReturn)
            RunPrivate(box, "OnKeyDown", New KeyEventArgs(Keys.Enter Or Keys.Control))
            Assert.True(d.frmReturn)
        End Using
    End Sub

    <Fact>
    Public Sub BrowseTableShowsAllRows()
        Using f = Connected()
            C(f, "tvwData").SelectedNode = Node(f, 1, "EMP")
            Dim ds As DataSet = C(f, "DataGrid1").DataSource
            ' The DataSet name joins the owner and the table as OWNER.TABLE.
            Assert.Equal("SCOTT_BROWSE.EMP", ds.DataSetName)
            Assert.Equal(14, ds.Tables("EMP").Rows.Count)
            Assert.Equal("EMP", C(f, "DataGrid1").CaptionText)
            Assert.True(C(f, "DataGrid1").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub EmptyTableGridTakesTheFocus()
        ' The setting is shared and is set before connecting. It stays False for any test that
        ' runs after this one.
        Dranelix.AppSettings.BOOLAllowEdit = False
        Using f = Connected()
            C(f, "tvwData").SelectedNode = Node(f, 1, "BONUS")
            ' An empty table shows "0 of 0"; EMP shows "1 of 14" in the navigation test.
            Assert.Equal("0 of 0", C(f, "lblNavigate").Text)
            ' the user's click into the grid: it enters the grid, which has no row to edit
            CType(C(f, "DataGrid1"), DataGrid).Select()
            Assert.Same(C(f, "DataGrid1"), f.ActiveControl)
        End Using
    End Sub

    <Fact>
    Public Sub NavigationMovesAndLabelFollows()
        Using f = Connected()
            C(f, "tvwData").SelectedNode = Node(f, 1, "EMP")
            Assert.Equal("1 of 14", C(f, "lblNavigate").Text)
            C(f, "btnNavigateBtn").PerformClick()
            ' The button moves to the last of EMP's 14 rows.
            Assert.Equal("14 of 14", C(f, "lblNavigate").Text)
            C(f, "btnNavigateUp").PerformClick()
            Assert.Equal("13 of 14", C(f, "lblNavigate").Text)
            ' CurrentRowIndex counts from 0, so row 13 of the label is index 12.
            Assert.Equal(13, C(f, "DataGrid1").CurrentRowIndex + 1)
            C(f, "btnNavigateTop").PerformClick()
            ' Top and then Dn lead to the second row, "2 of 14".
            C(f, "btnNavigateDn").PerformClick()
            Assert.Equal("2 of 14", C(f, "lblNavigate").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ProcedureAndPackageShowSource()
        Using f = Connected()
            C(f, "tvwData").SelectedNode = Node(f, 4, "RAISE_SAL")
            Assert.Equal("Procedure - RAISE_SAL", C(f, "lblScript").Text)
            Assert.StartsWith("CREATE OR REPLACE PROCEDURE RAISE_SAL", C(f, "rchScript").Text)
            C(f, "tvwData").SelectedNode = Node(f, 6, "EMP_PKG")
            Assert.Contains("CREATE OR REPLACE PACKAGE BODY EMP_PKG", C(f, "rchScript").Text)
            C(f, "tvwData").SelectedNode = Node(f, 8, "EMP_SEQ")
            ' The sequence was created with START WITH 8000, but its shown source begins with
            ' MINVALUE 1; only that prefix is checked.
            Assert.StartsWith("CREATE SEQUENCE EMP_SEQ MINVALUE 1", C(f, "rchScript").Text)
            ' Selecting an object whose source is shown switches to the script tab.
            Assert.Same(C(f, "TabPage2"), C(f, "TabControl1").SelectedTab)
        End Using
    End Sub

    <Fact>
    Public Sub RefreshKeepsSelection()
        Using f = Connected()
            C(f, "tvwData").SelectedNode = Node(f, 3, "EMP_SALES")
            Dim before As TreeNode = C(f, "tvwData").SelectedNode
            Dim fullPath As String = before.FullPath
            ' MenuItem4 rebuilds the tree, so the selected node is a new object (NotSame) but has
            ' the same FullPath. The grid still shows the same view.
            C(f, "MenuItem4").PerformClick()
            Assert.NotSame(before, C(f, "tvwData").SelectedNode)
            Assert.Equal(fullPath, C(f, "tvwData").SelectedNode.FullPath)
            Assert.Equal("EMP_SALES", C(f, "DataGrid1").CaptionText)
        End Using
    End Sub

    <Fact>
    Public Sub CreateAndSaveView()
        Using f = Connected()
            ' The name is typed in lower case; the label shows it upper-cased.
            CreateFromMenu(f, "mnuCreateView", "v_browse_new")
            Assert.Equal("New View - V_BROWSE_NEW", C(f, "lblScript").Text)
            C(f, "rchScript").Text = "CREATE OR REPLACE VIEW V_BROWSE_NEW AS SELECT ENAME FROM EMP"
            ' btnScript runs the edited script. The new view then appears in the Views group, is
            ' selected, and is browsed in the grid.
            C(f, "btnScript").PerformClick()
            Assert.NotNull(Node(f, 3, "V_BROWSE_NEW"))
            Assert.Same(Node(f, 3, "V_BROWSE_NEW"), C(f, "tvwData").SelectedNode)
            ' The view selects ENAME from every EMP row, so it has 14 rows.
            Assert.Equal(14, CType(C(f, "DataGrid1").DataSource, DataSet).Tables(0).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub FailingScriptReportsAndChangesNothing()
        Using f = Connected()
            CreateFromMenu(f, "mnuCreateView", "V_BAD")
            C(f, "rchScript").Text = "CREATE OR REPLACE VIEW V_BAD AS SELECT * FROM NO_SUCH_TABLE"
            Dim seen = OnDialog("MessageBoxForm", Sub(m) m.Close())
            C(f, "btnScript").PerformClick()
            ' The error text carries the database error code.
            Assert.Contains("ORA-00942", seen.Single())
            ' The tree is reloaded from the database, so the Null check reflects the schema and
            ' not only the tree on screen.
            RunPrivate(f, "LoadTree", True, False)
            Assert.Null(Node(f, 3, "V_BAD"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteKeyDropsTheObject()
        Using f = Connected()
            CreateFromMenu(f, "mnuCreateSequence", "SEQ_DEL")
            ' The Sequence template is run unchanged.
            C(f, "btnScript").PerformClick()
            Assert.NotNull(Node(f, 8, "SEQ_DEL"))
            Assert.Same(Node(f, 8, "SEQ_DEL"), C(f, "tvwData").SelectedNode)
            ' The confirmation box is answered with its Yes button.
            OnDialog("MessageBoxForm", Sub(m) Press(m, "Yes"))
            RunPrivate(f, "HandleTreeKeyDown", C(f, "tvwData"), New KeyEventArgs(Keys.Delete))
            Assert.Null(Node(f, 8, "SEQ_DEL"))
            RunPrivate(f, "LoadTree", True, False)
            Assert.Null(Node(f, 8, "SEQ_DEL"))
        End Using
    End Sub

    <Fact>
    Public Sub TypeIsCreatedListedShownAndDropped()
        Using f = Connected()
            CreateFromMenu(f, "mnuCreateType", "POINT")
            C(f, "rchScript").Text = "CREATE OR REPLACE TYPE POINT AS OBJECT (X NUMBER, Y NUMBER)"
            C(f, "btnScript").PerformClick()
            ' Types are group 9. The new type is selected once the script runs, and its source is
            ' shown.
            Assert.Same(Node(f, 9, "POINT"), C(f, "tvwData").SelectedNode)
            Assert.StartsWith("CREATE OR REPLACE TYPE POINT AS OBJECT (X NUMBER, Y NUMBER)", C(f, "rchScript").Text)
            OnDialog("MessageBoxForm", Sub(m) Press(m, "Yes"))
            ' mnuDeleteType drops the type after the Yes above, and the reload confirms it is gone
            ' from the database.
            C(f, "mnuDeleteType").PerformClick()
            RunPrivate(f, "LoadTree", True, False)
            Assert.Null(Node(f, 9, "POINT"))
        End Using
    End Sub
End Class
