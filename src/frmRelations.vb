''' <summary>
''' Shows every table owned by the connected Oracle user as its own MDI child window, each holding a
''' tree with Fields, Constraints, Indexes and Properties branches, laid out on a grid inside a
''' maximised-looking parent. Loading builds the connection string, the windows and, through
''' AddConstraints, each table's constraint list together with six parallel arrays that record every
''' foreign-key relation and the top-left positions of its two windows. moveForm and resetPos keep
''' those positions current as windows move or close, and then repaint the large background child
''' window. ExpandDetails fills the other three branches on first selection, querying the data
''' dictionary through OLE DB.
''' </summary>
Public Class frmRelations
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created before any table window; moveForm and resetPos resize and refresh it after every
    ''' change to the relation positions.
    ''' </summary>
    Private winBackground As BackgroundForm


    Public tvwData As TreeView
    Public Target As Boolean

    ''' <summary>
    ''' Built once in Load and used by every query method, so Load must set it before AddConstraints
    ''' or ExpandDetails run.
    ''' </summary>
    Private strConn As String
    ''' <summary>
    ''' Set to True by every move, close and resize handler.
    ''' </summary>
    Private blnDrag As Boolean
    ''' <summary>
    ''' When True, AddConstraints seeds a new relation's child end from intMouseStartX and
    ''' intMouseStartY instead of from the window's grid slot.
    ''' </summary>
    Private blnControlHover As Boolean
    Private intMouseStartX As Integer
    Private intMouseStartY As Integer
    Private intControlStartX As Integer
    Private intControlStartY As Integer

    ''' <summary>
    ''' Index i of all six arrays describes one foreign-key relation: the constraint's own table,
    ''' the referenced table, then the top-left of each table's window. -10 marks an end with no
    ''' position. The arrays grow together in AddConstraints and must stay equal in length, because
    ''' moveForm and resetPos index all six by arrRelChild.Length.
    ''' </summary>
    Public arrRelChild() As String
    Public arrRelParent() As String
    Public arrRelXLeft() As Integer
    Public arrRelYLeft() As Integer
    Public arrRelXRight() As Integer
    Public arrRelYRight() As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Order matters: the connection string and the empty relation arrays must exist before
    ''' AddConstraints appends to them, and all windows must exist before the final pass gives
    ''' relations their parent ends.
    ''' </summary>
    Private Sub frmRelations_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        strConn = "Provider=MSDAORA; Data Source=" & AppSettings.gstrOraInst & "; " & _
                  "User ID=" & AppSettings.gstrOraUser & "; " & _
                  "Password=" & AppSettings.gstrOraPass & ";"
        ' The form takes 90% of the working area, e.g. 1920 x 1040 becomes 1728 x 936.
        Me.Size = New Size(CInt(SystemInformation.WorkingArea.Width * 0.9), CInt(SystemInformation.WorkingArea.Height * 0.9))
        Me.CenterToScreen()
        ' Zero-length arrays rather than Nothing, so Length is 0 and the first ReDim Preserve to
        ' index 0 yields one element.
        arrRelChild = New String() {}
        arrRelParent = New String() {}
        arrRelXLeft = New Integer() {}
        arrRelYLeft = New Integer() {}
        arrRelXRight = New Integer() {}
        arrRelYRight = New Integer() {}

        winBackground = New BackgroundForm
        winBackground.MdiParent = Me
        winBackground.Location = New Point(0, 0)
        ' Twice the working area, so it is larger than the parent's client area, which is only 90%
        ' of it.
        winBackground.Size = New Size(SystemInformation.WorkingArea.Width * 2, SystemInformation.WorkingArea.Height * 2)
        winBackground.Show()

        ' If the query fails, the warning is shown, objTable stays empty and the loop below
        ' creates no windows.
        Dim objTable As New DataTable
        Try
            Dim OleDbConnection1 As New OleDb.OleDbConnection(strConn)
            OleDbConnection1.Open()
            ' USER_TABLES lists only the connected user's tables; ordering by name makes the grid
            ' fill alphabetically.
            Dim myDataAdapter As New OleDb.OleDbDataAdapter("select TABLE_NAME from USER_TABLES order by TABLE_NAME", OleDbConnection1)
            myDataAdapter.Fill(objTable)
            OleDbConnection1.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        ' Table windows are laid out on a grid of 160 x 180 pixel slots, the slot (n, m) at 80 * n + 10, 90 * m + 10.
        Dim intPerRow As Integer = Math.Max(1, (Me.ClientSize.Width - 20) \ 160)
        Dim k As Integer
        ' Example: with a client width of 1700, intPerRow = 1680 \ 160 = 10, so table k = 13 gets
        ' n = 6 and m = 2 and a window at (490, 190). Math.Max keeps intPerRow at least 1, so Mod
        ' and \ never divide by zero.
        For k = 0 To objTable.Rows.Count - 1
            Dim strTable As String = CStr(objTable.Rows(k)(0))
            ' n and m are doubled because the coordinate formula steps 80 and 90 per unit, so
            ' neighbouring windows sit 160 and 180 pixels apart; a 150 x 170 window leaves a 10
            ' pixel gap.
            Dim n As Integer = 2 * (k Mod intPerRow)
            Dim m As Integer = 2 * (k \ intPerRow)
            Dim frm As New tblForm
            ' The prefix is 13 characters long; moveForm and resetPos recover the table name with
            ' Substring(13), so its length must not change.
            frm.Name = "tblFormTable_" & strTable
            frm.Text = strTable
            frm.MdiParent = Me
            frm.Bounds = New Rectangle(80 * n + 10, 90 * m + 10, 150, 170)
            Dim tv As New TreeView
            tv.Dock = DockStyle.Fill
            Dim tnRoot As TreeNode = tv.Nodes.Add(strTable)
            Dim strNode As String
            For Each strNode In New String() {"Fields", "Constraints", "Indexes", "Properties"}
                ' Child order is fixed (Fields 0, Constraints 1, Indexes 2, Properties 3) because
                ' other methods address the branches by position. Each tag is the branch name, a
                ' space and the table name; Mid at 8, 13, 9 and 12 strips that prefix again.
                tnRoot.Nodes.Add(strNode).Tag = strNode & " " & strTable
            Next
            tnRoot.Expand()
            frm.Controls.Add(tv)
            ' Selecting a branch loads its details lazily, except Constraints, which is filled
            ' below.
            AddHandler tv.AfterSelect, AddressOf ExpandDetails
            AddHandler frm.Move, AddressOf moveForm
            AddHandler frm.Closed, AddressOf resetPos
            AddHandler frm.ResizeBegin, AddressOf DragStartControl
            AddHandler frm.ResizeEnd, AddressOf DragStopControl
            ' Runs before Show with this window's slot, so each new relation's child end starts at
            ' the slot's top-left, while its parent end stays -10.
            AddConstraints(tv, n, m)
            frm.Show()
        Next
        ' Every window then gives both ends of its relations their position.
        Dim child As Form
        ' The background window is also an MDI child; the type test keeps its name away from
        ' Substring(13). Each call fills in the parent ends that AddConstraints left at -10.
        For Each child In Me.MdiChildren
            If TypeOf child Is tblForm Then moveForm(child, EventArgs.Empty)
        Next
    End Sub

    ''' <summary>
    ''' Updates, in every relation, the end belonging to the moved window: the left pair when its
    ''' table is the child and the right pair when it is the parent. A self-referencing table
    ''' updates both. Example: after DEPT closes, resetPos sets all four values of an EMP to DEPT
    ''' relation to -10; moving EMP then leaves them at -10, so the relation stays without position.
    ''' </summary>
    Private Sub moveForm(ByVal senderControl As Object, ByVal e As System.EventArgs)
        blnDrag = True
        Dim ctl As New Form
        ctl = senderControl
        Dim i As Integer
        For i = 0 To arrRelChild.Length - 1
            ' ctl is the window that raised the event; Substring(13) strips its name prefix to
            ' compare table names.
            If arrRelChild(i) = ctl.Name.Substring(13) Then
                ' -10 at both ends means a closed window (resetPos): the relation keeps no position.
                arrRelXLeft(i) = IIf(arrRelXRight(i) = -10 And arrRelXLeft(i) = -10, -10, ctl.Left)
                arrRelYLeft(i) = IIf(arrRelYRight(i) = -10 And arrRelYLeft(i) = -10, -10, ctl.Top)
            End If
            If arrRelParent(i) = ctl.Name.Substring(13) Then
                ' The parent end only takes a position while the child end has one.
                arrRelXRight(i) = IIf(arrRelXLeft(i) = -10, -10, ctl.Left)
                arrRelYRight(i) = IIf(arrRelYLeft(i) = -10, -10, ctl.Top)
            End If
        Next
        ' Reassigning the width and calling Refresh repaints the background with the new
        ' positions.
        winBackground.Width = SystemInformation.WorkingArea.Width * 2
        winBackground.Refresh()
    End Sub

    ''' <summary>
    ''' On close, every relation that involves the table in either role loses all four coordinates;
    ''' moveForm then keeps them at -10 even when the other window moves.
    ''' </summary>
    Private Sub resetPos(ByVal senderControl As Object, ByVal e As System.EventArgs)
        blnDrag = True
        Dim ctl As New Form
        ctl = senderControl
        Dim i As Integer
        For i = 0 To arrRelChild.Length - 1
            If arrRelChild(i) = ctl.Name.Substring(13) Then
                arrRelXLeft(i) = -10
                arrRelYLeft(i) = -10
                arrRelXRight(i) = -10
                arrRelYRight(i) = -10
            End If
            If arrRelParent(i) = ctl.Name.Substring(13) Then
                arrRelXLeft(i) = -10
                arrRelYLeft(i) = -10
                arrRelXRight(i) = -10
                arrRelYRight(i) = -10
            End If
        Next
        winBackground.Width = SystemInformation.WorkingArea.Width * 2
        winBackground.Refresh()
    End Sub

    ''' <summary>
    ''' Resizing starts and ends with the same flag as moving.
    ''' </summary>
    Private Sub DragStartControl(ByVal senderControl As Object, ByVal e As System.EventArgs)
        blnDrag = True
    End Sub

    Private Sub DragStopControl(ByVal senderControl As Object, ByVal e As System.EventArgs)
        blnDrag = True
    End Sub


    ''' <summary>
    ''' Dispatches on the selected node's text prefix; any other node returns at once. Each branch
    ''' loads only while its node has no children, so reselecting does not query again. In read-only
    ''' mode a modal RegisterForm replaces the load and the handler returns.
    ''' </summary>
    Private Sub ExpandDetails(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        Dim OleDbConnection1 As System.Data.OleDb.OleDbConnection
        Dim strSQL As String
        Dim objTv As TreeView = sender
        If Mid(e.Node.Text, 1, 6) <> "Fields" And _
            Mid(e.Node.Text, 1, 7) <> "Indexes" And _
            Mid(e.Node.Text, 1, 10) <> "Properties" Then
            Exit Sub
        End If
        Dim myDataAdapter As New OleDb.OleDbDataAdapter
        Dim objTable, objTable1 As New DataTable
        Dim j As DataTable
        Dim objRow As DataRow
        Dim objColumn As DataColumn
        Dim tn As TreeNode
        Dim intCounter As Integer = 1
        Dim intCounter1 As Integer = 0
        Dim intCounter2 As Integer = 0
        If Mid(e.Node.Text, 1, 6) = "Fields" Then
            ' The dialog is shown modally, disposed, and nothing is loaded.
            If AppSettings.gblnReadOnly Then
                Dim frmRegister As New RegisterForm
                With frmRegister
                    .ProductName = "Dranelix"
                    .ProductId = "71219"
                    .ScreenWidth = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Sub
            Else

                Try
                    ' Nodes(0).Nodes(0) is the Fields branch; no children means it has not been
                    ' loaded yet.
                    If objTv.Nodes(0).Nodes(0).Nodes.Count = 0 Then
                        Dim strTableName As String = Mid(CStr(objTv.Nodes(0).Nodes(0).Tag), 8)
                        OleDbConnection1 = New OleDb.OleDbConnection(strConn)
                        OleDbConnection1.Open()

                        myDataAdapter = New OleDb.OleDbDataAdapter
                        With myDataAdapter
                            ' OLE DB binds ? parameters by position, so the parameter name is
                            ' ignored and only the order counts.
                            strSQL = "select * from user_tab_columns where table_name=? order by column_id"
                            .SelectCommand = New OleDb.OleDbCommand(strSQL, OleDbConnection1)
                            .SelectCommand.CommandType = CommandType.Text
                            .SelectCommand.Parameters.AddWithValue("@table_name", strTableName)
                            .Fill(objTable)
                            .Dispose()
                        End With
                        intCounter1 = 0

                        ' Because the branch was empty, the nth column node sits at index n;
                        ' intCounter1 tracks that index so attribute nodes go under the right
                        ' column.
                        For Each objRow In objTable.Rows
                            tn = New TreeNode(CStr(objRow("COLUMN_NAME")))
                            tn.ImageIndex = 7
                            tn.SelectedImageIndex = 7
                            objTv.Nodes(0).Nodes(0).Nodes.Add(tn)
                            For Each objColumn In objTable.Columns
                                If objColumn.ColumnName <> "COLUMN_NAME" And _
                                  objColumn.ColumnName <> "TABLE_NAME" And _
                                  objColumn.ColumnName <> "name" And _
                                  objColumn.ColumnName <> "colid" Then
                                    Dim strValue As String = objRow(objColumn).ToString
                                    ' Each remaining dictionary column becomes a child "label =
                                    ' value", e.g. DATA_TYPE with VARCHAR2 gives "DATA TYPE =
                                    ' VARCHAR2".
                                    Dim strLabel As String = Replace(objColumn.ColumnName, "_", " ")
                                    Select Case objColumn.ColumnName
                                        Case Is = "iscomputed"
                                            strValue = IIf(strValue = "0", "Noncomputed", "Computed")
                                        Case Is = "isnullable"
                                            strValue = IIf(strValue = "0", "False", "True")
                                        Case Is = "prec"
                                            strLabel = "precision"
                                    End Select
                                    tn = New TreeNode(strLabel & " = " & strValue)
                                    tn.ImageIndex = 7
                                    tn.SelectedImageIndex = 7
                                    objTv.Nodes(0).Nodes(0).Nodes(intCounter1).Nodes.Add(tn)
                                End If
                            Next
                            intCounter1 = intCounter1 + 1
                        Next
                        objTv.Nodes(0).Nodes(0).Expand()

                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
        End If


        If Mid(e.Node.Text, 1, 7) = "Indexes" Then
            If AppSettings.gblnReadOnly Then
                Dim frmRegister As New RegisterForm
                With frmRegister
                    .ProductName = "Dranelix"
                    .ProductId = "71219"
                    .ScreenWidth = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Sub
            Else


                Try
                    Dim strTemp As String
                    ' Nodes(2) is the Indexes branch.
                    If objTv.Nodes(0).Nodes(2).Nodes.Count = 0 Then
                        Dim strTableName As String = Mid(CStr(objTv.Nodes(0).Nodes(2).Tag), 9)
                        OleDbConnection1 = New OleDb.OleDbConnection(strConn)
                        OleDbConnection1.Open()

                        With myDataAdapter
                            ' Ordering by index name and then column position keeps each index's
                            ' rows consecutive and in key order, which the grouping below relies
                            ' on. Parameters bind in order: table name, then owner from
                            ' gstrUserName.
                            strSQL = "select a.index_name, b.COLUMN_POSITION, b.column_name, b.DESCEND, a.index_type, a.uniqueness, a.compression, a.status from user_indexes a, USER_IND_COLUMNS b where a.table_name=b.table_name and a.index_name=b.index_name and a.table_name=? and a.table_owner=? order by a.index_name, b.COLUMN_POSITION"
                            .SelectCommand = New OleDb.OleDbCommand(strSQL, OleDbConnection1)
                            .SelectCommand.CommandType = CommandType.Text
                            .SelectCommand.Parameters.AddWithValue("@table_name", strTableName)
                            .SelectCommand.Parameters.AddWithValue("@table_owner", AppSettings.gstrUserName)
                            .Fill(objTable)
                            .Dispose()
                        End With
                        ' A table without indexes gets no children, but the branch is still
                        ' expanded.
                        If objTable.Rows.Count <> 0 Then
                            j = objTable
                            Dim intRowCount As Integer = j.Rows.Count
                            intCounter2 = 0

                            For Each objRow In j.Rows
                                ' strTemp starts as Nothing, so the first row always opens a new
                                ' index node. Example: an index on (DEPTNO, HIREDATE) returns two
                                ' rows; the first creates the node with "Column names = DEPTNO" as
                                ' child 0, and the second appends ", HIREDATE" to it.
                                If strTemp <> objRow(j.Columns("index_name")).ToString Then
                                    strTemp = objRow(j.Columns("index_name")).ToString
                                    ' Holds label and value pairs; only the six columns other than
                                    ' index_name and column_position are written, starting at row
                                    ' 0.
                                    Dim s(8, 2) As String
                                    tn = New TreeNode(strTemp)
                                    tn.ImageIndex = 3
                                    tn.SelectedImageIndex = 3
                                    objTv.Nodes(0).Nodes(2).Nodes.Add(tn)

                                    intCounter1 = 0
                                    For Each objColumn In j.Columns
                                        If LCase(objColumn.ColumnName) <> "index_name" And LCase(objColumn.ColumnName) <> "column_position" Then
                                            s(intCounter1, 1) = LCase(Replace(objColumn.ColumnName, "_", " ")) & " = "
                                            ' Lower-cases the label and capitalises its first
                                            ' letter, so COLUMN_NAME becomes "Column name = ",
                                            ' which the check below turns into the plural label.
                                            s(intCounter1, 1) = UCase(Mid(s(intCounter1, 1), 1, 1)) & Mid(s(intCounter1, 1), 2)
                                            ' DBNull converts to an empty string, so missing
                                            ' values display as "Null".
                                            If objRow(objColumn).ToString = String.Empty Then
                                                s(intCounter1, 2) = "Null"
                                            Else
                                                s(intCounter1, 2) = objRow(objColumn).ToString
                                            End If
                                            If s(intCounter1, 1) = "Column name = " Then
                                                tn = New TreeNode("Column names = " & s(intCounter1, 2))
                                            Else
                                                tn = New TreeNode(s(intCounter1, 1) & s(intCounter1, 2))
                                            End If
                                            tn.ImageIndex = 3
                                            tn.SelectedImageIndex = 3
                                            objTv.Nodes(0).Nodes(2).Nodes(intCounter2).Nodes.Add(tn)
                                            intCounter1 = intCounter1 + 1
                                        End If
                                    Next
                                    intCounter2 = intCounter2 + 1
                                Else
                                    ' intCounter2 - 1 is the index node added last; child 0 is
                                    ' always the column-names node because column_name is the
                                    ' first included column.
                                    tn = objTv.Nodes(0).Nodes(2).Nodes(intCounter2 - 1).Nodes(0)
                                    tn.Text = tn.Text & ", " & objRow(j.Columns("COLUMN_NAME")).ToString
                                End If
                            Next
                            j = Nothing
                        End If
                    End If
                    objTv.Nodes(0).Nodes(2).Expand()

                Catch ex As Exception
                    MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
        End If
        If Mid(e.Node.Text, 1, 10) = "Properties" Then
            If AppSettings.gblnReadOnly Then
                Dim frmRegister As New RegisterForm
                With frmRegister
                    .ProductName = "Dranelix"
                    .ProductId = "71219"
                    .ScreenWidth = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Sub
            Else


                Try
                    ' Nodes(3) is the Properties branch.
                    If objTv.Nodes(0).Nodes(3).Nodes.Count = 0 Then
                        Dim strTableName As String = Mid(CStr(objTv.Nodes(0).Nodes(3).Tag), 12)
                        OleDbConnection1 = New OleDb.OleDbConnection(strConn)
                        OleDbConnection1.Open()

                        myDataAdapter = New OleDb.OleDbDataAdapter
                        With myDataAdapter
                            ' Every row of the table is read into objTable only to be counted, so
                            ' the Rows figure is the number of rows fetched.
                            strSQL = "select * from " & strTableName
                            .SelectCommand = New OleDb.OleDbCommand(strSQL, OleDbConnection1)
                            .SelectCommand.CommandType = CommandType.Text
                            .Fill(objTable)
                            .Dispose()
                        End With

                        Dim intColumns As Integer = objTable.Columns.Count
                        Dim lngRows As Long = objTable.Rows.Count

                        ' Two children are added: the column count and the row count.
                        tn = New TreeNode("Columns = " & intColumns)
                        tn.ImageIndex = 1
                        tn.SelectedImageIndex = 1
                        objTv.Nodes(0).Nodes(3).Nodes.Add(tn)

                        tn = New TreeNode("Rows = " & lngRows)
                        tn.ImageIndex = 1
                        tn.SelectedImageIndex = 1
                        objTv.Nodes(0).Nodes(3).Nodes.Add(tn)

                        objTv.Nodes(0).Nodes(3).Expand()
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
        End If
        ' The connection variable is only assigned when a branch queried; the empty Catch absorbs
        ' the failure of Close when it was not.
        Try
            OleDbConnection1.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the Constraints branch of tv and appends one relation per foreign key, using grid
    ''' slot n, m for the child end. It clears the branch first, so the constraint nodes are rebuilt
    ''' on each call.
    ''' </summary>
    Public Sub AddConstraints(ByVal tv As TreeView, ByVal n As Integer, ByVal m As Integer)
        Dim OleDbConnection1 As System.Data.OleDb.OleDbConnection
        Dim strTemp, strSQL As String
        ' Created only to call ConstraintTypeName, which turns the constraint type code into the
        ' node's display name.
        Dim newFrm As New frmMain
        Dim myDataAdapter As New OleDb.OleDbDataAdapter
        Dim objRow As DataRow
        Dim objColumn As DataColumn
        Dim tn As TreeNode
        Dim objTable, objTable1 As New DataTable
        Dim intCounter As Integer = 1
        Dim intCounter1 As Integer = 0
        Dim intCounter2 As Integer = 0

        Try

            If tv.Nodes(0).Nodes(1).Nodes.Count > 0 Then
                tv.Nodes(0).Nodes(1).Nodes.Clear()
            End If
            ' Strips the "Constraints " prefix from the tag to get the table name.
            Dim strTableName As String = Mid(CStr(tv.Nodes(0).Nodes(1).Tag), 13)
            OleDbConnection1 = New OleDb.OleDbConnection(strConn)
            OleDbConnection1.Open()
            Dim objDataSet As New DataSet
            myDataAdapter = New OleDb.OleDbDataAdapter
            With myDataAdapter
                ' The main result goes to the table strTableName & "Constraint". The referenced-table
                ' lookups use the separate table strTableName & "_Constraint", so they do not overwrite the
                ' rows being iterated.
                .TableMappings.Add("Table", strTableName & "Constraint")
                ' Ordering by type, name and column position keeps each constraint's rows
                ' consecutive, which the grouping below relies on. Parameters bind by position:
                ' table name, then owner.
                strSQL = "select a.CONSTRAINT_NAME, a.CONSTRAINT_TYPE, b.COLUMN_NAME, a.SEARCH_CONDITION, a.R_CONSTRAINT_NAME, a.DELETE_RULE , a.Status, a.DEFERRABLE, a.LAST_CHANGE from USER_CONSTRAINTS a, USER_CONS_COLUMNS b where a.TABLE_NAME = ? and a.OWNER=? and a.TABLE_NAME = b.TABLE_NAME and a.CONSTRAINT_NAME = b.CONSTRAINT_NAME order by a.CONSTRAINT_TYPE, a.CONSTRAINT_NAME, b.POSITION"
                .SelectCommand = New OleDb.OleDbCommand(strSQL, OleDbConnection1)
                .SelectCommand.CommandType = CommandType.Text
                .SelectCommand.Parameters.AddWithValue("@table_name", strTableName)
                .SelectCommand.Parameters.AddWithValue("@owner", AppSettings.gstrUserName)
                .Fill(objDataSet)
                .Dispose()
            End With
            objDataSet.AcceptChanges()
            objTable = objDataSet.Tables(strTableName & "Constraint")
            Dim j As DataTable = objTable
            Dim intRowCount As Integer = j.Rows.Count
            intCounter2 = 0

            For Each objRow In j.Rows
                ' Same grouping as for indexes: a new constraint name opens a node labelled with
                ' its type name and name, e.g. "<type name> : EMP_FK", and repeated rows only add
                ' a column.
                If strTemp <> objRow(j.Columns("Constraint_NAME")).ToString Then
                    strTemp = objRow(j.Columns("Constraint_NAME")).ToString
                    Dim s(9, 2) As String
                    tn = New TreeNode(newFrm.ConstraintTypeName(objRow(j.Columns("Constraint_TYPE")).ToString) & " : " & strTemp)
                    tn.ImageIndex = 5
                    tn.SelectedImageIndex = 5
                    tv.Nodes(0).Nodes(1).Nodes.Add(tn)

                    intCounter1 = 0
                    For Each objColumn In j.Columns

                        If objColumn.ColumnName <> "CONSTRAINT_NAME" And objColumn.ColumnName <> "CONSTRAINT_TYPE" Then
                            ' Shows R_CONSTRAINT_NAME only for foreign keys (type R) and
                            ' SEARCH_CONDITION only for other types, e.g. a type C row gets a
                            ' search condition but no related constraint.
                            If Not (objRow(j.Columns("Constraint_TYPE")).ToString <> "R" And objColumn.ColumnName = "R_CONSTRAINT_NAME" _
                              Or objRow(j.Columns("Constraint_TYPE")).ToString = "R" And objColumn.ColumnName = "SEARCH_CONDITION") _
                              Then
                                ' R_CONSTRAINT_NAME is labelled "Related constraint = "; other
                                ' columns become e.g. "Delete rule = ".
                                s(intCounter1, 1) = LCase(Replace(IIf(objColumn.ColumnName = "R_CONSTRAINT_NAME", "Related constraint", objColumn.ColumnName), "_", " ")) & " = "
                                s(intCounter1, 1) = UCase(Mid(s(intCounter1, 1), 1, 1)) & Mid(s(intCounter1, 1), 2)
                                If objRow(objColumn).ToString = String.Empty Then
                                    s(intCounter1, 2) = "Null"
                                Else
                                    s(intCounter1, 2) = objRow(objColumn).ToString
                                End If
                                Dim tt As String = ""
                                If objColumn.ColumnName = "R_CONSTRAINT_NAME" Then
                                    ' Clearing the lookup table first ensures Rows(0) is this
                                    ' lookup's result. If the lookup returns no row, Rows(0)
                                    ' throws and the Catch ends the method with the branch only
                                    ' partly filled.
                                    If objDataSet.Tables.Contains(strTableName & "_Constraint") Then
                                        objDataSet.Tables(strTableName & "_Constraint").Clear()
                                    End If
                                    With myDataAdapter
                                        .TableMappings.Clear()
                                        .TableMappings.Add("Table", strTableName & "_Constraint")
                                        strSQL = "select table_name from USER_CONSTRAINTS where CONSTRAINT_NAME=?"
                                        .SelectCommand = New OleDb.OleDbCommand(strSQL, OleDbConnection1)
                                        .SelectCommand.CommandType = CommandType.Text
                                        .SelectCommand.Parameters.AddWithValue("@constraint_name", s(intCounter1, 2))
                                        .Fill(objDataSet)
                                        .Dispose()
                                    End With
                                    objDataSet.AcceptChanges()
                                    objTable1 = objDataSet.Tables(strTableName & "_Constraint")
                                    ' Example: a referenced table DEPT gives tt = " in DEPT";
                                    ' Substring(4) below strips the four characters " in " back to
                                    ' DEPT.
                                    tt = " in " & objTable1.Rows(0)(objTable1.Columns(0)).ToString

                                    If UCase(objRow(j.Columns("Constraint_TYPE")).ToString) = "R" Then

                                        ' intTemp, the old length, becomes the new index; e.g.
                                        ' with two relations recorded, each array grows to three.
                                        ' The parent end stays -10 until moveForm runs for the
                                        ' referenced table's window.
                                        Dim intTemp As Integer = arrRelChild.Length
                                        ReDim Preserve arrRelChild(intTemp)
                                        arrRelChild(intTemp) = strTableName
                                        ReDim Preserve arrRelParent(intTemp)
                                        arrRelParent(intTemp) = tt.Substring(4)
                                        ReDim Preserve arrRelXLeft(intTemp)
                                        arrRelXLeft(intTemp) = IIf(blnControlHover, intMouseStartX, 80 * n + 10)
                                        ReDim Preserve arrRelYLeft(intTemp)
                                        arrRelYLeft(intTemp) = IIf(blnControlHover, intMouseStartY, 90 * m + 10)
                                        ReDim Preserve arrRelXRight(intTemp)
                                        arrRelXRight(intTemp) = -10
                                        ReDim Preserve arrRelYRight(intTemp)
                                        arrRelYRight(intTemp) = -10
                                    End If
                                End If
                                ' The column-names node must stay child 0, because later rows of
                                ' the same constraint append to it.
                                If s(intCounter1, 1) = "Column name = " Then
                                    tn = New TreeNode("Column names = " & s(intCounter1, 2))
                                Else
                                    tn = New TreeNode(s(intCounter1, 1) & s(intCounter1, 2) & tt)
                                End If
                                tn.ImageIndex = 5
                                tn.SelectedImageIndex = 5
                                tv.Nodes(0).Nodes(1).Nodes(intCounter2).Nodes.Add(tn)
                            End If
                        End If
                        ' Counting every column, skipped or not, keeps rows of s aligned with
                        ' column positions; nine columns use rows 0 to 8 of s(9, 2).
                        intCounter1 = intCounter1 + 1
                    Next
                    intCounter2 = intCounter2 + 1
                Else
                    ' Example: a composite key over EMPNO and DEPTNO ends as "Column names =
                    ' EMPNO, DEPTNO".
                    Dim t As TreeNode = tv.Nodes(0).Nodes(1).Nodes(intCounter2 - 1).Nodes(0)
                    t.Text = t.Text & ", " & objRow(j.Columns("COLUMN_NAME")).ToString
                End If
            Next
            j = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        ' Close fails when the connection was never opened; the empty Catch absorbs that.
        Try
            OleDbConnection1.Close()
        Catch ex As Exception

        End Try
    End Sub

End Class
