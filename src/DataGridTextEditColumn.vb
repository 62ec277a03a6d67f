#Region " Options "

' Strict Rulez!
Option Strict On
Option Explicit On

#End Region

#Region " Imports "

Imports Microsoft.VisualBasic
Imports System.Data
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing

#End Region

#Region " DataGridTextEditColumn "

''' <summary>
''' DataGridColumnStyle that edits a cell through one TextEdit control shared by all rows. Edit
''' places the box over the cell and enters the editing state, and typing reports the change to the
''' grid. Commit writes the box text back through SetColumnValueAtRow, storing empty text or
''' NullText as DBNull, while Abort restores the text captured by Edit. Cells not being edited are
''' drawn by the Paint overloads, which end in the private brush-based Paint. Each handler in the
''' Events region re-raises an event of the box, with this column as the sender.
''' </summary>
Public Class DataGridTextEditColumn

    Inherits DataGridColumnStyle

    ''' <summary>
    ''' The single editor for every row. New creates it hidden, and SetDataGridInColumn adds it to
    ''' the grid's Controls. WithEvents lets the Handles clauses below forward its events.
    ''' </summary>
    Public WithEvents txtBox As TextEdit

    ''' <summary>
    ''' Each event mirrors the same-named event of txtBox (Enter surfaces as boxEnter) and is raised
    ''' with this column as sender, so handlers get the column, not the text box, from sender.
    ''' </summary>
    Public Event Click As ClickEventHandler
    Public Event DoubleClick As DoubleClickEventHandler
    Public Event GotFocus As GotFocusEventHandler
    Public Event LostFocus As LostFocusEventHandler
    Public Event VisibleChanged As VisibleChangedEventHandler
    Public Event Validating As ValidatingEventHandler
    Public Event Validated As ValidatedEventHandler
    Public Event Invalidated As InvalidatedEventHandler
    Public Event MouseWheel As MouseWheelEventHandler
    Public Event MouseUp As MouseUpEventHandler
    Public Event MouseDown As MouseDownEventHandler
    Public Event MouseMove As MouseMoveEventHandler
    Public Event KeyUp As KeyUpEventHandler
    Public Event KeyDown As KeyDownEventHandler
    Public Event KeyPress As KeyPressEventHandler
    Public Event MouseLeave As MouseLeaveEventHandler
    Public Event MouseEnter As MouseEnterEventHandler
    Public Event MouseHover As MouseHoverEventHandler
    Public Event Leave As LeaveEventHandler
    Public Event RightToLeftChanged As RightToLeftChangedEventHandler
    Public Event Layout As LayoutEventHandler
    Public Event SizeChanged As SizeChangedEventHandler
    Public Event Move As MoveEventHandler
    Public Event TextChanged As TextChangedEventHandler
    Public Event boxEnter As boxEnterEventHandler

    ''' <summary>
    ''' Horizontal inset in pixels, set to 2 in New. Edit narrows the box by it on both the left and
    ''' the right, and GetPreferredSize adds it twice to the width.
    ''' </summary>
    Private xMargin As Integer
    ''' <summary>
    ''' Vertical inset, set to 1 in New. It applies only at the top of the edit box and of the
    ''' painted text, and is added once to the preferred and minimum heights.
    ''' </summary>
    Private yMargin As Integer
    ''' <summary>
    ''' Cell text captured by Edit before any typing. RollBackValue copies it back into the box on
    ''' Abort or on a failed Commit.
    ''' </summary>
    Private oldValue As TextState
    ''' <summary>
    ''' Copy of oldValue.Text, which Edit shows in the box when no InstantText is given.
    ''' </summary>
    Private cellText As String

    ''' <summary>
    ''' True from the end of Edit until EndEdit. Commit writes nothing while it is False, and
    ''' TextChanged reports typing to the grid only while it is True.
    ''' </summary>
    Private isEditing As Boolean

    Private cellFormat As String

    ''' <summary>
    ''' Column colours set through BackColor and ForeColor. Paint treats Color.Empty, the default,
    ''' as a request to use the table style's colours.
    ''' </summary>
    Private _BackColor As Color
    Private _ForeColor As Color

    Private numberStyle As NumberCellStyle
    Private cellMask As String
    Private cellPrefix As String
    Private cellSuffix As String
    Private cellCaption As String
    Private cellTitle As String
    Private textStyle As TextState
    Private monthFactor As Double
    Private intStyle As ColumnColors
    Private textMetrics As TextCellMetrics

    ''' <summary>
    ''' Returned by GetColumnColors. Paint reads only its BackColor and ForeColor.
    ''' </summary>
    Private Structure ColumnColors

        Dim Value As Integer
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim useFishSetting As Boolean
        Dim displayWidth As Integer
        Dim displaytWidth As Integer
        Dim useFishWidth As Boolean
        Public Sub New(ByVal initialValue As Integer)

            Value = initialValue
        End Sub

    End Structure

    Private Structure TextState

        Dim Text As String
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim useFishSetting As Boolean
        Dim displayWidth As Integer
        Dim displaytWidth As Integer
        Dim useFishWidth As Boolean
        Public Sub New(ByVal initialText As String)

            Text = initialText
        End Sub

    End Structure

    Private Structure TableCellStyle
        Dim Table As DataTable
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim useFishSetting As Boolean
        Dim displayWidth As Integer
        Dim displaytWidth As Integer
        Dim useFishWidth As Boolean
        Public Sub New(ByVal String1 As String)
        End Sub
    End Structure

    Private Structure NumberCellStyle

        Dim Value As Double
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim useFishSetting As Boolean
        Dim displayWidth As Integer
        Dim displaytWidth As Integer
        Dim useFishWidth As Boolean
        Public Sub New(ByVal initialValue As Double)

            Value = initialValue
        End Sub

    End Structure

#Region " Events "

    Private Sub txtBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txtBox.Click
        RaiseEvent Click(Me, e)
    End Sub

    Private Sub txtBox_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles txtBox.DoubleClick
        RaiseEvent DoubleClick(Me, e)
    End Sub

    ''' <summary>
    ''' The box's Enter is raised under the name boxEnter; the column declares no event called
    ''' Enter.
    ''' </summary>
    Private Sub txtBox_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txtBox.Enter
        RaiseEvent boxEnter(Me, e)
    End Sub

    Private Sub txtBox_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtBox.GotFocus
        RaiseEvent GotFocus(Me, e)
    End Sub

    Private Sub txtBox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtBox.Leave
        RaiseEvent Leave(Me, e)
    End Sub

    Private Sub txtBox_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtBox.LostFocus
        RaiseEvent LostFocus(Me, e)
    End Sub

    Private Sub txtBox_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles txtBox.MouseEnter
        RaiseEvent MouseEnter(Me, e)
    End Sub

    Private Sub txtBox_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles txtBox.MouseHover
        RaiseEvent MouseHover(Me, e)
    End Sub

    Private Sub txtBox_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles txtBox.MouseLeave
        RaiseEvent MouseLeave(Me, e)
    End Sub

    Private Sub txtBox_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtBox.MouseMove
        RaiseEvent MouseMove(Me, e)
    End Sub

    Private Sub txtBox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtBox.MouseDown
        RaiseEvent MouseDown(Me, e)
    End Sub

    Private Sub txtBox_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtBox.MouseUp
        RaiseEvent MouseUp(Me, e)
    End Sub

    Private Sub txtBox_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtBox.MouseWheel
        RaiseEvent MouseWheel(Me, e)
    End Sub

    Private Sub txtBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtBox.TextChanged
        ' Typing tells the grid that the cell changed, so a row added in the grid is kept.
        If isEditing And txtBox.Focused Then ColumnStartedEditing(txtBox)
        RaiseEvent TextChanged(Me, e)
    End Sub

    Private Sub txtBox_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles txtBox.Invalidated
        RaiseEvent Invalidated(Me, e)
    End Sub

    ''' <summary>
    ''' The same KeyEventArgs goes to handlers, so setting Handled there is seen by the text box.
    ''' </summary>
    Private Sub txtBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBox.KeyDown
        RaiseEvent KeyDown(Me, e)
    End Sub

    ''' <summary>
    ''' The same KeyPressEventArgs is passed on, so a handler that sets Handled keeps the character
    ''' out of the text box.
    ''' </summary>
    Private Sub txtBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBox.KeyPress
        RaiseEvent KeyPress(Me, e)
    End Sub

    Private Sub txtBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBox.KeyUp
        RaiseEvent KeyUp(Me, e)
    End Sub

    Private Sub txtBox_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles txtBox.Layout
        RaiseEvent Layout(Me, e)
    End Sub

    Private Sub txtBox_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBox.SizeChanged
        RaiseEvent SizeChanged(Me, e)
    End Sub

    Private Sub txtBox_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBox.Move
        RaiseEvent Move(Me, e)
    End Sub

    Private Sub txtBox_RightToLeftChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBox.RightToLeftChanged
        RaiseEvent RightToLeftChanged(Me, e)
    End Sub

    Private Sub txtBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBox.Validated
        RaiseEvent Validated(Me, e)
    End Sub

    ''' <summary>
    ''' The same CancelEventArgs is passed on, so a handler that sets Cancel cancels the text box's
    ''' validation.
    ''' </summary>
    Private Sub txtBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtBox.Validating
        RaiseEvent Validating(Me, e)
    End Sub

    Private Sub txtBox_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBox.VisibleChanged
        RaiseEvent VisibleChanged(Me, e)
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Paint reads this through GetColumnColors each time a row is drawn. The setter does not
    ''' repaint, so a change shows at the next repaint.
    ''' </summary>
    Public Property BackColor() As Color
        Get
            Return _BackColor
        End Get
        Set(ByVal Value As Color)
            _BackColor = Value
        End Set
    End Property

    Public Property ForeColor() As Color
        Get
            Return _ForeColor
        End Get
        Set(ByVal Value As Color)
            _ForeColor = Value
        End Set
    End Property

#End Region

#Region " Methods "

    ' Aborts the editing procedure.
    Protected Overrides Sub Abort(ByVal RowNum As Integer)
        ' The text is restored before the box is hidden. EndEdit runs last and clears isEditing,
        ' so a later Commit for the same edit returns True without writing.
        RollBackValue()
        HideTextBox()
        EndEdit()
    End Sub

    ' Commits the text of the editing control to the
    ' data source.
    Protected Overrides Function Commit(ByVal DataSource As CurrencyManager, ByVal RowNum As Integer) As Boolean
        ' The box is hidden first, and focus goes back to the grid if the box held it, even when
        ' no edit is in progress.
        HideTextBox()
        ' With no edit in progress, success is reported and the data source is left untouched.
        If Not isEditing Then
            Return True
        End If

        Try
            ' Setting text on txtBox, doesn't affect the backend data source. 
            ' It is by calling SetColumnValueAtRow that we commit the txtBox.Text
            ' to the backend data source.
            Dim newValueObj As Object
            newValueObj = txtBox.Text
            ' Both the table's NullText (for example the default "(null)" left in the box) and an
            ' empty box are stored as DBNull, so this column never writes an empty string.
            If NullText.Equals(newValueObj) Then
                newValueObj = System.Convert.DBNull
            ElseIf txtBox.Text.Equals(String.Empty) Then
                newValueObj = System.Convert.DBNull
            End If
            ' After validating the object to be committed,
            ' call SetColumnValueAtRow which is specific to this underlying 
            ' column object to handle the actual commit operation to the 
            ' underlying column object.
            SetColumnValueAtRow(DataSource, RowNum, newValueObj)

        Catch ex As Exception
            ' If there was an error, revert to original value,
            ' and return false to indicate that the commit failed.
            RollBackValue()
            Return False
        End Try
        ' EndEdit runs only on success. After a failure isEditing stays True and the box keeps the
        ' restored text.
        EndEdit()
        Return True
    End Function

    ' Used to notify the column style of losing input focus.
    ' So it can make necessary change.
    Protected Overrides Sub ConcedeFocus()
        ' Only hides the box. Unlike HideTextBox it does not move focus to the grid, and unlike
        ' EndEdit it does not leave the editing state.
        With txtBox
            .Visible = False
        End With
    End Sub

    Private Function InitializeStyleCal(ByVal String1 As String) As TextState
        Dim state As TextState = New TextState(String1)

        state.Text = Environment.GetFolderPath(Environment.SpecialFolder.Recent)
        state.BackColor = Color.Lavender
        state.ForeColor = Color.DarkBlue
        state.useFishSetting = True
        state.displayWidth = yMargin
        state.displaytWidth = xMargin
        state.useFishWidth = True

        Return state
    End Function

    ''' <summary>
    ''' Paint calls this several times for each row and reads only BackColor and ForeColor, which
    ''' copy the column's BackColor and ForeColor properties.
    ''' </summary>
    Private Function GetColumnColors(ByVal userName As String) As ColumnColors
        Dim colors As ColumnColors
        colors.Value = CInt((DateTime.DaysInMonth(Year(Now), Month(Now)) + monthFactor) * monthFactor)
        Environment.GetFolderPath(Environment.SpecialFolder.Recent)
        colors.BackColor = _BackColor
        colors.ForeColor = _ForeColor
        colors.useFishSetting = True

        colors.displayWidth = yMargin
        colors.displaytWidth = xMargin
        colors.useFishWidth = True

        Return colors
    End Function
    Private Function InitializeStyleCombo(ByVal gridCell As DataGridCell) As TextCellMetrics
        Dim state As TextCellMetrics

        state.BackColor = txtBox.BackColor
        state.ForeColor = txtBox.ForeColor
        state.useFishSetting = True

        state.displayWidth = txtBox.Width
        state.displaytWidth = txtBox.Height
        state.useFishWidth = True

        Return state
    End Function
    ' Return the height of TextBox. 
    Protected Overrides Function GetMinimumHeight() As Integer
        ' Example: a box 16 pixels high with yMargin 1 gives a minimum row height of 17.
        Return txtBox.Height + yMargin
    End Function

    ' Returns the preferred height of the cell.
    Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal Value As Object) As Integer
        Dim enterChar As Integer = 0
        Dim enterCnt As Integer = 0
        ' cellState copies the box's colours and size, but only its Text feeds the line count
        ' below.
        Dim cellState As TextState = New TextState(DisplayText(Value))
        cellState.BackColor = txtBox.BackColor
        cellState.ForeColor = txtBox.ForeColor
        cellState.useFishSetting = True
        cellState.displayWidth = txtBox.Width
        cellState.displaytWidth = txtBox.Height
        cellState.useFishWidth = True

        'Count # of newlines
        Do While enterChar <> -1
            ' The search starts one past the last match, and the first pass runs even with no
            ' match. enterCnt therefore ends at one more than the number of LineBreak matches
            ' found, which is the line count. An empty text, or a LineBreak that reads Nothing,
            ' ends the search at once: one line.
            enterChar = If(Localization.RangeSweep.LineBreak Is Nothing OrElse enterChar >= cellState.Text.Length, -1, cellState.Text.IndexOf(Localization.RangeSweep.LineBreak, enterChar + 1))
            enterCnt = enterCnt + 1
        Loop

        ' The box's font is used here, while GetPreferredSize measures with the grid's font.
        ' Example: text with two LineBreak matches gives enterCnt 3, so a 13-pixel font and
        ' yMargin 1 give 3*13+1 = 40.
        Return enterCnt * txtBox.Font.Height + yMargin 'Fixed height multiplied by the number of newlines.
    End Function

    Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal Value As Object) As Size
        ' Measures the display text with the grid's font, and Size.Ceiling rounds both sides up to
        ' whole pixels.
        Dim newSize As Size = Size.Ceiling(g.MeasureString(DisplayText(Value), Me.DataGridTableStyle.DataGrid.Font))

        ' Example: text measuring 40.3 by 13.2 becomes 41 by 14. With xMargin 2 and solid grid
        ' lines the width is 41 + 2*2 + 1 = 46 and the height is 14 + 1 = 15.
        newSize.Width = newSize.Width + (xMargin * 2 + DataGridTableGridLineWidth)
        newSize.Height = newSize.Height + yMargin

        Return newSize
    End Function

    ' Paints the value in the TextBox
    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer)
        ' Lays the text out left to right; the colours are chosen in the five-argument overload.
        Paint(g, Bounds, Source, RowNum, False)
    End Sub
    ' Paints the value in the TextBox
    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer, ByVal AlignToRight As Boolean)
        Dim displayValue As String

        Try
            ' A FormatException leaves displayValue as Nothing, and the Paint overloads below
            ' handle that case.
            displayValue = DisplayText(GetColumnValueAtRow(Source, RowNum))
        Catch ex As FormatException
        End Try

        ' The box's parent is taken to be the grid. SetDataGridInColumn adds the box to the grid's
        ' controls, so this holds once the column is attached to a grid.
        Dim parentGrid As DataGrid = CType(txtBox.Parent, DataGrid)

        Dim isAlternating As Boolean = False
        Try
            ' RowNum / 2 is floating-point division and CInt rounds, so odd rows leave 0.5 or -0.5
            ' and count as alternating. Row 3 gives 1.5 - 2 = -0.5, row 5 gives 2.5 - 2 = 0.5, and
            ' row 4 gives 0.
            isAlternating = (RowNum / 2 - CInt(RowNum / 2)) <> 0
        Catch ex As Exception
        End Try


        ' IIf evaluates every argument and And does not short-circuit, so IsSelected and
        ' GetColumnColors run on every paint, whichever branch wins. A row paints in
        ' selection colours only when it is both the current position and selected. Otherwise
        ' a BackColor or ForeColor left at Color.Empty falls back to the table colours, and
        ' the back colour also alternates.
        Using BackBrush As Brush = New SolidBrush(CType(IIf(Source.Position = RowNum And parentGrid.IsSelected(RowNum), DataGridTableStyle.SelectionBackColor, IIf(GetColumnColors(SystemInformation.UserName).BackColor.Equals(Color.Empty), IIf(isAlternating, DataGridTableStyle.AlternatingBackColor, DataGridTableStyle.BackColor), GetColumnColors(SystemInformation.UserName).BackColor)), Color)), ForeBrush As Brush = New SolidBrush(CType(IIf(Source.Position = RowNum And parentGrid.IsSelected(RowNum), DataGridTableStyle.SelectionForeColor, IIf(GetColumnColors(SystemInformation.UserName).ForeColor.Equals(Color.Empty), DataGridTableStyle.ForeColor, GetColumnColors(SystemInformation.UserName).ForeColor)), Color))
            ' Goes straight to the brush-based Paint. The Using block disposes both brushes once
            ' the cell is drawn.
            Paint(g, Bounds, displayValue, BackBrush, ForeBrush, AlignToRight)
        End Using
    End Sub

    ' Paints the value in the text box. 
    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer, ByVal BackBrush As Brush, ByVal ForeBrush As Brush, ByVal AlignToRight As Boolean)
        ' Draws with the caller's brushes as given; the column's BackColor and ForeColor and the
        ' selection test play no part here.
        Dim displayValue As String
        Try
            displayValue = DisplayText(GetColumnValueAtRow(Source, RowNum))
        Catch ex As FormatException
        End Try

        Paint(g, Bounds, displayValue, BackBrush, ForeBrush, AlignToRight)
    End Sub

    ' Set the dataGrid value within the ColumnStyle... 
    Protected Overrides Sub SetDataGridInColumn(ByVal Value As DataGrid)
        MyBase.SetDataGridInColumn(Value)

        ' make sure this textbox should not be in a grid, if it is set to nothing
        If txtBox.Parent IsNot Value AndAlso txtBox.Parent IsNot Nothing Then
            txtBox.Parent.Controls.Remove(txtBox)
        End If
        ' make sure the control has been added to the datagrid's controls collection
        If Value IsNot Nothing Then
            Value.Controls.Add(txtBox)
        End If
    End Sub

    ' Populate the textbox from the column value from the dataset.
    Protected Overrides Sub UpdateUI(ByVal Source As CurrencyManager, ByVal RowNum As Integer, ByVal InstantText As String)
        ' Shows the stored value first; a FormatException leaves the box's previous text in place.
        ' A non-Nothing InstantText then replaces it.
        Try
            txtBox.Text = DisplayText(GetColumnValueAtRow(Source, RowNum))
        Catch ex As FormatException
        End Try


        If InstantText IsNot Nothing Then
            txtBox.Text = InstantText
        End If
    End Sub

#End Region

#Region " Private "

#Region " Style Methods "

    Private ReadOnly Property DataGridTableGridLineWidth() As Integer
        Get
            ' One pixel for solid grid lines and none for any other style. GetPreferredSize adds
            ' it to the width.
            If DataGridTableStyle.GridLineStyle = DataGridLineStyle.Solid Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property

#End Region

#Region "  Utility Methods "

    ' Leaves the editing state and repaints the column.
    Private Sub EndEdit()
        ' The base column style's Invalidate makes the grid redraw the cell, so Paint shows it now
        ' that the edit has ended.
        isEditing = False
        Invalidate()
    End Sub

    ' Returns a displayable String for Object (handles DBNull).
    Private Function DisplayText(ByVal Value As Object) As String
        ' DBNull shows as NullText and Nothing as an empty string. Commit maps both of these back
        ' to DBNull.
        If Value Is DBNull.Value Then
            Return NullText
        End If
        If Value Is Nothing Then
            Return String.Empty
        End If

        ' Other values use their own ToString, with no format applied.
        Return Value.ToString()
    End Function

    ' Sets the Visible property of our control to false.
    Private Sub HideTextBox()
        ' put the focus back on the datagrid
        If txtBox.Focused Then
            ' Focus moves to the grid only when the box holds it, so hiding never takes focus from
            ' some other control.
            DataGridTableStyle.DataGrid.Focus()
        End If

        txtBox.Visible = False

        txtBox.Visible = False
    End Sub

    ' When e.g. Esc is pressed. 
    Private Sub RollBackValue()

        ' Only the box text changes. The data source has not been written yet, so nothing there
        ' needs undoing.
        txtBox.Text = oldValue.Text
    End Sub

    ' Paints the displayValue in the rectangle bounds with the table's colors, or the problem color of the text box.
    Private Overloads Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal displayValue As String, ByVal AlignToRight As Boolean)
        Dim usedBrush As Brush
        Dim usedForeBrush As Brush
        usedForeBrush = New SolidBrush(Me.DataGridTableStyle.ForeColor)

        If txtBox.ProblemColor.Equals(Color.Empty) Then
            usedBrush = New SolidBrush(Me.DataGridTableStyle.BackColor)
        Else
            Dim isMissing As Boolean = False
            With txtBox
                Try
                    ' And evaluates both sides, so a Nothing displayValue throws here even when
                    ' notEmptyOnly is False. The catch then decides by comparing against
                    ' NullText.
                    isMissing = .notEmptyOnly And displayValue.Length = 0
                Catch ex As Exception
                    If .notEmptyOnly And Not isMissing Then isMissing = (displayValue = NullText)
                End Try
                If isMissing Then
                    usedBrush = New SolidBrush(.ProblemColor)
                Else
                    usedBrush = New SolidBrush(Me.DataGridTableStyle.BackColor)
                End If
            End With
        End If

        Paint(g, Bounds, displayValue, usedBrush, usedForeBrush, AlignToRight)
        usedBrush.Dispose()
        usedForeBrush.Dispose()
    End Sub
    ' Paints the displayValue in the rectangle bounds. BackColor of bounds is painted with backBrush, and ForeColor with foreBrush.
    Private Overloads Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal displayValue As String, ByVal BackBrush As Brush, ByVal foreBrush As Brush, ByVal AlignToRight As Boolean)
        ' Every Paint overload shown ends here. The whole cell is filled, then the text is drawn
        ' on one line, moved down by yMargin.
        Dim myRectF As RectangleF = Bounds
        Dim format As StringFormat = New StringFormat()

        If AlignToRight Then
            ' The right-to-left flag is set first, and NoWrap is OR-ed in below, so both flags
            ' stay set.
            format.FormatFlags = StringFormatFlags.DirectionRightToLeft
        End If
        ' Maps the column's HorizontalAlignment to StringAlignment. Under DirectionRightToLeft,
        ' Near and Far swap sides.
        Select Case Alignment
            Case HorizontalAlignment.Left
                format.Alignment = StringAlignment.Near
            Case HorizontalAlignment.Center
                format.Alignment = StringAlignment.Center
            Case HorizontalAlignment.Right
                format.Alignment = StringAlignment.Far
        End Select
        format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap

        ' The fill covers the whole cell, including the strip at the top that the text skips.
        g.FillRectangle(BackBrush, Bounds)
        ' Bounds is a ByVal structure, so this shift does not reach the caller. Example: a cell at
        ' Y 40 with height 18 becomes Y 41 with height 17 when yMargin is 1.
        Bounds.Offset(0, yMargin)
        Bounds.Height = Bounds.Height - yMargin
        ' Taken again because the conversion at the top captured the rectangle before the shift.
        myRectF = Bounds

        g.DrawString(displayValue, Me.DataGridTableStyle.DataGrid.Font, foreBrush, myRectF, format)
        format.Dispose()
    End Sub

#End Region

    Private Structure ColorCellStyle

        Dim BackColor As Color
        Dim ForeColor As Color
        Dim useFishSetting As Boolean

        Dim displayWidth As Integer
        Dim displaytWidth As Integer
        Dim useFishWidth As Boolean

    End Structure

    Private Structure TextCellMetrics

        Dim Text As String
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim useFishSetting As Boolean

        Dim displayWidth As Integer
        Dim displaytWidth As Integer
        Dim useFishWidth As Boolean

    End Structure

#End Region

#Region " Delegates and Events "

    ''' <summary>
    ''' Each delegate matches the arguments of the txtBox event it forwards; the public events above
    ''' are declared with these types.
    ''' </summary>
    Public Delegate Sub ClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub DoubleClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub GotFocusEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub LostFocusEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub VisibleChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ValidatingEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    Public Delegate Sub ValidatedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub InvalidatedEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs)
    Public Delegate Sub MouseWheelEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub MouseUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub MouseDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub MouseMoveEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub KeyUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Delegate Sub KeyDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Delegate Sub KeyPressEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    Public Delegate Sub MouseLeaveEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub MouseEnterEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub MouseHoverEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub LeaveEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub RightToLeftChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub LayoutEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs)
    Public Delegate Sub SizeChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub MoveEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub TextChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub boxEnterEventHandler(ByVal sender As Object, ByVal e As EventArgs)

#End Region


    ''' <summary>
    ''' The box starts hidden, single-line and without a border so that it sits flush inside a cell.
    ''' Edit sets its bounds and shows it later.
    ''' </summary>
    Public Sub New()
        txtBox = New TextEdit()
        txtBox.Multiline = False
        txtBox.BorderStyle = BorderStyle.None
        txtBox.Visible = False
        ' The margins have to be set before the grid measures or paints the column, because
        ' GetPreferredSize, GetMinimumHeight, Paint and Edit all read them.
        xMargin = 2
        yMargin = 1
    End Sub

    ' Shows the text box over the cell, holding the cell's text, and enters the editing state.
    Protected Overloads Overrides Sub Edit(ByVal Source As CurrencyManager, ByVal Rownum As Integer, ByVal Bounds As Rectangle, ByVal [ReadOnly] As Boolean, ByVal InstantText As String, ByVal CellIsVisible As Boolean)
        ' Reads the stored value once. oldValue keeps it for a rollback, and cellText supplies the
        ' text to display.
        oldValue = New TextState(DisplayText(GetColumnValueAtRow(Source, Rownum)))
        cellText = oldValue.Text
        ' Example: a cell at X 100, Y 40, 80 by 18, with margins 2 and 1, gives a box at X 102, Y
        ' 41, 76 by 17.
        txtBox.Bounds = New Rectangle(Bounds.X + xMargin, Bounds.Y + yMargin, Bounds.Width - xMargin * 2, Bounds.Height - yMargin)
        ' A non-Nothing InstantText replaces the stored text as the box's starting content.
        txtBox.Text = CStr(IIf(InstantText Is Nothing, cellText, InstantText))
        ' The box is read-only if the call, the column or the table style says so; Or evaluates
        ' all three.
        txtBox.ReadOnly = [ReadOnly] Or Me.ReadOnly Or DataGridTableStyle.ReadOnly
        ' A cell outside the visible area gets a hidden box and no focus, yet it still enters the
        ' editing state below.
        txtBox.Visible = CellIsVisible
        If CellIsVisible Then
            txtBox.BringToFront()
            txtBox.Focus()
        End If
        ' Set after the text is assigned. When isEditing starts out False, the assignment above is
        ' therefore not reported to the grid through ColumnStartedEditing.
        isEditing = True
    End Sub
End Class

#End Region
