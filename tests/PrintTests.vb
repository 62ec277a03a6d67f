Imports System.Drawing.Printing
Imports System.Reflection

Public Class PrintTests
    ' Mono's page settings and preview need an installed printer: the cups-pdf stand-in.
    Shared Sub New()
        ' Runs once before this class's first test; the setup script sits four folders above the
        ' test output directory, and its path is quoted for bash.
        Dim setup As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/printer/setup.sh"))
        Process.Start("bash", """" & setup & """").WaitForExit()
    End Sub

    ''' <summary>
    ''' A fresh BindingContext lets this grid bind its table without a parent form; the navy caption
    ''' is the colour the title test looks for on the page.
    ''' </summary>
    Private Shared Function MakeGrid(ByVal rows As Integer) As DataGrid
        Dim t As New DataTable("EMP")
        t.Columns.Add("EMPNO", GetType(Integer))
        t.Columns.Add("ENAME", GetType(String))
        For i As Integer = 1 To rows
            t.Rows.Add(i, "Name " & i)
        Next
        Dim g As New DataGrid
        g.BindingContext = New BindingContext
        g.CaptionText = "SCOTT.EMP"
        g.CaptionBackColor = Color.Navy
        g.DataSource = t
        Return g
    End Function

    ''' <summary>
    ''' Clears the bitmap to white and paints one page on it; Print returns True while more pages
    ''' remain.
    ''' </summary>
    Private Shared Function PrintOnePage(ByVal p As Dranelix.DataGridPrint, ByVal page As Bitmap) As Boolean
        Using g As Graphics = Graphics.FromImage(page)
            g.Clear(Color.White)
            Return p.Print(g)
        End Using
    End Function

    <Fact>
    Public Sub PrintThenPreviewTwiceShowsTheGridsPagesEachTime()
        Using f As New Dranelix.frmMain
            Dim grid As DataGrid = CType(GetType(Dranelix.frmMain).GetField("_DataGrid1", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), DataGrid)
            grid.DataSource = MakeGrid(60).DataSource
            grid.Visible = True
            f.Show()
            ' Print to the PDF printer (the print dialog's OK), as Ctrl+P and Print do
            OnDialog("frmPrint", Sub(d) CType(d, Dranelix.frmPrint).btnPrint.PerformClick())
            ' The second timer presses OK on the printer's own dialog so that the blocking
            ' PrintGrid call can return.
            OnDialog("DialogForm", Sub(d) d.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick())
            RunPrivate(f, "PrintGrid", Nothing, EventArgs.Empty)
            ' Preview runs twice after a finished print, and each run must still yield two pages
            ' for 60 rows, so no paging state may carry over between runs.
            For run As Integer = 1 To 2
                Dim pages As Integer = -1
                OnDialog("frmPrint", Sub(d) CType(d, Dranelix.frmPrint).btnPreview.PerformClick())
                OnDialog("PrintPreviewDialog", Sub(d)
                                                   ' the pages that the preview's painting draws
                                                   Dim ctl As PrintPreviewControl = CType(d, PrintPreviewDialog).PrintPreviewControl
                                                   ' GeneratePreview is run by reflection to lay out
                                                   ' the pages, and the count is read from the
                                                   ' control's private page_infos array.
                                                   RunPrivate(ctl, "GeneratePreview")
                                                   pages = CType(GetType(PrintPreviewControl).GetField("page_infos", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(ctl), PreviewPageInfo()).Length
                                                   d.Close()
                                               End Sub)
                RunPrivate(f, "PrintGrid", Nothing, EventArgs.Empty)
                Assert.Equal(2, pages)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PagesBreakAndTheNextPrintStartsOver()
        ' Sixty rows need two pages: the first call reports more to come, the second ends the
        ' document, and the third returns True again because printing starts over from the first
        ' row.
        Dim p As New Dranelix.DataGridPrint(New PrintDocument, MakeGrid(60), False)
        Using page As New Bitmap(850, 1100)
            Assert.True(PrintOnePage(p, page))
            Assert.False(PrintOnePage(p, page))
            Assert.True(PrintOnePage(p, page))
        End Using
    End Sub

    <Fact>
    Public Sub TitleBandOnlyWhenPrintTitle()
        Dim withTitle As New Dranelix.DataGridPrint(New PrintDocument, MakeGrid(3), False)
        withTitle.PrintTitle = True
        Dim without As New Dranelix.DataGridPrint(New PrintDocument, MakeGrid(3), False)
        Using page As New Bitmap(850, 1100)
            PrintOnePage(withTitle, page)
            ' Pixel (101,101) lies in the title band, which takes the grid's navy caption colour
            ' only when PrintTitle is set.
            Assert.Equal(Color.Navy.ToArgb(), page.GetPixel(101, 101).ToArgb())
            PrintOnePage(without, page)
            Assert.NotEqual(Color.Navy.ToArgb(), page.GetPixel(101, 101).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub BlackAndWhiteDropsTheColours()
        Dim p As New Dranelix.DataGridPrint(New PrintDocument, MakeGrid(10), True)
        p.PrintTitle = True
        Using page As New Bitmap(850, 1100)
            PrintOnePage(p, page)
            For y As Integer = 0 To 1099 Step 3
                For x As Integer = 0 To 849 Step 3
                    Dim c As Color = page.GetPixel(x, y)
                    ' Every third pixel in each direction is sampled; a pixel passes as grey when
                    ' its largest and smallest RGB channels differ by less than 30, and navy would
                    ' fail that test.
                    Assert.True(Math.Max(c.R, Math.Max(c.G, c.B)) - Math.Min(c.R, Math.Min(c.G, c.B)) < 30, "colour at " & x & "," & y)
                Next
            Next
        End Using
    End Sub
End Class
