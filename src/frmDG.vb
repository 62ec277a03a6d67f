' Shows a DataTable in a DataGrid as a row picker and reports the chosen row through ReturnRow.
' The caller fills the public fields before the form loads: Tbl and StartRow, plus either
' DisplayMember/ValueMember, allDictionaryColumns/ChildFields, or DGColumns with the DG* styling
' fields. frmDG_Load reads those fields once, builds the single table style ts, and sizes the form
' and places its buttons. While the form is open, the grid's Enter and CurrentCellChanged handlers
' refresh the "n of m" label and the myGrid snapshot. OK stores the current row in ReturnRow,
' while Cancel and Escape store StartRow, and each of them closes the form.
Imports System.ComponentModel
Imports System.IO
Public Class frmDG
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must be set before Load, because its TableName becomes the style's MappingName, which the
    ''' grid matches against the bound list.
    ''' </summary>
    Public Tbl As DataTable              'Table to display
    ''' <summary>
    ''' Used only when DGColumns is Nothing and allDictionaryColumns is 0; if it equals ValueMember,
    ''' only one column is shown.
    ''' </summary>
    Public DisplayMember As String       'Column of table to display for Combo Box
    Public ValueMember As String         'Column of table to Return to the Combo Box
    ''' <summary>
    ''' Sets the row selected on load and is the value ReturnRow gets on Cancel or Escape.
    ''' </summary>
    Public StartRow As Integer           'Indicates the row to begin on
    Public ReturnRow As Integer          'Indicates the row returned
    ''' <summary>
    ''' 0 shows DisplayMember/ValueMember, any value above 0 shows every column, and 2 also hides
    ''' the columns named in ChildFields.
    ''' </summary>
    Public allDictionaryColumns As Integer 'When we are dealing with a dictionary we may or not want to view everything
    ''' <summary>
    ''' The list stops at the first "" entry, and nothing is hidden when the first entry is "".
    ''' </summary>
    Public ChildFields() As String       'Columns of the dictionary that are not shown
    'DataGrid stuff
    Public DGColumns As GridColumnStylesCollection
    ''' <summary>
    ''' A value of 0 or less keeps the automatic width; DGHeight likewise keeps the form's current
    ''' height.
    ''' </summary>
    Public DGWidth As Integer
    Public DGHeight As Integer
    ''' <summary>
    ''' Of these colors, only the caption and selection colors are skipped when left at Color.Empty;
    ''' the others are assigned even at their default value.
    ''' </summary>
    Public DGBackgroundColor As Color
    Public DGForeColor As Color
    Public DGCaptionVisible As Boolean
    Public DGCaptionText As String
    Public DGCaptionBackColor As Color
    Public DGCaptionFont As Font
    Public DGCaptionForeColor As Color
    Public DGAllowSorting As Boolean
    Public DGBorderStyle As BorderStyle
    Public DGColumnHeadersVisible As Boolean
    Public DGRowHeadersVisible As Boolean
    Public DGGridLineStyle As DataGridLineStyle
    Public DGHeaderFont As Font
    Public DGFont As Font
    Public DGEnabled As Boolean
    Public DGReadOnly As Boolean
    Public DGSelectionBackColor As Color
    Public DGSelectionForeColor As Color
    Public DGParentRowsBackColor As Color
    Public DGParentRowsForeColor As Color
    Public DGRowsBackColor As Color
    Public DGRowsForeColor As Color
    Public DGGridLineColor As Color
    Public DGColumnsHeaderBackColor As Color
    Public DGColumnsHeaderForeColor As Color
    Public DGAlternatingBackColor As Color
    Public DGRowHeaderWidth As Integer
    ''' <summary>
    ''' Created once in New and reused, so Load removes it from the grid and clears its columns
    ''' before rebuilding it.
    ''' </summary>
    Private ts As DataGridTableStyle
    Private ds As DataSet
    Private sCapBtn As String
    Private sCapBtnMo As String
    Private sImage3 As String
    Private sImage4 As String
    Private sCancelBtn As String  'Image for the Cancel Button on the Form
    Private sCancelBtnMo As String  'Image for the MouseOver Cancel Button on the Form
    Private sOkBtn As String  'Image for the OK Button on the Form
    Private sOkBtnMo As String  'Image for the MouseOver OK Button on the Form
    Dim oldGrid As NumericGridState
    ''' <summary>
    ''' A structure, so its Table stays Nothing until the grid is first entered or its current cell
    ''' changes.
    ''' </summary>
    Dim myGrid As TableGridState
    Dim myCurrentCell As DataGridCell

    Public Sub New()
        InitializeComponent()
        ts = New DataGridTableStyle
        ' Escape reaches frmDG_KeyDown from any control of the form.
        KeyPreview = True
    End Sub

    Private Sub frmDG_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            btnCancel.Image = MakeImage(sCancelBtn)
            btnOk.Image = MakeImage(sOkBtn)
            With DataGrid1
                ' The table is bound first so that BindingContext(Tbl) below returns the currency
                ' manager whose item properties describe Tbl's columns.
                .DataSource = Tbl
                Dim cm As CurrencyManager
                'set style to empty table
                .BackgroundColor = System.Drawing.Color.Lavender
                .CaptionVisible = False
                .ParentRowsBackColor = System.Drawing.Color.Lavender
                .ParentRowsForeColor = System.Drawing.Color.SlateBlue
                ' Any exception from removing or clearing the style is ignored, so the rebuild
                ' still goes on.
                Try
                    .TableStyles.Remove(Me.ts)
                    Me.ts.GridColumnStyles.Clear()
                Catch ex As Exception
                End Try
                cm = Me.BindingContext(Tbl)

                Dim i As Integer
                Dim dcColumn As DataColumn
                ' Three layouts are possible: custom columns when DGColumns is set, all columns
                ' for a dictionary, or otherwise the DisplayMember/ValueMember pair.
                If Me.DGColumns Is Nothing Then
                    If Me.allDictionaryColumns > 0 Then
                        'a Dictionary is being send to the DataGrid
                        With Me.ts
                            .MappingName = Tbl.TableName
                            .BackColor = System.Drawing.Color.White
                            .ForeColor = System.Drawing.Color.DarkSlateBlue
                            .GridLineColor = System.Drawing.Color.MediumSlateBlue
                            .HeaderBackColor = System.Drawing.Color.Lavender
                            .HeaderForeColor = System.Drawing.Color.MediumSlateBlue
                            .AlternatingBackColor = System.Drawing.Color.LightGray
                            .RowHeaderWidth = 10
                            Dim dWidth As Integer
                            ' Example: form 300, row header 10, border 1, scroll bar 17, 3D border
                            ' 2 gives 300-10-1-17-2-10 = 260; zero or negative becomes 35.
                            dWidth = (Me.Width - .RowHeaderWidth) - SystemInformation.BorderSize.Width - SystemInformation.VerticalScrollBarWidth - SystemInformation.Border3DSize.Width - 10
                            If dWidth <= 0 Then dWidth = 35
                            With .GridColumnStyles
                                i = 0
                                ' i counts only the columns actually added, so Item(i) is always
                                ' the style just appended.
                                For Each dcColumn In Tbl.Columns()
                                    Dim bShow As Boolean = True
                                    If Me.allDictionaryColumns = 2 AndAlso Me.ChildFields IsNot Nothing AndAlso Not Me.ChildFields(0) = "" Then
                                        'Between allDictionaryColumns =1 and allDictionaryColumns =2
                                        For c As Integer = 0 To Me.ChildFields.Length - 1
                                            If Me.ChildFields(c) = "" Then Exit For
                                            ' Example: with ChildFields {"Id", "", "Name"}, only
                                            ' "Id" is hidden, because the loop stops at the empty
                                            ' entry.
                                            bShow = Not (Me.ChildFields(c) = dcColumn.ColumnName)
                                            If Not bShow Then Exit For
                                        Next
                                    End If
                                    If bShow Then
                                        ' Each column gets a text box style built from the
                                        ' column's property descriptor, and NullText blank shows
                                        ' DBNull as empty.
                                        .Add(New DataGridTextBoxColumn(cm.GetItemProperties.Item(dcColumn.ColumnName)))
                                        .Item(i).MappingName = dcColumn.ColumnName
                                        .Item(i).HeaderText = dcColumn.ColumnName
                                        .Item(i).NullText = String.Empty
                                        i += 1
                                    End If
                                Next
                            End With
                        End With

                        ' The form width is fitted to the grid: a grid of 400 with borders 1, 17,
                        ' 2 and 10 of margin gives 430.
                        Me.Width = .Width + SystemInformation.BorderSize.Width + SystemInformation.VerticalScrollBarWidth + SystemInformation.Border3DSize.Width + 10
                        ' Cancel and OK sit near the right edge, 34 px apart.
                        Me.btnCancel.Left = Me.Width - 70
                        Me.btnOk.Left = Me.Width - 36
                        ' When the form reaches the right edge of the virtual screen, the buttons
                        ' move to the left and the label is undocked and placed after OK; with a
                        ' screen of 1920, Left 1600 and Width 400, 320 <= 400 triggers this.
                        If SystemInformation.VirtualScreen.Width - Me.Left <= Me.Width Then
                            Me.btnCancel.Left = 2
                            Me.btnOk.Left = 36
                            Me.lbl.Dock = DockStyle.None
                            Me.lbl.Left = Me.btnOk.Left + Me.btnOk.Width + 5
                        End If
                    Else
                        With Me.ts
                            .MappingName = Tbl.TableName
                            .BackColor = System.Drawing.Color.White
                            .ForeColor = System.Drawing.Color.DarkSlateBlue
                            .GridLineColor = System.Drawing.Color.MediumSlateBlue
                            .HeaderBackColor = System.Drawing.Color.Lavender
                            .HeaderForeColor = System.Drawing.Color.MediumSlateBlue
                            .AlternatingBackColor = System.Drawing.Color.LightGray
                            .RowHeaderWidth = 10
                            Dim dWidth As Integer
                            dWidth = (Me.Width - .RowHeaderWidth) - SystemInformation.BorderSize.Width - SystemInformation.VerticalScrollBarWidth - SystemInformation.Border3DSize.Width - 10
                            If dWidth <= 0 Then dWidth = 35
                            With .GridColumnStyles
                                ' The value column is added first at 30 px only when it differs
                                ' from the display column.
                                If Not Me.DisplayMember = Me.ValueMember Then
                                    .Add(New DataGridTextBoxColumn(cm.GetItemProperties.Item(Me.ValueMember)))
                                    With .Item(0)
                                        .MappingName = Me.ValueMember
                                        .HeaderText = Me.ValueMember
                                        .Width = 30
                                        .NullText = String.Empty
                                    End With
                                End If
                                .Add(New DataGridTextBoxColumn(cm.GetItemProperties.Item(Me.DisplayMember)))
                                ' The display style is at index 0 when it is the only column,
                                ' otherwise at index 1.
                                With .Item(IIf(Me.DisplayMember = Me.ValueMember, 0, 1))
                                    .MappingName = Me.DisplayMember
                                    .HeaderText = Me.DisplayMember
                                    ' Example: dWidth 260 with two columns gives 230 here plus 30
                                    ' for the value column, filling 260.
                                    .Width = dWidth - IIf(Me.DisplayMember = Me.ValueMember, 0, 30) 'If you have multiple columns, leave room for the first column
                                    .NullText = String.Empty
                                End With
                            End With
                        End With
                        Me.btnCancel.Left = Me.Width - 70
                        Me.btnOk.Left = Me.Width - 36
                    End If

                Else

                    ' In the custom layout the DG* fields are copied onto the grid.
                    .BackgroundColor = Me.DGBackgroundColor
                    .ForeColor = Me.DGForeColor
                    .CaptionVisible = Me.DGCaptionVisible
                    .CaptionText = Me.DGCaptionText
                    .AllowSorting = Me.DGAllowSorting
                    .ColumnHeadersVisible = Me.DGColumnHeadersVisible
                    .RowHeadersVisible = Me.DGRowHeadersVisible
                    ' If one optional setting throws, the remaining ones in this block are
                    ' skipped, but the load continues.
                    Try
                        If Not Me.DGCaptionBackColor.Equals(System.Drawing.Color.Empty) Then .CaptionBackColor = Me.DGCaptionBackColor
                        If Not Me.DGCaptionFont Is Nothing Then .CaptionFont = Me.DGCaptionFont
                        If Not Me.DGCaptionForeColor.Equals(System.Drawing.Color.Empty) Then .CaptionForeColor = Me.DGCaptionForeColor
                        ' BorderStyle.None and DataGridLineStyle.None are 0, so asking for None
                        ' leaves the grid's current setting.
                        If Not Me.DGBorderStyle = 0 Then .BorderStyle = Me.DGBorderStyle
                        If Not Me.DGGridLineStyle = 0 Then .GridLineStyle = Me.DGGridLineStyle
                        If Not Me.DGHeaderFont Is Nothing Then .HeaderFont = Me.DGHeaderFont
                        If Not Me.DGFont Is Nothing Then .Font = Me.DGFont
                        If Not Me.DGSelectionBackColor.Equals(System.Drawing.Color.Empty) Then .SelectionBackColor = Me.DGSelectionBackColor
                        If Not Me.DGSelectionForeColor.Equals(System.Drawing.Color.Empty) Then .SelectionForeColor = Me.DGSelectionForeColor
                    Catch ex As Exception
                    End Try

                    .Enabled = Me.DGEnabled
                    .ReadOnly = Me.DGReadOnly
                    .ParentRowsBackColor = Me.DGParentRowsBackColor
                    .ParentRowsForeColor = Me.DGParentRowsForeColor
                    Dim autoWidth As Integer
                    ' autoWidth is the automatic width: 20 px of margin and chrome plus every column width.
                    ' With 1 + 17 + 2 + 20 = 40 and columns of 100 and 150 px, autoWidth is 290.
                    autoWidth = SystemInformation.BorderSize.Width + SystemInformation.VerticalScrollBarWidth + SystemInformation.Border3DSize.Width + 20
                    With Me.ts
                        .MappingName = Tbl.TableName
                        .BackColor = Me.DGRowsBackColor
                        .ForeColor = Me.DGRowsForeColor
                        .GridLineColor = Me.DGGridLineColor
                        .HeaderBackColor = Me.DGColumnsHeaderBackColor
                        .HeaderForeColor = Me.DGColumnsHeaderForeColor
                        .AlternatingBackColor = Me.DGAlternatingBackColor
                        .RowHeaderWidth = Me.DGRowHeaderWidth

                        ' Each supplied style is added to ts and its width added to autoWidth.
                        For Each colStyle As DataGridColumnStyle In Me.DGColumns
                            .GridColumnStyles.Add(colStyle)
                            autoWidth += colStyle.Width
                        Next
                        Dim dWidth As Integer
                        dWidth = (Me.Width - .RowHeaderWidth) - SystemInformation.BorderSize.Width - SystemInformation.VerticalScrollBarWidth - SystemInformation.Border3DSize.Width - 10
                        If dWidth <= 0 Then dWidth = 35
                    End With

                    ' Example: DGWidth 0 with autoWidth 290 gives a form width of 290.
                    Me.Width = IIf(Me.DGWidth > 0, Me.DGWidth, autoWidth)
                    Me.Height = IIf(Me.DGHeight > 0, Me.DGHeight, Me.Height)
                    Me.btnCancel.Left = Me.Width - 70
                    Me.btnOk.Left = Me.Width - 36
                    If SystemInformation.VirtualScreen.Width - Me.Left <= Me.Width Then
                        Me.btnCancel.Left = 2
                        Me.btnOk.Left = 36
                        Me.lbl.Dock = DockStyle.None
                        Me.lbl.Left = Me.btnOk.Left + Me.btnOk.Width + 5

                    End If

                End If

                ' The style is attached only after its columns are built.
                .TableStyles.Add(Me.ts)
                ' The grid is kept 20 px shorter than the form.
                .Height = Me.Height - 20
                ' A StartRow outside the table throws and ends up in the message box below.
                .CurrentRowIndex = Me.StartRow
            End With
        Catch ex As Exception
            ' Any error during load is shown, and the form stays open with whatever was already
            ' applied.
            MessageBox.Show(ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' CurrentRowIndex is zero-based, so row 0 of 12 rows shows "1 of 12"; DataSource is taken as
    ''' the DataTable bound in Load.
    ''' </summary>
    Private Sub DataGrid1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.Enter
        With myGrid
            .Table = DataGrid1.DataSource
            .BackColor = DataGrid1.BackColor
            .ForeColor = DataGrid1.ForeColor
            .HasData = True
            .Width = DataGrid1.Width
            .Height = DataGrid1.Height
            .IsLoaded = True
        End With
        Me.lbl.Text = CType(DataGrid1.CurrentRowIndex + 1, String) & _
                      " of " & CType(myGrid.Table.Rows.Count, String)
        Me.lbl.Refresh()
    End Sub
    ''' <summary>
    ''' Same refresh as on Enter, for every cell move; any error is ignored so navigation is never
    ''' interrupted.
    ''' </summary>
    Private Sub DataGrid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.CurrentCellChanged
        Try
            With myGrid
                .Table = DataGrid1.DataSource
                .BackColor = DataGrid1.BackColor
                .ForeColor = DataGrid1.ForeColor
                .HasData = True
                .Width = DataGrid1.Width
                .Height = DataGrid1.Height
                .IsLoaded = True
            End With
            Me.lbl.Text = CType(DataGrid1.CurrentRowIndex + 1, String) & _
                          " of " & CType(myGrid.Table.Rows.Count, String)
            Me.lbl.Refresh()
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' DataGrid1_KeyDown does the same, so Escape always returns StartRow.
    ''' </summary>
    Private Sub frmDG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.ReturnRow = Me.StartRow
            Me.Close()
        End If
    End Sub
    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.ReturnRow = Me.StartRow
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' The row is read before moving, and that saved row is the one returned.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim i As Integer
        i = DataGrid1.CurrentRowIndex()
        Try
            DataGrid1.Update()
            Dim newRow As Integer
            Dim NewCell As DataGridCell
            Dim currentCell As DataGridCell
            ' Moving to a neighbour row (row 0 goes to 1, row 5 goes to 4) makes the grid leave
            ' the current row; if this fails, as with a single row, the error is ignored and
            ' ReturnRow is still i.
            newRow = i + IIf(i = 0, 1, -1)
            currentCell = Me.DataGrid1.CurrentCell
            NewCell = New DataGridCell(newRow, currentCell.ColumnNumber)

            DataGrid1.CurrentCell = NewCell

        Catch ex As Exception
        End Try
        Me.ReturnRow = i
        Me.Close()
    End Sub
    ''' <summary>
    ''' The result is built from the form's own colors and size.
    ''' </summary>
    Private Function MoString(ByVal c As DataGridCell) As FormSizeState
        Dim state As FormSizeState
        With state
            .BackColor = Me.BackColor
            .ForeColor = Me.ForeColor
            .HasData = True
            .Width = Me.Width
            .Height = Me.Height
            .IsLoaded = True
        End With
        Return state
    End Function
    ''' <summary>
    ''' Cancel restores StartRow as the result.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.ReturnRow = Me.StartRow
        Me.Close()

    End Sub
    ''' <summary>
    ''' The mouse-over image is shown while the pointer is on the button, and MouseLeave restores
    ''' the normal one.
    ''' </summary>
    Private Sub btnOk_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.MouseEnter
        btnOk.Image = MakeImage(sOkBtnMo)

    End Sub
    Private Sub btnOk_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.MouseLeave
        btnOk.Image = MakeImage(sOkBtn)
    End Sub
    Private Sub btnCancel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.MouseEnter
        btnCancel.Image = MakeImage(sCancelBtnMo)

    End Sub
    Private Sub btnCancel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.MouseLeave
        btnCancel.Image = MakeImage(sCancelBtn)
    End Sub
    ''' <summary>
    ''' Turns each character into bytes with the system's default ANSI encoding and reads an image
    ''' from those bytes; data that is not an image makes Image.FromStream throw.
    ''' </summary>
    Private Function MakeImage(ByVal Data As String) As System.Drawing.Image
        ' An image that was never assigned gives no image.
        If Data Is Nothing Then Return Nothing
        Dim ansiEncoding As System.Text.Encoding
        ansiEncoding = System.Text.Encoding.Default
        Dim imageBytes() As Byte
        ReDim imageBytes(Data.Length - 1)
        imageBytes = ansiEncoding.GetBytes(Data.ToCharArray)
        Return System.Drawing.Image.FromStream(New System.IO.MemoryStream(imageBytes))
    End Function
    ''' <summary>
    ''' Plain value holders; their fields start at default values unless a constructor sets one.
    ''' </summary>
    Private Structure IntGridState
        Dim Value As Integer
        Dim BackColor As System.Drawing.Color
        Dim ForeColor As Color
        Dim HasData As Boolean
        Dim Width As Integer
        Dim Extra As Integer
        Dim IsLoaded As Boolean
        Public Sub New(ByVal initialValue As Integer)
            Value = initialValue
        End Sub
    End Structure
    Private Structure TextGridState
        Dim Text As String
        Dim BackColor As System.Drawing.Color
        Dim ForeColor As Color
        Dim HasData As Boolean
        Dim Width As Integer
        Dim Extra As Integer
        Dim IsLoaded As Boolean
        Public Sub New(ByVal initialText As String)
            Text = initialText
        End Sub
    End Structure
    ''' <summary>
    ''' Filled by the grid event handlers as myGrid; Table holds the bound DataTable.
    ''' </summary>
    Private Structure TableGridState
        Dim Table As DataTable
        Dim BackColor As System.Drawing.Color
        Dim ForeColor As Color
        Dim HasData As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim IsLoaded As Boolean
        Public Sub New(ByVal String1 As String)
        End Sub
    End Structure
    Private Structure NumericGridState
        Dim Value As Double
        Dim BackColor As System.Drawing.Color
        Dim ForeColor As Color
        Dim HasData As Boolean
        Dim Width As Integer
        Dim Extra As Integer
        Dim IsLoaded As Boolean
        Public Sub New(ByVal initialValue As Double)
            Value = initialValue
        End Sub
    End Structure
    Private Structure PlainTextState
        Dim Text As String
        Dim BackColor As System.Drawing.Color
        Dim ForeColor As Color
        Dim HasData As Boolean
        Dim Width As Integer
        Dim Extra As Integer
        Dim IsLoaded As Boolean
    End Structure
    ''' <summary>
    ''' Returned by MoString with the form's colors and size.
    ''' </summary>
    Private Structure FormSizeState
        Dim Text As String
        Dim BackColor As System.Drawing.Color
        Dim ForeColor As Color
        Dim HasData As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim IsLoaded As Boolean
    End Structure
End Class
