' Runs the main form's menus, toolbar buttons and a few helpers for the grid and the tree. Menu
' and button states follow DataGrid1.Visible: menu popups enable the grid commands, and the hover
' handlers pick a plain, hover or inactive image, with the filter button and menu also following
' IsFilterActive. The tree's context menu is rebuilt on each popup from the selected node's Tag,
' which reorders items in a way the next popup undoes. Printing goes through frmPrint and stores a
' DataGridPrint in _dataGridPrinter, which PrintPage draws from. Grid events are passed to shared
' handlers with a flag naming the event.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Runs each time MenuItem1 opens, so the six grid commands are enabled only while DataGrid1 is
    ''' visible. The filter caption offers to discard the filter while IsFilterActive is True, and
    ''' falls back to "Filter records" when the grid is hidden.
    ''' </summary>
    Private Sub UpdateMenuEnabled(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Popup
        Dim bVisible As Boolean = Me.DataGrid1.Visible
        mnPrint.Enabled = bVisible
        mnFilter.Enabled = bVisible
        mnFont.Enabled = bVisible
        mnRelation.Enabled = bVisible
        mnCmd.Enabled = bVisible
        mnConvert.Enabled = bVisible
        If bVisible Then
            If Me.DataGrid1.Visible Then
                mnFilter.Text = IIf(IsFilterActive, "Discard Filter", "Filter records")
            End If
        Else
            mnFilter.Text = "Filter records"
        End If
    End Sub

    ''' <summary>
    ''' Passes False for bShowAll, so the access-level rule in ConfigureTreeMenu applies.
    ''' </summary>
    Private Sub ShowTreeContextMenu(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnutvwData.Popup
        ConfigureTreeMenu(sender, False)
    End Sub

    ''' <summary>
    ''' Works purely by item index, so it depends on the menu's item order: each node type uses the
    ''' pair at 3k and 3k+1 (Table 0-1, View 3-4, and so on up to Type 21-22).
    ''' </summary>
    Private Sub ConfigureTreeMenu(ByVal sender As Object, ByVal bShowAll As Boolean)
        Dim menu As System.Windows.Forms.ContextMenu
        Dim item As System.Windows.Forms.MenuItem
        Dim nodeType As String
        menu = CType(sender, System.Windows.Forms.ContextMenu)

        For Each item In menu.MenuItems
            item.Visible = True
        Next

        ' A Table popup leaves the item from index 23 at index 0 and the items from 21 and 22
        ' swapped. With "Delete Type" at 22, item 23 is first moved back to 22. Moving item 0 to
        ' 23 then shifts every other item down by one, which restores the original order with
        ' "Design Table" at 23.
        If menu.MenuItems(0).Text = "Design Table" Then
            If menu.MenuItems(22).Text = "Delete Type" Then
                menu.MenuItems(23).Index = 22
            End If
            menu.MenuItems(0).Index = 23
        End If

        ' Unless the access level is 0 or bShowAll is True, only items 0 to 4 stay visible.
        If Not (Dranelix.AppSettings.AccessLevel = 0 Or bShowAll) Then
            For Each item In menu.MenuItems
                If item.Index > 4 Then
                    item.Visible = False
                End If
            Next
        End If

        ' Hides each item whose index is not a multiple of 3. For 4, 4/3 - CInt(4/3) = 1.33 - 1 =
        ' 0.33, and for 5, 1.67 - 2 = -0.33; both are non-zero. Together with the access rule this
        ' leaves only items 0 and 3.
        For Each item In menu.MenuItems
            If item.Index / 3 - CInt(item.Index / 3) <> 0 Then
                item.Visible = False
            End If
        Next

        ' With no node selected the read throws, and the resulting empty type matches no branch
        ' below.
        Try
            nodeType = CStr(tvwData.SelectedNode.Tag)
        Catch ex As Exception
            nodeType = ""
        End Try

        ' Each branch sets Visible on every item, so the two rules above only last for a tag that
        ' matches none of these. Table needs the exact text, while the others compare a prefix of
        ' 4, 7 or 8 characters.
        If nodeType = "Table" Then
            menu.MenuItems(1).Enabled = True
            For Each item In menu.MenuItems
                item.Visible = item.Index <= 1
            Next
            menu.MenuItems(23).Enabled = True
            menu.MenuItems(23).Visible = True
            ' Moving the item to index 0 shifts the rest up by one, so the next MenuItems(23) is
            ' the item that was at 22. Moving that item to 22 pushes the one from 21 to 23. The
            ' enabled item ends at the top, and the reordering check at the next popup undoes
            ' this.
            menu.MenuItems(23).Index = 0
            menu.MenuItems(23).Index = 22
        ElseIf Mid(nodeType, 1, 4) = "View" Then
            menu.MenuItems(4).Enabled = True
            For Each item In menu.MenuItems
                item.Visible = Not (item.Index < 3 Or item.Index > 4)
            Next
        ElseIf Mid(nodeType, 1, 4) = "Proc" Then
            menu.MenuItems(7).Enabled = True
            For Each item In menu.MenuItems
                item.Visible = Not (item.Index < 6 Or item.Index > 7)
            Next
        ElseIf Mid(nodeType, 1, 4) = "Func" Then
            menu.MenuItems(10).Enabled = True
            For Each item In menu.MenuItems
                item.Visible = Not (item.Index < 9 Or item.Index > 10)
            Next
        ElseIf Mid(nodeType, 1, 4) = "Pack" Then
            menu.MenuItems(13).Enabled = True
            For Each item In menu.MenuItems
                item.Visible = Not (item.Index < 12 Or item.Index > 13)
            Next
        ElseIf Mid(nodeType, 1, 7) = "Trigger" Then
            menu.MenuItems(16).Enabled = True
            For Each item In menu.MenuItems
                item.Visible = Not (item.Index < 15 Or item.Index > 16)
            Next
        ElseIf Mid(nodeType, 1, 8) = "Sequence" Then
            menu.MenuItems(19).Enabled = True
            For Each item In menu.MenuItems
                item.Visible = Not (item.Index < 18 Or item.Index > 19)
            Next
        ElseIf Mid(nodeType, 1, 4) = "Type" Then
            menu.MenuItems(22).Enabled = True
            For Each item In menu.MenuItems
                item.Visible = Not (item.Index < 21 Or item.Index > 22)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Turns a one-letter constraint code into its display name; any other code, including an empty
    ''' string, gives an empty string.
    ''' </summary>
    Function ConstraintTypeName(ByVal cnstrType As String) As String
        Select Case cnstrType
            Case "C"
                ConstraintTypeName = "CHECK"
            Case "P"
                ConstraintTypeName = "PRIMARY KEY"
            Case "R"
                ConstraintTypeName = "FOREIGN KEY"
            Case "U"
                ConstraintTypeName = "UNIQUE"
            Case "V"
                ConstraintTypeName = "With check option"
            Case "O"
                ConstraintTypeName = "With read only"
            Case Else
                ConstraintTypeName = ""
        End Select
        Exit Function

    End Function

    ''' <summary>
    ''' Click, MouseDown and KeyDown pass False, and the matching second events pass True, so each
    ''' shared handler knows which event called it.
    ''' </summary>
    Private Sub OnGridClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.Click
        HandleGridMove(False, e)
    End Sub

    ''' <summary>
    ''' Has no Handles clause, like the splitter MouseUp and KeyUp handlers below, so it runs only
    ''' where attached with AddHandler.
    ''' </summary>
    Private Sub OnGridCurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        HandleGridMove(True, e)
    End Sub

    Private Sub OnGridMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseDown
        HandleGridMouse(sender, False, e)
    End Sub

    Private Sub OnSplitterMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        HandleGridMouse(sender, True, e)
    End Sub

    Private Sub OnGridKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        HandleGridKey(False, e)
    End Sub

    Private Sub OnGridKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        HandleGridKey(True, e)
    End Sub

    ''' <summary>
    ''' For a label that does not start with "New ", the text up to and including the space before "
    ''' - " is taken and trimmed, so "ABC - X" gives "ABC". RunScript is called with False and that
    ''' name.
    ''' </summary>
    Private Sub SaveScript(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScript.Click
        ''parse out what is displayed in a label to get the node in the tree
        ''and make it selected

        ' If evaluates only the branch it takes, so the "New " branch's length (negative for a
        ' label without " - ") is not computed for other labels, and such a label gives "". For
        ' "New Table - X", " - " is at 10, so Mid(text, 4, 6) gives " Table", trimmed to "Table".
        RunScript(False, Trim(If(Mid(Me.lblScript.Text, 1, 4) = "New ", Mid(Me.lblScript.Text, 4, InStr(Me.lblScript.Text, " - ") - 4), Mid(Me.lblScript.Text, 1, InStr(Me.lblScript.Text, " - ")))))
    End Sub

    ''' <summary>
    ''' Path segments are separated by "\", and the first segment is never compared because it
    ''' always maps to the root node. "A\B\C" selects the root, then its child "B", then that node's
    ''' child "C". Empty text leaves the selection unchanged, and a segment that names no child or
    ''' any exception stops the walk where it is.
    ''' </summary>
    Private Sub SelectNodeByPath(ByVal tree As System.Windows.Forms.TreeView, ByVal txt As String)

        ' Stays True until the first segment has been taken as the root, so a path with no "\"
        ' simply selects the root.
        Dim bFound As Boolean = True
        Dim curNode As System.Windows.Forms.TreeNode

        If txt = String.Empty Then
            Exit Sub
        End If
        Try
            'start at root and start looking for next "\"
            Do While InStr(txt, "\") > 0
                If bFound Then
                    tree.SelectedNode = tree.Nodes(0)
                    bFound = False
                Else

                    'look for subsequent nodes
                    For Each curNode In tree.SelectedNode.Nodes
                        If curNode.Text = Mid(txt, 1, InStr(txt, "\") - 1) Then

                            Exit For
                        End If
                    Next
                    ' After a loop with no Exit For, curNode keeps the last child it visited, or
                    ' its earlier value if there were no children. The text is therefore compared
                    ' again to tell a match from a loop that ran out.
                    If curNode Is Nothing OrElse curNode.Text <> Mid(txt, 1, InStr(txt, "\") - 1) Then Exit Sub
                    tree.SelectedNode = curNode
                End If
                ' Drops the consumed segment and its "\", so "A\B\C" becomes "B\C" and then "C".
                txt = Mid(txt, InStr(txt, "\") + 1)
            Loop
            If bFound Then
                tree.SelectedNode = tree.Nodes(0)
            Else
                For Each curNode In tree.SelectedNode.Nodes
                    If curNode.Text = txt Then
                        Exit For
                    End If
                Next
                ' Uses the same recheck as in the loop; an unmatched last segment leaves its
                ' parent selected.
                If curNode IsNot Nothing AndAlso curNode.Text = txt Then tree.SelectedNode = curNode
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The Connect button and MenuItem30 share this handler.
    ''' </summary>
    Private Sub OnConnectClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConnect.Click, MenuItem30.Click
        ConnectToDatabase(False, False)
    End Sub

    ''' <summary>
    ''' MouseEnter and MouseLeave swap btnConnect between gifConnect1 and gifConnect.
    ''' </summary>
    Private Sub SetConnectHoverImage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.MouseEnter
        Me.btnConnect.Image = imagingVariables.StringImage(imagingVariables.gifConnect1)

    End Sub

    Private Sub SetConnectImage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.MouseLeave
        Me.btnConnect.Image = imagingVariables.StringImage(imagingVariables.gifConnect)

    End Sub

    Private Sub PrintGrid(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnPrint.Click, btnPrint.Click

        Dim dg As System.Windows.Forms.DataGrid
        Dim myPrintForm As Dranelix.frmPrint
        Try
            dg = New System.Windows.Forms.DataGrid
            ' Only a visible grid is printed, and an exception from the dialogs or from printing is
            ' shown.
            If DataGrid1.Visible = True Then
                dg = DataGrid1
                myPrintForm = New Dranelix.frmPrint
                With myPrintForm
                    .Title = dg.CaptionText
                    .ShowDialog()
                    ' A Result of 1 prints, 2 opens page setup and 3 previews; a Result of 0 or
                    ' less builds no printer.
                    If .Result > 0 Then
                        ' PrintPage draws from _dataGridPrinter, so it must be set before Print or
                        ' the preview raise PrintPage.
                        _dataGridPrinter = New DataGridPrint(PrintDocument1, dg, .bBlackWhite)
                        _dataGridPrinter.PrintTitle = .bTitle
                        _dataGridPrinter.Title = .Title
                        ' Each print or preview starts from a printer's controller: Mono's print and
                        ' preview dialogs leave theirs on the document, and its preview puts its own
                        ' only on a document that holds neither.
                        PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController
                        Select Case .Result
                            Case 1 'Print
                                If PrintDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                                    PrintDocument1.Print()
                                End If
                            Case 2 'Setup
                                PageSetupDialog1.ShowDialog()
                            Case 3
                                PrintPreviewDialog1.Icon = myPrintForm.Icon
                                PrintPreviewDialog1.ShowDialog()
                        End Select
                    End If
                End With
                ' Puts the print button back to its normal image once the dialogs close.
                Me.btnPrint.Image = imagingVariables.StringImage(imagingVariables.gifPrint)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        ' Each call draws the next part of the grid; returning True makes PrintDocument1 raise
        ' PrintPage again for another page.
        e.HasMorePages = _dataGridPrinter.Print(e.Graphics)

    End Sub

    Private Sub SetPrintHoverImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.MouseEnter
        ' While the grid is hidden, both enter and leave show gifPrint0; otherwise the hover image
        ' gifPrint1 replaces gifPrint.
        Me.btnPrint.Image = imagingVariables.StringImage(IIf(Me.DataGrid1.Visible, imagingVariables.gifPrint1, imagingVariables.gifPrint0))

    End Sub

    Private Sub SetPrintImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.MouseLeave
        Me.btnPrint.Image = imagingVariables.StringImage(IIf(Me.DataGrid1.Visible, imagingVariables.gifPrint, imagingVariables.gifPrint0))

    End Sub

    Private Sub SetFilterHoverImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFilter.MouseEnter
        ' A hidden grid gives gifFilter0. A visible grid gives the FilterDesc icons while
        ' IsFilterActive is True, and the gifFilter images otherwise.
        Me.btnFilter.Image = imagingVariables.StringImage(IIf(Me.DataGrid1.Visible, IIf(IsFilterActive, imagingVariables.FilterDescIconHover, imagingVariables.gifFilter1), imagingVariables.gifFilter0))

    End Sub

    Private Sub SetFilterImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFilter.MouseLeave
        Me.btnFilter.Image = imagingVariables.StringImage(IIf(Me.DataGrid1.Visible, IIf(IsFilterActive, imagingVariables.FilterDescIcon, imagingVariables.gifFilter), imagingVariables.gifFilter0))

    End Sub

    Private Sub SetFontHoverImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFont.MouseEnter
        ' Follows the print button's pattern: gifFont0 while the grid is hidden, otherwise
        ' gifFont1 on hover and gifFont on leave.
        Me.btnFont.Image = imagingVariables.StringImage(IIf(Me.DataGrid1.Visible, imagingVariables.gifFont1, imagingVariables.gifFont0))

    End Sub

    Private Sub SetFontImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFont.MouseLeave
        Me.btnFont.Image = imagingVariables.StringImage(IIf(Me.DataGrid1.Visible, imagingVariables.gifFont, imagingVariables.gifFont0))

    End Sub

    Private Sub OpenRelations(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnRelation.Click, btnRship.Click
        ' Reading the first tree node throws when the tree is empty, and no dialog opens in that
        ' case.
        Dim bConnected As Boolean = False
        Dim strTemp As String
        Try
            strTemp = Me.tvwData.Nodes(0).Text
            bConnected = True
        Catch
            ' not connected
        End Try

        If bConnected Then
            Dim frm As New Dranelix.frmRelations
            frm.tvwData = Me.tvwData
            frm.Target = False
            frm.ShowDialog()
        End If

    End Sub


End Class
