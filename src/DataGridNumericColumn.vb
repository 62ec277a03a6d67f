''' <summary>
''' Grid column style for whole numbers: its cells are edited in a NumericBox, whose NumericTextBox
''' keeps the value within MinValue and MaxValue (0 turns a limit off).
''' </summary>
Public Class DataGridNumericColumn
    Inherits DataGridTextBoxColumn

    ''' <summary>
    ''' Edit positions and shows this box over the cell, and SetDataGridInColumn adds it to the
    ''' grid's controls.
    ''' </summary>
    Public numBox As NumericBox
    ''' <summary>
    ''' The cell's text when the edit began, or an empty string for DBNull. A refused Commit and
    ''' Abort both put it back.
    ''' </summary>
    Private oldValue As String
    ''' <summary>
    ''' Edit sets this and Commit and Abort clear it. The TextChanged handler and Commit act only
    ''' while it is True.
    ''' </summary>
    Private isEditing As Boolean

    Public Sub New(ByVal IntegerOnly As Boolean, ByVal PositiveOnly As Boolean, ByVal DelimiterChar As String, ByVal MinValue As Double, ByVal MaxValue As Double, ByVal MaxLength As Integer, ByVal DecimalLength As Integer)
        numBox = New NumericBox
        numBox.Visible = False
        With numBox.Editor
            .IntegerOnly = IntegerOnly
            .PositiveOnly = PositiveOnly
            ' A missing delimiter falls back to "." and a MaxLength of zero or less becomes 32767.
            .DelimiterChar = IIf(DelimiterChar Is Nothing, ".", DelimiterChar)
            .MinValue = MinValue
            .MaxValue = MaxValue
            .MaxLength = IIf(MaxLength > 0, MaxLength, 32767)
            .DecimalLength = DecimalLength
        End With
        AddHandler numBox.Editor.TextChanged, AddressOf numBox_TextChanged
    End Sub

    ' Typing tells the grid that the cell changed, so a row added in the grid is kept.
    Private Sub numBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The focus test skips text that Edit itself loads while the box does not yet have focus.
        If isEditing And numBox.ContainsFocus Then ColumnStartedEditing(numBox)
    End Sub

    Protected Overloads Overrides Sub Edit(ByVal Source As CurrencyManager, ByVal Rownum As Integer, ByVal Bounds As Rectangle, ByVal [ReadOnly] As Boolean, ByVal InstantText As String, ByVal CellIsVisible As Boolean)
        Dim v As Object = GetColumnValueAtRow(Source, Rownum)
        oldValue = IIf(v Is DBNull.Value, "", v.ToString)
        ' Insets the box two pixels on each side. A cell at (10, 20) sized 100 x 18 gives (12, 22)
        ' sized 96 x 14.
        numBox.Bounds = New Rectangle(Bounds.X + 2, Bounds.Y + 2, Bounds.Width - 4, Bounds.Height - 4)
        numBox.Editor.Text = IIf(InstantText Is Nothing, oldValue, InstantText)
        numBox.Editor.ReadOnly = [ReadOnly]
        numBox.Visible = CellIsVisible
        numBox.BringToFront()
        If CellIsVisible Then numBox.Editor.Focus()
        isEditing = True
    End Sub

    Protected Overrides Function Commit(ByVal DataSource As CurrencyManager, ByVal RowNum As Integer) As Boolean
        numBox.Visible = False
        If Not isEditing Then Return True
        isEditing = False
        Dim s As String = numBox.Editor.Text.Trim
        Try
            If s = String.Empty Then
                ' Blank text is stored as a database null.
                SetColumnValueAtRow(DataSource, RowNum, Convert.DBNull)
            Else
                ' Only whole numbers within the editor's limits (and of its sign) are written;
                ' other text is refused and the cell keeps its value.
                Dim d As Double = IIf(IsNumeric(s), Val(s), 0.5)
                ' With IntegerOnly, MinValue 1 and MaxValue 10, "12" fails the upper limit and
                ' "3.5" fails the Floor test. The True return lets the grid move on without
                ' writing anything.
                If (Not IsNumeric(s)) Or (numBox.Editor.IntegerOnly And d <> Math.Floor(d)) Or (numBox.Editor.PositiveOnly And d < 0) _
                    Or (numBox.Editor.MinValue <> 0 And d < numBox.Editor.MinValue) _
                    Or (numBox.Editor.MaxValue <> 0 And d > numBox.Editor.MaxValue) Then
                    numBox.Editor.Text = oldValue
                    Return True
                End If
                SetColumnValueAtRow(DataSource, RowNum, d)
            End If
        Catch ex As Exception
            ' The edit has already been cleared and the box hidden, so a failed write only reports
            ' False.
            Return False
        End Try
        Invalidate()
        Return True
    End Function

    Protected Overrides Sub Abort(ByVal RowNum As Integer)
        numBox.Editor.Text = oldValue
        numBox.Visible = False
        isEditing = False
        Invalidate()
    End Sub

    Protected Overrides Sub ConcedeFocus()
        ' Only hides the box and leaves isEditing set, so a later Commit or Abort still ends the
        ' edit.
        numBox.Visible = False
    End Sub

    Protected Overrides Sub SetDataGridInColumn(ByVal Value As DataGrid)
        MyBase.SetDataGridInColumn(Value)
        If numBox.Parent IsNot Value AndAlso numBox.Parent IsNot Nothing Then
            numBox.Parent.Controls.Remove(numBox)
        End If
        If Value IsNot Nothing Then
            Value.Controls.Add(numBox)
        End If
    End Sub
End Class
