Option Explicit On
Option Infer Off
Imports System.Drawing.Color
Imports System.Drawing.FontStyle
Imports System.Windows.Forms
Imports System.Drawing
Imports Dranelix.RSLabel

Partial Public Class DataGridLabelColumn

#Region "Internal Properties"

    ''' <summary>
    ''' DataGridColumnStyle.DataGridTableGridLineWidth - this property returns
    ''' the width of the DataGridTable's gridlines in pixels
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property DataGridTableGridLineWidth() As Integer
        Get
            ' A solid grid line takes one pixel of cell width; any other style takes none.
            If DataGridTableStyle.GridLineStyle = DataGridLineStyle.Solid Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property


#End Region

#Region "Internal Methods"

    ''' <summary>
    '''  Ends the edit and repaints the column
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EndEditing()
        ' Invalidate repaints the column, so the painted cell shows again where the label was.
        IsEditing = False
        Invalidate()
    End Sub


    ''' <summary>
    ''' Returns the text associated with a value for display.
    ''' </summary>
    ''' <param name="Value">The value for which the associated text is requested.</param>
    ''' <returns>A String representing the value. If the value is DBNull.Value, then the specified NullText is returned.
    ''' If the value is Nothing, then String.Empty is returned.</returns>
    Private Function GetText(ByVal Value As Object) As String

        ' DBNull is checked first, so database nulls show NullText while Nothing shows an empty
        ' string.
        If Value Is DBNull.Value Then Return NullText
        If Value IsNot Nothing Then Return Value.ToString()

        Return String.Empty
    End Function

    ''' <summary>
    ''' Hide the underlying control, handing the focus back to the grid if the label has it
    ''' </summary>
    Private Sub HideEditControl()

        ' Focus goes back to the grid before hiding, so it does not stay on a hidden control.
        If Label.Focused Then DataGridTableStyle.DataGrid.Focus()

        Label.Visible = False

    End Sub

    ''' <summary>
    ''' Restores the text that the label had when the edit began
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RollbackLabelValue()
        ' Puts back the text captured in Edit before the cell value was loaded.
        Label.Text = EditStartState.Text
    End Sub

    ''' <summary>
    '''  Paints the text with the column's colours, or the table style's if none are set
    ''' </summary>
    ''' <param name="g"></param>
    ''' <param name="Bounds"></param>
    ''' <param name="Text"></param>
    ''' <param name="AlignedRight"></param>
    ''' <remarks></remarks>
    Private Sub PaintText(ByVal g As Graphics, _
                      ByVal Bounds As Rectangle, _
                      ByVal Text As String, _
                      ByVal AlignedRight As Boolean)

        ' This overload uses no selection or alternating colours. It uses only the column colour,
        ' or the table style's colour when that is Color.Empty.
        Dim backBrush As Brush = New SolidBrush( _
        CType(IIf(GetLayoutInfo(SystemInformation.UserName).Background.Equals(Color.Empty), _
                  DataGridTableStyle.BackColor, _
                  GetLayoutInfo(SystemInformation.UserName).Background), Color))

        Dim ForeBrush As Brush = New SolidBrush( _
        CType(IIf(GetLayoutInfo(SystemInformation.UserName).Foreground.Equals(Color.Empty), _
                  DataGridTableStyle.ForeColor, _
                  GetLayoutInfo(SystemInformation.UserName).Foreground), Color))

        PaintText(g, Bounds, Text, backBrush, ForeBrush, AlignedRight)
        backBrush.Dispose()
        ForeBrush.Dispose()
    End Sub


    ''' <summary>
    ''' Fills the cell and draws the text with the given brushes
    ''' </summary>
    ''' <param name="g"></param>
    ''' <param name="Bounds"></param>
    ''' <param name="Text"></param>
    ''' <param name="BackBrush"></param>
    ''' <param name="ForeBrush"></param>
    ''' <param name="AlignRight"></param>
    ''' <remarks></remarks>
    Private Sub PaintText(ByVal g As Graphics, _
                      ByVal Bounds As Rectangle, _
                      ByVal Text As String, _
                      ByVal BackBrush As Brush, _
                      ByVal ForeBrush As Brush, _
                      ByVal AlignRight As Boolean)

        Dim bounds1 As Rectangle = Bounds
        Dim layout As RectangleF = bounds1
        Dim textFormat As StringFormat

        ' Center and align the text
        textFormat = New StringFormat

        ' The right-to-left flag is set first and NoWrap is ORed in below, so both flags survive.
        If AlignRight Then textFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft

        ' All three HorizontalAlignment values are covered; StringFormat's default, Near, applies
        ' otherwise.
        Select Case Alignment
            Case HorizontalAlignment.Left
                textFormat.Alignment = StringAlignment.Near
            Case HorizontalAlignment.Center
                textFormat.Alignment = StringAlignment.Center
            Case HorizontalAlignment.Right
                textFormat.Alignment = StringAlignment.Far
        End Select

        textFormat.FormatFlags = textFormat.FormatFlags Or StringFormatFlags.NoWrap

        ' Draw the background
        g.FillRectangle(BackBrush, bounds1)

        ' Center vetically
        bounds1.Offset(0, PaddingY)
        bounds1.Height -= PaddingY
        layout = bounds1

        g.DrawString(Text, DataGridTableStyle.DataGrid.Font, ForeBrush, layout, textFormat)
        ' The StringFormat is disposed here; the brushes belong to the caller.
        textFormat.Dispose()
    End Sub

#End Region

End Class
