Imports System.Drawing.Drawing2D

''' <summary>
''' Combo box for use inside a DataGrid. It completes typed text against its DataTable and opens a
''' frmDG lookup window when HotKey is pressed.
''' </summary>
Public Class DataGridComboBox
    Inherits Dranelix.RSCombo

    Public SearchInList As Boolean
    Public CaseSensitiveSearch As Boolean
    Public CallDictionary As Boolean
    Public ShowExtraButton As Boolean
    Public allDictionaryColumns As Integer
    ''' <summary>
    ''' These are parallel arrays: ChildFields(i) in the list table receives MasterFields(i) from
    ''' the master row. The first empty or Nothing child name ends the pairs.
    ''' </summary>
    Public ChildFields(), MasterFields() As String
    Public DictionaryDataGridForm As frmDG
    Public DictionaryGridColumns As System.Windows.Forms.GridColumnStylesCollection
    Public DictionaryGridWidth, DictionaryGridHeight As Integer
    Public DictionaryGridBackgroundColor As Color
    Public DictionaryGridForeColor As Color
    Public DictionaryGridCaptionVisible As Boolean
    Public DictionaryGridCaptionText As String
    Public DictionaryGridCaptionBackColor As Color
    Public DictionaryGridCaptionFont As Font
    Public DictionaryGridCaptionForeColor As Color
    Public DictionaryGridAllowSorting As Boolean
    Public DictionaryGridBorderStyle As System.Windows.Forms.BorderStyle
    Public DictionaryGridColumnHeadersVisible As Boolean
    Public DictionaryGridRowHeadersVisible As Boolean
    Public DictionaryGridGridLineStyle As DataGridLineStyle
    Public DictionaryGridHeaderFont As Font
    Public DictionaryGridFont As Font
    Public DictionaryGridEnabled As Boolean
    Public DictionaryGridReadOnly As Boolean
    Public DictionaryGridSelectionBackColor As Color
    Public DictionaryGridSelectionForeColor As Color
    Public DictionaryGridParentRowsBackColor As Color
    Public DictionaryGridParentRowsForeColor As Color
    Public DictionaryGridRowsBackColor As Color
    Public DictionaryGridRowsForeColor As Color
    Public DictionaryGridGridLineColor As Color
    Public DictionaryGridColumnsHeaderBackColor As Color
    Public DictionaryGridColumnsHeaderForeColor As Color
    Public DictionaryGridAlternatingBackColor As Color
    Public DictionaryGridRowHeaderWidth As Integer
    ''' <summary>
    ''' Either the bare key, or the key combined with Keys.Alt when Alt must be held, e.g. Keys.F4
    ''' Or Keys.Alt.
    ''' </summary>
    Public HotKey As System.Windows.Forms.Keys

    Private _DataTable As Boolean
    Private structRecords As SearchState
    Private _Record As Object
    Private _Recordset, _Recordset1, _Recordset2 As DataTable
    Private _RecordsetCaptured As Boolean
    Private _ButtonBrush, _TextBrush, _ArrowBrush As Brush
    Private _ButtonColor As Color
    Private _borderStyle As System.Windows.Forms.BorderStyle
    Private structRecord As RowCursor
    Private FoundSame As Boolean

    ' declare variables for datagrid in search for
    Dim masterGrid As DataGrid
    Dim masterDataSet As DataSet
    Dim masterTable As DataTable ' the table in grid
    Dim listRow As DataRow

    Dim GP As GraphicsPath
    Dim PointA As PointF
    Dim PointB As PointF
    Dim ButtonRect As Rectangle

    Public Sub New()
        MyBase.New()
        ' Fixed3D, the default the BorderStyle property declares, keeps the combo's own painting;
        ' the brushes serve the flat painting of the other styles.
        _borderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _TextBrush = New SolidBrush(SystemColors.Window)
        ButtonColor = Color.LightBlue
    End Sub

#Region " Combo_DataSourceChanged"
    ''' <summary>
    ''' _Recordset is captured from DataSource only on the first call, so later calls keep using
    ''' that first table. DataSource must be a DataTable then.
    ''' </summary>
    Private Sub Combo_DataSourceChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.DataSourceChanged
        Dim Combo As System.Windows.Forms.ComboBox
        Combo = DirectCast(sender, System.Windows.Forms.ComboBox)

        If Not _RecordsetCaptured Then
            _RecordsetCaptured = True

            'STEP 1 Assign the DataSource property of the combobox
            'to the _Recordset variable
            _Recordset = Combo.DataSource

        End If

        'STEP2 copy the _Recordset into _Recordset1  - the master table value holder
        _Recordset1 = _Recordset.Copy()

        ' Clone holds the columns without rows, while Copy above also carries the data.
        _Recordset2 = _Recordset.Clone()

    End Sub
#End Region

#Region " ComboBoxSearch_TextChanged"
    ' populates the combobox as you type
    Private Sub ComboBoxSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged


        ' Autocompletes the typed text. The first caretPos characters of each row's DisplayMember are
        ' compared with the first caretPos typed characters, where caretPos is the caret position. The first
        ' row in table order that matches replaces the text. With "Apple" and "Apricot", typing
        ' "Apr" gives "Apricot" with the caret at 3. With no match, "Apx" becomes "Ap" with the
        ' caret at 2. A caret at 0 does nothing, and errors are ignored.
        Dim Combo As System.Windows.Forms.ComboBox
        Dim typed As SearchState
        Dim caretPos As Integer

        If SearchInList = False Then
            Exit Sub
        End If

        Try

            Combo = DirectCast(sender, System.Windows.Forms.ComboBox)

            ' The typed text is kept before Combo.Text is overwritten, so the no-match branch
            ' still sees what the user entered.
            typed.Text = Combo.Text
            caretPos = Combo.SelectionStart

            ''if backspace was pressed delete the char prior to
            ''selection start or text.length.
            If caretPos <> 0 Then

                FoundSame = False

                For structRecord.Index = 0 To _Recordset.Rows.Count - 1

                    If CBool(IIf(CaseSensitiveSearch, StrComp(Mid(_Recordset.Rows(structRecord.Index).Item(Combo.DisplayMember).ToString, 1, caretPos), Mid(typed.Text, 1, caretPos)) = 0, StrComp(UCase(Mid(_Recordset.Rows(structRecord.Index).Item(Combo.DisplayMember).ToString, 1, caretPos)), UCase(Mid(typed.Text, 1, caretPos))) = 0)) Then

                        'if a match has been found set the text currently
                        'displayed and assign the selection start to the
                        'position in the text after the last char entered.

                        Combo.Text = _Recordset.Rows(structRecord.Index).Item(Combo.DisplayMember).ToString
                        ' Assigning Text moves the caret, so it is put back after the typed
                        ' prefix, leaving the completed tail after it.
                        Combo.SelectionStart = caretPos
                        FoundSame = True
                        Exit For
                    End If
                Next

                'if no match was found then remove the
                'character just entered.

                If FoundSame = False Then
                    Combo.Text = Mid(typed.Text, 1, caretPos - 1) & Mid(typed.Text, caretPos + 1)
                    Combo.SelectionStart = caretPos - 1
                End If

            End If
        Catch
        End Try
    End Sub
#End Region


#Region " DataGridComboBoxCallDictionary "

    ''' <summary>
    ''' Opens the lookup window on the row whose display text equals the box text. After it closes,
    ''' master values are copied into the list rows and the returned row's text is shown. Any
    ''' failure is swallowed and leaves the box unchanged.
    ''' </summary>
    Public Sub DataGridComboBoxCallDictionary(ByVal box As System.Windows.Forms.ComboBox)

        Try

            'search the dictionary for hotkey item and fire dictionary grid 
            'and load record for hotkey item.


            Dim currentrecord As RowCursor = New RowCursor(0)
            Dim i As Integer
            Dim boxLocation As Point
            Dim AffectedRows As DataRowCollection


            ' This is an exact, case-sensitive comparison. If nothing matches, Index ends at
            ' Rows.Count and that becomes StartRow.
            For currentrecord.Index = 0 To _Recordset.Rows.Count - 1
                If (_Recordset.Rows(currentrecord.Index).Item(box.DisplayMember).ToString = box.Text) Then
                    Exit For
                End If
            Next


            'the dictionary table no longer requires a reference since it uses
            'the main doc combo since repopulation of dict table also repopulates
            'data table.
            DictionaryDataGridForm = New frmDG


            With DictionaryDataGridForm

                'codes for properties of dictionary datagrid
                .DGColumns = Me.DictionaryGridColumns
                .DGHeight = Me.DictionaryGridHeight
                .DGWidth = Me.DictionaryGridWidth
                .DGBackgroundColor = Me.DictionaryGridBackgroundColor
                .DGForeColor = Me.DictionaryGridForeColor
                .DGCaptionVisible = Me.DictionaryGridCaptionVisible
                .DGCaptionText = Me.DictionaryGridCaptionText
                .DGCaptionBackColor = Me.DictionaryGridCaptionBackColor
                .DGCaptionFont = Me.DictionaryGridCaptionFont
                .DGCaptionForeColor = Me.DictionaryGridCaptionForeColor
                .DGAllowSorting = Me.DictionaryGridAllowSorting
                .DGBorderStyle = Me.DictionaryGridBorderStyle
                .DGColumnHeadersVisible = Me.DictionaryGridColumnHeadersVisible
                .DGRowHeadersVisible = Me.DictionaryGridRowHeadersVisible
                .DGGridLineStyle = Me.DictionaryGridGridLineStyle
                .DGHeaderFont = Me.DictionaryGridHeaderFont
                .DGFont = Me.DictionaryGridFont
                .DGEnabled = Me.DictionaryGridEnabled
                .DGReadOnly = Me.DictionaryGridReadOnly
                .DGSelectionBackColor = Me.DictionaryGridSelectionBackColor
                .DGSelectionForeColor = Me.DictionaryGridSelectionForeColor
                .DGParentRowsBackColor = Me.DictionaryGridParentRowsBackColor
                .DGParentRowsForeColor = Me.DictionaryGridParentRowsForeColor
                .DGRowsBackColor = Me.DictionaryGridRowsBackColor
                .DGRowsForeColor = Me.DictionaryGridRowsForeColor
                .DGGridLineColor = Me.DictionaryGridGridLineColor
                .DGColumnsHeaderBackColor = Me.DictionaryGridColumnsHeaderBackColor
                .DGColumnsHeaderForeColor = Me.DictionaryGridColumnsHeaderForeColor
                .DGAlternatingBackColor = Me.DictionaryGridAlternatingBackColor
                .DGRowHeaderWidth = Me.DictionaryGridRowHeaderWidth
                'end of properties

                .DisplayMember = box.DisplayMember
                .ValueMember = box.ValueMember
                .allDictionaryColumns = allDictionaryColumns
                .ChildFields = ChildFields

                ' Height defaults to 250. On a virtual screen under 550 pixels tall it is half the
                ' height minus 50, e.g. 480 gives 190.
                Dim ddHeight As Integer = 250
                If SystemInformation.VirtualScreen.Height < 550 Then
                    ddHeight = SystemInformation.VirtualScreen.Height / 2 - 50
                End If

                boxLocation = box.Location

                ' Adding Location and then subtracting Top cancels out, leaving the box's own
                ' screen top. The window therefore opens just below the box.
                .Top = box.PointToScreen(boxLocation).Y - box.Top + box.Height
                ' If fewer than ddHeight pixels remain below, the window opens above the box
                ' instead.
                If SystemInformation.VirtualScreen.Height - .Top <= ddHeight Then
                    .Top = box.PointToScreen(boxLocation).Y - box.Top - ddHeight
                End If

                .Left = box.PointToScreen(boxLocation).X - box.Left
                ' Width is set only when allDictionaryColumns is 0, making it 15 pixels wider than
                ' the box.
                If allDictionaryColumns = 0 Then
                    .Width = box.Width + 15
                End If


                .Height = ddHeight


                ' The window works on this same table object, so edits made there appear in the
                ' combo list.
                .Tbl = _Recordset
                .StartRow = currentrecord.Index
                .ShowDialog()

                'On user exit from the DG, Return a value for the current row of the dictionary
                If ChildFields IsNot Nothing AndAlso ChildFields(0) <> "" Then

                    Dim currentView As DataView
                    Dim CurrentViewManager As DataViewManager

                    ' When nothing changed, GetChanges returns Nothing and reading Rows throws.
                    ' The empty Catch then skips the master copy.
                    Try

                        'search recordset for any rows that have been modified
                        AffectedRows = _Recordset.GetChanges.Rows

                        'if the recordset has been changed carry out the
                        'requirements for the master table field pairs
                        'that have been listed in the dictionary table
                        'to commit the changes to the dictionary datagrid
                        'and upstream of that to their parent tables
                        If AffectedRows.Count > 0 Then
                            ' The user's edits are committed first, so the values written below
                            ' are the only pending changes until the second AcceptChanges.
                            _Recordset.AcceptChanges()

                            'code to link pairings to master table
                            masterGrid = box.Parent

                            'get the source of the datagrid
                            'search objects currently in main form that could
                            'be the main table related to this field.

                            'Thought to be the same as doc table, but fails to assign
                            Try
                                ' The grid's DataSource is tried as a DataSet with DataMember,
                                ' then as a DataView, then as a DataViewManager. Each failure
                                ' falls through to the next.
                                masterDataSet = masterGrid.DataSource
                                masterTable = masterDataSet.Tables(masterGrid.DataMember.ToString)
                            Catch ee As Exception
                                Try
                                    currentView = masterGrid.DataSource
                                    masterTable = currentView.Table
                                Catch ex As Exception
                                    CurrentViewManager = masterGrid.DataSource
                                    masterTable = CurrentViewManager.DataSet.Tables(masterGrid.DataMember.ToString)
                                End Try

                            End Try

                            ' Every row in the table receives the values from the grid's current
                            ' master row, not only the rows that changed. That row is taken from
                            ' the grid's own list, which may be sorted or filtered, so its position
                            ' in the table can differ from the grid's row number.
                            For Each listRow In _Recordset.Rows

                                ' At most 256 pairs are read, and the loop stops at the first
                                ' empty child name or at the end of the array.
                                For i = 0 To Math.Min(255, ChildFields.Length - 1)
                                    If ChildFields(i) <> "" Then
                                        listRow(ChildFields(i)) = CType(masterGrid.BindingContext(masterGrid.DataSource, masterGrid.DataMember).Current, DataRowView).Row.Item(MasterFields(i))
                                    Else
                                        Exit For
                                    End If
                                Next
                            Next
                            _Recordset.AcceptChanges()
                        End If

                    Catch

                    End Try

                End If

                ' This runs whether or not the master copy happened.
                box.Text = _Recordset.Rows(.ReturnRow).Item(box.DisplayMember).ToString


                box.Refresh()
            End With


        Catch
        End Try

    End Sub

    ''' <summary>
    ''' The hotkey matches either the exact key code or, with Alt held, the hotkey with Alt removed.
    ''' For HotKey = F4 Or Alt, Alt+F4 matches.
    ''' </summary>
    Private Sub ComboKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            If (e.KeyCode = Me.HotKey _
                Or (e.Alt) And (CInt(e.KeyCode) = CInt(Me.HotKey) - Keys.Alt)) _
                Then
                Dim Combo As ComboBox = DirectCast(sender, System.Windows.Forms.ComboBox)
                DataGridComboBoxCallDictionary(Combo)
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region


#Region " Editable "

#Region " WndProc "
    'Override Wndproc
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base paints first, then on WM_PAINT (&HF) this paints over the whole client area
        ' with a flat button. This runs unless BorderStyle is Fixed3D.
        MyBase.WndProc(m)
        If Me.BorderStyle <> System.Windows.Forms.BorderStyle.Fixed3D Then

            If m.Msg = &HF Then
                Dim gr As Graphics
                Dim p As Pen
                Dim PointC As PointF
                gr = Me.CreateGraphics
                p = New Pen(Color.White, 2)
                gr.FillRectangle(_TextBrush, Me.ClientRectangle)
                _ButtonColor = Color.LightBlue
                ' The button is 12 pixels wide, 15 from the right edge, and inset 3 pixels top and
                ' bottom. At Height 21 it spans y 3 to 18.
                ButtonRect = New Rectangle(Me.Width - 15, 3, 12, Me.Height - 6)
                gr.FillRectangle(_ButtonBrush, ButtonRect)
                GP = New GraphicsPath()
                ' A and B form the arrow's top edge and C is its lower tip. FillPath closes the
                ' triangle. At Height 21 the edge lies at y 8 and the tip at y 11.5.
                PointA = New PointF(Me.Width - 13, (Me.Height - 5) / 2)
                PointB = New PointF(Me.Width - 6, (Me.Height - 5) / 2)
                PointC = New PointF(Me.Width - 9, (Me.Height + 2) / 2)
                GP.AddLine(PointA, PointB)
                GP.AddLine(PointB, PointC)
                gr.SmoothingMode = SmoothingMode.HighQuality

                ' The arrow uses the highlight text color while the list is open.
                If Me.DroppedDown = True Then
                    _ArrowBrush = New SolidBrush(SystemColors.HighlightText)
                Else
                    _ArrowBrush = New SolidBrush(SystemColors.ControlText)
                End If

                gr.FillPath(_ArrowBrush, GP)
                ' All four are made anew at each paint, so each is released here.
                _ArrowBrush.Dispose()
                GP.Dispose()
                p.Dispose()
                gr.Dispose()
            End If 'If m.Msg = &HF Then
        End If 'If Me.BorderStyle <> BorderStyle.Fixed3D Then

    End Sub
#End Region

#Region " BorderStyle"
    <System.ComponentModel.Category("Appearance"), _
 System.ComponentModel.Description("Indicates the border style for the control."), _
 System.ComponentModel.DefaultValue(GetType(System.Windows.Forms.BorderStyle), "Fixed3D")> _
    Public Shadows Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return _borderStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.BorderStyle)
            ' No repaint is requested, so a new style shows at the next paint.
            _borderStyle = Value

        End Set
    End Property
#End Region

#Region " ButtonColor"
    <System.ComponentModel.Category("Plum Grid"), _
    System.ComponentModel.Description("Sets the BackColor of the Button")> _
Public Property ButtonColor() As System.Drawing.Color
        Get
            Return _ButtonColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _ButtonColor = Value
            ' Each assignment builds a new brush from the new color and repaints.
            _ButtonBrush = New SolidBrush(ButtonColor)
            Me.Invalidate()
        End Set
    End Property
#End Region

#End Region

#Region " Structures "
    ''' <summary>
    ''' Index holds a row position in _Recordset.
    ''' </summary>
    Private Structure RowCursor
        Public Index As Integer
        Public ForeColor As System.Drawing.Color
        Public BackColor As System.Drawing.Color
        Public IsVisible As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Enabled As Boolean

        Public Sub New(ByVal initialIndex As Integer)
            Index = initialIndex
        End Sub
    End Structure

    ''' <summary>
    ''' Text holds the typed text captured before autocompletion.
    ''' </summary>
    Private Structure SearchState
        Public Text As String
        Public ForeColor As System.Drawing.Color
        Public BackColor As System.Drawing.Color
        Public IsVisible As Boolean
        Public Width As Integer
        Public Length As Integer
        Public Enabled As Boolean

        Public Sub New(ByVal initialText As String)
            Text = initialText
        End Sub
    End Structure
#End Region

End Class
