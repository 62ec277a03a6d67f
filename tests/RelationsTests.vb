''' <summary>
''' Checks the relations window against a schema in which REL_EMP.DEPTNO references REL_DEPT. Each
''' test calls OpenRelations, which rebuilds user SCOTT_REL, connects as him and shows frmRelations;
''' the window must open one tblForm child per table, and TableTree finds a child by its name. The
''' foreign key is kept as parallel arrays of child, parent and line-end coordinates that follow the
''' parent window when it moves. While gblnReadOnly is True, selecting a detail node shows a
''' RegisterForm, which a timer closes, and loads nothing; otherwise columns, keys, indexes and
''' counts load. Each test closes the window in Finally.
''' </summary>
Public Class RelationsTests

    ' user SCOTT_REL: REL_EMP.DEPTNO references REL_DEPT
    Private Shared Sub CreateSchema()
        CreateOracleUser("SCOTT_REL", "DROP TABLE IF EXISTS REL_EMP;" & vbLf & "DROP TABLE IF EXISTS REL_DEPT;" & vbLf & _
            "CREATE TABLE REL_DEPT (DEPTNO NUMBER(2) PRIMARY KEY, DNAME VARCHAR2(14));" & vbLf & _
            "CREATE TABLE REL_EMP (EMPNO NUMBER(4) PRIMARY KEY, ENAME VARCHAR2(10), DEPTNO NUMBER(2), " & _
            "CONSTRAINT FK_REL_EMP_DEPT FOREIGN KEY (DEPTNO) REFERENCES REL_DEPT (DEPTNO));" & vbLf & _
            "INSERT INTO REL_DEPT VALUES (10, 'SALES');" & vbLf & "INSERT INTO REL_DEPT VALUES (20, 'OPS');" & vbLf)
        ConnectAs("SCOTT_REL")
    End Sub

    Private Shared Function OpenRelations() As Dranelix.frmRelations
        CreateSchema()
        Dim frm As New Dranelix.frmRelations
        frm.Target = False
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function TableTree(ByVal frm As Dranelix.frmRelations, ByVal strTable As String) As TreeView
        For Each child As Form In frm.MdiChildren
            If TypeOf child Is Dranelix.tblForm AndAlso child.Name.Substring(13) = strTable Then Return CType(child.Controls(0), TreeView)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub WindowPerTableAndTheForeignKeyLine()
        Dim frm As Dranelix.frmRelations = OpenRelations()
        Try
            Dim names As New List(Of String)
            For Each child As Form In frm.MdiChildren
                If TypeOf child Is Dranelix.tblForm Then names.Add(child.Name.Substring(13))
            Next
            names.Sort()
            Assert.Equal(New String() {"REL_DEPT", "REL_EMP"}, names.ToArray())
            Assert.Equal(New String() {"REL_EMP"}, frm.arrRelChild)
            Assert.Equal(New String() {"REL_DEPT"}, frm.arrRelParent)
            Assert.NotEqual(-10, frm.arrRelXRight(0))
            ' moving the parent window moves the line's end
            TableTree(frm, "REL_DEPT").FindForm().Location = New Point(500, 300)
            Assert.Equal(500, frm.arrRelXRight(0))
            Assert.Equal(300, frm.arrRelYRight(0))
            Assert.Equal(TableTree(frm, "REL_EMP").FindForm().Left, frm.arrRelXLeft(0))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UnregisteredFieldsShowRegistrationAndLoadNothing()
        Dim frm As Dranelix.frmRelations = OpenRelations()
        Dim blnShown As Boolean = False
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms
                                     If TypeOf f Is Dranelix.RegisterForm Then blnShown = True : f.Close() : Exit For
                                 Next
                             End Sub
        Try
            Assert.True(AppSettings.gblnReadOnly)
            tmr.Start()
            Dim tv As TreeView = TableTree(frm, "REL_DEPT")
            tv.SelectedNode = tv.Nodes(0).Nodes(0)
            Assert.True(blnShown)
            Assert.Equal(0, tv.Nodes(0).Nodes(0).Nodes.Count)
        Finally
            tmr.Stop()
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RegisteredDetailsShowColumnsKeysIndexesAndRows()
        Dim frm As Dranelix.frmRelations = OpenRelations()
        AppSettings.gblnReadOnly = False
        Try
            Dim tv As TreeView = TableTree(frm, "REL_DEPT")
            For i As Integer = 0 To 3
                tv.SelectedNode = tv.Nodes(0).Nodes(i)
            Next
            Dim details = Function(i As Integer) String.Join("|", tv.Nodes(0).Nodes(i).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal("DEPTNO|DNAME", details(0))
            Assert.Equal("PRIMARY KEY : PK_REL_DEPT", details(1))
            Assert.Equal("PK_REL_DEPT", details(2))
            Assert.Equal("Columns = 2|Rows = 2", details(3))
            Assert.Equal("Column names = DEPTNO", tv.Nodes(0).Nodes(2).Nodes(0).Nodes(0).Text)
            Dim emp As TreeView = TableTree(frm, "REL_EMP")
            Assert.Contains(emp.Nodes(0).Nodes(1).Nodes(1).Nodes.Cast(Of TreeNode), Function(n) n.Text = "Related constraint = PK_REL_DEPT in REL_DEPT")
        Finally
            AppSettings.gblnReadOnly = True
            frm.Close()
        End Try
    End Sub
End Class
