''' <summary>
''' Shows a DataSet as an editable tree and writes each edit back into that DataSet. Setting DataSet
''' runs LoadTreeView, which puts the header entries from TopStrings under the root, then the rows
''' of each top-level table, with AddTreeNodesChild recursing through child relations. Every node
''' carries a string tag naming a table, a row position and a column position, and the edit, delete,
''' copy, paste, insert and find code parse that tag to reach the DataSet cell. Copy fills
''' xmlPasteKind, xmlPasteText and xmlPasteDS, which CanPaste and PasteXMLNode read later. Changes
''' set Modified and xmlModified, and changes that add or remove rows or columns rebuild the tree
''' and reselect a node by its tag.
''' </summary>
Public Class DBTreeView

  Public Sub New()
    MyBase.New()
    InitializeComponent()
    ' The tree opens in the font last chosen through Font.
    DbTree.Font = New Font(vXmlTreeFontName, vXmlTreeFontSize, FontValue(vXmlTreeFontStyle))
  End Sub

  Public cSize As System.Drawing.Size

  Public Property TreeView() As TreeView
    Get
      Return DbTree
    End Get
    Set(ByVal Value As TreeView)

    End Set
  End Property

  ''' <summary>
  ''' Set to True after each change written to the DataSet or the header entries; nothing here sets
  ''' it back to False.
  ''' </summary>
  Public Modified As Boolean
  ''' <summary>
  ''' Kept by GotFocus and LostFocus. The Edit, Cut, Copy, Paste, Delete, Find and Replace handlers
  ''' act only while it is True, and MenuTraverse disables every item while it is False.
  ''' </summary>
  Public TreeHasFocus As Boolean

  Private mDataSet As DataSet
  ''' <summary>
  ''' Assigning a DataSet rebuilds the tree at once with the root selected; assigning Nothing only
  ''' clears the reference and leaves the old nodes shown.
  ''' </summary>
  Public Property DataSet() As DataSet
    Get
      Return mDataSet
    End Get
    Set(ByVal Value As DataSet)
      mDataSet = Value
      If Not Value Is Nothing Then
        LoadTreeView()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Tag of the node last selected or opened for editing; DoubleClick compares it to the current
  ''' selection, and MenuTraverse reads it to spot header nodes.
  ''' </summary>
  Dim prevSelectedTag As String
  ''' <summary>
  ''' The node StartNodeEdit opened the edit box on; the commit writes to it.
  ''' </summary>
  Dim editNode As TreeNode
  ''' <summary>
  ''' What the last copy holds: 0 nothing, 1 a field's text in xmlPasteText, 2 a row and its
  ''' descendants in xmlPasteDS.
  ''' </summary>
  Dim xmlPasteKind As Integer
  Dim xmlPasteText As String
  ''' <summary>
  ''' The copied row's table is added first, so it is Tables(0); FindChildren adds child tables and
  ''' relations after it.
  ''' </summary>
  Dim xmlPasteDS As DataSet
  Dim mouseButton As Integer
  ''' <summary>
  ''' Search text the current FindStrings list was built for; a different Lastfind forces a rebuild
  ''' of the list.
  ''' </summary>
  Dim FindPrevious As String
  ''' <summary>
  ''' Index in FindStrings of the next match to show; entry 0 is an empty placeholder.
  ''' </summary>
  Dim fromPos As Integer
  ''' <summary>
  ''' One entry per header item, in the form kind^1^name^2^text^3^reference. LoadTreeView turns each
  ''' entry into a root child, and DbTree_Click writes edits back into it.
  ''' </summary>
  Public TopStrings() As String
  ''' <summary>
  ''' For each header entry, column 0 holds the rebuilt markup; for DocumentType, column 1 holds the
  ''' DTD reference and column 2 the declaration text.
  ''' </summary>
  Public TopStringsEdit(,) As String
  ''' <summary>
  ''' Tags of the matching cells, built in the same depth-first order in which the tree lists its
  ''' nodes, so a walk from the root meets them in index order.
  ''' </summary>
  Public FindStrings() As String

  ''' <summary>
  ''' Rebuilds every node from TopStrings and mDataSet, then selects the node whose tag equals
  ''' SelNode's tag, or the root when SelNode is Nothing. Row positions in tags are each row's index
  ''' in its table's Rows, so callers rebuild after any insert or delete that shifts rows.
  ''' </summary>
  Private Sub LoadTreeView(Optional ByVal SelNode As TreeNode = Nothing)
    Dim enuTable As IEnumerator
    Dim i, j, k, l, m, n As Integer
    Dim dtb As DataTable
    Dim selTag As String
    Dim strTmp As String
    Dim node As TreeNode
    Dim nodeR As TreeNode

    Try
      selTag = ""
      Try
        ' Only the tag is kept, because SelNode itself is removed by Nodes.Clear; the tag is
        ' matched against the new nodes after they are built.
        If Not SelNode Is Nothing Then
          selTag = SelNode.Tag
        End If
      Catch ex As Exception
        SelNode = Nothing
      End Try
      ' HideXMLTree covers the tree's area while the tree is cleared and refilled, and is hidden
      ' again at the end of the rebuild.
      DbTree.Visible = False
      HideXMLTree.Size = DbTree.Size
      HideXMLTree.Location = DbTree.Location
      HideXMLTree.Visible = True
      HideXMLTree.Refresh()

      DbTree.Nodes.Clear()
      DbTree.Nodes.Add(New TreeNode(mDataSet.DataSetName))

      Try

        ' Any failure in this header block ends the whole header loop, for example an entry
        ' missing a marker so that Mid gets a negative length, or a TopStrings of Nothing failing
        ' in UBound. The tables below are still loaded.
        ReDim TopStringsEdit(UBound(TopStrings), 3)
        For j = 0 To UBound(TopStrings)

          ' Example: "Comment^1^x^2^hello^3^" gives k = 8, l = 12, m = 20, so the kind is
          ' "Comment", the name is Mid(s, 11, 1) = "x" and strTmp is Mid(s, 15, 5) = "hello".
          k = InStr(TopStrings(j), "^1^")
          l = InStr(TopStrings(j), "^2^")
          m = InStr(TopStrings(j), "^3^")

          strTmp = Trim(Mid(TopStrings(j), l + 3, m - l - 3))
          ' Leading line feeds and carriage returns are stripped one at a time after Trim, so the
          ' node text starts with visible content.
          While InStr(strTmp, vbLf) = 1 Or InStr(strTmp, vbCr) = 1
            Try : strTmp = Mid(strTmp, 2) : Catch ex As Exception : End Try
          End While

          If (Mid(TopStrings(j), 1, k - 1) = "DocumentType") Then

            ' Each earlier entry added exactly one root child, so this DocumentType node sits at
            ' index j and is reached below as Nodes(0).Nodes(j).
            node = New TreeNode("DocumentType")
            DbTree.Nodes(0).Nodes.Add(node)
            Dim dtdRef As String
            dtdRef = Trim(Mid(TopStrings(j), m + 3))

            If dtdRef <> "" Then
              node = New TreeNode(dtdRef)
              ' Header tags put !TopStrings! in the table slot and the entry index j in both the
              ' row and column slots; the edit, delete, paste and menu code use this to tell them
              ' from data nodes.
              node.Tag = "DTD Reference^A!!TopStrings!^B!" & j & "^C!" & j & "^D!DTD Reference: " & Mid(TopStrings(j), k + 3, l - k - 3)
              DbTree.Nodes(0).Nodes(j).Nodes.Add(node)

            End If
            node = New TreeNode(strTmp)

            ' The declaration's label names the document type only when no reference node already
            ' carries that name.
            node.Tag = "DTD Declaration^A!!TopStrings!^B!" & j & "^C!" & j & "^D!DTD Declaration" & IIf(dtdRef = "", ": " & Mid(TopStrings(j), k + 3, l - k - 3), "")
            DbTree.Nodes(0).Nodes(j).Nodes.Add(node)

            ' Example: name note, reference note.dtd and declaration decl give <!DOCTYPE note
            ' note.dtd [decl]>; with no reference the middle part and its space are left out.
            TopStringsEdit(j, 0) = "<!DOCTYPE " & Mid(TopStrings(j), k + 3, l - k - 3) & IIf(dtdRef <> "", " " & dtdRef, "") & " [" & strTmp & "]>"
            TopStringsEdit(j, 1) = dtdRef
            TopStringsEdit(j, 2) = strTmp

          Else
            nodeR = New TreeNode(strTmp)
            ' Every entry other than DocumentType becomes a single root child whose text is the
            ' entry's text and whose tag starts with the kind.
            nodeR.Tag = Mid(TopStrings(j), 1, k - 1) & "^A!!TopStrings!^B!" & j & "^C!" & j & "^D!" & Mid(TopStrings(j), 1, k - 1) & ": " & Mid(TopStrings(j), k + 3, l - k - 3)
            DbTree.Nodes(0).Nodes.Add(nodeR)

            If Mid(TopStrings(j), 1, k - 1) = "Comment" Then
              ' With the example above, a Comment rebuilds as <!--x hello-->, CDATA gives <![x
              ' [hello]]>, and any other kind gives <?x hello?>.
              TopStringsEdit(j, 0) = "<!--" & Mid(TopStrings(j), k + 3, l - k - 3) & " " & strTmp & "-->"
            ElseIf Mid(TopStrings(j), 1, k - 1) = "CDATA" Then
              TopStringsEdit(j, 0) = "<![" & Mid(TopStrings(j), k + 3, l - k - 3) & " [" & strTmp & "]]>"
            Else
              TopStringsEdit(j, 0) = "<?" & Mid(TopStrings(j), k + 3, l - k - 3) & " " & strTmp & "?>"
            End If

          End If
        Next j

      Catch ex As Exception
      End Try

      enuTable = mDataSet.Tables.GetEnumerator
      While enuTable.MoveNext
        dtb = enuTable.Current
        ' Only tables with no parent relation start a branch here; rows of child tables reach the
        ' tree through AddTreeNodesChild, beneath their parent rows.
        If dtb.ParentRelations.Count = 0 Then
          AddTreeNodes(dtb, DbTree.Nodes(0))
        End If
      End While
      ' ExpandAll makes every node visible, which the NextVisibleNode walk below needs in order to
      ' reach every node.
      DbTree.ExpandAll()
      If Not SelNode Is Nothing Then
        node = DbTree.Nodes(0)
        Try
          ' Walks the nodes in display order until a tag matches. Past the last node the walk gets
          ' Nothing, reading its tag fails, and the Try ends the search without this code setting
          ' a selection.
          While True
            If node.Tag = selTag Then
              DbTree.SelectedNode = node
              Exit Try
            End If
            node = node.NextVisibleNode
          End While
        Catch ex As Exception
        End Try
      Else
        DbTree.SelectedNode = DbTree.Nodes(0)
      End If

      HideXMLTree.Visible = False
      DbTree.Visible = True

    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' Adds one node per row of a top-level table under pnode, tagged ^TABLE!name^ROW!i with i the
  ''' row's position in Rows. Below each row node it adds one leaf per visible column, then the
  ''' row's child rows.
  ''' </summary>
  Private Sub AddTreeNodes(ByVal dtb As DataTable, ByVal pnode As TreeNode)

    Dim enuRow As IEnumerator
    Dim i, n As Integer
    Dim drw As DataRow
    Dim nodeD As TreeNode
    Dim nodeR As TreeNode

    i = 0
    enuRow = dtb.Rows.GetEnumerator
    While enuRow.MoveNext
      drw = enuRow.Current

      nodeR = New TreeNode(dtb.TableName)
      nodeR.Tag = "^TABLE!" & dtb.TableName & "^ROW!" & i

      pnode.Nodes.Add(nodeR)
      For n = 0 To dtb.Columns.Count - 1
        ' Columns mapped Hidden get no node, but ^C! keeps the column's full index n, so Item(n)
        ' in the other methods still reaches the right column.
        If drw.Table.Columns(n).ColumnMapping <> MappingType.Hidden Then
          nodeD = New TreeNode(drw(n).ToString)
          ' Example: row 2, column 1 named title in table book gives the tag
          ' book^A!book^B!2^C!1^D!title.
          nodeD.Tag = drw.Table.TableName & "^A!" & drw.Table.TableName & "^B!" & i & "^C!" & n & "^D!" & drw.Table.Columns(n).ColumnName
          nodeR.Nodes.Add(nodeD)
        End If
      Next

      AddTreeNodesChild(dtb, drw, nodeR)
      i += 1

    End While

  End Sub

  ''' <summary>
  ''' Recursively adds each child row of dr, for every child relation of dtb, beneath pnode in the
  ''' same form as AddTreeNodes. Tags hold the child row's position in the whole child table, not
  ''' among the parent's children, because the other methods index ChildTable.Rows with it.
  ''' </summary>
  Private Sub AddTreeNodesChild(ByVal dtb As DataTable, ByVal dr As DataRow, ByVal pnode As TreeNode)

    Dim enuRelation, enuRow As IEnumerator
    Dim j, n As Integer
    Dim crw, drw As DataRow
    Dim drc As DataRelation
    Dim cdr() As DataRow
    Dim nodeD As TreeNode
    Dim nodeR As TreeNode

    Try
      enuRelation = dtb.ChildRelations.GetEnumerator

      While enuRelation.MoveNext
        drc = enuRelation.Current
        cdr = dr.GetChildRows(drc)
        For Each crw In cdr
          ' The position is found by scanning the child table from its first row, one pass for
          ' each child row.
          j = 0
          enuRow = drc.ChildTable.Rows.GetEnumerator
          While enuRow.MoveNext
            drw = enuRow.Current
            If drw Is crw Then Exit While
            j += 1
          End While

          nodeR = New TreeNode(drc.ChildTable.TableName)
          nodeR.Tag = "^TABLE!" & drc.ChildTable.TableName & "^ROW!" & j

          pnode.Nodes.Add(nodeR)
          For n = 0 To crw.ItemArray.Length - 1
            If crw.Table.Columns(n).ColumnMapping <> MappingType.Hidden Then
              nodeD = New TreeNode(crw(n).ToString)
              ' Field tags of child rows begin with the relation's text instead of the table name;
              ' the ^A! slot still holds the child table name that the other methods read.
              nodeD.Tag = drc.ToString & "^A!" & drc.ChildTable.TableName & "^B!" & j & "^C!" & n & "^D!" & drc.ChildTable.Columns(n).ColumnName
              nodeR.Nodes.Add(nodeD)
            End If
          Next

          AddTreeNodesChild(drc.ChildTable, crw, nodeR)

        Next
      End While

    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' Stores the tag in prevSelectedTag and fills the status labels by parsing it. Row tags show
  ''' table and row; field tags show table, column index with name, and row; header tags leave the
  ''' table blank and show their kind as the field.
  ''' </summary>
  Private Sub DbTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles DbTree.AfterSelect
    Dim a As Integer
    Dim table, field, row As String

    Try
      prevSelectedTag = DbTree.SelectedNode.Tag
      Dim sender1 As Object = CType(sender, TreeView)
      If Mid(sender1.SelectedNode.Tag, 1, 7) = "^TABLE!" Then
        lblField.Text = ""
        a = InStr(sender1.SelectedNode.Tag, "^ROW!")
        If a = 0 Then
          lblTable.Text = "Table " & Mid(sender1.SelectedNode.Tag, 8)
          lblRow.Text = ""
        Else
          lblTable.Text = "Table " & Mid(sender1.SelectedNode.Tag, 8, a - 8)
          lblRow.Text = "Row " & Mid(sender1.SelectedNode.Tag, a + 5)
        End If
      Else
        a = InStr(sender1.SelectedNode.Tag, "^A!")
        Dim b1, b2, b3 As Integer
        b1 = InStr(sender1.SelectedNode.Tag, "^B!")
        b2 = InStr(sender1.SelectedNode.Tag, "^C!")
        b3 = InStr(sender1.SelectedNode.Tag, "^D!")
        ' Example: book^A!book^B!2^C!1^D!title shows Table book, Field 1 title and Row 2.
        table = Mid(sender1.SelectedNode.Tag, a + 3, b1 - a - 3)
        row = Mid(sender1.SelectedNode.Tag, b1 + 3, b2 - b1 - 3)
        field = Mid(sender1.SelectedNode.Tag, b2 + 3, b3 - b2 - 3)
        lblTable.Text = "Table " & IIf(table = "!TopStrings!", "", table)
        lblField.Text = "Field " & IIf(table = "!TopStrings!", Mid(sender1.SelectedNode.Tag, 1, a - 1), field & " " & Mid(sender1.SelectedNode.Tag, b3 + 3))
        lblRow.Text = "Row " & row
      End If
    Catch ex As Exception
      ' Any tag that does not parse resets the three labels to their bare captions.
      lblTable.Text = "Table"
      lblField.Text = "Field"
      lblRow.Text = "Row"
    End Try

  End Sub

  ''' <summary>
  ''' Enter opens the edit box on the selected node; Delete removes the node through DeleteXMLNode.
  ''' </summary>
  Private Sub DbTree_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DbTree.KeyDown
    If e.KeyCode = Keys.Enter Then
      Try
        StartNodeEdit(DbTree.SelectedNode)
      Catch ex As Exception
      End Try
    ElseIf e.KeyCode = Keys.Delete Then
      DeleteXMLNode(DbTree.SelectedNode)
    End If
  End Sub

  ''' <summary>
  ''' Removes what a node stands for in the DataSet. A row node deletes that row, and a field node
  ''' blanks the cell and drops only that tree node. The root and header nodes are left untouched,
  ''' and a ^TABLE! tag without ^ROW! clears every row of its table.
  ''' </summary>
  Public Sub DeleteXMLNode(ByVal currNode As TreeNode)
    Dim a As Integer
    Dim row, table As String

    If currNode Is DbTree.Nodes(0) Or InStr(currNode.Tag, "!TopStrings!") Then Exit Sub

    Try
      If Mid(currNode.Tag, 1, 7) = "^TABLE!" Then
        a = InStr(currNode.Tag, "^ROW!")
        If a = 0 Then
          table = Mid(currNode.Tag, 8)
          mDataSet.Tables(table).Rows.Clear()
        Else
          table = Mid(currNode.Tag, 8, a - 8)
          row = CInt(Mid(currNode.Tag, a + 5))
          mDataSet.Tables(table).Rows(row).Delete()
        End If
        ' AcceptChanges turns the Deleted row into a real removal, which shifts later row
        ' positions, so the tree is rebuilt and the node that was just above the deleted one is
        ' reselected by tag.
        mDataSet.AcceptChanges()
        LoadTreeView(currNode.PrevVisibleNode)
        lblRows.Text = "Rows " & DataSetRecordsCount(mDataSet)
      Else
        Dim b1, b2, b3 As Integer
        Dim field As Integer

        a = InStr(currNode.Tag, "^A!")
        b1 = InStr(currNode.Tag, "^B!")
        b2 = InStr(currNode.Tag, "^C!")
        b3 = InStr(currNode.Tag, "^D!")
        table = Mid(currNode.Tag, a + 3, b1 - a - 3)
        row = CInt(Mid(currNode.Tag, b1 + 3, b2 - b1 - 3))
        field = CInt(Mid(currNode.Tag, b2 + 3, b3 - b2 - 3))

        ' The cell is set to an empty string instead of being removed, and other nodes keep their
        ' tags because no row moves.
        mDataSet.Tables(table).Rows(row).Item(field) = ""
        mDataSet.AcceptChanges()
        currNode.Remove()
      End If
      Modified = True
      xmlModified = True
    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' Fills the clipboard fields that CanPaste and PasteXMLNode read. A row node copies the row and
  ''' all its descendants into a new xmlPasteDS with the same table schemas; a field node copies its
  ''' text. Root and header nodes return early and leave the previous clipboard as it was.
  ''' </summary>
  Public Sub CopyXMLNode(ByVal currNode As TreeNode)
    Dim a As Integer
    Dim row, table As String
    Dim drw As DataRow
    Dim dtb As DataTable

    If currNode Is DbTree.Nodes(0) Or InStr(currNode.Tag, "!TopStrings!") Then Exit Sub

    Try
      xmlPasteText = ""
      If Mid(currNode.Tag, 1, 7) = "^TABLE!" Then
        a = InStr(currNode.Tag, "^ROW!")
        If a > 0 Then
          xmlPasteKind = 2
          table = Mid(currNode.Tag, 8, a - 8)
          row = CInt(Mid(currNode.Tag, a + 5))

          xmlPasteDS = New DataSet
          dtb = New DataTable

          ' Clone gives the copy the source table's columns and name but no rows, so the row
          ' values are copied column by column below.
          dtb = mDataSet.Tables(table).Clone
          xmlPasteDS.Tables.Add(dtb)
          drw = xmlPasteDS.Tables(table).NewRow
          Dim m As Integer
          For m = 0 To mDataSet.Tables(table).Columns.Count - 1
            drw(m) = mDataSet.Tables(table).Rows(row).Item(m)
          Next
          xmlPasteDS.Tables(table).Rows.Add(drw)

          ' FindChildren walks the original row's child relations and copies every descendant row
          ' into xmlPasteDS.
          FindChildren(mDataSet.Tables(table), mDataSet.Tables(table).Rows(row), dtb)
          xmlPasteDS.AcceptChanges()
        End If
      Else
        xmlPasteKind = 1
        xmlPasteText = currNode.Text
      End If

    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' For each child row of parentDr, adds the child table's schema to xmlPasteDS on first use,
  ''' together with a relation joining the parentTable_Id columns, then copies the row's values and
  ''' recurses into the row. The relation needs both tables to have a column named after parentTable
  ''' plus _Id.
  ''' </summary>
  Private Sub FindChildren(ByVal srcTable As DataTable, ByVal parentDr As DataRow, ByVal parentTable As DataTable)
    Dim enuRelation As IEnumerator
    Dim drc As DataRelation
    Dim cdr() As DataRow
    Dim drwNew As DataRow
    Dim dtb As DataTable
    Dim m, n As Integer

    Try
      enuRelation = srcTable.ChildRelations.GetEnumerator
      While enuRelation.MoveNext
        drc = enuRelation.Current

        cdr = parentDr.GetChildRows(drc)
        m = 0
        While m <= cdr.GetUpperBound(0)
          If Not xmlPasteDS.Tables.Contains(cdr(m).Table.TableName) Then
            dtb = cdr(m).Table.Clone
            xmlPasteDS.Tables.Add(dtb)
            Dim dR As New DataRelation(drc.RelationName, parentTable.Columns(parentTable.TableName & "_Id"), dtb.Columns(parentTable.TableName & "_Id"))
            xmlPasteDS.Relations.Add(dR)
          End If
          drwNew = xmlPasteDS.Tables(cdr(m).Table.TableName).NewRow
          For n = 0 To cdr(m).Table.Columns.Count - 1
            drwNew(n) = cdr(m)(n)
          Next
          xmlPasteDS.Tables(cdr(m).Table.TableName).Rows.Add(drwNew)
          FindChildren(cdr(m).Table, cdr(m), dtb)
          m += 1
        End While
      End While

    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Pastes the clipboard onto a node. A copied row is inserted into mDataSet with its descendants,
  ''' either as a sibling when the target row belongs to the same table or as a child of the target
  ''' row. Copied text replaces a field's value, and header nodes refuse the paste.
  ''' </summary>
  Public Sub PasteXMLNode(ByVal currNode As TreeNode)
    Dim a, parentRow, j, m, row, field As Integer
    Dim table, parentTable As String
    Dim cdr() As DataRow
    Dim drw As DataRow
    Dim xmlDs As DataSet
    Dim dlgPaste As frmPasteMsg
    Dim isChildTable As Boolean

    If InStr(currNode.Tag, "!TopStrings!") Then Exit Sub

    Try
      If Mid(currNode.Tag, 1, 7) = "^TABLE!" Or currNode Is DbTree.Nodes(0) Then
        a = InStr(currNode.Tag, "^ROW!")
        If a > 0 And xmlPasteKind = 2 Then
          table = Mid(currNode.Tag, 8, a - 8)
          row = CInt(Mid(currNode.Tag, a + 5))
          parentTable = ""
          ' When the target is of the copied table, the new row becomes a sibling placed before or
          ' after the target, and its parent link comes from the target's parent node.
          If table = xmlPasteDS.Tables(0).TableName Then
            Try
              ' Top-level rows sit under the untagged root, whose Nothing tag compares equal to ""
              ' here, so parentTable stays empty and no parent link column is written.
              If Not currNode.Parent.Tag = "" Then
                a = InStr(currNode.Parent.Tag, "^ROW!")
                If a > 0 Then
                  parentTable = Mid(currNode.Parent.Tag, 8, a - 8)
                  parentRow = CInt(Mid(currNode.Parent.Tag, a + 5))
                End If
              End If
            Catch ex As Exception
            End Try
            dlgPaste = New frmPasteMsg
            With dlgPaste
              .Label1.Text = "Would you like to paste the copied row before selected row or after?"
              .Button1.Text = "Before"
              .Button2.Text = "After"
              .ShowDialog()
              .Dispose()
              ' Result 2 moves the insert position one past the target and Result 3 cancels; any
              ' other result inserts at the target's own position, pushing the target down.
              Select Case .Result
                Case 2 : row += 1
                Case 3 : Exit Sub
              End Select
            End With
          Else
            ' The target row becomes the parent: parentTable and parentRow name it, and the copied
            ' table must be one of its child tables.
            parentTable = table : parentRow = row : table = xmlPasteDS.Tables(0).TableName : row = 0 : isChildTable = False

            ' Only a table that is a direct child of the target's table is accepted; j counts the
            ' target row's existing children in that table.
            For Each rel As DataRelation In mDataSet.Tables(parentTable).ChildRelations
              If rel.ChildTable.TableName = table Then
                isChildTable = True
                cdr = mDataSet.Tables(parentTable).Rows(parentRow).GetChildRows(rel)
                j = cdr.GetUpperBound(0) + 1 : Exit For
              End If
            Next rel
            If isChildTable = False Then
              MessageBox.Show("The copied node doesn’t fit the selected node and will not be pasted.", "Cannot Paste", MessageBoxButtons.OK, MessageBoxIcon.Stop)
              Exit Sub
            End If

            ' With no existing children, the copy goes to index 0 of the child table without
            ' asking. Otherwise Result 2 appends it at the end of the table, Result 3 cancels, and
            ' any other result keeps index 0.
            If j > 0 Then
              dlgPaste = New frmPasteMsg
              With dlgPaste
                .Label1.Text = "Would you like to paste the copied row on Top of all rows or on the Bottom?"
                .Button1.Text = "Top"
                .Button2.Text = "Bottom"
                .ShowDialog()
                .Dispose()
                Select Case .Result
                  Case 2 : row = mDataSet.Tables(table).Rows.Count
                  Case 3 : Exit Sub
                End Select
              End With
            End If
          End If

          drw = mDataSet.Tables(table).NewRow
          For m = 0 To mDataSet.Tables(table).Columns.Count - 1
            ' The parent link receives the _Id of the parent row at position parentRow, and the
            ' row's own _Id keeps the next value NewRow gave it.
            If mDataSet.Tables(table).Columns(m).ColumnName = parentTable & "_Id" And parentTable <> "" Then
              ' Example: pasting under row 3 of chapter writes the chapter_Id of chapter's row 3
              ' into the new row's chapter_Id column.
              drw(m) = mDataSet.Tables(parentTable).Rows(parentRow)(parentTable & "_Id")
            ElseIf mDataSet.Tables(table).Columns(m).ColumnName = table & "_Id" Then
            Else
              ' The other columns take the copied row's values by column position, taken from the
              ' cloned schema in xmlPasteDS.
              drw(m) = xmlPasteDS.Tables(table).Rows(0)(m)
            End If
          Next

          mDataSet.Tables(table).Rows.InsertAt(drw, row)
          ' The copied descendants are appended to their tables, with their links pointing to the
          ' _Id of the new row drw.
          AddChildrenToDs(xmlPasteDS.Tables(table), xmlPasteDS.Tables(table).Rows(0), drw)
          mDataSet.AcceptChanges()
          xmlDs = New DataSet()
          ' mDataSet is replaced by a fresh copy of itself, so after a paste the DataSet property
          ' returns a new instance.
          xmlDs = mDataSet.Copy
          xmlDs.AcceptChanges()
          mDataSet = Nothing
          mDataSet = xmlDs.Copy
          mDataSet.AcceptChanges()

          ' The rebuild reselects by the target's tag, which names the row now at the target's old
          ' position in its table.
          LoadTreeView(currNode)
          lblRows.Text = "Rows " & DataSetRecordsCount(mDataSet)
        End If
      Else
        ' A field paste changes the node's text in place and writes the same text into the cell,
        ' without a rebuild.
        currNode.Text = xmlPasteText
        a = InStr(currNode.Tag, "^A!")
        Dim b1, b2, b3 As Integer
        b1 = InStr(currNode.Tag, "^B!")
        b2 = InStr(currNode.Tag, "^C!")
        b3 = InStr(currNode.Tag, "^D!")
        table = Mid(currNode.Tag, a + 3, b1 - a - 3)
        row = CInt(Mid(currNode.Tag, b1 + 3, b2 - b1 - 3))
        field = CInt(Mid(currNode.Tag, b2 + 3, b3 - b2 - 3))
        mDataSet.Tables(table).Rows(row).Item(field) = xmlPasteText
        mDataSet.AcceptChanges()

      End If
      Modified = True
      xmlModified = True

    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' Copies every descendant of parentDr from xmlPasteDS into mDataSet beneath parentRow, the
  ''' reverse of FindChildren. A table missing from mDataSet is added as a clone first, and each new
  ''' row becomes the parent for the next level.
  ''' </summary>
  Private Sub AddChildrenToDs(ByVal srcTable As DataTable, ByVal parentDr As DataRow, ByVal parentRow As DataRow)
    Dim enuRelation As IEnumerator
    Dim drc As DataRelation
    Dim cdr() As DataRow
    Dim drw As DataRow
    Dim dtb, dtbNew As DataTable
    Dim m, n As Integer

    Try
      enuRelation = srcTable.ChildRelations.GetEnumerator
      While enuRelation.MoveNext
        drc = enuRelation.Current
        cdr = parentDr.GetChildRows(drc)
        m = 0
        While m <= cdr.GetUpperBound(0)
          dtb = cdr(m).Table
          If Not mDataSet.Tables.Contains(dtb.TableName) Then
            dtbNew = dtb.Clone
            mDataSet.Tables.Add(dtbNew)
          End If
          drw = mDataSet.Tables(dtb.TableName).NewRow
          For n = 0 To dtb.Columns.Count - 1
            If dtb.Columns(n).ColumnName = srcTable.TableName & "_Id" Then
              ' Each copied child links to the new parent's _Id value, not the one in xmlPasteDS,
              ' and keeps the next _Id of its table that NewRow gave it.
              drw(n) = CStr(parentRow(srcTable.TableName & "_Id"))
            ElseIf dtb.Columns(n).ColumnName = dtb.TableName & "_Id" Then
            Else
              drw(n) = cdr(m)(n)
            End If
          Next
          mDataSet.Tables(dtb.TableName).Rows.Add(drw)
          AddChildrenToDs(dtb, cdr(m), drw)
          m += 1
        End While
      End While

    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Opens TreeTextBox next to a leaf node, sizes it to the node's text, fits it inside the
  ''' control, and records the node in editNode for the commit in DbTree_Click. Nodes with children
  ''' are not editable and return False, as does any failure; True means the box is shown.
  ''' </summary>
  Public Function StartNodeEdit(ByVal eNode As TreeNode) As Boolean
    Try
      Dim w, h, nc As Integer
      Dim fStr As String

      If eNode.GetNodeCount(True) = 0 Then
        prevSelectedTag = eNode.Tag
        editNode = eNode
        TextBoxLabel.Visible = True
        w = eNode.Bounds.Width + 10 : h = 50
        With TreeTextBox
          ' The box normally starts right of the node. Example with a control 400 wide: a node at
          ' left 200 and width 120 fails 200 + 250 <= 400 but passes 200 + 130 <= 400, so w = 130
          ' and the box moves left to 270, ending at the right edge.
          If eNode.Bounds.Left + eNode.Bounds.Width * 2 + 10 > Me.Width Then
            If eNode.Bounds.Left + eNode.Bounds.Width + 10 > Me.Width Then
              .Left = eNode.Bounds.Left
              w = Me.Width - .Left
            Else
              .Left = eNode.Bounds.Left + Me.Width - w - eNode.Bounds.Left
            End If
          Else
            .Left = eNode.Bounds.Left + eNode.Bounds.Width
          End If

          ' The box is at least 100 pixels wide.
          If w < 100 Then w = 100
          ' The height is one node height plus 2 per text line, and at least 50. Example: text
          ' with two line feeds gives nc = 3, so a node 16 high gives h = 54.
          If InStr(eNode.Text, vbLf) > 0 Then
            nc = 1 : fStr = eNode.Text
            While InStr(fStr, vbLf) > 0
              fStr = Mid(fStr, InStr(fStr, vbLf) + 1)
              nc += 1
            End While
            h = (eNode.Bounds.Height + 2) * nc
            If h < 50 Then h = 50
          End If

          .Top = eNode.Bounds.Bottom + eNode.Bounds.Height - 3
          TextBoxLabel.Top = eNode.Bounds.Bottom - 4
          ' If the box would run past the bottom, it moves up by its own height when h is less
          ' than the node's bottom; otherwise it shrinks to the space left below the node.
          If eNode.Bounds.Bottom + h - 4 > Me.Height Then
            If h < eNode.Bounds.Bottom Then
              .Top -= h : TextBoxLabel.Top -= h
            Else
              h = Me.Height - eNode.Bounds.Bottom - 5
              .Top -= 5 : TextBoxLabel.Top -= 5
            End If
          End If
          .Width = w
          .Height = h
          .Text = eNode.Text
          TextBoxLabel.Left = .Left
          TextBoxLabel.Height = eNode.Bounds.Height + 2
          TextBoxLabel.Width = .Width
          ' The label above the box shows the ^D! part of the tag, such as the column name.
          TextBoxLabel.Text = Mid(eNode.Tag, InStr(eNode.Tag, "^D!") + 3)
          ' The label is not left above the tree: if it would be, label and box are pinned to the
          ' tree's top edge.
          If TextBoxLabel.Top < DbTree.Top Then
            TextBoxLabel.Top = DbTree.Top : .Top = DbTree.Top + TextBoxLabel.Height
          End If
          .Visible = True
          .Show()
          .Focus()
        End With
        Return True
      End If
    Catch ex As Exception
      Return False
    End Try
  End Function

  Private Sub DbTree_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DbTree.MouseDown
    mouseButton = e.Button
  End Sub

  ''' <summary>
  ''' Opens an edit only when the selection's tag equals prevSelectedTag and no edit box is already
  ''' open.
  ''' </summary>
  Private Sub DbTree_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DbTree.DoubleClick
    Try
      If prevSelectedTag = DbTree.SelectedNode.Tag And Not TreeTextBox.Visible Then
        StartNodeEdit(DbTree.SelectedNode)
      End If
    Catch ex As Exception
    End Try
  End Sub

  Private Sub treeTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeTextBox.KeyDown
    If e.KeyCode = Keys.Escape Then
      TreeTextBox.Visible = False
      TextBoxLabel.Visible = False
      ' Escape cancels the edit, so the next click on the tree must not commit it.
      TreeTextBox.Modified = False
    End If
  End Sub

  ''' <summary>
  ''' An edit is committed when the tree is clicked, and is written to the node it was started on,
  ''' even when the click selected another node.
  ''' </summary>
  Private Sub DbTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DbTree.Click
    Dim a, b, c, d, field, e1, f1, row As Integer
    Dim table As String

    TextBoxLabel.Visible = False
    With TreeTextBox
      .Visible = False
      ' Modified is the TextBox's own flag, set by typing and cleared here or by Escape, so a
      ' click with no typing changes nothing.
      If .Modified Then
        Try
          a = InStr(editNode.Tag, "^A!")
          b = InStr(editNode.Tag, "^B!")
          c = InStr(editNode.Tag, "^C!")
          d = InStr(editNode.Tag, "^D!")
          table = Mid(editNode.Tag, a + 3, b - a - 3)
          ' For header nodes the ^B! value in row is the TopStrings index.
          row = CInt(Mid(editNode.Tag, b + 3, c - b - 3))
          field = CInt(Mid(editNode.Tag, c + 3, d - c - 3))
          ' Header edits go to TopStringsEdit and TopStrings instead of the DataSet; e1, f1 and g1
          ' locate the ^1^, ^2^ and ^3^ markers of the entry.
          If table = "!TopStrings!" Then
            e1 = InStr(TopStrings(row), "^1^")
            f1 = InStr(TopStrings(row), "^2^")
            Dim g1 As Integer = InStr(TopStrings(row), "^3^")
            While InStr(TreeTextBox.Text, vbLf) = 1 Or InStr(TreeTextBox.Text, vbCr) = 1
              Try
                TreeTextBox.Text = Mid(TreeTextBox.Text, 2)
              Catch ex As Exception
              End Try
            End While
            editNode.Text = TreeTextBox.Text

            If Mid(editNode.Tag, 1, a - 1) = "DTD Reference" Then
              ' Example: entry DocumentType^1^note^2^decl^3^old.dtd edited to new.dtd gives
              ' <!DOCTYPE note new.dtd [decl]>, and the entry becomes
              ' DocumentType^1^note^2^decl^3^new.dtd.
              TopStringsEdit(row, 0) = "<!DOCTYPE " & Mid(TopStrings(row), e1 + 3, f1 - e1 - 3) & " " & TreeTextBox.Text & IIf(TopStringsEdit(row, 2) <> "", " [" & TopStringsEdit(row, 2) & "]", "") & ">"
              TopStringsEdit(row, 1) = TreeTextBox.Text
              ' TopStrings takes each header edit too, so a rebuild of the tree keeps it.
              TopStrings(row) = Mid(TopStrings(row), 1, g1 + 2) & TreeTextBox.Text
            ElseIf Mid(editNode.Tag, 1, a - 1) = "DTD Declaration" Then
              TopStringsEdit(row, 0) = "<!DOCTYPE " & Mid(TopStrings(row), e1 + 3, f1 - e1 - 3) & " " & TopStringsEdit(row, 1) & IIf(TreeTextBox.Text <> "", " [" & TreeTextBox.Text & "]", "") & ">"
              TopStringsEdit(row, 2) = TreeTextBox.Text
              ' Keeps everything up to and including ^2^ and everything from ^3^ on, replacing
              ' only the text between them.
              TopStrings(row) = Mid(TopStrings(row), 1, f1 + 2) & TreeTextBox.Text & Mid(TopStrings(row), g1)
            Else
              If Mid(editNode.Tag, 1, a - 1) = "Comment" Then
                TopStringsEdit(row, 0) = "<!--" & Mid(TopStrings(row), e1 + 3, f1 - e1 - 3) & " " & TreeTextBox.Text & "-->"

              ElseIf Mid(editNode.Tag, 1, a - 1) = "CDATA" Then
                TopStringsEdit(row, 0) = "<![" & Mid(TopStrings(row), e1 + 3, f1 - e1 - 3) & " [" & TreeTextBox.Text & "]]>"
              Else
                TopStringsEdit(row, 0) = "<?" & Mid(TopStrings(row), e1 + 3, f1 - e1 - 3) & " " & TreeTextBox.Text & "?>"
              End If
              TopStrings(row) = Mid(TopStrings(row), 1, f1 + 2) & TreeTextBox.Text & Mid(TopStrings(row), g1)
            End If
          Else
            editNode.Text = TreeTextBox.Text
            ' The column index from ^C! addresses the cell directly, counting hidden columns, and
            ' AcceptChanges leaves the row Unchanged right after the write.
            mDataSet.Tables(table).Rows(row).Item(field) = TreeTextBox.Text
            mDataSet.AcceptChanges()
          End If
          Modified = True
          xmlModified = True
        Catch ex As Exception
        End Try
        ' The flag is cleared even when the commit failed, so the same text is not written again
        ' on the next click.
        .Modified = False
      End If
    End With
  End Sub

  Private Sub DbTree_MenuEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuEdit.Popup
    MenuTraverse(menuEdit)
  End Sub

  Private Sub DbTree_MenuItemEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemEdit.Popup
    MenuTraverse(MenuItemEdit)
  End Sub

  ''' <summary>
  ''' Enables the Edit menu's items by their caption for the current selection each time the menu
  ''' opens. With the tree unfocused, every item is disabled; a selection of Nothing raises an error
  ''' that leaves the remaining items as they were.
  ''' </summary>
  Private Sub MenuTraverse(ByVal Mnu As Menu)
    Dim subMnu As MenuItem
    Dim treeItem As MenuItem

    Try
      For Each subMnu In Mnu.MenuItems
        If TreeHasFocus Then
          Select Case subMnu.Text
            Case "Edit"
              ' Edit needs a leaf node, the same rule StartNodeEdit applies.
              subMnu.Enabled = (DbTree.SelectedNode.GetNodeCount(True) = 0)
            Case "Insert"
              ' The header test reads prevSelectedTag, the tag stored by DbTree_AfterSelect.
              subMnu.Enabled = (Not DbTree.SelectedNode Is DbTree.Nodes(0)) And InStr(prevSelectedTag, "!TopStrings!") = 0
              If subMnu.Enabled Then
                For Each treeItem In subMnu.MenuItems
                  Select Case treeItem.Text
                    ' The copied-node item shows only where CanPaste accepts the selection, while
                    ' new rows and fields can be inserted at any enabled position.
                    Case "Insert copied node" : treeItem.Visible = CanPaste(DbTree.SelectedNode)
                    Case "Insert new Row" : treeItem.Visible = True
                    Case "Insert new Field" : treeItem.Visible = True
                  End Select
                Next
              End If
            Case "Cut"
              subMnu.Enabled = (Not DbTree.SelectedNode Is DbTree.Nodes(0)) And InStr(prevSelectedTag, "!TopStrings!") = 0
            Case "Copy"
              subMnu.Enabled = (Not DbTree.SelectedNode Is DbTree.Nodes(0)) And InStr(prevSelectedTag, "!TopStrings!") = 0
            Case "Paste"
              subMnu.Enabled = CanPaste(DbTree.SelectedNode)
            Case "Delete"
              subMnu.Enabled = (Not DbTree.SelectedNode Is DbTree.Nodes(0)) And InStr(prevSelectedTag, "!TopStrings!") = 0
            Case "Find"
              subMnu.Enabled = True
            Case "Find Next"
              ' Find Next needs a previous search text in Lastfind.
              subMnu.Enabled = (Not Lastfind = String.Empty)
            Case "Replace"
              subMnu.Enabled = True
            Case "Font"
              subMnu.Enabled = True
          End Select
        Else
          subMnu.Enabled = False
        End If
      Next subMnu
    Catch ex As Exception
    End Try

  End Sub

  Private Sub DbTree_MenuEditEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditEdit.Click
    If TreeHasFocus Then StartNodeEdit(DbTree.SelectedNode)
  End Sub

  Private Sub DbTree_MenuEditInsert1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditInsert1.Click
    PasteXMLNode(DbTree.SelectedNode)
  End Sub

  ''' <summary>
  ''' Inserts an empty row beside the selected row, or beside the row of a selected field. Its
  ''' columns take their default values, the parent link comes from the row's tree parent as in
  ''' PasteXMLNode, and the row's own _Id keeps what NewRow gave it. Errors are shown in a message
  ''' box.
  ''' </summary>
  Private Sub DbTree_MenuEditInsert2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditInsert2.Click
    Dim a, row, parentRow As Integer
    Dim tNode As TreeNode
    Dim parentTable, table As String
    Dim drw As DataRow, ds As DataSet
    Dim dlgPaste As frmPasteMsg

    Try
      tNode = DbTree.SelectedNode
      ' A field's parent node is its row node.
      If Mid(tNode.Tag, 1, 7) <> "^TABLE!" Then
        tNode = tNode.Parent
      End If
      If Mid(tNode.Tag, 1, 7) = "^TABLE!" Then
        a = InStr(tNode.Tag, "^ROW!")
        If a > 0 Then
          table = Mid(tNode.Tag, 8, a - 8)
          row = CInt(Mid(tNode.Tag, a + 5))
          parentTable = ""
          Try
            If Not tNode.Parent.Tag = "" Then
              a = InStr(tNode.Parent.Tag, "^ROW!")
              If a > 0 Then
                parentTable = Mid(tNode.Parent.Tag, 8, a - 8)
                parentRow = CInt(Mid(tNode.Parent.Tag, a + 5))
              End If
            End If
          Catch ex As Exception
          End Try
          dlgPaste = New frmPasteMsg
          With dlgPaste
            .Text = "How to insert new Row?"
            .Label1.Text = "Would you like to insert a new row before selected row or after?"
            .Button1.Text = "Before"
            .Button2.Text = "After"
            .ShowDialog()
            .Dispose()
            Select Case .Result
              ' As in PasteXMLNode, Result 2 inserts after the selected row and Result 3 cancels.
              Case 2 : row += 1
              Case 3 : Exit Sub
            End Select
          End With

          drw = mDataSet.Tables(table).NewRow
          For m As Integer = 0 To mDataSet.Tables(table).Columns.Count - 1
            If mDataSet.Tables(table).Columns(m).ColumnName = parentTable & "_Id" And parentTable <> "" Then
              drw(m) = mDataSet.Tables(parentTable).Rows(parentRow)(parentTable & "_Id")
            ElseIf mDataSet.Tables(table).Columns(m).ColumnName = table & "_Id" Then
            Else
              drw(m) = mDataSet.Tables(table).Columns(m).DefaultValue
            End If
          Next
          mDataSet.Tables(table).Rows.InsertAt(drw, row)
          mDataSet.AcceptChanges()

          ds = New DataSet()
          ds = mDataSet.Copy
          ds.AcceptChanges()
          mDataSet = Nothing
          mDataSet = ds.Copy
          mDataSet.AcceptChanges()
          ' The rebuild reselects by the selected row's old tag, which after a Before insert names
          ' the new row.
          LoadTreeView(tNode)
          lblRows.Text = "Rows " & DataSetRecordsCount(mDataSet)

        End If
      End If
      Modified = True
      xmlModified = True

    Catch ex As Exception
      MessageBox.Show(ex.Message, "Cannot add Row", MessageBoxButtons.OK, MessageBoxIcon.Stop)
    End Try

  End Sub

  ''' <summary>
  ''' Adds a column to the selected row's table, so every row of that table gains it, after asking
  ''' for its name, default value and XML mapping.
  ''' </summary>
  Private Sub DbTree_MenuEditInsert3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditInsert3.Click
    Dim a, i As Integer
    Dim tNode As TreeNode
    Dim table, fName, fValue As String
    Dim Col As DataColumn
    Dim dlgColumns As frmColumns

    Try
      tNode = DbTree.SelectedNode
      If Mid(tNode.Tag, 1, 7) <> "^TABLE!" Then
        tNode = tNode.Parent
      End If
      If Mid(tNode.Tag, 1, 7) = "^TABLE!" Then
        a = InStr(tNode.Tag, "^ROW!")
        If a > 0 Then
          table = Mid(tNode.Tag, 8, a - 8)

          ' The proposed name numbers from the column count, so a table with 3 columns offers
          ' Field3.
          fName = "Field" & mDataSet.Tables(table).Columns.Count
          fValue = ""
          dlgColumns = New frmColumns
          With dlgColumns
            .Label1.Text = "Please define new Field Properties"
            .TextBox1.Text = fName
            .txbxValue.Text = fValue
            .ComboBox1.Items.Add("Element")
            .ComboBox1.Items.Add("Attribute")
            .ComboBox1.Items.Add("SimpleContent")
            .ComboBox1.SelectedIndex = 0
            .ShowDialog()
            fName = .TextBox1.Text
            fValue = .txbxValue.Text
            i = .ComboBox1.SelectedIndex + 1

            .Dispose()
            ' When the dialog's Result is not True, nothing is added.
            If Not .Result Then Exit Sub
          End With
          Col = New DataColumn

          If fName <> "" Then
            Col.ColumnName = fName
          End If

          ' An empty value gives a DBNull default.
          Col.DefaultValue = IIf(fValue = "", DBNull.Value, fValue)
          ' The combo index plus one gives MappingType Element = 1, Attribute = 2 or SimpleContent
          ' = 3.
          Col.ColumnMapping = i
          mDataSet.Tables(table).Columns.Add(Col)
          mDataSet.AcceptChanges()
          LoadTreeView(tNode)


          Modified = True
          xmlModified = True

        End If
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Cannot add Field", MessageBoxButtons.OK, MessageBoxIcon.Stop)
    End Try


  End Sub

  ''' <summary>
  ''' Cut is a copy followed by a delete of the same node; for root and header nodes both steps do
  ''' nothing.
  ''' </summary>
  Private Sub DbTree_MenuEditCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditCut.Click
    If TreeHasFocus Then
      CopyXMLNode(DbTree.SelectedNode)
      DeleteXMLNode(DbTree.SelectedNode)
    End If
  End Sub

  Private Sub DbTree_MenuEditCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditCopy.Click
    If TreeHasFocus Then
      CopyXMLNode(DbTree.SelectedNode)
    End If
  End Sub

  Private Sub DbTree_MenuEditPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditPaste.Click
    If TreeHasFocus Then
      PasteXMLNode(DbTree.SelectedNode)
    End If
  End Sub

  Private Sub DbTree_MenuEditDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditDelete.Click
    If TreeHasFocus Then
      DeleteXMLNode(DbTree.SelectedNode)
    End If
  End Sub

  Private Sub DbTree_MenuEditFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditFind.Click
    If TreeHasFocus Then
      FindClick("Find")
    End If
  End Sub

  Private Sub DbTree_MenuEditReplace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditReplace.Click
    If TreeHasFocus Then
      FindClick("Replace")
    End If
  End Sub

  ''' <summary>
  ''' Shows the find dialog under the given title; a True Result runs the first search step through
  ''' the Find Next item's click handler.
  ''' </summary>
  Public Sub FindClick(ByVal title As String)
    Dim dlgFind As frmFind

    dlgFind = New frmFind
    dlgFind.Text = title
    dlgFind.ShowDialog()
    If dlgFind.Result Then
      MenuEditFindNext.PerformClick()
    End If
  End Sub

  ''' <summary>
  ''' Moves to the next cell containing Lastfind, optionally replacing text in it. The list of
  ''' matching cell tags is rebuilt only when the search text changes; later calls step fromPos
  ''' through the list and find the node by walking the tree and comparing tags, ignoring case
  ''' unless rMatchCapital is set.
  ''' </summary>
  Private Sub DbTree_MenuEditFindNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditFindNext.Click
    Dim enuTable, enuRow As IEnumerator
    Dim dtb As DataTable
    Dim counter, ri As Integer
    Dim drw As DataRow
    Dim trn As TreeNode
    Dim table As String
    Dim fromTop, a, b1, b2, b3, row, field, fofs As Integer

    Try
      If Lastfind = String.Empty Then Exit Sub

      If FindPrevious <> Lastfind Then
        SearchFound = False
        FindPrevious = Lastfind
        ' ReDim leaves index 0 empty, so matches start at index 1.
        ReDim FindStrings(0)

        enuTable = mDataSet.Tables.GetEnumerator
        While enuTable.MoveNext
          dtb = enuTable.Current
          If dtb.ParentRelations.Count = 0 Then
            'loop through all rows in dataTable
            counter = 0
            enuRow = dtb.Rows.GetEnumerator
            While enuRow.MoveNext
              drw = enuRow.Current
              'loop through all columns in dataTable
              For ri = 0 To dtb.Columns.Count - 1
                If drw.Table.Columns(ri).ColumnMapping <> MappingType.Hidden Then
                  'find string
                  fofs = IIf(rMatchCapital, InStr(drw(ri).ToString, Lastfind), InStr(LCase(drw(ri).ToString), LCase(Lastfind)))
                  If fofs > 0 Then
                    SearchFound = True
                    ReDim Preserve FindStrings(FindStrings.GetUpperBound(0) + 1)
                    ' The tag is built the same way AddTreeNodes builds field tags, so it compares
                    ' equal to the cell's node tag.
                    FindStrings(FindStrings.GetUpperBound(0)) = drw.Table.TableName & "^A!" & drw.Table.TableName & "^B!" & counter & "^C!" & ri & "^D!" & drw.Table.Columns(ri).ColumnName
                  End If
                End If
              Next

              FindChild(dtb, drw)
              counter += 1
            End While
          End If
        End While
        ' Example with three matches, FindStrings 0 to 3: searching forward visits 1, 2, 3, and
        ' reaching 4 reports the end and restarts at 1. With rSearchUp it visits 3, 2, 1 and
        ' wraps at 0.
        fromPos = IIf(rSearchUp, FindStrings.GetUpperBound(0), 1)
      End If

      If Not SearchFound Then
        MessageBox.Show("The specified text was not found", "Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
      ElseIf fromPos = IIf(rSearchUp, 0, FindStrings.GetUpperBound(0) + 1) Then
        MessageBox.Show("The document has been searched up to " & IIf(rSearchUp, "top", "bottom"), "Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
        fromPos = IIf(rSearchUp, FindStrings.GetUpperBound(0), 1)
      Else
        trn = DbTree.Nodes(0)
        Try
          While True
            ' Whole tags are compared, so the node found is exactly the cell listed at fromPos.
            If IIf(rMatchCapital, trn.Tag = FindStrings(fromPos), LCase(trn.Tag) = LCase(FindStrings(fromPos))) Then
              ' Historysearch.uzmia replaces the current match and Historysearch.replace every
              ' match; any other value only selects it.
              If Lastsearch = Historysearch.uzmia Then
                ' The replacement matches case only when rMatchCapital is set, and the new node
                ' text is written back to the cell.
                trn.Text = Replace(trn.Text, Lastfind, Lastreplace, , , IIf(rMatchCapital, CompareMethod.Binary, CompareMethod.Text))
                a = InStr(trn.Tag, "^A!")
                b1 = InStr(trn.Tag, "^B!")
                b2 = InStr(trn.Tag, "^C!")
                b3 = InStr(trn.Tag, "^D!")
                table = Mid(trn.Tag, a + 3, b1 - a - 3)
                row = CInt(Mid(trn.Tag, b1 + 3, b2 - b1 - 3))
                field = CInt(Mid(trn.Tag, b2 + 3, b3 - b2 - 3))
                mDataSet.Tables(table).Rows(row).Item(field) = trn.Text
                mDataSet.AcceptChanges()
                Modified = True
                xmlModified = True
              ElseIf Lastsearch = Historysearch.replace Then
                ' Replace-all restarts from the root and handles FindStrings entries from 1 upward
                ' as the walk meets them, so it needs the list to follow tree order; it stops
                ' after the last entry.
                fromTop = 1 : trn = DbTree.Nodes(0)
                While True

                  If IIf(rMatchCapital, trn.Tag = FindStrings(fromTop), LCase(trn.Tag) = LCase(FindStrings(fromTop))) Then
                    trn.Text = Replace(trn.Text, Lastfind, Lastreplace, , , IIf(rMatchCapital, CompareMethod.Binary, CompareMethod.Text))
                    a = InStr(trn.Tag, "^A!")
                    b1 = InStr(trn.Tag, "^B!")
                    b2 = InStr(trn.Tag, "^C!")
                    b3 = InStr(trn.Tag, "^D!")
                    table = Mid(trn.Tag, a + 3, b1 - a - 3)
                    row = CInt(Mid(trn.Tag, b1 + 3, b2 - b1 - 3))
                    field = CInt(Mid(trn.Tag, b2 + 3, b3 - b2 - 3))
                    mDataSet.Tables(table).Rows(row).Item(field) = trn.Text
                    mDataSet.AcceptChanges()
                    fromTop += 1
                  End If
                  If fromTop = FindStrings.GetUpperBound(0) + 1 Then Exit While
                  trn = trn.NextVisibleNode
                End While
                Modified = True
                xmlModified = True
              End If
              ' After a replace-all, trn is the node of the last match, and that node is selected.
              DbTree.SelectedNode = trn
              If rSearchUp Then
                fromPos -= 1
              Else
                fromPos += 1
              End If
              Exit While
            End If
            trn = trn.NextVisibleNode
          End While
        Catch ex As Exception

        End Try

        ' searchMulti reopens the dialog after one step so the search can go on; it is cleared
        ' after every step that reaches this branch.
        If searchMulti Then
          Dim dlgFind As frmFind
          dlgFind = New frmFind
          dlgFind.Text = IIf(Lastsearch = Historysearch.find, "Find", "Replace")
          dlgFind.ShowDialog()
          If dlgFind.Result Then
            MenuEditFindNext.PerformClick()
          End If
        End If
        searchMulti = False
      End If
    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' Searches the descendants of parentDr in the same order AddTreeNodesChild lists them, appending
  ''' a tag for each visible cell that contains Lastfind. counter is the child row's position in its
  ''' whole table, and the tag starts with the relation's text, as in the tree.
  ''' </summary>
  Private Sub FindChild(ByVal srcTable As DataTable, ByVal parentDr As DataRow)
    Dim enuRelation As IEnumerator
    Dim drc As DataRelation
    Dim cdr() As DataRow
    Dim drw As DataRow
    Dim i, a, counter As Integer

    Try
      enuRelation = srcTable.ChildRelations.GetEnumerator
      While enuRelation.MoveNext
        drc = enuRelation.Current

        cdr = parentDr.GetChildRows(drc)
        For Each crw As DataRow In cdr
          counter = 0
          For Each drw In drc.ChildTable.Rows
            If drw Is crw Then Exit For
            counter += 1
          Next drw

          For i = 0 To crw.ItemArray.Length - 1
            'loop through all columns in dataTable
            If crw.Table.Columns(i).ColumnMapping <> MappingType.Hidden Then

              a = IIf(rMatchCapital, InStr(crw(i).ToString, Lastfind), InStr(LCase(crw(i).ToString), LCase(Lastfind)))
              If a > 0 Then
                SearchFound = True
                ReDim Preserve FindStrings(FindStrings.GetUpperBound(0) + 1)
                FindStrings(FindStrings.GetUpperBound(0)) = drc.ToString & "^A!" & drc.ChildTable.TableName & "^B!" & counter & "^C!" & i & "^D!" & drc.ChildTable.Columns(i).ColumnName
              End If
            End If
          Next
          FindChild(drc.ChildTable, crw)
        Next
      End While
    Catch ex As Exception
    End Try

  End Sub

  Private Sub DbTree_MenuEditFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditFont.Click
    DbTree.Font = FontClick("Tree")
  End Sub

  Private Sub DbTree_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DbTree.GotFocus
    TreeHasFocus = True
  End Sub

  Private Sub DbTree_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DbTree.LostFocus
    TreeHasFocus = False
  End Sub

  ''' <summary>
  ''' Decides whether PasteXMLNode has something to do at a node. A copied row fits only on a row
  ''' node; copied text fits any node whose tag is neither a row tag nor empty, and only when the
  ''' text is not empty.
  ''' </summary>
  Public Function CanPaste(ByVal currNode As TreeNode) As Boolean
    Dim a As Integer
    If xmlPasteKind = 0 Then
      Return False
    ElseIf Mid(currNode.Tag, 1, 7) = "^TABLE!" Or currNode.Tag = "" Then
      a = InStr(currNode.Tag, "^ROW!")
      If a > 0 Then
        Return (xmlPasteKind = 2)
      Else
        Return False
      End If
    Else
      Return xmlPasteKind = 1 And xmlPasteText <> ""
    End If
  End Function

  ''' <summary>
  ''' Counts rows across all tables, child tables included, so 3 top-level rows and 5 nested rows
  ''' give "8"; an error returns an empty string.
  ''' </summary>
  Public Function DataSetRecordsCount(ByVal xmlds As DataSet) As String
    Dim rCount As Integer = 0
    Try
      For Each dtb As DataTable In xmlds.Tables
        rCount += dtb.Rows.Count
      Next
      Return CStr(rCount)
    Catch ex As Exception
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' After a resize, each separator is placed 2 pixels left of the label it precedes.
  ''' </summary>
  Private Sub BottomPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomPanel.Resize
    Seprtr1.Left = lblRows.Left - 2
    Seprtr2.Left = lblRow.Left - 2
    Seprtr3.Left = lblField.Left - 2
  End Sub

  ''' <summary>
  ''' Opens dlgFont preset to one of two stored font settings, chosen by TagName, then saves the
  ''' dialog's font name, style text and size rounded to a whole number back into those settings and
  ''' returns that font. An error returns Nothing.
  ''' </summary>
  Public Function FontClick(Optional ByVal TagName As String = "") As Font
    Try
      With dlgFont
        If TagName = Localization.RangeSweep.PreviewTag Then
          .Font = New Font(vPreviewTreeFontName, vPreviewTreeFontSize, FontValue(vPreviewTreeFontStyle))
          .ShowDialog()
          vPreviewTreeFontName = .Font.Name
          vPreviewTreeFontStyle = .Font.Style.ToString
          vPreviewTreeFontSize = CInt(.Font.Size)
        Else
          .Font = New Font(vXmlTreeFontName, vXmlTreeFontSize, FontValue(vXmlTreeFontStyle))
          .ShowDialog()
          vXmlTreeFontName = .Font.Name
          vXmlTreeFontStyle = .Font.Style.ToString
          vXmlTreeFontSize = CInt(.Font.Size)
        End If
        Return .Font
      End With
    Catch ex As Exception
    End Try
  End Function

End Class
