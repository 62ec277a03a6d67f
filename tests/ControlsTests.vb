Imports System.Reflection

''' <summary>
''' Tests for the program's DBTreeView (editing, copy, paste, insert, delete, find and replace),
''' DateTimeBox, TextEdit, NumericTextBox and DataTableDistinct, each placed on a plain shown form.
''' </summary>
Public Class ControlsTests
    ''' <summary>
    ''' ReadXml infers a book table and a nested chapter table linked by generated key columns. Emma
    ''' has no author, but the column still exists for her row. Each book node lists its field
    ''' values and then its chapters: Dune has title, author, Desert, Spice (indexes 0 to 3), and
    ''' Emma has title, author, Highbury.
    ''' </summary>
    Private Const LibraryXml As String = "<library>" &
        "<book><title>Dune</title><author>Herbert</author><chapter><name>Desert</name></chapter><chapter><name>Spice</name></chapter></book>" &
        "<book><title>Emma</title><chapter><name>Highbury</name></chapter></book>" &
        "</library>"

    ' A DBTreeView on a shown form, given a DataSet read from an XML file of two nested tables.
    Private Shared Function NewTree(ByVal f As Form) As Dranelix.DBTreeView
        Dim path As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(path, LibraryXml)
        Dim ds As New DataSet
        ' The file is fully read into the DataSet, so deleting it on the next line leaves the data
        ' in place.
        ds.ReadXml(path)
        IO.File.Delete(path)
        Dim tv As New Dranelix.DBTreeView
        f.Controls.Add(tv)
        f.Show()
        ' The DataSet is assigned after Show, and DoEvents then lets the tree finish building
        ' before the tests read it.
        tv.DataSet = ds
        Application.DoEvents()
        Return tv
    End Function

    Private Shared Function Root(ByVal tv As Dranelix.DBTreeView) As TreeNode
        ' The single root node; the book rows are its children.
        Return tv.DbTree.Nodes(0)
    End Function

    ' Clicks an item of the tree's context menu, as a user does after clicking in the tree.
    Private Shared Sub ClickMenu(ByVal tv As Dranelix.DBTreeView, ByVal ParamArray path() As String)
        tv.TreeHasFocus = True
        Dim items As Menu.MenuItemCollection = tv.DbTree.ContextMenu.MenuItems
        Dim item As MenuItem = Nothing
        For Each text As String In path
            ' First throws InvalidOperationException when no item has exactly this caption. Each
            ' step moves into that item's submenu, and the last item found is clicked.
            item = items.Cast(Of MenuItem)().First(Function(m) m.Text = text)
            items = item.MenuItems
        Next
        item.PerformClick()
    End Sub

    ' Answers the next modal dialog of type T once it shows.
    Private Shared Sub WhenShown(Of T As Form)(ByVal answer As Action(Of T))
        ' A Windows Forms timer ticks through the message loop, including the loop of a modal
        ' dialog. So it fires while the menu click that opened the dialog is still blocked.
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim dlg = Application.OpenForms.Cast(Of Form)().OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                If dlg IsNot Nothing Then
                                    ' Stopped before answering, so each call answers one dialog.
                                    ' If the dialog never shows, the timer keeps polling.
                                    tm.Stop()
                                    answer(dlg)
                                End If
                            End Sub
        tm.Start()
    End Sub

    Private Shared Function Find(ByVal f As Form, ByVal name As String) As Control
        ' Searches nested controls too. Index 0 throws if no control has the name.
        Return f.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub TreeShowsRowsAndEditsAValueInPlace()
        Using f As New Form
            Dim tv = NewTree(f)
            Assert.Equal(2, Root(tv).Nodes.Count)
            Dim title As TreeNode = Root(tv).Nodes(0).Nodes(0)
            Assert.Equal("Dune", title.Text)
            ' Nodes(3) of Dune is its second chapter, whose first child is the name Spice.
            Assert.Equal("Spice", Root(tv).Nodes(0).Nodes(3).Nodes(0).Text)

            tv.DbTree.SelectedNode = title
            Assert.True(tv.StartNodeEdit(title))
            Dim box = CType(tv.Controls("TreeTextBox"), RichTextBox)
            box.Text = "Dune Messiah"
            ' The box is marked changed, as typing would mark it.
            box.Modified = True
            ' A click on the tree commits the edit.
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tv.DbTree, {EventArgs.Empty})
            Assert.Equal("Dune Messiah", tv.DataSet.Tables("book").Rows(0)("title"))
            Assert.Equal("Dune Messiah", Root(tv).Nodes(0).Nodes(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub CopiedRowPastesAfterTheSelectedRowWithItsChildren()
        Using f As New Form
            Dim tv = NewTree(f)
            tv.DbTree.SelectedNode = Root(tv).Nodes(1)
            ClickMenu(tv, "Copy")
            tv.DbTree.SelectedNode = Root(tv).Nodes(0)
            ' The answer is set before the Paste click that opens the dialog; Button2 is the
            ' button pressed every time.
            WhenShown(Of Dranelix.frmPasteMsg)(Sub(d) CType(Find(d, "Button2"), Button).PerformClick())
            ClickMenu(tv, "Paste")
            Dim books As DataTable = tv.DataSet.Tables("book")
            Assert.Equal(3, books.Rows.Count)
            ' The copy lands right after the selected Dune row, at index 1.
            Assert.Equal("Emma", books.Rows(1)("title"))
            Assert.Equal("Highbury", Root(tv).Nodes(1).Nodes(2).Nodes(0).Text)
            ' Chapters go from 3 to 4: Emma's Highbury came with her.
            Assert.Equal(4, tv.DataSet.Tables("chapter").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub InsertsANewRowAndANewField()
        Using f As New Form
            Dim tv = NewTree(f)
            tv.DbTree.SelectedNode = Root(tv).Nodes(0).Nodes(0)
            WhenShown(Of Dranelix.frmPasteMsg)(Sub(d) CType(Find(d, "Button2"), Button).PerformClick())
            ' With Dune's title node selected, a new book row is added: 2 books become 3.
            ClickMenu(tv, "Insert", "Insert new Row")
            Assert.Equal(3, tv.DataSet.Tables("book").Rows.Count)

            tv.DbTree.SelectedNode = Root(tv).Nodes(0)
            ' frmColumns gets the new column's name and the value for the selected row.
            WhenShown(Of Dranelix.frmColumns)(Sub(d)
                                                 Find(d, "TextBox1").Text = "year"
                                                 Find(d, "txbxValue").Text = "1965"
                                                 CType(Find(d, "Button1"), Button).PerformClick()
                                             End Sub)
            ClickMenu(tv, "Insert", "Insert new Field")
            Assert.Equal("1965", tv.DataSet.Tables("book").Rows(0)("year"))
            ' The new field's value also shows among Dune's child nodes.
            Assert.Contains(Root(tv).Nodes(0).Nodes.Cast(Of TreeNode)(), Function(n) n.Text = "1965")
        End Using
    End Sub

    <Fact>
    Public Sub DeletesARowWithItsChildren()
        Using f As New Form
            Dim tv = NewTree(f)
            tv.DbTree.SelectedNode = Root(tv).Nodes(0)
            ClickMenu(tv, "Delete")
            Assert.Equal(1, Root(tv).Nodes.Count)
            Assert.Equal("Emma", tv.DataSet.Tables("book").Rows(0)("title"))
            ' Dune's two chapters go with it, leaving Highbury alone.
            Assert.Equal(1, tv.DataSet.Tables("chapter").Rows.Count)

            ' A row inserted after a delete takes a key of its own.
            tv.DbTree.SelectedNode = Root(tv).Nodes(0)
            WhenShown(Of Dranelix.frmPasteMsg)(Sub(d) CType(Find(d, "Button2"), Button).PerformClick())
            ClickMenu(tv, "Insert", "Insert new Row")
            Assert.Equal(2, tv.DataSet.Tables("book").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub FindsAndReplacesAWord()
        Using f As New Form
            Dim tv = NewTree(f)
            WhenShown(Of Dranelix.frmFind)(Sub(d)
                                               Find(d, "cbxFind").Text = "Spice"
                                               Find(d, "cbxReplace").Text = "Sand"
                                               CType(Find(d, "btnReplaceAll"), Button).PerformClick()
                                           End Sub)
            ClickMenu(tv, "Replace")
            ' Spice was chapter row 1.
            Assert.Equal("Sand", tv.DataSet.Tables("chapter").Rows(1)("name"))
            Assert.Equal("Sand", Root(tv).Nodes(0).Nodes(3).Nodes(0).Text)

            ' Match Case off finds a child row's value in any case.
            tv.DbTree.SelectedNode = Root(tv)
            WhenShown(Of Dranelix.frmFind)(Sub(d)
                                               Find(d, "cbxFind").Text = "sand"
                                               CType(Find(d, "chbMatch"), CheckBox).Checked = False
                                               CType(Find(d, "btnFind"), Button).PerformClick()
                                           End Sub)
            ' a "not found" message would wait for the user: it is closed
            Dim closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(w) w.GetType().Name = "MessageBoxForm").ToList().ForEach(Sub(w) w.Close())
            closer.Start()
            ClickMenu(tv, "Find")
            closer.Stop()
            ' The search matched "Sand" with Match Case off and selected that node.
            Assert.Equal("Sand", tv.DbTree.SelectedNode.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RowsInsertedAndPastedAfterADeleteLinkToTheirParent()
        Using f As New Form
            Dim tv = NewTree(f)
            tv.DbTree.SelectedNode = Root(tv).Nodes(0)
            ClickMenu(tv, "Delete")
            ' Emma is now the first book and keeps its key 1: a chapter inserted after Highbury is hers.
            tv.DbTree.SelectedNode = Root(tv).Nodes(0).Nodes(2)
            WhenShown(Of Dranelix.frmPasteMsg)(Sub(d) CType(Find(d, "Button2"), Button).PerformClick())
            ClickMenu(tv, "Insert", "Insert new Row")
            Assert.Equal(4, Root(tv).Nodes(0).Nodes.Count)

            ' Highbury pasted onto Emma is hers too.
            tv.DbTree.SelectedNode = Root(tv).Nodes(0).Nodes(2)
            ClickMenu(tv, "Copy")
            tv.DbTree.SelectedNode = Root(tv).Nodes(0)
            WhenShown(Of Dranelix.frmPasteMsg)(Sub(d) CType(Find(d, "Button2"), Button).PerformClick())
            ClickMenu(tv, "Paste")
            ' The pasted chapter is Emma's fifth child.
            Assert.Equal(5, Root(tv).Nodes(0).Nodes.Count)

            ' Emma pasted after herself takes a key of her own and brings her three chapters.
            ClickMenu(tv, "Copy")
            WhenShown(Of Dranelix.frmPasteMsg)(Sub(d) CType(Find(d, "Button2"), Button).PerformClick())
            ClickMenu(tv, "Paste")
            Assert.Equal(2, Root(tv).Nodes.Count)
            ' The pasted book has title, author and three chapters, 5 nodes in all.
            Assert.Equal(5, Root(tv).Nodes(1).Nodes.Count)
        End Using
    End Sub

    ' Edits a node in the edit box, presses the key if one is given, and ends the edit with a click on another
    ' node, which selects that node first.
    Private Shared Sub EditThenClick(ByVal tv As Dranelix.DBTreeView, ByVal node As TreeNode, ByVal text As String, ByVal other As TreeNode, Optional ByVal key As Keys = Keys.None)
        tv.DbTree.SelectedNode = node
        Assert.True(tv.StartNodeEdit(node))
        Dim box = CType(tv.Controls("TreeTextBox"), RichTextBox)
        box.Text = text
        box.Modified = True
        ' OnKeyDown is protected, so it is invoked on the box; this lets Escape reach the box
        ' before the click.
        If key <> Keys.None Then GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {New KeyEventArgs(key)})
        ' The other node is selected before the click, as a real click would do, so the commit
        ' must still target the node that was edited.
        tv.DbTree.SelectedNode = other
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tv.DbTree, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub EditsGoToTheEditedNodeAndHeaderEditsOutliveARebuild()
        Using f As New Form
            Dim tv = NewTree(f)
            ' Reassigning the DataSet to itself rebuilds the tree with the header from TopStrings.
            ' That header becomes Root.Nodes(0), and Dune moves to index 1.
            tv.TopStrings = {"Comment^1^x^2^hello^3^"}
            tv.DataSet = tv.DataSet
            Dim book As TreeNode = Root(tv).Nodes(1)
            ' The title is edited and the click lands on the author node. Only the title may
            ' change.
            EditThenClick(tv, book.Nodes(0), "Dune Messiah", book.Nodes(1))
            Assert.Equal("Dune Messiah", tv.DataSet.Tables("book").Rows(0)("title"))
            Assert.Equal("Herbert", tv.DataSet.Tables("book").Rows(0)("author"))
            Assert.Equal("Herbert", book.Nodes(1).Text)

            ' An edit cancelled with Escape is not written by the next click.
            EditThenClick(tv, book.Nodes(1), "Austen", book.Nodes(1), Keys.Escape)
            Assert.Equal("Herbert", tv.DataSet.Tables("book").Rows(0)("author"))

            ' The comment keeps its edit when deleting a row rebuilds the tree.
            EditThenClick(tv, Root(tv).Nodes(0), "bye", book.Nodes(0))
            tv.DbTree.SelectedNode = Root(tv).Nodes(2)
            ClickMenu(tv, "Delete")
            Assert.Equal("bye", Root(tv).Nodes(0).Text)
            ' The header edit is kept in TopStringsEdit as well as in the node's text.
            Assert.Equal("<!--x bye-->", tv.TopStringsEdit(0, 0))
        End Using
    End Sub

    <Fact>
    Public Sub ReplaceWithoutMatchCaseReplacesTextInAnyCase()
        Using f As New Form
            Dim tv = NewTree(f)
            WhenShown(Of Dranelix.frmFind)(Sub(d)
                                               Find(d, "cbxFind").Text = "desert"
                                               Find(d, "cbxReplace").Text = "Dunes"
                                               CType(Find(d, "chbMatch"), CheckBox).Checked = False
                                               CType(Find(d, "btnReplace"), Button).PerformClick()
                                           End Sub)
            ClickMenu(tv, "Replace")
            ' "desert" matched "Desert" with Match Case off; chapter row 0 was changed.
            Assert.Equal("Dunes", tv.DataSet.Tables("chapter").Rows(0)("name"))
            Assert.Equal("Dunes", Root(tv).Nodes(0).Nodes(2).Nodes(0).Text)
        End Using
    End Sub

    ' Types into the box as the keyboard does: the box's key-press handling, the text box's insert, key-up.
    Private Shared Sub TypeInto(ByVal t As TextBox, ByVal text As String)
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        For Each c As Char In text
            Dim e As New KeyPressEventArgs(c)
            ' OnKeyPress is invoked on the box's runtime type, which reaches the box's own
            ' handling. A character it does not mark handled is then inserted at the caret, as a
            ' plain TextBox would insert it.
            t.GetType().GetMethod("OnKeyPress", flags).Invoke(t, {e})
            If Not e.Handled Then t.SelectedText = c
            ' A key-up follows each character, since the box may react on key-up as well.
            t.GetType().GetMethod("OnKeyUp", flags).Invoke(t, {New KeyEventArgs(Keys.None)})
        Next
    End Sub

    <Fact>
    Public Sub DateTimeBoxAcceptsAGoodDateAndRefusesABadOne()
        Using f As New Form
            Dim dtb As New Dranelix.DateTimeBox
            Dim other As New TextBox With {.Top = 40}
            ' The stencil is set before typing. The eight digits "24122020" become "24/12/2020",
            ' with the separators supplied by the box.
            dtb.TimeInput.Stencil = Dranelix.DateTimeTextBox.Stencils.DDMMYYYY
            f.Controls.AddRange({dtb, other})
            f.Show()
            dtb.TimeInput.Focus()
            TypeInto(dtb.TimeInput, "24122020")
            ' Moving the focus away makes the box check its value.
            other.Focus()
            Application.DoEvents()
            Assert.Equal("24/12/2020", dtb.TimeInput.Text)

            dtb.TimeInput.Focus()
            dtb.TimeInput.SelectAll()
            ' The "x" is not kept, so the digits alone fill the stencil as "31/02/2021".
            TypeInto(dtb.TimeInput, "x31022021")
            Assert.Equal("31/02/2021", dtb.TimeInput.Text)
            other.Focus()
            Application.DoEvents()
            ' No 31 February exists, so leaving the box puts back the last good value.
            Assert.Equal("24/12/2020", dtb.TimeInput.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DateTimeBoxInAGridMovesDownOnTheDownKey()
        Using f As New Form
            Dim t As New DataTable
            t.Columns.Add("d")
            For Each v As String In {"a", "b", "c"}
                t.Rows.Add(v)
            Next
            Dim grid As New DataGrid With {.DataSource = t, .Size = New Size(300, 200)}
            Dim dtb As New Dranelix.DateTimeBox
            f.Controls.Add(grid)
            f.Show()
            grid.Controls.Add(dtb)
            grid.CurrentCell = New DataGridCell(0, 0)
            ' &H100 is the Windows key-down message, carrying the Down key as its wParam.
            Dim down As Message = Message.Create(dtb.TimeInput.Handle, &H100, New IntPtr(Keys.Down), IntPtr.Zero)
            ' ProcessKeyMessage is called directly on the box inside the grid. Down moves the
            ' grid's current row from 0 to 1.
            GetType(Control).GetMethod("ProcessKeyMessage", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dtb.TimeInput, {down})
            Assert.Equal(1, grid.CurrentRowIndex)
        End Using
    End Sub

    ' Delivers a key as the message loop does: key-down, its character when it has one, key-up.
    Private Shared Sub Press(ByVal c As Control, ByVal key As Keys, Optional ByVal ch As Char = ChrW(0))
        Dim wndProc = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Windows message codes: &H100 is key-down, &H102 is the character and &H101 is key-up.
        ' WndProc is invoked directly, skipping the message queue.
        wndProc.Invoke(c, {Message.Create(c.Handle, &H100, New IntPtr(key), IntPtr.Zero)})
        ' ChrW(0) is the default and means no character message is sent.
        If ch <> ChrW(0) Then wndProc.Invoke(c, {Message.Create(c.Handle, &H102, New IntPtr(AscW(ch)), IntPtr.Zero)})
        wndProc.Invoke(c, {Message.Create(c.Handle, &H101, New IntPtr(key), IntPtr.Zero)})
    End Sub

    <Fact>
    Public Sub TextEditPassesItsKeysToHandlers()
        Using f As New Form
            Dim te As New Dranelix.TextEdit With {.Multiline = False}
            f.Controls.Add(te)
            f.Show()
            Dim seen As New List(Of String)
            AddHandler te.KeyDown, Sub(s, e) seen.Add("down " & e.KeyCode.ToString)
            AddHandler te.KeyPress, Sub(s, e) seen.Add("press " & e.KeyChar)
            te.Focus()
            Press(te, Keys.A, "a"c)
            ' Key-down is seen before the key-press, and the character still reaches the text.
            Assert.Equal({"down A", "press a"}, seen)
            Assert.Equal("a", te.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DateTimeBoxKeepsAFullValueOnAKeyUpBeforeAnyKeyPress()
        Using f As New Form
            Dim dtb As New Dranelix.DateTimeBox
            dtb.TimeInput.Stencil = Dranelix.DateTimeTextBox.Stencils.HHMM24
            f.Controls.Add(dtb)
            f.Show()
            dtb.TimeInput.Text = "12:34"
            ' The key-up of the Tab that brought the focus in.
            GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dtb.TimeInput, {Message.Create(dtb.TimeInput.Handle, &H101, New IntPtr(Keys.Tab), IntPtr.Zero)})
            Assert.Equal("12:34", dtb.TimeInput.Text)
        End Using
    End Sub

    <Fact>
    Public Sub NumericTextBoxReadsItsDelimiterInACommaDecimalCulture()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE uses a comma for decimals. The old culture is restored in Finally so later tests
        ' keep theirs.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Using f As New Form
                ' Each delimiter gets a new box on the same form.
                For Each delimiter As String In {",", "."}
                    Dim box As New Dranelix.NumericTextBox With {.DelimiterChar = delimiter, .MaxValue = 100}
                    f.Controls.Add(box)
                    f.Show()
                    box.Focus()
                    For Each c As Char In "12" & delimiter & "5"
                        ' Digit characters map to Keys.D0 to Keys.D9, since '0' is 48, the value
                        ' of Keys.D0. The comma and period use their Oem keys.
                        Press(box, If(Char.IsDigit(c), CType(AscW(c), Keys), If(c = ","c, Keys.Oemcomma, Keys.OemPeriod)), c)
                    Next
                    ' 12.5 is below the maximum of 100, so the last digit stays.
                    Assert.Equal("12" & delimiter & "5", box.Text)
                Next
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub NumericTextBoxNotEmptyOnlyPutsBackAClearedValue()
        Using f As New Form
            ' The box starts at "5". It is cleared while it has focus and then left.
            Dim box As New Dranelix.NumericTextBox With {.notEmptyOnly = True, .Text = "5"}
            Dim other As New TextBox With {.Top = 40}
            f.Controls.AddRange({box, other})
            f.Show()
            box.Focus()
            Application.DoEvents()
            box.Text = ""
            other.Focus()
            Application.DoEvents()
            ' Leaving the cleared box puts the value back.
            Assert.Equal("5", box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DataTableDistinctKeepsOneRowPerValue()
        Dim t As New DataTable
        t.Columns.Add("city")
        For Each c As String In {"Oslo", "Rome", "Oslo"}
            t.Rows.Add(c)
        Next
        ' The result keeps the first row of each value in its original order: Oslo, then Rome.
        Dim d = New Dranelix.DataTableDistinct().SelectDistinct(t, "city")
        Assert.Equal({"Oslo", "Rome"}, d.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))))
    End Sub
End Class
