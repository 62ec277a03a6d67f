''' <summary>
''' Shows a grid column's values as single-line text and edits them in a modal memo dialog instead
''' of an in-cell editor. When the grid calls Edit for a visible cell in a row not yet shown, the
''' dialog opens with the cell's text. When it closes, the text is written back only if it changed
''' and the cell is writable. Commit and Abort clear the shown row so the next Edit opens the dialog
''' again. All Paint overloads end in one routine that fills the cell and draws its text through
''' TextOf, which preferred sizing also uses.
''' </summary>
Public Class DataGridMemoColumn
    Inherits System.Windows.Forms.DataGridColumnStyle

    Dim titleMemo As String
    ' the row whose memo window was last shown, until the grid commits or aborts: the grid calls
    ' Edit again for the cell it has just edited (on scrolling to it), and the window opens once
    Dim intShownRow As Integer = -1

#Region " Edit Hack "

    Protected Overrides Sub Edit(ByVal Source As System.Windows.Forms.CurrencyManager, ByVal Rownum As Integer, ByVal Bounds As System.Drawing.Rectangle, ByVal [ReadOnly] As Boolean, ByVal InstantText As String, ByVal CellIsVisible As Boolean)
        ' A hidden cell, or the row whose dialog was already shown, makes Edit do nothing. For
        ' example, with intShownRow at 3 a repeated Edit for row 3 returns at once, while row 4
        ' opens the dialog.
        If CellIsVisible And Rownum <> intShownRow Then
            intShownRow = Rownum
            ' A read-only column or table style shows the text but keeps it, as a read-only grid does.
            [ReadOnly] = [ReadOnly] Or Me.ReadOnly Or Me.DataGridTableStyle.ReadOnly
            Dim memoEditForm As frmMemoTxtBox = New frmMemoTxtBox
            ' a main form of its own, built only for its icon and disposed with the dialog
            Dim iconForm As New frmMain
            With memoEditForm
                .Icon = iconForm.Icon
                titleMemo = Me.HeaderText
                .Text = titleMemo
                .rchtbMemo.ReadOnly = [ReadOnly]
                .rchtbMemo.Text = TextOf(GetColumnValueAtRow(Source, Rownum))
                ' The text is saved back however the dialog was closed, when it changed.
                .ShowDialog()

                ' The text is taken before the form and its controls are disposed below.
                Dim newMemo As String = .rchtbMemo.Text

                .Dispose()
                memoEditForm = Nothing
                iconForm.Dispose()

                Dim newVal As Object = newMemo

                ' Text equal to NullText, which is how a null cell is shown, goes back as DBNull
                ' rather than as that literal string.
                If Me.NullText.Equals(newVal) Then
                    newVal = Convert.DBNull
                End If

                ' The new text is compared with the value read again through TextOf, so an
                ' untouched null cell shown as NullText is not rewritten. A read-only dialog never
                ' writes.
                If Not [ReadOnly] And newMemo <> TextOf(GetColumnValueAtRow(Source, Rownum)) Then SetColumnValueAtRow(Source, Rownum, newVal)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Editing, painting and sizing all turn a cell value into text here, so they agree that DBNull
    ''' shows as NullText and Nothing as an empty string.
    ''' </summary>
    Private Function TextOf(ByVal val As Object) As String
        If val Is Convert.DBNull Then
            Return Me.NullText
        ElseIf val IsNot Nothing Then
            Return val.ToString
        Else
            Return String.Empty
        End If
    End Function

#End Region

    ''' <summary>
    ''' No edit state is held outside the dialog, so committing has nothing to save; it only re-arms
    ''' the dialog and reports success.
    ''' </summary>
    Protected Overrides Function Commit(ByVal DataSource As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Boolean
        intShownRow = -1
        Return True
    End Function

    Protected Overrides Sub Abort(ByVal RowNum As Integer)
        intShownRow = -1
    End Sub

    ''' <summary>
    ''' One line of the grid's font plus the same 2-pixel height margin that GetPreferredSize adds.
    ''' </summary>
    Protected Overrides Function GetMinimumHeight() As Integer
        Return Me.DataGridTableStyle.DataGrid.Font.Height + 2
    End Function

    Protected Overrides Function GetPreferredHeight(ByVal g As System.Drawing.Graphics, ByVal Value As Object) As Integer
        Return GetPreferredSize(g, Value).Height
    End Function

    ' The text on one line in the grid's font, with a margin of 2 pixels on each side
    Protected Overrides Function GetPreferredSize(ByVal g As System.Drawing.Graphics, ByVal Value As Object) As System.Drawing.Size
        ' Text measuring 50.3 by 13.2 rounds up to 51 by 14, so the returned size is 55 by 16.
        Dim sz As System.Drawing.Size = System.Drawing.Size.Ceiling(g.MeasureString(TextOf(Value), Me.DataGridTableStyle.DataGrid.Font))
        Return New System.Drawing.Size(sz.Width + 4, sz.Height + 2)
    End Function

#Region " Painting "

    ''' <summary>
    ''' The overloads without brushes take the table style's colours, the one with brushes passes
    ''' them on, and all end in the last private Paint.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer)
        Paint(g, Bounds, Source, RowNum, False)
    End Sub

    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal AlignToRight As Boolean)
        Paint(g, Bounds, TextOf(GetColumnValueAtRow(Source, RowNum)), AlignToRight)
    End Sub

    Protected Overloads Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal BackBrush As System.Drawing.Brush, ByVal ForeBrush As System.Drawing.Brush, ByVal AlignToRight As Boolean)
        Paint(g, Bounds, TextOf(GetColumnValueAtRow(Source, RowNum)), BackBrush, ForeBrush, AlignToRight)
    End Sub

    Private Overloads Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal txt As String, ByVal alignToRight As Boolean)
        ' These brushes are created and disposed here, while brushes passed in by the grid are
        ' left to their owner.
        Dim BackBrush As System.Drawing.Brush = New System.Drawing.SolidBrush(Me.DataGridTableStyle.BackColor)
        Dim ForeBrush As System.Drawing.Brush = New System.Drawing.SolidBrush(Me.DataGridTableStyle.ForeColor)

        Paint(g, Bounds, txt, BackBrush, ForeBrush, alignToRight)
        BackBrush.Dispose()
        ForeBrush.Dispose()
    End Sub

    Private Overloads Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal txt As String, ByVal BackBrush As System.Drawing.Brush, ByVal ForeBrush As System.Drawing.Brush, ByVal alignToRight As Boolean)
        Dim rect As System.Drawing.RectangleF = CType(Bounds, System.Drawing.RectangleF)
        Dim format As New System.Drawing.StringFormat


        ' The flags are set outright here, and NoWrap is ORed in later, so right-to-left and
        ' NoWrap can both hold.
        If alignToRight Then
            format.FormatFlags = System.Drawing.StringFormatFlags.DirectionRightToLeft
        End If

        ' An alignment outside these three cases keeps the StringFormat default of near alignment.
        Select Case Me.Alignment
            Case Windows.Forms.HorizontalAlignment.Left
                format.Alignment = StringAlignment.Near
            Case Windows.Forms.HorizontalAlignment.Center
                format.Alignment = StringAlignment.Center
            Case Windows.Forms.HorizontalAlignment.Right
                format.Alignment = StringAlignment.Far
            Case Else
        End Select

        ' NoWrap keeps the memo to one line clipped to the cell, which matches the one-line
        ' preferred size.
        format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap

        ' The whole cell is filled first, so a shorter text leaves no trace of an earlier one.
        g.FillRectangle(BackBrush, Bounds)
        g.DrawString(txt, Me.DataGridTableStyle.DataGrid.Font, ForeBrush, rect, format)

        format.Dispose()

    End Sub

#End Region

End Class
