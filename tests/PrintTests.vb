Imports System.Drawing.Printing
Imports System.Reflection

Public Class PrintTests
    ' Mono's page settings and preview need an installed printer: the cups-pdf stand-in.
    Shared Sub New()
        Dim setup As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/printer/setup.sh"))
        Process.Start("bash", """" & setup & """").WaitForExit()
    End Sub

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

    Private Shared Function PrintOnePage(ByVal p As Dranelix.DataGridPrint, ByVal page As Bitmap) As Boolean
        Using g As Graphics = Graphics.FromImage(page)
            g.Clear(Color.White)
            Return p.Print(g)
        End Using
    End Function

    <Fact>
    Public Sub PreviewOfSixtyRowsThroughMainWindowHasSeveralPagesEachTime()
        Using f As New Dranelix.frmMain
            Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
            Dim grid As DataGrid = CType(GetType(Dranelix.frmMain).GetField("_DataGrid1", flags).GetValue(f), DataGrid)
            grid.DataSource = MakeGrid(60).DataSource
            Dim pd As PrintDocument = CType(GetType(Dranelix.frmMain).GetField("_PrintDocument1", flags).GetValue(f), PrintDocument)
            GetType(Dranelix.frmMain).GetField("_dataGridPrinter", flags).SetValue(f, New Dranelix.DataGridPrint(pd, grid, False))
            For run As Integer = 1 To 2
                Dim preview As New PreviewPrintController
                pd.PrintController = preview
                pd.Print()
                Assert.Equal(2, preview.GetPreviewPageInfo().Length)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PagesBreakAndTheNextPrintStartsOver()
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
                    Assert.True(Math.Max(c.R, Math.Max(c.G, c.B)) - Math.Min(c.R, Math.Min(c.G, c.B)) < 30, "colour at " & x & "," & y)
                Next
            Next
        End Using
    End Sub
End Class
