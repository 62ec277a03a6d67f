' A Windows Forms DataGrid column style that edits each cell through a combo box bound to a lookup
' DataTable, storing the value member in the grid while painting the matching display member. The
' constructor binds the combo to the list, and SetDataGridInColumn places the combo and its extra
' button among the grid's controls. Edit moves the combo over the cell and records the old value,
' typing sets bUserChanged, and Commit turns the combo's text or selection back into a value and
' writes it, or restores the old value. The Paint overloads translate stored values into display
' text, either by a scan of ResultsTable or, when ChildFields is set, by a DataTable.Select on
' ResultsTable2 filtered with the master row's fields. Combo events are raised again with the
' column as sender.
Imports System.IO
Imports System.Text
Imports Localization

Partial Public Class DataGridComboBoxColumn
    Inherits DataGridColumnStyle

    ''' <summary>
    ''' Each of these events is raised from a combo handler below with the column as sender, so a
    ''' form can handle one column's combo without holding the combo itself.
    ''' </summary>
    Public Event Leave(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ComboEnter(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' Raised by a button click only when ShowExtraButton is set and CallDictionary is not; the
    ''' dictionary path raises ActivateDictionary instead.
    ''' </summary>
    Public Event ClickExtraButton(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' Carries only the column and is raised before the paired combo's dictionary call is made in
    ''' _btn_Click.
    ''' </summary>
    Public Event ActivateDictionary(ByVal sender As DataGridComboBoxColumn)

    ''' <summary>
    ''' Created in New, given to the grid by SetDataGridInColumn, placed over the current cell by
    ''' Edit and hidden again by Commit, Abort and ConcedeFocus.
    ''' </summary>
    Public WithEvents combo As DataGridComboBox
    ''' <summary>
    ''' Placed by Edit as a square of the row's height at the cell's right end, and only when
    ''' combo.ShowExtraButton is set.
    ''' </summary>
    Private WithEvents BTN As DataGridBtn

    Private ScaleCell As DoubleCellStyle
    ''' <summary>
    ''' Added twice to the measured text width in GetPreferredSize; at its initial 0 it adds nothing
    ''' there.
    ''' </summary>
    Private PreferredComboHeight As Integer = 0
    ''' <summary>
    ''' Pixels added to the combo's height in GetMinimumHeight and GetPreferredHeight and to the
    ''' measured height in GetPreferredSize.
    ''' </summary>
    Private RowHeightPadding As Integer = 4
    ''' <summary>
    ''' Public copy of the list, remade by RefreshDTCache after each Commit write, so that code
    ''' reading it does not share rows with ResultsTable.
    ''' </summary>
    Public ResultTable As DataTable
    ''' <summary>
    ''' DisplayMemberName and ValueMemberName hold column names in Text, read from the column
    ''' indexes passed to New; Paint compares the two names to decide whether any translation is
    ''' needed.
    ''' </summary>
    Private DisplayMemberName As TextState
    Private ValueMemberName As TextState
    Private RowEnterCell As TextState

    ''' <summary>
    ''' ShowDisplayMember paints the display text for a stored value, ShowValueMember paints the
    ''' stored value as it is, and ShowValueMember_and_DisplayMember paints the value, a RangeSweep
    ''' separator and the display text.
    ''' </summary>
    Public Enum DisplayModes
        ShowDisplayMember
        ShowValueMember
        ShowValueMember_and_DisplayMember
    End Enum
    Private DisplayMode As DisplayModes

    ''' <summary>
    ''' The list table given to New; Commit searches it and the plain Paint path scans it.
    ''' </summary>
    Private ResultsTable As DataTable
    ''' <summary>
    ''' Rebuilt by RefreshDTCache from ResultsTable's rows followed by ResultsTable_Aux's rows; the
    ''' child-field lookups in Paint select from it.
    ''' </summary>
    Private ResultsTable2 As DataTable
    Private ResultsTable_Aux As DataTable
    ''' <summary>
    ''' Shared by all columns; each Text is turned into an Image by StringImage when the button
    ''' changes state.
    ''' </summary>
    Private Shared HoverImage As TextState
    Private Shared NormalImage As TextState
    Private Shared ClickedImage As TextState
    ''' <summary>
    ''' The cell value read by Edit, written back by Commit when the typed text matches no list row,
    ''' and by BackOutOfCombo(DataSource, RowNum) when Commit fails.
    ''' </summary>
    Private OldDataGridCellValue As Object
    Private ikeyTemp As TextState
    ''' <summary>
    ''' Set by _combo_TextChanged and cleared by Edit and EndEdit; Commit writes only while it is
    ''' True.
    ''' </summary>
    Private bUserChanged As Boolean
    Private bChanged As Boolean
    ''' <summary>
    ''' The row passed to the last Edit; Commit writes to this row when writing to its own RowNum
    ''' throws.
    ''' </summary>
    Private DataGridCursorRow As Integer
    ''' <summary>
    ''' _BackColor and _ForeColor start as Color.Empty, which makes Paint use the table style's
    ''' colors instead.
    ''' </summary>
    Private _BackColor As Color
    Private _ForeColor As Color
    Private _FontName As String
    Private _FontSize As String
    Private _FontStyle As String
    Private _FontUnderline As String
    Private _FontStrikethrough As String
    Private ikeyHiddenHoverColors As TextState
    Private dMonthFactor As Double
    Private xDataGridCell As ColumnColors
    Private xDataGridCellStyle As MeasureCellStyle


    ''' <summary>
    ''' Filled by GetColumnColors; Paint reads its BackColor and ForeColor.
    ''' </summary>
    Private Structure ColumnColors
        Public Value As Integer
        Public BackColor As Color
        Public ForeColor As Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean
        Sub New(ByVal initialValue As Integer)
            Me.Value = initialValue
        End Sub
    End Structure

    ''' <summary>
    ''' A text with display attributes; the code here reads only Text from it.
    ''' </summary>
    Private Structure TextState
        Public Text As String
        Public BackColor As Color
        Public ForeColor As Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean
        Sub New(ByVal initialText As String)
            Me.Text = initialText
        End Sub
    End Structure

    ''' <summary>
    ''' TableCellStyle, DoubleCellStyle, PaintCellStyle and MeasureCellStyle carry the same six
    ''' display fields next to one data field of their own.
    ''' </summary>
    Private Structure TableCellStyle
        Public Table As DataTable
        Public BackColor As Color
        Public ForeColor As Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean
        Sub New(ByVal String1 As String)
        End Sub
    End Structure

    Private Structure DoubleCellStyle
        Public Scale As Double
        Public BackColor As Color
        Public ForeColor As Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean
        Sub New(ByVal initialScale As Double)
            Me.Scale = initialScale
        End Sub
    End Structure

    Private Structure PaintCellStyle
        Public Text As String
        Public BackColor As Color
        Public ForeColor As Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean
    End Structure

    ''' <summary>
    ''' The result type of AddCancelButtonToDT.
    ''' </summary>
    Private Structure MeasureCellStyle
        Public Text As String
        Public BackColor As Color
        Public ForeColor As Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean
    End Structure

    ''' <summary>
    ''' The extra button: a PictureBox whose image follows the shared HoverImage, NormalImage and
    ''' ClickedImage texts, drawn as a plain button when it has no image.
    ''' </summary>
    Public Class DataGridBtn
        Inherits PictureBox

        ''' <summary>
        ''' Set by the column's _btn_Click while the dictionary call runs, so that mouse enter and
        ''' leave do not replace the clicked image during that time.
        ''' </summary>
        Public Clicked As Boolean

        Private Sub DataGridBtn_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
            ' if the cursor enters the control area while the control is still on the click event then don't change the image.
            If Not Clicked Then Image = StringImage(DataGridComboBoxColumn.HoverImage.Text)
        End Sub

        Private Sub DataGridBtn_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
            ' if the cursor leaves the control area while the control is still on the click event then don't change the image.
            If Not Clicked Then Image = StringImage(DataGridComboBoxColumn.NormalImage.Text)
        End Sub

        ' With no image (the images are hidden), the button is drawn as a plain "..." button.
        Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
            ' The base paint runs first, so the button face and "..." are drawn over whatever it
            ' painted.
            MyBase.OnPaint(pe)
            If Image Is Nothing Then
                ControlPaint.DrawButton(pe.Graphics, ClientRectangle, ButtonState.Normal)
                TextRenderer.DrawText(pe.Graphics, "...", Font, ClientRectangle, SystemColors.ControlText)
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Shadows any base member of the same name. Setting it does not repaint; Paint reads it on the
    ''' next paint through GetColumnColors, and Color.Empty means the table style's color.
    ''' </summary>
    Public Shadows Property BackColor() As Color
        ' Sets the cells' background color.
        Get
            Return _BackColor
        End Get
        Set(ByVal value As Color)
            _BackColor = value
        End Set
    End Property

    ''' <summary>
    ''' As with BackColor, Color.Empty here makes Paint use the table style's ForeColor.
    ''' </summary>
    Public Shadows Property ForeColor() As Color
        ' Sets the cells' fore (i.e. font) color.
        Get
            Return _ForeColor
        End Get
        Set(ByVal value As Color)
            _ForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Takes one of two paths. With ShowExtraButton set and CallDictionary clear it only raises
    ''' ClickExtraButton. Otherwise it raises ActivateDictionary, shows the clicked image, looks for
    ''' the grid control paired with this button and calls its DataGridComboBoxCallDictionary, then
    ''' shows the hover image again. Any exception is swallowed.
    ''' </summary>
    Private Sub _btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN.Click
        Dim grid As DataGrid
        Dim ctr As Integer
        Dim pairedCombo As DataGridComboBox
        Try
            If combo.ShowExtraButton And Not combo.CallDictionary Then
                RaiseEvent ClickExtraButton(Me, e)
            Else
                RaiseEvent ActivateDictionary(Me)
                BTN.Clicked = True
                BTN.Image = StringImage(ClickedImage.Text)
                ' BTN's parent is the grid, since SetDataGridInColumn added it to the grid's
                ' controls.
                grid = CType(BTN.Parent, DataGrid)
                For ctr = 0 To grid.Controls.Count - 1
                    ' A control qualifies when its full type name contains "DataGridComboBox",
                    ' compared case-sensitively, and its Name is not empty; "And" evaluates both
                    ' tests.
                    If InStr(grid.Controls(ctr).[GetType].ToString(), "DataGridComboBox", CompareMethod.Binary) > 0 And grid.Controls(ctr).Name <> String.Empty Then
                        ' Pairing is by name: the control's name must begin with "CB" in either
                        ' case, and its text from the third character on must equal the button's
                        ' from the third character on. For example, a button named "btCity" pairs
                        ' with a combo named "cbCity", since both give "City". Only the first such
                        ' control is called.
                        If UCase(Mid(grid.Controls(ctr).Name, 1, 2)) = "CB" And Mid(grid.Controls(ctr).Name, 3) = Mid(BTN.Name, 3) Then                        ' Item found
                            pairedCombo = CType(grid.Controls(ctr), DataGridComboBox)
                            pairedCombo.DataGridComboBoxCallDictionary(pairedCombo)
                            Exit For
                        End If
                    End If
                Next
                ' The cursor is still over the button after the click, so it returns to the hover
                ' image rather than the normal one.
                BTN.Clicked = False
                BTN.Image = StringImage(HoverImage.Text)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each of these handlers raises the column's event of the same name (combo.Enter as
    ''' ComboEnter), passing the event args through unchanged.
    ''' </summary>
    Private Sub _combo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles combo.Click
        RaiseEvent Click(Me, e)
    End Sub

    ' A change typed or chosen in the combo tells the grid that the cell changed, so a row added in
    ' the grid is kept.
    Private Sub _combo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles combo.TextChanged, combo.SelectedIndexChanged
        ' Text set from code while the combo is hidden or unfocused, as in UpdateUI, does not
        ' count as a user change.
        If combo.Visible And combo.ContainsFocus Then
            bUserChanged = True
            ColumnStartedEditing(combo)
        End If
    End Sub

    Private Sub _combo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles combo.DoubleClick
        RaiseEvent DoubleClick(Me, e)
    End Sub

    Private Sub _combo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles combo.Enter
        RaiseEvent ComboEnter(Me, e)
    End Sub

    Private Sub _combo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles combo.GotFocus
        RaiseEvent GotFocus(Me, e)
    End Sub

    Private Sub _combo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles combo.Leave
        RaiseEvent Leave(Me, e)
    End Sub

    Private Sub _combo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles combo.LostFocus
        RaiseEvent LostFocus(Me, e)
    End Sub

    Private Sub _combo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles combo.MouseDown
        RaiseEvent MouseDown(Me, e)
    End Sub

    Private Sub _combo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles combo.MouseEnter
        RaiseEvent MouseEnter(Me, e)
    End Sub

    Private Sub _combo_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles combo.MouseHover
        RaiseEvent MouseHover(Me, e)
    End Sub

    Private Sub _combo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles combo.MouseLeave
        RaiseEvent MouseLeave(Me, e)
    End Sub

    Private Sub _combo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles combo.MouseMove
        RaiseEvent MouseMove(Me, e)
    End Sub

    Private Sub _combo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles combo.MouseUp
        RaiseEvent MouseUp(Me, e)
    End Sub

    Private Sub _combo_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles combo.MouseWheel
        RaiseEvent MouseWheel(Me, e)
    End Sub

    ''' <summary>
    ''' Hides the combo and button and clears the change flag without writing, so the cell keeps its
    ''' stored value. Exceptions are ignored.
    ''' </summary>
    Protected Overrides Sub Abort(ByVal RowNum As Integer)
        Try
            BackOutOfCombo()
            EndEdit()
        Catch exc As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True after a write, after a restore of the old value, or when nothing changed.
    ''' Returns False only when an exception reaches the outer Catch, after the old value is put
    ''' back.
    ''' </summary>
    Protected Overrides Function Commit(ByVal DataSource As CurrencyManager, ByVal RowNum As Integer) As Boolean

        ' The combo is hidden first, so it goes away even when nothing is written.
        BackOutOfCombo()

        ' EndEdit clears bUserChanged after each write, so a second Commit for
        ' the same edit writes nothing.
        If bUserChanged = False Then Return True

        Dim cDisplayValue As Object
        Dim existingRowInResultsTable As DataRow
        Try
            With combo
                If .SearchInList Then
                    If .DisplayMember <> .ValueMember Then
                        ' The first row in table order whose display text matches is used. For
                        ' example, with rows (1, "Red") and (2, "Blue") and case-insensitive
                        ' search, "blue" writes 2.
                        For Each existingRowInResultsTable In ResultsTable.Rows()
                            ' IIf evaluates both comparisons. Without CaseSensitiveSearch both
                            ' sides are upper-cased, so "RED" matches "Red".
                            If IIf(.CaseSensitiveSearch, existingRowInResultsTable.Item(.DisplayMember).ToString = .Text, UCase(existingRowInResultsTable.Item(.DisplayMember).ToString) = UCase(.Text)) Then
                                SetColumnValueAtRow(DataSource, RowNum, existingRowInResultsTable.Item(.ValueMember))
                                EndEdit()
                                RefreshDTCache()
                                Return True
                            End If
                        Next
                        ' When no row matches, the old value goes back. If the old value is a
                        ' string equal to NullText, or the combo's text is empty, DBNull goes back
                        ' instead. So "Green" typed over a cell holding 1 writes 1 again.
                        If NullText.Equals(OldDataGridCellValue) Then OldDataGridCellValue = Convert.DBNull Else If .Text.Equals(String.Empty) Then OldDataGridCellValue = Convert.DBNull
                        ' This write is not inside its own Try, so a failure here reaches the
                        ' outer Catch and Commit returns False.
                        SetColumnValueAtRow(DataSource, RowNum, OldDataGridCellValue)
                        EndEdit()
                        RefreshDTCache()
                        Return True
                    Else
                        Try
                            ' When display and value members are the same column, the typed text
                            ' itself is the value, read as the column's type so that it matches a
                            ' number or date in the list.
                            .SelectedValue = Convert.ChangeType(.Text, ResultsTable.Columns(.ValueMember).DataType)
                        Catch exc As Exception                            ' e.g. catch crash if assigning a null value to an integer field, etc.
                            ' With the list bound to the combo, a DBNull SelectedValue leaves no
                            ' matching item selected.
                            .SelectedValue = Convert.DBNull
                        End Try
                    End If
                End If
                ' This path is reached with SearchInList clear, or when display and value are the
                ' same column; the value comes from the combo's current list selection.
                cDisplayValue = .SelectedValue
                ' The same DBNull rules as for the old value: a selected value equal to NullText,
                ' or an empty combo text, writes DBNull.
                If NullText.Equals(cDisplayValue) Then cDisplayValue = Convert.DBNull Else If .Text.Equals(String.Empty) Then cDisplayValue = Convert.DBNull
                Try
                    SetColumnValueAtRow(DataSource, RowNum, cDisplayValue)
                Catch exc As Exception
                    ' If writing to RowNum throws, the write is tried on the row from Edit. If
                    ' that throws too, nothing is written, and Commit still returns True.
                    Try
                        SetColumnValueAtRow(DataSource, DataGridCursorRow, cDisplayValue)
                    Catch exc2 As Exception                            ' e.g. catch crash if clicking on mouse scroll
                    End Try
                End Try
                ' The cached list copies are refreshed after each write on this path.
                RefreshDTCache()
            End With
        Catch exc As Exception
            ' Puts the value from Edit back into the cell before Commit reports failure.
            BackOutOfCombo(DataSource, RowNum)
            Return False
        End Try
        EndEdit()
        Return True
    End Function

    ''' <summary>
    ''' With ChildFields(0) set, rebuilds ResultsTable2 from ResultsTable's rows followed by
    ''' ResultsTable_Aux's, copying by column index, then binds the combo to it and copies it to
    ''' ResultTable. Without child fields it only copies ResultsTable to ResultTable. Column i of
    ''' ResultsTable_Aux lands in column i of ResultsTable2, so the two sources must share
    ''' ResultsTable2's column order.
    ''' </summary>
    Private Function RefreshDTCache()

        Dim oRow As DataRow
        Dim ctr, i As Integer
        Dim tableRows As DataRowCollection
        Dim refreshCell As TextState
        Dim userCell As TextState
        With combo
            If .ChildFields(0) <> "" Then
                userCell = DefaultTextState(SystemInformation.UserName)
                refreshCell.Text = userCell.Text
                refreshCell.BackColor = .BackColor
                refreshCell.ForeColor = .ForeColor
                refreshCell.Enabled = True
                refreshCell.Width = .Width
                refreshCell.Height = .Height
                refreshCell.Visible = True
                ' copy the master data table
                ResultsTable2.Clear()
                ' AcceptChanges first removes rows marked deleted, whose items could not be read
                ' in the copy loop, and marks the remaining rows Unchanged.
                ResultsTable.AcceptChanges()
                tableRows = ResultsTable.Rows
                For ctr = 0 To tableRows.Count - 1
                    oRow = ResultsTable2.NewRow
                    For i = 0 To ResultsTable.Columns.Count - 1
                        ' DBNull is written explicitly, so an empty source item stays empty in the
                        ' merged table.
                        If IsDBNull(tableRows(ctr).Item(i)) Then
                            oRow.Item(i) = Convert.DBNull
                        Else
                            oRow.Item(i) = tableRows(ctr).Item(i)
                        End If
                    Next
                    ResultsTable2.Rows.Add(oRow)
                Next
                ' copy the child joined data table
                ResultsTable_Aux.AcceptChanges()
                tableRows = ResultsTable_Aux.Rows
                For ctr = 0 To tableRows.Count - 1
                    oRow = ResultsTable2.NewRow
                    For i = 0 To ResultsTable_Aux.Columns.Count - 1
                        If IsDBNull(tableRows(ctr).Item(i)) Then
                            oRow.Item(i) = Convert.DBNull
                        Else
                            oRow.Item(i) = tableRows(ctr).Item(i)
                        End If
                    Next
                    ResultsTable2.Rows.Add(oRow)
                Next
                ' Marks all added rows Unchanged, so the merged table holds no pending changes.
                ResultsTable2.AcceptChanges()
                ' The combo then lists master and child rows together.
                .DataSource = ResultsTable2
                ResultTable = ResultsTable2.Copy
            Else
                ResultTable = ResultsTable.Copy
            End If
        End With
    End Function


    ''' <summary>
    ''' Hides the combo and button without writing anything.
    ''' </summary>
    Protected Overrides Sub ConcedeFocus()
        combo.Visible = False
        BTN.Visible = False
    End Sub

    ''' <summary>
    ''' The constructor stores userName, but the With block replaces Text with the current user's
    ''' Recent folder path. The colors are fixed, and the size comes from RowHeightPadding and
    ''' PreferredComboHeight.
    ''' </summary>
    Private Function DefaultTextState(ByVal userName As String) As TextState
        DefaultTextState = New TextState(userName)
        With DefaultTextState
            .Text = Environment.GetFolderPath(Environment.SpecialFolder.Recent)
            .BackColor = Color.Lavender
            .ForeColor = Color.DarkBlue
            .Enabled = True
            .Width = RowHeightPadding
            .Height = PreferredComboHeight
            .Visible = True
        End With
    End Function

    ''' <summary>
    ''' Paint reads only BackColor and ForeColor from this result, and these mirror the column's
    ''' BackColor and ForeColor.
    ''' </summary>
    Private Function GetColumnColors(ByVal userName As String) As ColumnColors
        ' Paint calls this up to four times per unselected cell, reading only BackColor and
        ' ForeColor.
        Dim colors As ColumnColors
        With colors
            .Value = CInt((DateTime.DaysInMonth(Year(Now), Month(Now)) + dMonthFactor) * dMonthFactor)
            Environment.GetFolderPath(Environment.SpecialFolder.Recent)
            .BackColor = _BackColor
            .ForeColor = _ForeColor
            .Enabled = True
            .Width = RowHeightPadding
            .Height = PreferredComboHeight
            .Visible = True
        End With
        Return colors
    End Function

    ''' <summary>
    ''' Copies the combo's colors and size into a MeasureCellStyle. gridCell is not read, and Text
    ''' stays Nothing.
    ''' </summary>
    Private Function AddCancelButtonToDT(ByVal gridCell As DataGridCell) As MeasureCellStyle
        With AddCancelButtonToDT
            .BackColor = combo.BackColor
            .ForeColor = combo.ForeColor
            .Enabled = True
            .Width = combo.Width
            .Height = combo.Height
            .Visible = True
        End With
    End Function


    ''' <summary>
    ''' For example, a combo whose preferred height is 21 gives a minimum row height of 25.
    ''' </summary>
    Protected Overrides Function GetMinimumHeight() As Integer
        Return combo.PreferredHeight + RowHeightPadding
    End Function

    ''' <summary>
    ''' Returns the line count times the combo's preferred height, plus the 4-pixel row padding. The
    ''' count is one more than the number of RangeSweep.LineBreakText occurrences found from the
    ''' second character on; for example, "A", a break, then "B" gives 2, so 2 * 21 + 4 = 46. An empty
    ''' text, or a LineBreakText that reads Nothing, gives one line.
    ''' </summary>
    Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal Value As Object) As Integer
        ' breakPos starts at 0, so the first search begins at index 1, and a LineBreakText at
        ' index 0 adds no line.
        Dim breakPos As Integer = 0
        Dim lines As Integer = 0

        Dim formattedString As TextState = New TextState(GetString(Value))
        With formattedString
            .BackColor = combo.BackColor
            .ForeColor = combo.ForeColor
            .Enabled = True
            .Width = combo.Width
            .Height = combo.Height
            .Visible = True
        End With

        Do Until breakPos = -1
            ' The length check ends the loop before IndexOf is given a start index past the end of
            ' the text, which would throw.
            If RangeSweep.LineBreakText Is Nothing OrElse breakPos + 1 > formattedString.Text.Length Then breakPos = -1 Else breakPos = formattedString.Text.IndexOf(RangeSweep.LineBreakText, breakPos + 1)
            ' Each pass counts one line: the pass that finds a break and the final pass that finds
            ' none.
            lines = lines + 1
        Loop
        Return lines * combo.PreferredHeight + RowHeightPadding
    End Function

    Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal Value As Object) As Size
        ' The text is measured in the grid's font and rounded up to whole pixels.
        Dim preferredSize As Size = Size.Ceiling(g.MeasureString(GetString(Value), Me.DataGridTableStyle.DataGrid.Font))
        ' For example, text measuring 60 by 14 with PreferredComboHeight 0 and solid grid lines
        ' gives 61 by 18.
        preferredSize.Width = preferredSize.Width _
            + (PreferredComboHeight * 2 _
            + DataGridTableGridLineWidth)

        preferredSize.Height = preferredSize.Height + RowHeightPadding

        Return preferredSize
    End Function

    ''' <summary>
    ''' Paints with AlignToRight False.
    ''' </summary>
    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer)
        Paint(g, Bounds, Source, RowNum, False)
    End Sub

    ''' <summary>
    ''' Gets the cell's text, turns a stored value into display text when the mode asks for it, then
    ''' chooses brushes: selection colors for a selected current row, otherwise the column's colors,
    ''' falling back to the table style's colors, alternating by row.
    ''' </summary>
    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer, ByVal AlignToRight As Boolean)
        Dim ColumnText As String
        Try
            ' A FormatException leaves ColumnText as Nothing.
            ColumnText = GetString(GetColumnValueAtRow(Source, RowNum))
        Catch e As FormatException
        End Try

        ' The combo's parent is the grid once SetDataGridInColumn has run.
        Dim grid As DataGrid = CType(combo.Parent, DataGrid)
        Try
            ' "And" evaluates both tests. No translation happens when both members name the same
            ' column or when the mode is ShowValueMember.
            If DisplayMemberName.Text <> ValueMemberName.Text And DisplayMode <> DisplayModes.ShowValueMember Then
                If combo.ChildFields(0) <> "" Then
                    ' With child fields, the display text comes from ResultsTable2, filtered by
                    ' the value and the master row's fields.
                    Dim resolvedCell As TextState = _ResolveBoundCombobox_II(ColumnText, RowNum)
                    ColumnText = resolvedCell.Text
                Else
                    ' Values are compared as strings. A stored Int32 2 gives "2", which matches a
                    ' row whose value prints as "2", and that row's display text, such as "Blue",
                    ' replaces it. When no row matches, the stored value is painted unchanged.
                    For Each row As DataRow In ResultsTable.Rows()
                        If row.Item(ValueMemberName.Text).ToString() = ColumnText Then
                            ColumnText = IIf(DisplayMode = DisplayModes.ShowValueMember_and_DisplayMember, ColumnText & RangeSweep.ValueDisplaySeparator1, "") + row.Item(DisplayMemberName.Text).ToString()
                            Exit For
                        End If
                    Next
                End If                            ' If combo.ChildFields(0) <> "" Then
            End If
        Catch exc As Exception
        End Try

        ' Both conditions are needed: the row must be the current one and also selected.
        If Source.Position = RowNum And grid.IsSelected(RowNum) Then
            Dim BackBrush As Brush = New SolidBrush(Me.DataGridTableStyle.SelectionBackColor)
            Dim ForeBrush As Brush = New SolidBrush(Me.DataGridTableStyle.SelectionForeColor)
            Me.Paint(g, Bounds, ColumnText, BackBrush, ForeBrush, AlignToRight)
            BackBrush.Dispose()
            ForeBrush.Dispose()
        Else
            Dim isAlternating As Boolean = False
            Try
                ' RowNum / 2 is a Double, and CType rounds half to even. Row 3 gives 1.5 - 2 =
                ' -0.5, which is not 0, so alternating; row 4 gives 2 - 2 = 0; row 1 gives 0.5 - 0
                ' = 0.5. So odd rows take AlternatingBackColor.
                isAlternating = RowNum / 2 - CType(RowNum / 2, Integer) <> 0
            Catch exc As Exception
            End Try
            ' The column's own BackColor and ForeColor, read through
            ' GetColumnColors, are used when set. When left as Color.Empty, the
            ' table style colors are used.
            Dim BackBrush As Brush = New SolidBrush(CType(IIf(GetColumnColors(SystemInformation.UserName).BackColor.Equals(Color.Empty), IIf(isAlternating, Me.DataGridTableStyle.AlternatingBackColor, Me.DataGridTableStyle.BackColor), GetColumnColors(SystemInformation.UserName).BackColor), Color))
            ' ForeColor does not alternate; an empty column ForeColor uses the table style's
            ' ForeColor.
            Dim ForeBrush As Brush = New SolidBrush(CType(IIf(GetColumnColors(SystemInformation.UserName).ForeColor.Equals(Color.Empty), Me.DataGridTableStyle.ForeColor, GetColumnColors(SystemInformation.UserName).ForeColor), Color))
            Me.Paint(g, Bounds, ColumnText, BackBrush, ForeBrush, AlignToRight)
            BackBrush.Dispose()
            ForeBrush.Dispose()
        End If            ' If Source.Position = RowNum And grid.IsSelected(RowNum) Then
    End Sub

    ''' <summary>
    ''' Returns ColumnText unchanged unless a row is found. The filter starts with ValueMember equal
    ''' to the cell's value. Each non-empty ChildFields(ctr) then adds the child field between
    ''' RangeSweep open and close strings, followed by the current grid row's MasterFields(ctr)
    ''' value formatted by its ColumnDataType category. The first ResultsTable2 row matching the
    ''' filter supplies the display text. BackBrush and ForeBrush are not read.
    ''' </summary>
    Private Function _ResolveBoundCombobox_II(ByVal ColumnText As String, ByVal RowNum As Integer, Optional ByVal BackBrush As Brush = Nothing, Optional ByVal ForeBrush As Brush = Nothing, Optional ByVal b_Cycle_ChildFields As Boolean = True) As TextState
        _ResolveBoundCombobox_II = New TextState(ColumnText)
        With _ResolveBoundCombobox_II
            .BackColor = combo.BackColor
            .ForeColor = combo.ForeColor
            .Enabled = True
            .Width = combo.Width
            .Height = combo.Height
            .Visible = True
        End With
        Dim ctr As Integer
        With combo
            Dim grid As DataGrid
            Dim gridTable As DataTable
            Dim currentDataSet As DataSet
            Dim view As DataView
            Dim viewManager As DataViewManager
            Dim filterCell As TextState
            Dim partCell As TextState
            Dim FieldType As Integer
            Dim CurrentRecord() As DataRow
            Try
                ' The grid's table is looked for three ways in turn: a DataSet with DataMember, a
                ' DataView's table, then a DataViewManager's DataSet with DataMember. A failure of
                ' the last reaches the outer Catch, which leaves the result as ColumnText.
                grid = CType(.Parent, DataGrid)
                Try
                    currentDataSet = CType(grid.DataSource, DataSet)
                    gridTable = currentDataSet.Tables(grid.DataMember.ToString())
                Catch exc As Exception
                    Try
                        view = CType(grid.DataSource, DataView)
                        gridTable = view.Table
                    Catch exc2 As Exception
                        viewManager = CType(grid.DataSource, DataViewManager)
                        gridTable = viewManager.DataSet.Tables(grid.DataMember.ToString())
                    End Try
                End Try
                ' A text code is quoted, its own single quotes doubled, so that it reads as a value.
                filterCell = New TextState(ValueMemberName.Text & "=" & IIf(ResultsTable.Columns(ValueMemberName.Text).DataType Is GetType(String), "'" & Replace(ColumnText, "'", "''") & "'", ColumnText))
                partCell.BackColor = .BackColor
                partCell.ForeColor = .ForeColor
                partCell.Enabled = True
                partCell.Width = .Width
                partCell.Height = .Height
                partCell.Visible = True

                ' With b_Cycle_ChildFields True, the first empty ChildFields entry ends the loop;
                ' with False, empty entries are skipped and the loop goes on.
                For ctr = 0 To 255
                    If .ChildFields(ctr) <> "" Then
                        partCell.Text = RangeSweep.FilterFieldOpen1 & .ChildFields(ctr) & RangeSweep.FilterFieldClose1
                        ' Mid from the eighth character drops "System." from the value's type
                        ' name. So String gives 1, Int32 gives 3, DateTime gives 2 and Boolean
                        ' gives 5, while DBNull, which is not listed, gives 4.
                        FieldType = ColumnDataType(Mid(gridTable.Rows(RowNum).Item(.MasterFields(ctr)).GetType().ToString(), 8))
                        ' Text categories 0 and 1 are quoted, with single quotes replaced by
                        ' RangeSweep.QuoteEscape1.
                        If FieldType < 2 Then
                            partCell.Text = partCell.Text & "'" & Replace(CStr(gridTable.Rows(RowNum).Item(.MasterFields(ctr))), "'", RangeSweep.QuoteEscape1, 1, -1, CompareMethod.Binary) & "'"
                        ElseIf FieldType = 2 Then
                            ' A date goes in its string form between single quotes.
                            partCell.Text = partCell.Text + ("'" + gridTable.Rows(RowNum).Item(.MasterFields(ctr)) + "'")
                        ElseIf FieldType = 3 Then
                            partCell.Text = partCell.Text & CStr(gridTable.Rows(RowNum).Item(.MasterFields(ctr)))
                        ElseIf FieldType = 4 Then
                            ' A category-4 value, such as DBNull, is replaced by
                            ' RangeSweep.FilterEmptyValue1.
                            partCell.Text = partCell.Text & RangeSweep.FilterEmptyValue1
                        ElseIf FieldType = 5 Then
                            partCell.Text = partCell.Text & CStr(gridTable.Rows(RowNum).Item(.MasterFields(ctr)))
                        ElseIf FieldType > 5 Then
                            ' Categories 6 to 9 are appended as CStr of the value, just as numbers
                            ' and booleans are.
                            partCell.Text = partCell.Text & CStr(gridTable.Rows(RowNum).Item(.MasterFields(ctr)))
                        End If
                        filterCell.Text = filterCell.Text & partCell.Text
                    Else
                        If b_Cycle_ChildFields Then
                            Exit For
                        End If
                    End If
                Next
                ' When no row matches, CurrentRecord(0) throws and the Catch leaves the result as
                ' ColumnText.
                CurrentRecord = ResultsTable2.Select(filterCell.Text)
                _ResolveBoundCombobox_II.Text = IIf(DisplayMode = DisplayModes.ShowValueMember_and_DisplayMember, ColumnText & RangeSweep.ValueDisplaySeparator2, "") + CurrentRecord(0).Item(DisplayMemberName.Text).ToString()
            Catch exc As Exception
            End Try
        End With
    End Function

    ''' <summary>
    ''' Builds its filter like _ResolveBoundCombobox_II, with these differences: it starts from
    ''' DisplayMember rather than ValueMember, puts ColumnText in unquoted, takes the grid table
    ''' only as Tables(0) of a DataSet, uses the RangeSweep "2" strings, and appends text and date
    ''' values without quotes.
    ''' </summary>
    Private Function _ResolveBoundCombobox(ByVal ColumnText As String, ByVal RowNum As Integer, Optional ByVal BackBrush As Brush = Nothing, Optional ByVal ForeBrush As Brush = Nothing, Optional ByVal b_Cycle_ChildFields As Boolean = True) As TextState
        _ResolveBoundCombobox = New TextState(ColumnText)
        With _ResolveBoundCombobox
            .BackColor = combo.BackColor
            .ForeColor = combo.ForeColor
            .Enabled = True
            .Width = combo.Width
            .Height = combo.Height
            .Visible = True
        End With
        Dim ctr As Integer
        With combo
            Dim grid As DataGrid
            Dim currentDataSet As DataSet
            Dim gridTable As DataTable
            Dim filterCell As TextState
            Dim partCell As TextState
            Dim FieldType As Integer
            Dim CurrentRecord() As DataRow
            Try
                grid = CType(combo.Parent, DataGrid)
                currentDataSet = CType(grid.DataSource, DataSet)
                gridTable = currentDataSet.Tables(0)
                filterCell = New TextState(DisplayMemberName.Text & "=" & ColumnText)
                partCell.BackColor = .BackColor
                partCell.ForeColor = .ForeColor
                partCell.Enabled = True
                partCell.Width = .Width
                partCell.Height = .Height
                partCell.Visible = True
                For ctr = 0 To 255
                    If .ChildFields(ctr) <> "" Then
                        partCell.Text = RangeSweep.FilterFieldOpen2 & .ChildFields(ctr) & RangeSweep.FilterFieldClose2
                        FieldType = ColumnDataType(Mid(gridTable.Rows(RowNum).Item(.MasterFields(ctr)).GetType().ToString(), 8))
                        If FieldType < 2 Then
                            partCell.Text = partCell.Text + gridTable.Rows(RowNum).Item(.MasterFields(ctr))
                        ElseIf FieldType = 2 Then
                            partCell.Text = partCell.Text + gridTable.Rows(RowNum).Item(.MasterFields(ctr))
                        ElseIf FieldType = 3 Then
                            partCell.Text = partCell.Text & CStr(gridTable.Rows(RowNum).Item(.MasterFields(ctr)))
                        ElseIf FieldType = 4 Then
                            partCell.Text = partCell.Text & RangeSweep.FilterEmptyValue2
                        ElseIf FieldType = 5 Then
                            partCell.Text = partCell.Text & CStr(gridTable.Rows(RowNum).Item(.MasterFields(ctr)))
                        ElseIf FieldType > 5 Then
                            partCell.Text = partCell.Text & CStr(gridTable.Rows(RowNum).Item(.MasterFields(ctr)))
                        End If
                        filterCell.Text = filterCell.Text & partCell.Text
                    Else
                        If b_Cycle_ChildFields Then
                            Exit For
                        End If
                    End If
                Next
                ' As in the other resolver, no matching row leaves the result as ColumnText.
                CurrentRecord = ResultsTable2.Select(filterCell.Text)
                _ResolveBoundCombobox.Text = IIf(DisplayMode = DisplayModes.ShowValueMember_and_DisplayMember, ColumnText & RangeSweep.ValueDisplaySeparator3, "") + CurrentRecord(0).Item(DisplayMemberName.Text).ToString()
            Catch exc As Exception
            End Try
        End With
    End Function

    ''' <summary>
    ''' Paints with the caller's brushes. Its child-field path builds a filter the same way
    ''' _ResolveBoundCombobox does, from DisplayMember, Tables(0) and unquoted values, with the
    ''' RangeSweep "3" strings, and it always stops at the first empty ChildFields entry.
    ''' </summary>
    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer, ByVal BackBrush As Brush, ByVal ForeBrush As Brush, ByVal AlignToRight As Boolean)
        Dim ColumnText As String
        Try
            ' DBNull reads as NullText, as in the other Paint; a FormatException leaves ColumnText
            ' as Nothing.
            ColumnText = GetString(GetColumnValueAtRow(Source, RowNum))
        Catch e As FormatException
        End Try

        Dim grid As DataGrid
        Dim ctr As Integer
        Try
            If DisplayMemberName.Text <> ValueMemberName.Text And DisplayMode <> DisplayModes.ShowValueMember Then
                Dim gridTable As DataTable
                Dim FoundRecords() As DataRow
                Dim filterPart As String
                Dim filterCell As TextState
                If combo.ChildFields(0) <> "" Then
                    With combo
                        Try
                            grid = CType(.Parent, DataGrid)
                            Dim currentDataSet As DataSet = CType(grid.DataSource, DataSet)
                            gridTable = currentDataSet.Tables(0)
                            ' The cell's text goes into the filter unquoted, after the display
                            ' member's name.
                            filterCell = New TextState(DisplayMemberName.Text & "=" & ColumnText)
                            For ctr = 0 To 255
                                If .ChildFields(ctr) <> "" Then
                                    filterPart = RangeSweep.FilterFieldOpen3 & .ChildFields(ctr) & RangeSweep.FilterFieldClose3
                                    ' The same category lookup as in the resolvers, from the type
                                    ' name of the master row's value.
                                    Dim FieldType As Integer = ColumnDataType(Mid(gridTable.Rows(RowNum).Item(.MasterFields(ctr)).GetType().ToString(), 8))
                                    If FieldType < 2 Then
                                        filterPart = filterPart + gridTable.Rows(RowNum).Item(.MasterFields(ctr))
                                    ElseIf FieldType = 2 Then
                                        filterPart = filterPart + gridTable.Rows(RowNum).Item(.MasterFields(ctr))
                                    ElseIf FieldType = 3 Then
                                        filterPart = filterPart & CStr(gridTable.Rows(RowNum).Item(.MasterFields(ctr)))
                                    ElseIf FieldType = 4 Then
                                        filterPart = filterPart & RangeSweep.FilterEmptyValue3
                                    ElseIf FieldType = 5 Then
                                        filterPart = filterPart & CStr(gridTable.Rows(RowNum).Item(.MasterFields(ctr)))
                                    ElseIf FieldType > 5 Then
                                        filterPart = filterPart & CStr(gridTable.Rows(RowNum).Item(.MasterFields(ctr)))
                                    End If
                                    filterCell.Text = filterCell.Text & filterPart
                                Else
                                    Exit For
                                End If
                            Next
                            ' No match makes FoundRecords(0) throw; the Catch then leaves
                            ' ColumnText as the stored value's text.
                            FoundRecords = ResultsTable2.Select(filterCell.Text)
                            ColumnText = IIf(DisplayMode = DisplayModes.ShowValueMember_and_DisplayMember, ColumnText & RangeSweep.ValueDisplaySeparator4, "") _
                            + FoundRecords(0).Item(DisplayMemberName.Text).ToString()
                        Catch exc As Exception
                        End Try
                    End With
                Else
                    ' Without child fields, the same string comparison against ResultsTable as in
                    ' the five-argument Paint.
                    For Each row As DataRow In ResultsTable.Rows()
                        If row.Item(ValueMemberName.Text).ToString() = ColumnText Then
                            ColumnText = IIf(DisplayMode = DisplayModes.ShowValueMember_and_DisplayMember, ColumnText & RangeSweep.ValueDisplaySeparator5, "") _
                            + row.Item(DisplayMemberName.Text).ToString()
                            Exit For
                        End If
                    Next
                End If                            ' If combo.ChildFields(0) <> "" Then
            End If
        Catch exc As Exception
        End Try

        ' Fills the cell and draws ColumnText with the given brushes.
        Me.Paint(g, Bounds, ColumnText, BackBrush, ForeBrush, AlignToRight)
    End Sub

    ''' <summary>
    ''' The base records the grid first. The combo is then taken from any previous grid and both
    ''' controls are added to the new one; adding a control that already has a parent moves it.
    ''' </summary>
    Protected Overrides Sub SetDataGridInColumn(ByVal Value As DataGrid)
        MyBase.SetDataGridInColumn(Value)

        If combo.Parent IsNot Value AndAlso combo.Parent IsNot Nothing Then
            combo.Parent.Controls.Remove(combo)
        End If

        ' A Nothing grid only removes the combo from its old parent; BTN keeps its parent.
        If Not Value Is Nothing Then
            Value.Controls.Add(combo)
            Value.Controls.Add(BTN)
        End If
    End Sub

    ''' <summary>
    ''' Fills the combo from the cell, then lets InstantText, the text the user started typing, take
    ''' its place.
    ''' </summary>
    Protected Overrides Sub UpdateUI(ByVal Source As CurrencyManager, ByVal RowNum As Integer, ByVal InstantText As String)
        Try
            combo.Text = GetString(GetColumnValueAtRow(Source, RowNum))
        Catch e As FormatException
        End Try

        If Not InstantText Is Nothing Then
            ' Set the combo's Text to the value the user entered.
            combo.Text = InstantText
        End If
    End Sub

    ''' <summary>
    ''' The width of one solid grid line, added to the preferred width; other line styles add
    ''' nothing.
    ''' </summary>
    Private ReadOnly Property DataGridTableGridLineWidth() As Integer
        Get
            If Me.DataGridTableStyle.GridLineStyle = DataGridLineStyle.Solid Then
                Return 1
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Clears the change flag, so a later Commit without new typing writes nothing, and repaints
    ''' the column.
    ''' </summary>
    Private Sub EndEdit()
        bUserChanged = False
        Invalidate()
    End Sub

    ''' <summary>
    ''' DBNull gives NullText and Nothing gives an empty string; anything else gives its ToString,
    ''' so 42 gives "42".
    ''' </summary>
    Private Function GetString(ByVal Value As Object) As String
        If Value Is DBNull.Value Then
            Return NullText
        ElseIf Not (Value Is Nothing) Then
            Return Value.ToString()
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Hides both controls without touching the data.
    ''' </summary>
    Private Sub BackOutOfCombo()
        combo.Visible = False
        BTN.Visible = False
    End Sub

    ''' <summary>
    ''' Writes the value saved by Edit back to the cell, turning a value equal to NullText into
    ''' DBNull. It is not inside a Try, so an error from the write goes to the caller.
    ''' </summary>
    Private Sub BackOutOfCombo(ByVal DataSource As CurrencyManager, ByVal RowNum As Integer)
        If NullText.Equals(OldDataGridCellValue) Then
            OldDataGridCellValue = Convert.DBNull
        End If
        SetColumnValueAtRow(DataSource, RowNum, OldDataGridCellValue)
    End Sub

    ''' <summary>
    ''' Paints with the table style's plain colors and disposes the brushes afterwards.
    ''' </summary>
    Private Overloads Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Text As String, ByVal AlignToRight As Boolean)
        Dim BackBrush As Brush = New SolidBrush(Me.DataGridTableStyle.BackColor)
        Dim ForeBrush As Brush = New SolidBrush(Me.DataGridTableStyle.ForeColor)
        Me.Paint(g, Bounds, Text, BackBrush, ForeBrush, AlignToRight)
        BackBrush.Dispose()
        ForeBrush.Dispose()
    End Sub

    ''' <summary>
    ''' When AlignToRight is True the text runs right to left. NoWrap is OR'ed in afterwards, so
    ''' both flags hold.
    ''' </summary>
    Private Overloads Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Text As String, _
    ByVal BackBrush As Brush, ByVal ForeBrush As Brush, ByVal AlignToRight As Boolean)
        Dim textFormat As StringFormat
        Dim rectangleF As RectangleF = Bounds
        textFormat = New StringFormat()
        If AlignToRight Then
            textFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft
        End If

        ' Follows the column's Alignment; any other value keeps StringFormat's default, Near.
        Select Case Me.Alignment
            Case HorizontalAlignment.Left
                textFormat.Alignment = Drawing.StringAlignment.Near
            Case HorizontalAlignment.Center
                textFormat.Alignment = Drawing.StringAlignment.Center
            Case HorizontalAlignment.Right
                textFormat.Alignment = Drawing.StringAlignment.Far
        End Select

        textFormat.FormatFlags = textFormat.FormatFlags Or StringFormatFlags.NoWrap

        ' Draw the string in the cell.
        g.FillRectangle(BackBrush, Bounds)
        Bounds.Offset(0, RowHeightPadding)
        Bounds.Height = Bounds.Height - RowHeightPadding

        g.DrawString(Text, Me.DataGridTableStyle.DataGrid.Font, ForeBrush, rectangleF, textFormat)
        textFormat.Dispose()

    End Sub

    ''' <summary>
    ''' Turns text held in HoverImage, NormalImage or ClickedImage into an Image. The characters
    ''' become bytes in Encoding.Default, the system's ANSI code page, and those bytes are read as
    ''' image data. Image.FromStream needs its stream for the image's lifetime, so the MemoryStream
    ''' is left open.
    ''' </summary>
    Private Shared Function StringImage(ByVal ImgStr As String) As Image
        ' An image that was never assigned gives no image.
        If ImgStr Is Nothing Then Return Nothing
        ' ReDim sizes the array to the character count, and GetBytes then replaces it with an
        ' array of the encoded length.
        Dim ansiEncoding As Encoding = Encoding.Default
        Dim imageBytes As Byte()
        ReDim imageBytes(ImgStr.Length - 1)
        imageBytes = ansiEncoding.GetBytes(ImgStr.ToCharArray())
        ' Encode the Image String to Form image
        Dim stream As MemoryStream = New MemoryStream(imageBytes)
        ' FromStream throws when the bytes are not image data; _btn_Click catches that, while the
        ' button's mouse handlers do not.
        StringImage = Drawing.Image.FromStream(stream)
    End Function

    ''' <summary>
    ''' Maps a type name, compared upper-cased, to a category used by the filter builders: 0 and 1
    ''' text, 2 date, 3 numeric, 4 empty, variant or unknown, 5 boolean, 6 byte or binary, 7 GUID, 8
    ''' time or timestamp, 9 currency. The builders treat 0 and 1 alike and append 3, 5 and anything
    ''' above 5 as CStr.
    ''' </summary>
    Public Shared Function ColumnDataType(ByVal ColType As String) As Integer
        Select Case UCase(ColType)
            Case "WLONGVARCHAR"         ' 	Variable-length character string.11
                ColumnDataType = 0
            Case "LONGVARCHAR"          ' 	Variable-length character string.1
                ColumnDataType = 0
            Case "ADLONGVARCHAR"        ' 	Variable-length character string.
                ColumnDataType = 0
            Case "ADLONGVARWCHAR"       ' 	Variable-length unicode character string.
                ColumnDataType = 0
            Case "STRING"               ' 	NA String.
                ColumnDataType = 1
            Case "CHAR"                 ' 	Fixed-length string202
                ColumnDataType = 1
            Case "WVARCHAR"             ' 	Variable-length unicode character string.11
                ColumnDataType = 1
            Case "WSTR"                 ' 	Fixed-length unicode character string.11
                ColumnDataType = 1
            Case "STR"                  ' 	Fixed-length string.3
                ColumnDataType = 1
            Case "BSTR"                 ' 	NA A null-terminated character string.
                ColumnDataType = 1
            Case "ADBSTR"               ' 	A null-terminated character string.
                ColumnDataType = 1
            Case "ADCHAPTER"            ' 	A 4-byte chapter value that identifies rows in a child rowset.
                ColumnDataType = 1
            Case "ADCHAR"               ' 	A String value.
                ColumnDataType = 1
            Case "ADVARWCHAR"           ' 	A null-terminated Unicode character string.
                ColumnDataType = 1
            Case "ADWCHAR"              ' 	A null-terminated Unicode character string.
                ColumnDataType = 1
            Case "ADVARCHAR"            ' 	A String value.
                ColumnDataType = 1
            Case "DATETIME"             ' 	Date and time.7, 33, 34, 135, 174
                ColumnDataType = 2
            Case "DATE"                 ' 	A Date value.1
                ColumnDataType = 2
            Case "DBDATE"               ' 	Date on a yyyymmdd format.31
                ColumnDataType = 2
            Case "ADDATE"               ' 	A Date value.
                ColumnDataType = 2
            Case "ADDBDATE"             ' 	A Date value (yyyymmdd).
                ColumnDataType = 2
            ' CY alone gives 9, while ADCURRENCY gives 3; in the filter builders both are appended
            ' the same way, as CStr.
            Case "CY"                   ' 	Currency.
                ColumnDataType = 9
            Case "I2"                   ' 	Short integer.17, 18, 38, 39, 83, 131, 139, 178
                ColumnDataType = 3
            Case "I4"                   ' 	Long integer.20, 23, 41, 46, 81, 132, 138, 177
                ColumnDataType = 3
            Case "I8"                   ' 	Long integer.1
                ColumnDataType = 3
            Case "NUMERIC"              ' 	Exact number.5, 6, 14, 17, 18, 131, 139, 200, 202
                ColumnDataType = 3
            Case "R4"                   ' 	Single-precision floating point value.4, 12, 13, 21, 29, 30, 133, 173
                ColumnDataType = 3
            Case "R8"                   ' 	Double-precision floating point value.5, 6, 14, 34, 55, 72, 127, 134, 145, 176
                ColumnDataType = 3
            Case "DOUBLE"               ' 	Double-precision floating point value.2
                ColumnDataType = 3
            Case "SINGLE"               ' 	Single-precision floating point value.2
                ColumnDataType = 3
            Case "UI2"                  ' 	Unsigned short integer.12, 18, 29
                ColumnDataType = 3
            Case "INT16"                ' 	2-byte signed integer.3
                ColumnDataType = 3
            Case "INT32"                ' 	4-byte signed integer.3
                ColumnDataType = 3
            Case "INT64"                ' 	8-byte signed integer.3
                ColumnDataType = 3
            Case "UI4"                  ' 	Unsigned long integer.13, 19, 21
                ColumnDataType = 3
            Case "UI8"                  ' 	Unsigned long integer.1
                ColumnDataType = 3
            Case "DECIMAL"              ' 	Exact number with fixed precision and scale.4
                ColumnDataType = 3
            Case "ADBIGINT"             ' 	An 8-byte signed integer.
                ColumnDataType = 3
            Case "ADCURRENCY"           ' 	A currency value. Currency is a fixed-point number with four digits to the right of the decimal point. It is stored in an 8-byte signed integer scaled by 10,000.
                ColumnDataType = 3
            Case "ADDECIMAL"            ' 	An exact numeric value with a fixed precision and scale.
                ColumnDataType = 3
            Case "ADDOUBLE"             ' 	A double-precision floating point value.
                ColumnDataType = 3
            Case "ADINTEGER"            ' 	A 4-byte signed integer.
                ColumnDataType = 3
            Case "ADVARNUMERIC"         ' 	A numeric value.
                ColumnDataType = 3
            Case "ADSINGLE"             ' 	A single-precision floating point value.
                ColumnDataType = 3
            Case "ADSMALLINT"           ' 	A 2-byte signed integer.
                ColumnDataType = 3
            Case "ADNUMERIC"            ' 	Exact numeric value with a fixed precision and scale.
                ColumnDataType = 3
            Case "ADUNSIGNEDBIGINT"     ' 	An 8-byte unsigned integer.
                ColumnDataType = 3
            Case "ADUNSIGNEDINT"        ' 	A 4-byte unsigned integer.
                ColumnDataType = 3
            Case "ADUNSIGNEDSMALLINT"   ' 	A 2-byte unsigned integer.
                ColumnDataType = 3
            Case "ADUNSIGNEDTINYINT"    ' 	A 1-byte unsigned integer.
                ColumnDataType = 3
            Case "ADTINYINT"            ' 	A 1-byte signed integer.
                ColumnDataType = 3
            Case "EMPTY"                ' 	No value was specified.
                ColumnDataType = 4
            Case "ERROR"                ' 	A 32-bit error code.
                ColumnDataType = 4
            Case "HCHAPTER"             ' 	A 4-byte chapter value that identifies rows in a child rowset (DBTYPE_HCHAPTER is not handled by ADO; you cannot create a Parameter or Field object of type adHChapter.)
                ColumnDataType = 4
            Case "IDISPATCH"            ' 	Pointer to an IDispatch interface on a COM object.13, 9
                ColumnDataType = 4
            Case "IUNKNOWN"             ' 	Pointer to an IUnknown interface on a COM object.13
                ColumnDataType = 4
            Case "NULL"                 ' 	Indicates a null value.32
                ColumnDataType = 4
            Case "PROPVARIANT"          ' 	An Automation PROPVARIANT.12
                ColumnDataType = 4
            Case "UDT"                  ' 	UDT types are treated as BLOBs4
                ColumnDataType = 4
            Case "VARIANT"              ' 	An Automation Variant.12, 16, 17, 81, 132, 200
                ColumnDataType = 4
            Case "VARNUMERIC"           ' 	Variable-length numeric value.4, 16, 21
                ColumnDataType = 4
            Case "ADARRAY"              ' 	A flag value combined with another data type constant.
                ColumnDataType = 4
            Case "ADEMPTY"              ' 	No value was specified.
                ColumnDataType = 4
            Case "ADIUNKNOWN"           ' 	A pointer to an IUnknown interface on a COM object.
                ColumnDataType = 4
            Case "ADIDISPATCH"          ' 	A pointer to an IDispatch interface on a COM object.
                ColumnDataType = 4
            Case "ADPROPVARIANT"        ' 	An Automation PROPVARIANT.
                ColumnDataType = 4
            Case "ADUSERDEFINED"        '  A user-defined variable.
                ColumnDataType = 4
            Case "ADVARIANT"            ' 	An Automation Variant.
                ColumnDataType = 4
            Case "BOOLEAN"              ' 	Boolean value.11
                ColumnDataType = 5
            Case "BOOL"                 ' 	Boolean value.11
                ColumnDataType = 5
            Case "ADBOOLEAN"            ' 	A Boolean value.
                ColumnDataType = 5
            Case "BYTE"                 ' 	An unsigned 1-byte value.3, 131
                ColumnDataType = 6
            Case "BYTES"                ' 	A stream of binary data.31
                ColumnDataType = 6
            Case "I1"                   ' 	Byte.1
                ColumnDataType = 6
            Case "UI1"                  ' 	Unsigned byte.1
                ColumnDataType = 6
            Case "ADBINARY"             ' 	A binary value.
                ColumnDataType = 6
            Case "ADLONGVARBINARY"      ' 	A long binary value.
                ColumnDataType = 6
            Case "ADVARBINARY"          ' 	A variable length binary value.
                ColumnDataType = 6
            Case "GUID"                 ' 	Globally unique identifier (GUID).4, 72
                ColumnDataType = 7
            Case "ADERROR"              ' 	A 32-bit error code.
                ColumnDataType = 7
            Case "ADGUID"               ' 	A globally unique identifier (GUID).
                ColumnDataType = 7
            Case "DBTIME"               ' 	Time on a hhmmss format.10, 32, 174
                ColumnDataType = 8
            Case "DBTIMESTAMP"          ' 	Date and time on a yyyymmddhhmmss format and a 10-9 digit fraction in billionths.31, 32, 174
                ColumnDataType = 8
            Case "FILETIME"             ' 	64-bit value representing the number of 100-nanosecond intervals since January 1, 1601. 8, 17, 72
                ColumnDataType = 8
            Case "ADDBTIME"             ' 	A time value (hhmmss).32
                ColumnDataType = 8
            Case "ADDBTIMESTAMP"        ' 	A date and time value (yyyymmddhhmmss plus a fraction in billionths).32
                ColumnDataType = 8
            Case "ADFILETIME"           ' 	A 64-bit value representing the number of 100-nanosecond intervals since January 1, 1601.
                ColumnDataType = 8
            ' Names not listed, such as "UINT32" from System.UInt32 or "DBNULL", are treated as
            ' category 4.
            Case Else ' should never execute
                ColumnDataType = 4                              ' treat as variant
        End Select
    End Function

    ''' <summary>
    ''' Shows the combo over the cell with the cell's value, remembering that value for Commit and
    ''' Abort. The extra button is shown at the cell's right end only when ShowExtraButton is set.
    ''' </summary>
    Protected Overloads Overrides Sub Edit(ByVal Source As CurrencyManager, ByVal Rownum As Integer, ByVal Bounds As Rectangle, ByVal [ReadOnly] As Boolean, ByVal InstantText As String, ByVal CellIsVisible As Boolean)
        ' Kept for Commit, which compares the user's text against the list and may write this
        ' value back.
        OldDataGridCellValue = GetColumnValueAtRow(Source, Rownum)
        DataGridCursorRow = Rownum
        ' the extra button takes the cell's right end, beside the combo's own drop-down arrow
        combo.Bounds = New Rectangle(Bounds.X, Bounds.Y, Bounds.Width - IIf(combo.ShowExtraButton, Bounds.Height, 0), combo.Height)
        combo.Text = GetString(OldDataGridCellValue)
        ' A key typed to start the edit replaces the cell's text in the combo.
        If InstantText IsNot Nothing Then combo.Text = InstantText
        ' A read-only cell shows the combo disabled, so its text cannot change and Commit writes
        ' nothing.
        combo.Enabled = Not [ReadOnly]
        ' The combo is shown, brought to front and focused only for a visible cell.
        combo.Visible = CellIsVisible
        If CellIsVisible Then
            combo.BringToFront()
            If combo.ShowExtraButton Then
                BTN.Bounds = New Rectangle(Bounds.Right - Bounds.Height, Bounds.Y, Bounds.Height, Bounds.Height)
                BTN.Visible = True
                BTN.BringToFront()
            End If
            combo.Focus()
        End If
        ' Commit writes only after the user changes the combo (see _combo_TextChanged).
        bUserChanged = False
    End Sub

    ''' <summary>
    ''' DataSource is the list; DisplayMember and ValueMember are indexes of its columns.
    ''' </summary>
    Public Sub New(ByVal DataSource As DataTable, ByVal DisplayMember As Integer, ByVal ValueMember As Integer, ByVal SearchInList As Boolean, ByVal CaseSensitiveSearch As Boolean, ByVal CallDictionary As Boolean, ByVal DisplayMode As DisplayModes, ByVal allDictionaryColumns As Integer, ByVal ShowExtraButton As Boolean)
        combo = New DataGridComboBox
        BTN = New DataGridBtn
        combo.Visible = False
        BTN.Visible = False
        ResultsTable = DataSource
        DisplayMemberName = New TextState(DataSource.Columns(DisplayMember).ColumnName)
        ValueMemberName = New TextState(DataSource.Columns(ValueMember).ColumnName)
        Me.DisplayMode = DisplayMode
        With combo
            ' A binding context of its own fills the list now, before the combo joins a grid.
            .BindingContext = New BindingContext
            .DataSource = DataSource
            .DisplayMember = DisplayMemberName.Text
            .ValueMember = ValueMemberName.Text
            .SearchInList = SearchInList
            .CaseSensitiveSearch = CaseSensitiveSearch
            .CallDictionary = CallDictionary
            .allDictionaryColumns = allDictionaryColumns
            .ShowExtraButton = ShowExtraButton
            ' One empty entry in ChildFields and MasterFields means no child fields, so Paint
            ' takes the plain ResultsTable lookup and RefreshDTCache only copies.
            .ChildFields = New String() {""}
            .MasterFields = New String() {""}
        End With
        ' ResultTable holds a copy of the list from the start, before any Commit refreshes it.
        ResultTable = ResultsTable.Copy
    End Sub


End Class
