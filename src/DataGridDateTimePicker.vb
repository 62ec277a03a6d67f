Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports System.Drawing



''' <summary>
''' Grid column style that hosts an RSDateTimePicker for editing dates. The picker must be assigned
''' before the column joins a grid, because SetDataGridInColumn and the painting code use it without
''' a Nothing check.
''' </summary>
Public Class DataGridDateTimePicker
	Inherits DataGridColumnStyle


#Region " Hosting on the DataGrid "
	' The hosting is done here
	' We indicate to the base class what control to host on the grid
	Public WithEvents picker As RSDateTimePicker
#End Region


#Region " Methods needed from the base class "

    ''' <summary>
    ''' These are raised from the picker's handlers below, with the column as sender rather than the
    ''' picker. pickerEnter corresponds to picker.Enter.
    ''' </summary>
    Public Event MouseHover(ByVal sender As Object, ByVal e As EventArgs)
    Public Event LostFocus(ByVal sender As Object, ByVal e As EventArgs)
    Public Event MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event pickerEnter(ByVal sender As Object, ByVal e As EventArgs)
    Public Event MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Leave(ByVal sender As Object, ByVal e As EventArgs)
    Public Event MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Click(ByVal sender As Object, ByVal e As EventArgs)
    Public Event DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
    Public Event GotFocus(ByVal sender As Object, ByVal e As EventArgs)
    Public Event MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

    ''' <summary>
    ''' Left at its default (Color.Empty), rows use the table style's back colour, alternating by
    ''' row. Once set, this colour replaces both the plain and the alternating colour on every
    ''' unselected row.
    ''' </summary>
    Public Property BackColor() As Color
        Get

            Return _BackColor
        End Get
        Set(ByVal value As Color)

            _BackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Left at Color.Empty, unselected rows use the table style's fore colour. Selected rows ignore
    ''' this value.
    ''' </summary>
    Public Property ForeColor() As Color
        Get

            Return _ForeColor
        End Get
        Set(ByVal value As Color)

            _ForeColor = value
        End Set
    End Property


	' Forces the control to relinquish focus, discarding
	' the pending value change
    Protected Overrides Sub Abort(ByVal RowNum As Integer)

        ' The text is restored before the picker is hidden, so the hidden picker holds the stored
        ' cell text and not the discarded edit.
        Me.RollbackValue()
        Me.ConcedeControlFocus()

        Me.HideEditBox()

    End Sub 'Abort

	' Confirms a change of value when the control is being edited;
	' the minimum date of the picker is stored as a null value
    Protected Overrides Function Commit(ByVal DataSource As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Boolean

        ' Focus is conceded even when nothing is being edited, so the picker is hidden on every
        ' commit.
        Me.ConcedeControlFocus()


        ' After HideEditBox has cleared _IsEditing, later commits report success without writing
        ' to the row.
        If Not (_IsEditing) Then
            Return True
        End If

        Try
            Dim NewValue As Object
            NewValue = picker.Value
            ' The picker's MinDate means "no date". A right-click sets it (see _picker_MouseDown),
            ' and it reaches the record as DBNull.
            If NewValue = picker.MinDate Then NewValue = Convert.DBNull

            Me.SetColumnValueAtRow(DataSource, RowNum, NewValue)
        Catch ex As Exception
            ' On a failed write HideEditBox is skipped, so _IsEditing stays set and the picker
            ' shows the stored text again.
            Me.RollbackValue()
            Return False
        End Try

        Me.HideEditBox()


        Return True
    End Function 'Commit

    ''' <summary>
    ''' Only hides the picker. It neither writes the value nor clears _IsEditing.
    ''' </summary>
    Protected Overrides Sub ConcedeFocus()


        picker.Visible = False
    End Sub


    ' Assists in spanning the GridLine
    Private ReadOnly Property DataGridTableGridLineWidth() As Integer
        Get

            ' A solid grid line takes one pixel of the column width. Other line styles take none.
            If DataGridTableStyle.GridLineStyle = DataGridLineStyle.Solid Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property


    ' Supplies the minimum rect used for editing; must calculate the height
    Protected Overrides Function GetMinimumHeight() As Integer


        ' Height of control + margin
        Return picker.Height + _MarginY

    End Function 'GetMinimumHeight

    ' Supplies the desired height of a cell
    Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, _
                                                    ByVal Value As Object) As Integer


        Dim pos As Integer = 0
        Dim lines As Integer = 0

        Dim cellState As New TextState(GetCellText(Value))

        cellState.BackColor = picker.BackColor
        cellState.ForeColor = picker.ForeColor
        cellState.IsTemplate = True
        cellState.Width = picker.Width
        cellState.Height = picker.Height
        cellState.UseExtColumns = True

        ' Count the lines of the cell text; a separator that reads Nothing leaves one line
        While pos <> -1
            lines += 1
            If Localization.RangeSweep.DataCellSignifier Is Nothing OrElse pos + 1 >= cellState.Text.Length Then Exit While
            pos = cellState.Text.IndexOf(Localization.RangeSweep.DataCellSignifier, pos + 1)
        End While
        Return lines * cellState.Height + _MarginY
    End Function 'GetPreferredHeight


    ' Supplies the desired size of the column, must calculate the thickness
    Protected Overrides Function GetPreferredSize(ByVal g As Graphics, _
                                                  ByVal Value As Object) As Size

        ' Measure the text in the font of the grid
        Dim preferredSize As Size = Size.Ceiling(g.MeasureString(GetCellText(Value), Me.DataGridTableStyle.DataGrid.Font))

        ' For example, text measuring 60 px with _MarginX 2 and a solid grid line gives 60 +
        ' 2*2 + 1 = 65 px.
        preferredSize.Width += _MarginX * 2 + Me.DataGridTableGridLineWidth
        preferredSize.Height += _MarginY

        Return preferredSize
    End Function 'GetPreferredSize


    ' Stream-line wrapper for Paint
    Protected Overrides Sub Paint(ByVal g As Graphics, _
                                  ByVal Bounds As System.Drawing.Rectangle, _
                                  ByVal Source As System.Windows.Forms.CurrencyManager, _
                                  ByVal RowNum As Integer)

        ' Painting without the right-to-left flag.
        Paint(g, Bounds, Source, RowNum, False)

    End Sub

    ' Stream-line wrapper for Paint; optional Right-align
    Protected Overrides Sub Paint(ByVal g As Graphics, _
                                  ByVal Bounds As System.Drawing.Rectangle, _
                                  ByVal Source As System.Windows.Forms.CurrencyManager, _
                                  ByVal RowNum As Integer, _
                                  ByVal AlignToRight As Boolean)

        ' Retrieve the desired message
        Dim Message As String
        Try
            Message = GetCellText(GetColumnValueAtRow(Source, RowNum))
            ' Text that is no date (empty, NullText) is drawn as is. Otherwise the stored value is
            ' parsed as a date and shown in the picker's CustomFormat.
            If IsDate(Message) Then Message = Format(CDate(Message), picker.CustomFormat)
        Catch ex As FormatException

        End Try

        ' SetDataGridInColumn adds the picker to the hosting grid, so its parent is that grid.
        Dim mygrid As DataGrid = picker.Parent
        Dim IsAlternating As Boolean = False
        Try
            ' RowNum / 2 is floating-point division. Row 5 gives 2.5 - CInt(2.5) = 2.5 - 2 = 0.5,
            ' so it is alternating. Row 7 gives 3.5 - 4 = -0.5, also non-zero. Even rows give 0.
            ' So odd rows count as alternating.
            IsAlternating = (RowNum / 2) - CInt(RowNum / 2) <> 0
        Catch
        End Try

        ' Handle Selection
        Dim BackBrush As Brush = New SolidBrush(IIf(Source.Position = RowNum And mygrid.IsSelected(RowNum), DataGridTableStyle.SelectionBackColor, IIf((GetColumnColors(SystemInformation.UserName).BackColor.Equals(Color.Empty)), IIf(IsAlternating, DataGridTableStyle.AlternatingBackColor, DataGridTableStyle.BackColor), GetColumnColors(SystemInformation.UserName).BackColor)))
        Dim ForeBrush As Brush = New SolidBrush(IIf(Source.Position = RowNum And mygrid.IsSelected(RowNum), DataGridTableStyle.SelectionForeColor, IIf((GetColumnColors(SystemInformation.UserName).ForeColor.Equals(Color.Empty)), DataGridTableStyle.ForeColor, GetColumnColors(SystemInformation.UserName).ForeColor)))

        ' Do the actual painting
        Paint(g, Bounds, Message, BackBrush, ForeBrush, AlignToRight)
        BackBrush.Dispose()
        ForeBrush.Dispose()
    End Sub


    ' Actual paint method
    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, _
                        ByVal Bounds As System.Drawing.Rectangle, _
                        ByVal Source As System.Windows.Forms.CurrencyManager, _
                        ByVal RowNum As Integer, _
                        ByVal BackBrush As Brush, _
                        ByVal ForeBrush As Brush, _
                        ByVal AlignToRight As Boolean)


        Dim Message As String

        ' Retrieve the desired message
        Try
            ' Text that is no date (empty, NullText) is drawn as is, without date formatting.
            Message = GetCellText(GetColumnValueAtRow(Source, RowNum))
            If IsDate(Message) Then Message = Format(CDate(Message), picker.CustomFormat)
        Catch e As FormatException
        End Try


        Paint(g, Bounds, Message, BackBrush, ForeBrush, AlignToRight)
    End Sub


    ' Responsible for host-specific form-tweaks, will be called when the column is
    ' added to the ColumnStyles collection
    Protected Overrides Sub SetDataGridInColumn(ByVal Value As System.Windows.Forms.DataGrid)


        ' The base class must see the new grid before the picker is moved to it.
        MyBase.SetDataGridInColumn(Value)


        ' The picker is removed from its old grid only when it moves to a different one. A Nothing
        ' grid leaves it detached.
        If picker.Parent IsNot Value Then

            If Not picker.Parent Is Nothing Then picker.Parent.Controls.Remove(picker)

        End If

        If Not Value Is Nothing Then Value.Controls.Add(picker)

    End Sub

	' Wrapper for UpdateUI
    Protected Overrides Sub UpdateUI(ByVal Source As System.Windows.Forms.CurrencyManager, _
                                     ByVal RowNum As Integer, _
                                     ByVal InstantText As String)

        Try
            ' A value that cannot be turned into picker text is ignored, and the picker keeps its
            ' previous text.
            picker.Text = GetCellText(GetColumnValueAtRow(Source, RowNum))
        Catch e As FormatException
        End Try

        ' Text the user is typing takes precedence over the stored value.
        If Not InstantText Is Nothing Then
            picker.Text = InstantText
        End If
    End Sub

#End Region

#Region " Utility Functions "

	' Hides the EditBox and stops the underlying DataGrid from painting it
    Private Sub HideEditBox()
        ' Clearing this makes later Commit calls return without writing. Invalidate repaints the
        ' cell without the edit state.
        _IsEditing = False

        Me.Invalidate()
    End Sub


	' Converts an object to a String properly
    Private Function GetCellText(ByVal RefObject As Object) As String
        ' DBNull shows as the column's NullText, and Nothing shows as an empty string.
        If RefObject Is System.DBNull.Value Then
            Return NullText
        ElseIf (Not RefObject Is Nothing) Then
            Return RefObject.ToString()
        End If
        Return String.Empty
    End Function 'GetCellText


	' Handles any specialized show/hide behavior of the 'Private' Control(s)
    Private Sub ConcedeControlFocus()

        ' The grid takes focus before the picker is hidden. Otherwise hiding a focused control
        ' would pass focus to the next control on the form.
        If picker.Focused Then DataGridTableStyle.DataGrid.Focus()

        picker.Visible = False
    End Sub


	' Restores the date of the cell style on the picker (text that is no date leaves it)
    Private Sub RollbackValue()
        If IsDate(_EditStartState.Text) Then Me.picker.Value = CDate(_EditStartState.Text)
    End Sub


#End Region

#Region " Private Members "

	' Freestanding functions that can be used to paint
    Private Overloads Sub Paint(ByVal g As Graphics, _
                      ByVal bounds As System.Drawing.Rectangle, _
                      ByVal Value As String, _
                      ByVal AlignToRight As Boolean)

        ' Uses only the table style's colours, with no selection or alternating-row handling.
        Using BackBrush As New SolidBrush(DataGridTableStyle.BackColor), ForeBrush As New SolidBrush(DataGridTableStyle.ForeColor)
            Paint(g, bounds, Value, BackBrush, ForeBrush, AlignToRight)
        End Using

    End Sub


    Private Overloads Sub Paint(ByVal g As Graphics, _
                      ByVal bounds As System.Drawing.Rectangle, _
                      ByVal Value As String, _
                      ByVal BackBrush As Brush, _
                      ByVal ForeBrush As Brush, _
                      ByVal AlignToRight As Boolean)

        Dim rectfloat As RectangleF
        Dim rectint As Rectangle
        Dim format As StringFormat


        ' Set up the format
        rectint = bounds
        rectfloat = rectint
        format = New StringFormat()

        ' Flags
        If AlignToRight Then format.FormatFlags = StringFormatFlags.DirectionRightToLeft

        ' Column alignment maps onto the string format: Left to Near, Right to Far, Center to
        ' Center. Other values keep the default Near.
        Select Case Me.Alignment
            Case HorizontalAlignment.Left
                format.Alignment = StringAlignment.Near
            Case HorizontalAlignment.Right
                format.Alignment = StringAlignment.Far
            Case HorizontalAlignment.Center
                format.Alignment = StringAlignment.Center
        End Select

        format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap


        ' Draw the Background

        g.FillRectangle(BackBrush, rectint)

        ' Readjust the Size to accommodate the Margins
        rectint.Offset(0, _MarginY)
        rectint.Height -= _MarginY
        rectfloat = rectint


        ' Draw the Foreground
        g.DrawString(Value, Me.DataGridTableStyle.DataGrid.Font, ForeBrush, rectfloat, format)


        ' Only the StringFormat created here is disposed.
        format.Dispose()
    End Sub


    Private Sub _picker_MouseDown(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.MouseEventArgs) Handles picker.MouseDown
        ' Listeners see the press before a right-click clears the date.
        RaiseEvent MouseDown(Me, e)

        Try
            If e.Button = MouseButtons.Right Then
                ' A right-click clears the date by setting MinDate, which Commit stores as DBNull.
                ' Any error from the picker is ignored.
                picker.Value = picker.MinDate
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub _picker_ValueChanged(ByVal sender As Object, _
                                   ByVal e As EventArgs) Handles picker.ValueChanged

        ' Forwarded before the height change below, so listeners see the picker at its previous
        ' size.
        RaiseEvent ValueChanged(Me, e)
        If picker.Visible And picker.Enabled Then
            _IsEditing = True
            ColumnStartedEditing(picker)
        End If

        Try
            ' A cleared picker collapses to zero height.
            If picker.Value = picker.MinDate Then
                picker.Height = 0
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub _picker_Click(ByVal sender As Object, _
                              ByVal e As EventArgs) Handles picker.Click

        RaiseEvent Click(Me, e)

    End Sub

    Private Sub _picker_DoubleClick(ByVal sender As Object, _
                                    ByVal e As EventArgs) Handles picker.DoubleClick

        RaiseEvent DoubleClick(Me, e)

    End Sub

    Private Sub _picker_Enter(ByVal sender As Object, _
                              ByVal e As EventArgs) Handles picker.Enter

        RaiseEvent pickerEnter(Me, e)

    End Sub

    Private Sub _picker_GotFocus(ByVal sender As Object, _
                                 ByVal e As EventArgs) Handles picker.GotFocus

        RaiseEvent GotFocus(Me, e)

    End Sub


    Private Sub _picker_Leave(ByVal sender As Object, _
                              ByVal e As EventArgs) Handles picker.Leave

        RaiseEvent Leave(Me, e)

    End Sub

    Private Sub _picker_LostFocus(ByVal sender As Object, _
                                  ByVal e As EventArgs) Handles picker.LostFocus

        RaiseEvent LostFocus(Me, e)

    End Sub

    Private Sub _picker_MouseEnter(ByVal sender As Object, _
                                   ByVal e As EventArgs) Handles picker.MouseEnter

        RaiseEvent MouseEnter(Me, e)

    End Sub

    Private Sub _picker_MouseHover(ByVal sender As Object, _
                                   ByVal e As EventArgs) Handles picker.MouseHover

        RaiseEvent MouseHover(Me, e)

    End Sub


    Private Sub _picker_MouseLeave(ByVal sender As Object, _
                                   ByVal e As EventArgs) Handles picker.MouseLeave

        RaiseEvent MouseLeave(Me, e)

    End Sub

    Private Sub _picker_MouseMove(ByVal sender As Object, _
                                  ByVal e As MouseEventArgs) Handles picker.MouseMove

        RaiseEvent MouseMove(Me, e)

    End Sub

    Private Sub _picker_MouseUp(ByVal sender As Object, _
                                ByVal e As MouseEventArgs) Handles picker.MouseUp

        RaiseEvent MouseUp(Me, e)

    End Sub

    Private Sub _picker_MouseWheel(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.MouseEventArgs) Handles picker.MouseWheel

        RaiseEvent MouseWheel(Me, e)

    End Sub
#End Region


#Region " Private Declarations "
    Private _BackColor As Color
    Private _ForeColor As Color
    Private _CustomOptions As DoubleCellStyle
    Private _ButtonOptions As PickerBoundsStyle
    Private _MapValueOptions As ColumnColors


    ' Format-related
    Private _MarginX As Integer
    ''' <summary>
    ''' Vertical space added around the picker and text when working out row and cell heights.
    ''' </summary>
    Private _MarginY As Integer

	' Populate String 
	Private _PopulatorString As TextState
	' Cell style whose text is restored on rollback
	Private _EditStartState As TextState

	' IsEditing tells us if our object is currently on the DataGrid
	Private _IsEditing As Boolean

	Private _NullText As String
	Private _CustomFormat As String
	Private _Path As String
	Private _ConnectionString As String
	Private _TemplateName As String
	Private _DisplayMember As String
	Private _ValueMember As String


	''' <summary>
	''' Scales the value computed in GetColumnColors. At 0 that value is always 0.
	''' </summary>
	Private _MonthFactor As Double
#End Region

	' Builds a text cell style with the default colours
    Private Function GetNewCalendarBox(ByVal String1 As String) As TextState

        Dim state As New TextState(String1)

        state.Text = Environment.GetFolderPath(Environment.SpecialFolder.Recent)
        state.BackColor = Color.Lavender
        state.ForeColor = Color.DarkBlue
        state.IsTemplate = True

        state.Width = _MarginY
        state.Height = _MarginX

        state.UseExtColumns = True

        Return state

    End Function

    ' Used to get a MapValue cell style
    Private Function GetColumnColors(ByVal userName As String) As ColumnColors

        ' As a structure, colors starts with every field at its default, including Empty colours.
        Dim colors As ColumnColors

        ' For example, a 30-day month with _MonthFactor 0.5 gives CInt((30 + 0.5) * 0.5) =
        ' CInt(15.25) = 15.
        colors.Value = CInt((DateTime.DaysInMonth(Year(Now), Month(Now)) + _MonthFactor) * _MonthFactor)

        Environment.GetFolderPath(Environment.SpecialFolder.Recent)
        ' These colours decide whether Paint uses the column's own colours or the table style's.
        ' Empty means the table style's.
        colors.BackColor = Me._BackColor
        colors.ForeColor = Me._ForeColor
        colors.IsTemplate = True

        colors.Width = _MarginY
        colors.Height = _MarginX

        colors.UseExtColumns = True

        Return colors

    End Function

    Private Function GetNewButtonBox(ByVal gridCell As DataGridCell) As PickerBoundsStyle

        Dim state As PickerBoundsStyle

        state.BackColor = picker.BackColor
        state.ForeColor = picker.ForeColor
        state.IsTemplate = True

        state.Width = picker.Width
        state.Height = picker.Height

        state.UseExtColumns = True

        Return state

    End Function


#Region " Cell Styles "
    ''' <summary>
    ''' The cell styles are structures, so each assignment copies them, and changes to a copy do not
    ''' reach the original.
    ''' </summary>
    Private Structure ColumnColors
        Public Value As Integer
        Public BackColor As Color
        Public ForeColor As Color
        Public IsTemplate As Boolean
        Public Width As Integer
        Public Height As Integer
        Public UseExtColumns As Boolean

        Public Sub New(ByVal initialValue As Integer)
            Value = initialValue
        End Sub
    End Structure

    Private Structure TextState
        Public Text As String
        Public BackColor As Color
        Public ForeColor As Color
        Public IsTemplate As Boolean
        Public Width As Integer
        Public Height As Integer
        Public UseExtColumns As Boolean

        Public Sub New(ByVal initialText As String)
            Text = initialText
        End Sub
    End Structure

    Private Structure TableCellStyle
        Public Table As System.Data.DataTable
        Public BackColor As Color
        Public ForeColor As Color
        Public IsTemplate As Boolean
        Public Width As Integer
        Public Height As Integer
        Public UseExtColumns As Boolean

        Public Sub New(ByVal String1 As String)
        End Sub
    End Structure

    Private Structure DoubleCellStyle
        Public Value As Double
        Public BackColor As Color
        Public ForeColor As Color
        Public IsTemplate As Boolean
        Public Width As Integer
        Public Height As Integer
        Public UseExtColumns As Boolean

        Public Sub New(ByVal initialValue As Double)
            Value = initialValue
        End Sub
    End Structure

    Private Structure PickerPaintState
        Public BackColor As Color
        Public ForeColor As Color
        Public IsTemplate As Boolean
        Public Width As Integer
        Public Height As Integer
        Public UseExtColumns As Boolean
    End Structure

    Private Structure PickerBoundsStyle
        Public BackColor As Color
        Public ForeColor As Color
        Public IsTemplate As Boolean
        Public Width As Integer
        Public Height As Integer
        Public UseExtColumns As Boolean
    End Structure
#End Region



    ''' <summary>
    ''' A column made without a picker gets a hidden one that shows dates in its CustomFormat.
    ''' </summary>
    Public Sub New()
        picker = New RSDateTimePicker
        picker.Visible = False
        picker.Format = DateTimePickerFormat.Custom
        _MarginX = 2
        _MarginY = 1
    End Sub

    ' Shows the picker over the cell holding the cell's date; a change of the picker starts the edit
    Protected Overloads Overrides Sub Edit(ByVal Source As CurrencyManager, ByVal Rownum As Integer, ByVal Bounds As Rectangle, ByVal [ReadOnly] As Boolean, ByVal InstantText As String, ByVal CellIsVisible As Boolean)
        Dim Value As Object = GetColumnValueAtRow(Source, Rownum)
        _EditStartState = New TextState(GetCellText(Value))
        If IsDate(Value) Then picker.Value = CDate(Value)
        If IsDate(InstantText) Then picker.Value = CDate(InstantText)
        picker.Bounds = New Rectangle(Bounds.X + _MarginX, Bounds.Y + _MarginY, Bounds.Width - _MarginX * 2, Bounds.Height - _MarginY)
        picker.Enabled = Not ([ReadOnly] Or Me.ReadOnly Or DataGridTableStyle.ReadOnly)
        _IsEditing = False
        picker.Visible = CellIsVisible
        If CellIsVisible Then
            picker.BringToFront()
            picker.Focus()
        End If
    End Sub
End Class
