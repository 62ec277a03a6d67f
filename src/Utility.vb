''' <summary>
''' Supplies the drawing objects and the paging logic for printing a grid. ColorPalette is a set of
''' factories; each returns a new brush or pen in a fixed color or a vertical gradient, and the
''' caller owns and disposes it. DataGridPrint prints a DataGrid through a Grid wrapper, page by
''' page. Each Print call runs PreparePrinting and then PrintPage, which draws one page and advances
''' a row cursor shared across calls. A True result means rows remain, and after the last page the
''' shared state resets so the next run starts again at row one.
''' </summary>
Public Class ColorPalette

    ''' <summary>
    ''' Four-argument FromArgb takes alpha first, so the start color is about 25% opaque (64/255)
    ''' and the end color about 36% (92/255). The 85 degree angle runs the gradient nearly top to
    ''' bottom.
    ''' </summary>
    Public Function CreateOliveGlassBrush(ByVal rect As System.Drawing.Rectangle) As System.Drawing.Drawing2D.LinearGradientBrush
        ' If the brush cannot be built, for example for a rect of zero width or height, the empty
        ' Catch lets the function end without a Return and it yields Nothing; the same holds for
        ' the other Try-wrapped factories.
        Try
            Return New System.Drawing.Drawing2D.LinearGradientBrush(rect, System.Drawing.Color.FromArgb(64, 171, 168, 137), System.Drawing.Color.FromArgb(92, 255, 255, 255), 85.0F)
        Catch ex As Exception
        End Try
    End Function

    Public Function CreateWhiteFadeBrush(ByVal rect As System.Drawing.Rectangle) As System.Drawing.Drawing2D.LinearGradientBrush
        Try
            Return New System.Drawing.Drawing2D.LinearGradientBrush(rect, System.Drawing.Color.FromArgb(255, 255, 255), System.Drawing.Color.FromArgb(240, 240, 234), 90.0F)
        Catch ex As Exception
        End Try
    End Function

    Public Function CreateBlueGradientBrush(ByVal rect As System.Drawing.Rectangle) As System.Drawing.Drawing2D.LinearGradientBrush
        Try
            Return New System.Drawing.Drawing2D.LinearGradientBrush(rect, System.Drawing.Color.FromArgb(186, 211, 245), System.Drawing.Color.FromArgb(137, 173, 228), 90.0F)
        Catch ex As Exception
        End Try
    End Function

    Public Function CreateOrangeGradientBrush(ByVal rect As System.Drawing.Rectangle) As System.Drawing.Drawing2D.LinearGradientBrush
        Try
            Return New System.Drawing.Drawing2D.LinearGradientBrush(rect, System.Drawing.Color.FromArgb(253, 216, 137), System.Drawing.Color.FromArgb(248, 178, 48), 90.0F)
        Catch ex As Exception
        End Try
    End Function

    Public Function CreateTransparentBlueBrush() As System.Drawing.SolidBrush
        Try
            Return New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(92, 85, 125, 162))
        Catch ex As Exception
        End Try
    End Function

    Public Function CreateGreyGradientBrush(ByVal rect As System.Drawing.Rectangle) As System.Drawing.Drawing2D.LinearGradientBrush
        Try
            Return New System.Drawing.Drawing2D.LinearGradientBrush(rect, System.Drawing.Color.FromArgb(229, 228, 221), System.Drawing.Color.FromArgb(226, 226, 218), 90.0F)
        Catch ex As Exception
        End Try
    End Function

    Public Function CreateWhiteBrush() As System.Drawing.SolidBrush
        Try
            Return New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 255, 255))
        Catch ex As Exception
        End Try
    End Function

    Public Function CreateBlendedSilverBrush(ByVal rect As System.Drawing.Rectangle) As System.Drawing.Drawing2D.LinearGradientBrush
        ' The brush is built outside the Try, so a bad rect raises an exception here. Only a
        ' failure while setting the blend is swallowed, which leaves a plain two-color gradient.
        Dim bg As New System.Drawing.Drawing2D.LinearGradientBrush(rect, System.Drawing.Color.FromArgb(253, 253, 253), System.Drawing.Color.FromArgb(201, 200, 220), 90.0F)
        Try
            Dim factors() As Single
            ' The color stays almost at the top color for the first third, then ramps. At position
            ' 0.32 only 0.8% of the end color is mixed in, and at 0.66 the factor interpolates to
            ' 0.008 + 0.5 × 0.992 = 0.504.
            factors = New Single(2) {0.0F, 0.008F, 1.0F}
            Dim positions() As Single
            ' Factors and Positions have the same length, and positions start at 0 and end at 1,
            ' as a Blend requires.
            positions = New Single(2) {0.0F, 0.32F, 1.0F}
            Dim bl As New System.Drawing.Drawing2D.Blend
            With bl
                .Factors = factors
                .Positions = positions
            End With
            bg.Blend = bl
        Catch ex As Exception
        End Try
        Return bg
    End Function

    Public Function CreateSilverBrush() As System.Drawing.SolidBrush
        Try
            Return New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(198, 197, 215))
        Catch ex As Exception
        End Try
    End Function

    Public Function CreateBlendedMistBrush(ByVal rect As System.Drawing.Rectangle) As System.Drawing.Drawing2D.LinearGradientBrush
        Dim bg As New System.Drawing.Drawing2D.LinearGradientBrush(rect, System.Drawing.Color.FromArgb(172, 171, 191), System.Drawing.Color.FromArgb(248, 252, 253), 90.0F)
        Try
            Dim factors() As Single
            ' This mirrors the silver blend: the color reaches 99.2% of the end color by position
            ' 0.68 and barely changes after that, so at 0.34 the mix is already 0.496.
            factors = New Single(2) {0.0F, 0.992F, 1.0F}
            Dim positions() As Single
            positions = New Single(2) {0.0F, 0.68F, 1.0F}
            Dim bl As New System.Drawing.Drawing2D.Blend
            With bl
                .Factors = factors
                .Positions = positions
            End With
            bg.Blend = bl
        Catch ex As Exception
        End Try
        Return bg
    End Function

    Public Function CreateTranslucentSandBrush() As System.Drawing.SolidBrush
        Return New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(64, 201, 199, 186))
    End Function

    Public Function CreateCreamBrush() As System.Drawing.SolidBrush
        Return New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(245, 244, 234))
    End Function

    Public Function CreateFrostPen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(236, 235, 230))
    End Function

    Public Function CreateSandPen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(226, 223, 214))
    End Function

    Public Function CreateTaupePen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(214, 208, 197))
    End Function

    Public Function CreateGradientRulePen(ByVal rect As System.Drawing.Rectangle) As System.Drawing.Pen
        ' Lines drawn with this pen shade from near-white at the top of rect to a 25% opaque taupe
        ' at its bottom.
        Dim bg As New System.Drawing.Drawing2D.LinearGradientBrush(rect, System.Drawing.Color.FromArgb(245, 244, 242), System.Drawing.Color.FromArgb(64, 186, 174, 160), 90.0F)
        Dim p As New System.Drawing.Pen(bg)
        ' The temporary brush is disposed once the pen exists, and the caller disposes the
        ' returned pen. The other gradient pens below follow the same pattern.
        bg.Dispose()
        Return p
    End Function

    Public Function CreateGradientOutlinePen(ByVal rect As System.Drawing.Rectangle) As System.Drawing.Pen
        Dim bg As New System.Drawing.Drawing2D.LinearGradientBrush(rect, System.Drawing.Color.FromArgb(240, 238, 234), System.Drawing.Color.FromArgb(64, 175, 168, 142), 90.0F)
        Dim p As New System.Drawing.Pen(bg)
        bg.Dispose()
        Return p
    End Function

    Public Function CreateSkyPen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(206, 231, 255))
    End Function

    Public Function CreateCornflowerPen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(188, 212, 246))
    End Function

    Public Function CreateSteelBluePen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(137, 173, 228))
    End Function

    Public Function CreateRoyalBluePen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(105, 130, 238))
    End Function

    Public Function CreateCreamAccentPen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(255, 240, 207))
    End Function

    Public Function CreateGoldPen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(253, 216, 137))
    End Function

    Public Function CreateAmberPen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(248, 178, 48))
    End Function

    Public Function CreateDarkAmberPen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(229, 151, 0))
    End Function

    Public Function CreateNavyPen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(0, 60, 116))
    End Function

    Public Function CreateSlatePen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(85, 125, 162))
    End Function

    Public Function CreateTranslucentSlatePen() As System.Drawing.Pen
        ' Same color as CreateSlatePen, at alpha 192, about 75% opaque.
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(192, 85, 125, 162))
    End Function

    Public Function CreateGradientGreyPen(ByVal rect As System.Drawing.Rectangle) As System.Drawing.Pen
        Dim bg As New System.Drawing.Drawing2D.LinearGradientBrush(rect, System.Drawing.Color.FromArgb(216, 212, 203), System.Drawing.Color.FromArgb(218, 216, 207), 90.0F)
        Dim p As New System.Drawing.Pen(bg)
        bg.Dispose()
        Return p
    End Function

    Public Function CreateGradientPaleGreyPen(ByVal rect As System.Drawing.Rectangle) As System.Drawing.Pen
        Dim bg As New System.Drawing.Drawing2D.LinearGradientBrush(rect, System.Drawing.Color.FromArgb(221, 218, 209), System.Drawing.Color.FromArgb(223, 222, 214), 90.0F)
        Dim p As New System.Drawing.Pen(bg)
        bg.Dispose()
        Return p
    End Function

    Public Function CreateStonePen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(209, 204, 192))
    End Function

    Public Function CreateMistPen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(220, 216, 207))
    End Function

    Public Function CreateIvoryPen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(234, 233, 227))
    End Function

    Public Function CreateLinenPen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(242, 241, 238))
    End Function

    Public Function CreateDovePen() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(201, 199, 186))
    End Function

    Public Function CreateTranslucentDovePen() As System.Drawing.Pen
        ' Same color as CreateDovePen, at alpha 170, about two-thirds opaque.
        Return New System.Drawing.Pen(System.Drawing.Color.FromArgb(170, 201, 199, 186))
    End Function

End Class

Partial Public Class DataGridPrint
    ''' <summary>
    ''' Grid wrapper that supplies texts, fonts and colors, and holds per-cell bounds that layout
    ''' writes and drawing reads back.
    ''' </summary>
    Dim dg As Grid
    Dim pd As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' True when the next Print call must redo the column layout. PrintPage sets it again after the
    ''' last row.
    ''' </summary>
    Dim FirstPage As Boolean
    ''' <summary>
    ''' Top-left margin in hundredths of an inch. It is multiplied by Pt wherever it becomes a
    ''' drawing coordinate.
    ''' </summary>
    Dim x0 As Single, y0 As Single
    ''' <summary>
    ''' Index of the next row to draw. It carries over between pages and is reset only when a run
    ''' starts.
    ''' </summary>
    Dim PrintedRows As Integer
    Dim RowHeight As Single
    ''' <summary>
    ''' Page units per hundredth of an inch (the unit of margins and page size): a printer's page is
    ''' drawn in points, since Mono's printer graphics (libgdiplus on cairo PostScript) places text
    ''' right only in points; a preview page stays in hundredths.
    ''' </summary>
    Dim Pt As Single
    Dim bPrintTitle As Boolean
    Public PageCounter As Integer
    Dim m_Title As String

    Property PrintTitle() As Boolean
        Get
            Return bPrintTitle
        End Get
        Set(ByVal Value As Boolean)
            bPrintTitle = Value
        End Set
    End Property

    Property Title() As String
        Get
            Return m_Title
        End Get
        Set(ByVal Value As String)
            m_Title = Value
        End Set
    End Property

    ''' <summary>
    ''' Prints one page using the caller's X and Y as the top-left margin. X and Y come back with
    ''' the same values, since nothing in between changes x0 or y0.
    ''' </summary>
    Public Function Print(ByVal g As System.Drawing.Graphics, ByRef X As Single, ByRef Y As Single) As Boolean

        ' ここでマージンをセット
        x0 = X : y0 = Y
        ' プリントの準備
        PreparePrinting(g)
        ' 印刷
        Print = PrintPage(g)
        ' マージンを代入
        X = x0 : Y = y0

    End Function

    ''' <summary>
    ''' Takes the top-left margin from the document's default page settings instead.
    ''' </summary>
    Public Function Print(ByVal g As System.Drawing.Graphics) As Boolean
        ' マージンのセット
        x0 = pd.DefaultPageSettings.Margins.Left
        y0 = pd.DefaultPageSettings.Margins.Top
        ' プリントの準備
        PreparePrinting(g)
        ' 印刷
        Print = PrintPage(g)
    End Function

    Public Sub New(ByVal pdoc As System.Drawing.Printing.PrintDocument, ByVal dgrid As DataGrid, ByVal bBlackWhite As Boolean)
        pd = pdoc
        dg = New Grid(dgrid, bBlackWhite)
        m_Title = dg.CaptionText
        FirstPage = True
    End Sub

    ''' <summary>
    ''' On the first page only: sizes each column to its widest text (all narrowed together when
    ''' the page is too narrow) and places headers and cells from the left margin. Starts the row
    ''' and page count over, so every print or preview begins at the first row.
    ''' </summary>
    Private Sub PreparePrinting(ByVal g As System.Drawing.Graphics)
        Dim c As Integer, r As Integer
        Dim widths(dg.Columns - 1) As Single
        Dim total As Single, scale As Single = 1
        Dim x As Single

        ' Pt and the page unit are set before the FirstPage exit because every page arrives with
        ' its own Graphics. Without this, later printer pages would draw in the default unit while
        ' the layout is in points.
        Pt = 1
        If Not pd.PrintController.IsPreview Then
            g.PageUnit = GraphicsUnit.Point
            ' 100 hundredths of an inch is one inch, or 72 points, so a margin or bounds value
            ' times 0.72 gives points.
            Pt = 0.72F
        End If
        If Not FirstPage Then Exit Sub
        FirstPage = False
        PrintedRows = 0
        PageCounter = 0
        For c = 0 To dg.Columns - 1
            ' After the unit switch, widths come back in points on a printer and in hundredths of
            ' an inch in preview, which matches the Pt-scaled margins.
            widths(c) = g.MeasureString(dg(c).Text, dg.HeaderFont).Width
            For r = 0 To dg.Rows - 1
                widths(c) = Math.Max(widths(c), g.MeasureString(dg(r, c).Text, dg.Font).Width)
            Next r
            ' This adds 8 units of slack per column. DrawCell insets text by 2 on each side.
            widths(c) += 8
            total += widths(c)
        Next c
        With pd.DefaultPageSettings
            ' All columns shrink by one ratio so the table fits between x0 and the right margin.
            ' Example on a printer, with bounds right 850, right margin 100 and x0 100: the room
            ' is 650 × 0.72 = 468 points, so a measured total of 600 gives scale 0.78. A table
            ' that already fits keeps scale 1 and is never widened.
            If total > (.Bounds.Right - .Margins.Right - x0) * Pt Then scale = (.Bounds.Right - .Margins.Right - x0) * Pt / total
        End With
        x = x0 * Pt
        For c = 0 To dg.Columns - 1
            ' Every cell gets the header Y for now, and DrawCell moves it to its real row. Only X,
            ' width and height come from this layout.
            dg(c).SetBounds(x, y0 * Pt, widths(c) * scale, dg.HeaderFont.GetHeight(g) + 4)
            For r = 0 To dg.Rows - 1
                dg(r, c).SetBounds(x, y0 * Pt, widths(c) * scale, dg.Font.GetHeight(g) + 4)
            Next r
            x += widths(c) * scale
        Next c
        RowHeight = dg.Font.GetHeight(g) + 4
    End Sub

    ''' <summary>
    ''' Draws the title (when PrintTitle), the headers and as many rows as fit above the bottom
    ''' margin (at least one). True while rows remain; after the last page the next call starts over.
    ''' </summary>
    Private Function PrintPage(ByVal g As System.Drawing.Graphics) As Boolean
        Dim y As Single = y0 * Pt
        Dim bottom As Single = (pd.DefaultPageSettings.Bounds.Bottom - pd.DefaultPageSettings.Margins.Bottom) * Pt
        Dim left As Single = x0 * Pt
        Dim right As Single = left
        Dim first As Integer = PrintedRows
        Dim c As Integer
        Dim h As Single

        PageCounter += 1
        ' The table's right edge is the last column's right side. With no columns it stays at
        ' left, and the title band has no width.
        If dg.Columns > 0 Then right = dg(dg.Columns - 1).X + dg(dg.Columns - 1).Width
        If bPrintTitle Then
            h = dg.CaptionFont.GetHeight(g) + 6
            Using b As New SolidBrush(dg.CaptionBackColor)
                g.FillRectangle(b, left, y, right - left, h)
            End Using
            Using b As New SolidBrush(dg.CaptionForeColor)
                g.DrawString(m_Title, dg.CaptionFont, b, New RectangleF(left + 2, y + 3, right - left - 4, h - 6))
            End Using
            y += h
        End If
        For c = 0 To dg.Columns - 1
            DrawCell(g, dg(c), y, dg.HeaderBackColor, dg.HeaderForeColor)
            h = dg(c).Height
        Next c
        y += h
        Do While PrintedRows < dg.Rows
            ' A row moves to the next page only if it would cross the bottom and this page already
            ' has a row, so each call makes progress even when a row cannot fit. Example: starting
            ' at y = 150 with RowHeight 20 and bottom 700, rows draw at 150, 170 … 680, which is
            ' 27 rows.
            If y + RowHeight > bottom AndAlso PrintedRows > first Then Exit Do
            For c = 0 To dg.Columns - 1
                ' Striping follows the absolute row index, so the second, fourth and later
                ' even-numbered rows get AlternatingBackColor, and the pattern continues across
                ' page breaks.
                DrawCell(g, dg(PrintedRows, c), y, IIf(PrintedRows Mod 2 = 1, dg.AlternatingBackColor, dg.BackColor), dg.ForeColor)
            Next c
            y += RowHeight
            PrintedRows += 1
        Loop
        PrintPage = PrintedRows < dg.Rows
        ' This makes the next Print call redo the layout and restart the row and page counters.
        If Not PrintPage Then FirstPage = True
    End Function

    Private Sub DrawCell(ByVal g As System.Drawing.Graphics, ByVal cell As Cell, ByVal y As Single, ByVal back As Color, ByVal fore As Color)
        ' Text stays on one line and gets an ellipsis when it is too wide. It is centered
        ' vertically and left-aligned unless the cell asks for center or right.
        Dim sf As New StringFormat(StringFormatFlags.NoWrap)
        sf.Trimming = StringTrimming.EllipsisCharacter
        sf.LineAlignment = StringAlignment.Center
        If cell.Alignment = HorizontalAlignment.Center Then sf.Alignment = StringAlignment.Center
        If cell.Alignment = HorizontalAlignment.Right Then sf.Alignment = StringAlignment.Far
        ' The cell moves to this row's Y while keeping its layout X and width, so the fill below
        ' uses the updated Bounds.
        cell.SetBounds(cell.X, y, cell.Width, cell.Height)
        Using b As New SolidBrush(back)
            g.FillRectangle(b, cell.Bounds)
        End Using
        Using b As New SolidBrush(fore)
            g.DrawString(cell.Text, cell.TextFont, b, New RectangleF(cell.X + 2, y, cell.Width - 4, cell.Height), sf)
        End Using
        Using p As New Pen(dg.LineColor)
            ' The border is drawn after the fill so that the fill does not cover it.
            g.DrawRectangle(p, cell.X, y, cell.Width, cell.Height)
        End Using
    End Sub
End Class
