Option Explicit On
Option Infer Off
Imports System.Drawing.Color
Imports System.Drawing.FontStyle
Imports System.Windows.Forms
Imports System.Drawing
Imports Dranelix.RSLabel


Partial Public Class DataGridLabelColumn
    Inherits DataGridColumnStyle
#Region "Implementation"


    Private PaddingX As Integer
    Private PaddingY As Integer
    ''' <summary>
    ''' Color.Empty, the default, means no column colour is set, and painting falls back to the
    ''' table style's colours.
    ''' </summary>
    Private _BackColor As Color
    Private _ForeColor As Color


    ''' <summary>
    ''' Restores label and datagrid to its original state as it was prior to the edit
    ''' </summary>
    ''' <param name="RowNum"></param>
    ''' <remarks>Called whenever an edit on the grid is aborted</remarks>
    Protected Overrides Sub Abort(ByVal RowNum As Integer)

        ' The text is restored before the label is hidden. Hiding hands focus back to the grid
        ' before EndEditing clears the flag and repaints.
        RollbackLabelValue()
        HideEditControl()
        EndEditing()
    End Sub


    ''' <summary>
    ''' DataGridColumnStyle.Commit is overridden to hide the label control and to end
    ''' the edit. The data source is not updated.
    ''' </summary>
    ''' <param name="DataSource">The CurrencyManager which contains the data source to be updated.</param>
    ''' <param name="RowNum">The number of the row to be updated.</param>
    ''' <returns>Always True.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function Commit(ByVal DataSource As CurrencyManager, ByVal RowNum As Integer) _
    As Boolean

        ' The label is hidden even when no edit is in progress. Nothing is written to DataSource,
        ' so only the display changes.
        HideEditControl()
        If Not IsEditing Then Return True

        'The cell is in the process of Editing
        EndEditing()

        Return True
    End Function


    ''' <summary>
    ''' This only hides the label. IsEditing is left as it is, so a later Commit or Abort still ends
    ''' the edit.
    ''' </summary>
    Protected Overrides Sub ConcedeFocus()
        'Focus is conceded to DataGrid
        Label.Visible = False
    End Sub


    ''' <summary>
    ''' Builds the layout settings of the label from the colours and the padding of the column.
    ''' </summary>
    ''' <param name="userName">The name of the current user.</param>
    ''' <returns>The layout settings of the label.</returns>
    ''' <remarks></remarks>
    Private Function GetLayoutInfo(ByVal userName As String) As LayoutInfo
        'Firstly
        Dim info As New LayoutInfo
        info.Extent = CInt((Date.DaysInMonth(Year(Now), Month(Now)) + _factor) * _factor)
        Environment.GetFolderPath(Environment.SpecialFolder.Recent)
        ' Empty colours are copied as they are, so Paint and PaintText can detect them and use the
        ' table style's colours instead.
        info.Background = _BackColor
        info.Foreground = _ForeColor
        info.IsVisible = True
        ' Spacing carries the vertical padding and Margin the horizontal padding.
        info.Spacing = PaddingY
        info.Margin = PaddingX
        info.IsActive = True
        Return info
    End Function


    ''' <summary>
    ''' DataGridColumnStyle.Edit is overriden. Two things are done here. First, calculate
    ''' the bounds of the cell and shift the label to that location. Second, fill
    ''' the label with the text and give it the focus.
    ''' </summary>
    ''' <param name="Source"></param>
    ''' <param name="Rownum">The grid will point to the current row number</param>
    ''' <param name="Bounds">The position of the cell in the form of rectangle</param>
    ''' <param name="ReadOnly">Specifies whether the cell is read only; the column's own ReadOnly setting is used</param>
    ''' <param name="InstantText">Specifies the text, if any, with which to populate the label</param>
    ''' <param name="CellIsVisible">Boolean value specifying whether the cell is to be made visible</param>
    ''' <remarks></remarks>
    Protected Overrides Sub Edit(ByVal Source As CurrencyManager, _
                             ByVal Rownum As Integer, _
                             ByVal Bounds As Rectangle, _
                             ByVal [ReadOnly] As Boolean, _
                             ByVal InstantText As String, _
                             ByVal CellIsVisible As Boolean)

        ' The column's own ReadOnly wins and the parameter is ignored. On a read-only column the
        ' label is not moved or shown, and IsEditing stays False.
        If Me.ReadOnly Then Exit Sub

        With Label
            ' The label is cleared first so that a FormatException below leaves it empty rather
            ' than holding the previous cell's text.
            .Text = String.Empty 'Justincase

            Dim CellBounds As Rectangle = Bounds


            ' This snapshot is what RollbackLabelValue puts back when the edit is aborted.
            EditStartState.Text = .Text

            If CellIsVisible Then 'rather than setting the textbox location, set the custom labels location
                ' Insets the label inside the cell. For a cell at (10, 20) sized 100 x 18, with
                ' PaddingX 2 and PaddingY 1, the label sits at (12, 21) sized 96 x 17.
                Bounds.Offset(PaddingX, PaddingY)
                Bounds.Width -= (PaddingX * 2)
                Bounds.Height -= PaddingY
                .Visible = True

                .Bounds = Bounds

            Else
                .Visible = False
                .Bounds = CellBounds

            End If

            .Bounds = Bounds

            'Then Set the Text
            Try
                .Text = GetText(GetColumnValueAtRow(Source, Rownum))
            Catch ex As FormatException
                'Just an ignorance, do not set the text
            End Try

            ' Holds the value loaded from the data source, before any InstantText replaces it.
            _prev = .Text

            'now set the text to the InstantText, if appropriate
            If InstantText IsNot Nothing Then .Text = InstantText

            ' Follows the grid's right-to-left setting so the label reads the same way as the
            ' painted cells.
            .RightToLeft = DataGridTableStyle.DataGrid.RightToLeft

            'Now focus control
            .Focus()
        End With

        'EditMode to True
        IsEditing = True
    End Sub


    ''' <summary>
    ''' Returns the minimum height of an edit control, based on the current system control size
    ''' </summary>
    ''' <returns>An integer that represents the minimum height needed to display the edit control</returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetMinimumHeight() As Integer
        'Padd the top and bottom
        Return Label.Height + PaddingY
    End Function


    ''' <summary>
    ''' From DataGridColumnStyle, Returns the height and width needed to display the
    ''' entire text of the specified value, while using the specified Graphics to to 
    ''' measure the columns minimum boundaries
    ''' </summary>
    ''' <param name="g">The Graphics to use to measure the value</param>
    ''' <param name="Value">The Value to measure</param>
    ''' <returns>A Size struct used to hold the width and height of the value, in relation to the graphics</returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal Value As Object) As Size
        Dim preferred As Size
        ' Size.Ceiling rounds the measured text up, so 40.2 x 13.6 becomes 41 x 14.
        preferred = System.Drawing.Size.Ceiling(g.MeasureString(GetText(Value), DataGridTableStyle.DataGrid.Font))

        ' Both sides get PaddingX, plus one pixel when grid lines are solid. With PaddingX 2, a
        ' width of 41 becomes 46.
        preferred.Width += (PaddingX * 2) + DataGridTableGridLineWidth
        preferred.Height += PaddingY

        Return preferred
    End Function


    ''' <summary>
    ''' Overloaded call to Paint
    ''' </summary>
    ''' <param name="g">The Graphics object to paint to</param>
    ''' <param name="Bounds">The Rectangle defined for this cell</param>
    ''' <param name="Source">The CurrencyManager for the control</param>
    ''' <param name="RowNum">The row for which to get the text</param>
    ''' <remarks></remarks>
    Protected Overrides Sub Paint(ByVal g As Graphics, _
                              ByVal Bounds As Rectangle, _
                              ByVal Source As CurrencyManager, _
                              ByVal RowNum As Integer)
        ' Text is painted left-to-right by default.
        Paint(g, Bounds, Source, RowNum, False)
    End Sub


    ''' <summary>
    ''' Paints the cell, using the selection colours for the selected row, the
    ''' DataGridTableStyle.AlternatingBackColor for every other row, or the colours
    ''' set on this column.
    ''' </summary>
    ''' <param name="g">The Graphics object to paint to</param>
    ''' <param name="Bounds">The Rectangle defined for this cell</param>
    ''' <param name="Source">The CurrencyManager for the control</param>
    ''' <param name="RowNum">The row for which to get the text</param>
    ''' <param name="AlignToRight"> Boolean specifying the Alignment of the text</param>
    ''' <remarks></remarks>
    Protected Overrides Sub Paint(ByVal g As Graphics, _
                              ByVal Bounds As Rectangle, _
                              ByVal Source As CurrencyManager, _
                              ByVal RowNum As Integer, _
                              ByVal AlignToRight As Boolean)
        ' Text stays Nothing if the conversion throws a FormatException.
        Dim Text As String
        Try
            Text = GetText(GetColumnValueAtRow(Source, RowNum))
        Catch ex As FormatException

        End Try

        ' The label must be a child of a DataGrid for this cast to work; SetDataGridInColumn puts
        ' it there.
        Dim parentGrid As DataGrid = CType(Label.Parent, DataGrid)

        Dim Alternate As Boolean = False
        Try
            ' True for odd rows. For row 3, 1.5 - CInt(1.5) is -0.5; for row 4, 2 - 2 is 0.
            Alternate = Not (RowNum / 2 - CInt(RowNum / 2) = 0)
        Catch ex As Exception

        End Try

        'BackBrush Color, Selected When
        Dim backBrush As Brush = New SolidBrush( _
        CType(IIf((Source.Position = RowNum) And parentGrid.IsSelected(RowNum), _
                 DataGridTableStyle.SelectionBackColor, _
                 IIf(GetLayoutInfo(SystemInformation.UserName).Background.Equals(Color.Empty), _
                     IIf(Alternate, _
                         DataGridTableStyle.AlternatingBackColor, _
                         DataGridTableStyle.BackColor), _
                     GetLayoutInfo(SystemInformation.UserName).Background)), Color))

        'ForeColor Brush
        Dim ForeBrush As Brush = New SolidBrush(CType( _
            IIf((Source.Position = RowNum) And parentGrid.IsSelected(RowNum), _
                 DataGridTableStyle.SelectionForeColor, _
                 IIf(GetLayoutInfo(SystemInformation.UserName).Foreground.Equals(Color.Empty), _
                     DataGridTableStyle.ForeColor, _
                     GetLayoutInfo(SystemInformation.UserName).Foreground)), Color))

        PaintText(g, Bounds, Text, backBrush, ForeBrush, AlignToRight)
        backBrush.Dispose()
        ForeBrush.Dispose()
    End Sub

    ''' <summary>
    ''' This is the method that is called to paint an object to a 
    ''' specific location with the given brushes.
    ''' </summary>
    ''' <param name="g">The Graphics object to paint to</param>
    ''' <param name="Bounds">The Rectangle defined for this cell</param>
    ''' <param name="Source">The CurrencyManager for the control</param>
    ''' <param name="RowNum">The row for which the text is got</param>
    ''' <param name="BackBrush">Specifies the color of the background to use</param>
    ''' <param name="ForeBrush">Specifies the color of the foreground to use</param>
    ''' <param name="AlignToRight"> Boolean specifying the Alignment of the text</param>
    ''' <remarks></remarks>
    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, _
         ByVal Bounds As Rectangle, _
         ByVal Source As CurrencyManager, _
         ByVal RowNum As Integer, _
         ByVal BackBrush As Brush, _
         ByVal ForeBrush As Brush, _
         ByVal AlignToRight As Boolean)

        'First attempt to convert the string
        Dim Text As String
        Try
            ' The text comes from the data source; only the colours come from the caller's
            ' brushes.
            Text = GetText(GetColumnValueAtRow(Source, RowNum))
        Catch ex As FormatException
            'Just an ignorance, do not set or change the text
        End Try


        PaintText(g, Bounds, Text, BackBrush, ForeBrush, AlignToRight)
    End Sub

    ''' <summary>
    ''' DataGridColumnStyle.SetDataGridInColumn is overridden to add and/or remove the 
    ''' label control from the DataGrid. This is necessary since the DataGrid won't
    ''' allow RSLabels to be put onto the Grid by default
    ''' </summary>
    ''' <param name="Value">The DataGrid to add the Label to</param>
    ''' <remarks></remarks>
    Protected Overrides Sub SetDataGridInColumn(ByVal Value As DataGrid)


        ' The base is updated first. The label then moves from any previous grid to the new one;
        ' with Nothing it is only removed.
        MyBase.SetDataGridInColumn(Value)

        If Label.Parent IsNot Value AndAlso Label.Parent IsNot Nothing Then
            Label.Parent.Controls.Remove(Label)
        End If

        If Value IsNot Nothing Then Value.Controls.Add(Label)
    End Sub


    ''' <summary>
    ''' UpdateUI is overridden to set the text of the label control
    ''' to the text of the column's value, or to the InstantText if there is one.
    ''' </summary>
    ''' <param name="Source"></param>
    ''' <param name="RowNum"></param>
    ''' <param name="InstantText"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub UpdateUI(ByVal Source As CurrencyManager, _
                                ByVal RowNum As Integer, ByVal InstantText As String)

        'Set the Text To what Used To Be
        Try
            ' On a FormatException the label keeps its current text.
            Label.Text = GetText(GetColumnValueAtRow(Source, RowNum))
        Catch ex As FormatException
            'Just an ignorance, do not set the text
        End Try

        If InstantText IsNot Nothing Then Label.Text = InstantText
    End Sub

#End Region


    ''' <summary>
    ''' The label is made hidden; the padding insets it within the cell.
    ''' </summary>
    Public Sub New()
        Label = New RSLabel
        Label.Visible = False
        PaddingX = 2
        PaddingY = 1
    End Sub

    Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal Value As Object) As Integer
        Return GetPreferredSize(g, Value).Height
    End Function
End Class
