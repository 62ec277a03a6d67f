Imports System.Data.OleDb

Partial Public Class frmMain

    ' The kinds of objects in the tree, at the indexes that the delete menus and the Delete key pass
    ' (1 table, 3 view, 4 procedure, 5 function, 6 package, 7 trigger, 8 sequence, 9 type). The Tag
    ' of an object node is its kind, as ConfigureTreeMenu compares it; OBJECT_TYPE is the kind in
    ' upper case.
    Private ReadOnly arrKindGroups() As String = {"Users", "Tables", "Indexes", "Views", "Procedures", "Functions", "Packages", "Triggers", "Sequences", "Types"}
    Private ReadOnly arrKinds() As String = {"User", "Table", "Index", "View", "Procedure", "Function", "Package", "Trigger", "Sequence", "Type"}

    ''' <summary>
    ''' The connection string of the connected user, in the form frmOpenDB tests it; frmTableDesign's
    ''' strConnect and frmFilter's sConn take this.
    ''' </summary>
    Private Function ConnectionString() As String
        Return "Provider=MSDAORA; Data Source=" & AppSettings.gstrOraInst & "; " & _
               "User ID=" & AppSettings.gstrOraUser & "; " & _
               "Password=" & AppSettings.gstrOraPass & ";"
    End Function

    ''' <summary>
    ''' Without bRefresh, frmOpenDB asks for the connection first and nothing changes when it is
    ''' cancelled; then the tree is built from the data dictionary.
    ''' </summary>
    Private Sub ConnectToDatabase(ByVal bTarget As Boolean, ByVal bRefresh As Boolean)
        If Not bRefresh Then
            Dim frm As New frmOpenDB
            frm.SourceTarget = bTarget
            frm.rbOracle.Checked = True
            frm.ShowDialog()
            If Not frm.ReturnCode Then Exit Sub
            AppSettings.gstrOraInst = AppSettings.connStr
            AppSettings.gstrOraUser = AppSettings.connTitle
            AppSettings.gstrOraPass = AppSettings.connPass
            AppSettings.gstrUserName = AppSettings.connTitle
            AppSettings.gintDBMSType = gintEnumDBMSType.Oracle
            lblSource.Text = "Oracle database " & AppSettings.gstrOraInst & ", user " & AppSettings.gstrUserName
        End If

        Dim objTable As New DataTable
        Try
            Dim da As New OleDbDataAdapter("SELECT OBJECT_NAME, OBJECT_TYPE FROM USER_OBJECTS ORDER BY OBJECT_NAME", ConnectionString())
            da.Fill(objTable)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Connection Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        Dim nodeRoot As New TreeNode(AppSettings.gstrUserName & "@" & AppSettings.gstrOraInst)
        Dim i As Integer
        For i = 0 To arrKindGroups.Length - 1
            nodeRoot.Nodes.Add(New TreeNode(arrKindGroups(i)))
        Next
        Dim nodeUser As New TreeNode(AppSettings.gstrUserName)
        nodeUser.Tag = arrKinds(0)
        nodeRoot.Nodes(0).Nodes.Add(nodeUser)
        Dim objRow As DataRow
        For Each objRow In objTable.Rows
            i = Array.IndexOf(arrKinds, StrConv(CStr(objRow("OBJECT_TYPE")), VbStrConv.ProperCase))
            If i > 0 Then
                Dim nodeObject As New TreeNode(CStr(objRow("OBJECT_NAME")))
                nodeObject.Tag = arrKinds(i)
                nodeRoot.Nodes(i).Nodes.Add(nodeObject)
            End If
        Next
        tvwData.BeginUpdate()
        tvwData.Nodes.Clear()
        tvwData.Nodes.Add(nodeRoot)
        nodeRoot.Expand()
        tvwData.EndUpdate()
    End Sub

    Private Sub LoadTree(ByVal bRefresh As Boolean, ByVal bTarget As Boolean)
        ConnectToDatabase(bTarget, bRefresh)
    End Sub

    ''' <summary>
    ''' A table or view shows its rows in the Data tab, any other object its source in the Script
    ''' tab; the root and the groups clear both. Unselected (a node checked or unchecked), the node's
    ''' children follow its check.
    ''' </summary>
    Private Sub ChildSeleccionados(ByVal bSelected As Boolean, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        If Not bSelected Then
            Dim nodeChild As TreeNode
            For Each nodeChild In e.Node.Nodes
                nodeChild.Checked = e.Node.Checked
            Next
            Exit Sub
        End If

        Dim strKind As String = CStr(e.Node.Tag)
        If e.Node.Level <> 2 Or (Array.IndexOf(arrKinds, strKind) < 3 And strKind <> "Table") Then
            DataGrid1.Visible = False
            pnlNavigate.Visible = False
            pnlScript.Visible = False
            btnScript.Visible = False
            Exit Sub
        End If

        Try
            If strKind = "Table" Or strKind = "View" Then
                FillGrid(e.Node.Text, strKind = "Table")
                TabControl1.SelectedTab = TabPage1
            Else
                ShowSource(e.Node.Text, strKind)
                TabControl1.SelectedTab = TabPage2
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The one place that fills DataGrid1: a DataSet named OWNER.NAME whose table NAME holds all the
    ''' rows (with the ROWID first, for a table, where the database gives one).
    ''' </summary>
    Private Sub FillGrid(ByVal strName As String, ByVal bRowID As Boolean)
        Dim ds As New DataSet(AppSettings.gstrUserName & "." & strName)
        If bRowID Then
            Try
                Dim daRowID As New OleDbDataAdapter("SELECT ROWID, t.* FROM " & strName & " t", ConnectionString())
                daRowID.Fill(ds, strName)
            Catch ex As Exception
                ' a database without row ids gives the rows alone
                ds.Tables.Clear()
            End Try
        End If
        If ds.Tables.Count = 0 Then
            Dim da As New OleDbDataAdapter("SELECT * FROM " & strName, ConnectionString())
            da.Fill(ds, strName)
        End If
        DataGrid1.CaptionText = strName
        ApplyGridOptions(ds.Tables(strName))
        DataGrid1.SetDataBinding(ds, strName)
        ' a read-only grid takes no new row: Mono's grid would otherwise edit row 0 of an empty one
        CType(CType(BindingContext(ds, strName), CurrencyManager).List, DataView).AllowNew = AppSettings.BOOLAllowEdit
        DataGrid1.Visible = True
        pnlNavigate.Visible = True
        ShowPosition()
    End Sub

    ''' <summary>
    ''' Puts the object's source from USER_SOURCE into rchScript as a script that Save can run again:
    ''' each unit (a package and its body are two) starts with CREATE OR REPLACE and ends with a line
    ''' "/".
    ''' </summary>
    Private Sub ShowSource(ByVal strName As String, ByVal strKind As String)
        Dim objTable As New DataTable
        Dim strSql As String = "SELECT TYPE, LINE, TEXT FROM USER_SOURCE WHERE NAME = ? AND TYPE LIKE ? ORDER BY TYPE, LINE"
        If strKind = "Sequence" Then
            ' a sequence keeps no source: its definition is rebuilt from USER_SEQUENCES
            strSql = "SELECT 1 AS LINE, 'CREATE SEQUENCE ' || SEQUENCE_NAME || ' MINVALUE ' || MIN_VALUE || ' MAXVALUE ' || MAX_VALUE || ' INCREMENT BY ' || INCREMENT_BY || ' START WITH ' || LAST_NUMBER || CASE CACHE_SIZE WHEN 0 THEN ' NOCACHE' ELSE ' CACHE ' || CACHE_SIZE END || CASE CYCLE_FLAG WHEN 'Y' THEN ' CYCLE' ELSE ' NOCYCLE' END || ';' AS TEXT FROM USER_SEQUENCES WHERE SEQUENCE_NAME = ?"
        End If
        Dim da As New OleDbDataAdapter(strSql, ConnectionString())
        da.SelectCommand.Parameters.AddWithValue("@name", strName)
        If strKind <> "Sequence" Then da.SelectCommand.Parameters.AddWithValue("@type", UCase(strKind) & "%")
        da.Fill(objTable)

        Dim sb As New System.Text.StringBuilder
        Dim objRow As DataRow
        For Each objRow In objTable.Rows
            Dim strLine As String = objRow("TEXT").ToString
            If CInt(objRow("LINE")) = 1 Then
                If sb.Length > 0 Then sb.Append("/" & vbLf)
                If UCase(Mid(LTrim(strLine), 1, 6)) <> "CREATE" Then sb.Append("CREATE OR REPLACE ")
            End If
            sb.Append(strLine)
            If Not strLine.EndsWith(vbLf) Then sb.Append(vbLf)
        Next
        rchScript.Text = sb.ToString
        lblScript.Text = strKind & " - " & strName
        pnlScript.Visible = True
        btnScript.Visible = True
    End Sub

    ''' <summary>
    ''' Shows the grid's current row as "3 of 14" and its ROWID, or its number when the grid has no
    ''' ROWID column.
    ''' </summary>
    Private Sub ShowPosition()
        Try
            Dim cm As CurrencyManager = CType(BindingContext(DataGrid1.DataSource, DataGrid1.DataMember), CurrencyManager)
            lblNavigate.Text = (cm.Position + 1) & " of " & cm.Count
            Dim drv As DataRowView = CType(cm.Current, DataRowView)
            If drv.Row.Table.Columns.Contains("ROWID") Then
                tbxRowID.Text = drv("ROWID").ToString
            Else
                tbxRowID.Text = CStr(cm.Position + 1)
            End If
        Catch ex As Exception
            tbxRowID.Text = ""
        End Try
    End Sub

    Private Sub MoveGridRow(ByVal intRow As Integer)
        Try
            Dim cm As CurrencyManager = CType(BindingContext(DataGrid1.DataSource, DataGrid1.DataMember), CurrencyManager)
            If intRow < 0 Then intRow = 0
            If intRow > cm.Count - 1 Then intRow = cm.Count - 1
            DataGrid1.CurrentRowIndex = intRow
        Catch ex As Exception
        End Try
        ShowPosition()
    End Sub

    Private Sub NavigateTop(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNavigateTop.Click
        MoveGridRow(0)
    End Sub

    Private Sub NavigateUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNavigateUp.Click
        MoveGridRow(DataGrid1.CurrentRowIndex - 1)
    End Sub

    Private Sub NavigateDn(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNavigateDn.Click
        MoveGridRow(DataGrid1.CurrentRowIndex + 1)
    End Sub

    Private Sub NavigateBtn(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNavigateBtn.Click
        MoveGridRow(Integer.MaxValue)
    End Sub

    Private Sub HandleGridMove(ByVal bCellChanged As Boolean, ByVal e As System.EventArgs)
        ShowPosition()
    End Sub

    Private Sub HandleGridMouse(ByVal sender As Object, ByVal bUp As Boolean, ByVal e As System.Windows.Forms.MouseEventArgs)
        ShowPosition()
    End Sub

    Private Sub HandleGridKey(ByVal bUp As Boolean, ByVal e As System.Windows.Forms.KeyEventArgs)
        If bUp Then ShowPosition()
    End Sub

    Private Sub ChangeGridFont(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFont.Click, mnFont.Click
        If Not DataGrid1.Visible Then Exit Sub
        FontDialog1.Font = DataGrid1.Font
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            DataGrid1.Font = FontDialog1.Font
        End If
    End Sub

    ''' <summary>
    ''' The toolbar's images and the Save button follow the tab that shows, as the hover handlers do.
    ''' </summary>
    Private Sub UpdateToolbarImages(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged, TabPage1.VisibleChanged, TabPage2.VisibleChanged
        ' the tab pages change visibility while InitializeComponent builds them, before the images exist
        If imagingVariables Is Nothing Then Exit Sub
        Me.btnPrint.Image = imagingVariables.StringImage(IIf(Me.DataGrid1.Visible, imagingVariables.gifPrint, imagingVariables.gifPrint0))
        Me.btnFilter.Image = imagingVariables.StringImage(IIf(Me.DataGrid1.Visible, IIf(IsFilterActive, imagingVariables.FilterDescIcon, imagingVariables.gifFilter), imagingVariables.gifFilter0))
        Me.btnFont.Image = imagingVariables.StringImage(IIf(Me.DataGrid1.Visible, imagingVariables.gifFont, imagingVariables.gifFont0))
        Me.btnConvert.Image = imagingVariables.StringImage(IIf(Me.DataGrid1.Visible, imagingVariables.gifConvert, imagingVariables.gifConvert0))
        Me.btnTblDesign.Image = imagingVariables.StringImage(IIf(Me.DataGrid1.Visible, imagingVariables.gifTblDesign, imagingVariables.gifTblDesign0))
        Me.btnScript.Visible = Me.pnlScript.Visible
    End Sub

    Private Sub SetTblDesignHoverImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTblDesign.MouseEnter
        Me.btnTblDesign.Image = imagingVariables.StringImage(IIf(Me.DataGrid1.Visible, imagingVariables.gifTblDesign1, imagingVariables.gifTblDesign0))
    End Sub

    Private Sub SetTblDesignImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTblDesign.MouseLeave
        Me.btnTblDesign.Image = imagingVariables.StringImage(IIf(Me.DataGrid1.Visible, imagingVariables.gifTblDesign, imagingVariables.gifTblDesign0))
    End Sub

End Class
