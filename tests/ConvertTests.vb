Imports System.Reflection

' Convert to and Command window: Convert in the main window opens frmConvert for the rows
' the grid shows, which writes them as text, CSV, HTML, an Access database and an Excel workbook; the
' Command window starts the SQL*Plus stand-in with the connected login.
Public Class ConvertTests
    ''' <summary>
    ''' Instance members of either visibility, so Member can read the forms' private controls and
    ''' the main window's non-public ConvertGrid handler can be found.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>
    ''' Tries a property, then a field of that name; if neither exists, GetField returns Nothing and
    ''' GetValue throws, so the test fails at that name.
    ''' </summary>
    Private Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        Dim p As PropertyInfo = o.GetType().GetProperty(name, Flags)
        If p IsNot Nothing Then Return p.GetValue(o, Nothing)
        Return o.GetType().GetField(name, Flags).GetValue(o)
    End Function

    ' Shows a main window whose grid holds SCOTT.EMP (with a ROWID column) as browsing fills it, clicks
    ' Convert, picks list item `item` in frmConvert, clicks its Ok and Save in the save dialog that opens
    ' in the folder of `file`; in the Access format dialog it clicks `accessButton`. The Convert dialog
    ' must then close by itself, unless it says it failed: the message, and whether its Ok can be
    ' pressed again, go into `failed`.
    Private Shared Sub ConvertGrid(ByVal item As Integer, ByVal file As String, Optional ByVal accessButton As String = "btnOk", Optional ByVal ds As DataSet = Nothing, Optional ByVal failed As List(Of String) = Nothing)
        ' With no DataSet given, a two-row EMP table is built; its ROWID values are what the text,
        ' CSV and HTML cases check stay out of the output.
        If ds Is Nothing Then
            ds = New DataSet("SCOTT.EMP")
            Dim t As DataTable = ds.Tables.Add("EMP")
            t.Columns.Add("EMPNO", GetType(Decimal))
            t.Columns.Add("ENAME", GetType(String))
            t.Columns.Add("ROWID", GetType(String))
            t.Rows.Add(7369D, "SMITH", "AAAR1")
            t.Rows.Add(7499D, "ALLEN", "AAAR2")
        End If
        ' Any earlier file is removed so the reads below, and the cancelled Access check, see only
        ' what this run wrote.
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Using f As New Dranelix.frmMain
            f.Show()
            Dim dg As DataGrid = Member(f, "DataGrid1")
            dg.SetDataBinding(ds, ds.Tables(0).TableName)
            dg.Visible = True
            ' Counts 200 ms ticks; past 50, about ten seconds, every form but the main window is
            ' closed on each tick, which ends the modal loops so the call returns and the final
            ' assertion fails.
            Dim ticks As Integer
            ' The invoked handler blocks inside modal dialogs, whose message loops still raise
            ' Tick, so this handler can act on each form as it appears.
            Dim drive As New Timer With {.Interval = 200}
            AddHandler drive.Tick, Sub()
                                       ticks += 1
                                       For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                           If ticks > 50 Then
                                               If Not frm Is f Then frm.Close()
                                           ElseIf frm.GetType().Name = "MessageBoxForm" AndAlso failed IsNot Nothing Then
                                               failed.Add(CStr(Member(frm, "msgbox_text")))
                                               frm.Close()
                                           ElseIf TypeOf frm Is Dranelix.frmConvert AndAlso failed IsNot Nothing AndAlso failed.Count = 1 AndAlso Not Application.OpenForms.Cast(Of Form).Any(Function(o) o.Visible AndAlso o.GetType().Name = "DialogForm") Then
                                               failed.Add("Ok " & Member(frm, "btnOk").Enabled)
                                               frm.Close()
                                           ElseIf TypeOf frm Is Dranelix.frmAccessFormats Then
                                               Member(frm, accessButton).PerformClick()
                                           ElseIf TypeOf frm Is Dranelix.frmConvert AndAlso frm.Tag Is Nothing Then
                                               ' The Tag limits the item selection and Ok click to
                                               ' one time, though the dialog stays open behind its
                                               ' save dialog on later ticks.
                                               frm.Tag = "driven"
                                               Member(frm, "ListView1").Items(item).Selected = True
                                               ' Only the folder is set; the file the tests then
                                               ' read must be the name the save dialog proposes
                                               ' there.
                                               Member(frm, "dlgSave").InitialDirectory = IO.Path.GetDirectoryName(file)
                                               ' Ok is clicked after the Tick handler returns, so
                                               ' the modal save dialog it opens runs outside this
                                               ' handler and later ticks can still drive it.
                                               frm.BeginInvoke(New MethodInvoker(Sub() Member(frm, "btnOk").PerformClick()))
                                           ElseIf frm.GetType().Name = "DialogForm" AndAlso frm.Tag Is Nothing Then
                                               ' Mono's save dialog
                                               frm.Tag = "driven"
                                               ' Removing the mnemonic ampersand lets a caption
                                               ' "&Save" match; First throws if the dialog has no
                                               ' such button.
                                               Dim save As Button = frm.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Save")
                                               frm.BeginInvoke(New MethodInvoker(Sub() save.PerformClick()))
                                           End If
                                       Next
                                   End Sub
            drive.Start()
            ' The timer starts first, as this call returns only when every dialog it opened has
            ' closed; the handler gets Nothing as sender.
            f.GetType().GetMethod("ConvertGrid", Flags).Invoke(f, New Object() {Nothing, EventArgs.Empty})
            drive.Stop()
            ' More than 50 ticks means the forms were closed by the timeout, not by the conversion
            ' finishing.
            Assert.True(ticks <= 50, "the Convert dialog stayed open")
        End Using
    End Sub

    ''' <summary>
    ''' The item is the format's position in frmConvert's list; expected is part of a data row:
    ''' tab-separated for text, comma-separated for CSV, one TD cell per value for HTML.
    ''' </summary>
    <Theory>
    <InlineData(0, "txt", "7369" & vbTab & "SMITH")>
    <InlineData(1, "csv", "7499,ALLEN")>
    <InlineData(2, "htm", "<TD>7369</TD><TD>SMITH</TD>")>
    Public Sub GridRowsConvertToTextCsvAndHtml(ByVal item As Integer, ByVal ext As String, ByVal expected As String)
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "SCOTT_EMP." & ext)
        ConvertGrid(item, file)
        Dim text As String = IO.File.ReadAllText(file)
        Assert.Contains(expected, text)
        Assert.DoesNotContain("AAAR1", text)
    End Sub

    <Fact>
    Public Sub GridRowsConvertToAccessDatabase()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "SCOTT_EMP.mdb")
        ConvertGrid(3, file)
        ' The program's OLE DB stand-in (the framework's System.Data.OleDb has the same name).
        Dim jet As Type = GetType(Dranelix.frmMain).Assembly.GetType("System.Data.OleDb.OleDbConnection")
        Using con As Common.DbConnection = Activator.CreateInstance(jet, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file)
            con.Open()
            Dim cmd As Common.DbCommand = con.CreateCommand()
            ' The table is named Table_ followed by the DataTable name; ordering by EMPNO puts
            ' 7369 at row 0 and 7499 at row 1.
            cmd.CommandText = "SELECT EMPNO, ENAME FROM Table_EMP ORDER BY EMPNO"
            Dim rows As New DataTable
            rows.Load(cmd.ExecuteReader())
            Assert.Equal(2, rows.Rows.Count)
            Assert.Equal(7499, CInt(rows.Rows(1)("EMPNO")))
            Assert.Equal("ALLEN", rows.Rows(1)("ENAME").ToString)
        End Using
    End Sub

    ' A child table whose names the Access file refuses (ORDER) is made as Table_LINES_ with ORDER_ and
    ' ID_: its foreign key and rows follow it there.
    <Fact>
    Public Sub ChildTableWithRefusedNamesKeepsItsRows()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "SCOTT_ORDERS.mdb")
        Dim ds As New DataSet("SCOTT.ORDERS")
        Dim p As DataTable = ds.Tables.Add("ORDERS")
        p.Columns.Add("ID", GetType(Decimal))
        p.Rows.Add(1D)
        Dim c As DataTable = ds.Tables.Add("LINES")
        c.Columns.Add("ID", GetType(Decimal))
        c.Columns.Add("ORDER", GetType(String))
        c.Rows.Add(1D, "first")
        c.Rows.Add(1D, "second")
        ' The relation ties both LINES rows to the one ORDERS row through ID.
        ds.Relations.Add("ORDERS_LINES", p.Columns("ID"), c.Columns("ID"))
        ConvertGrid(3, file, , ds)
        Dim jet As Type = GetType(Dranelix.frmMain).Assembly.GetType("System.Data.OleDb.OleDbConnection")
        Using con As Common.DbConnection = Activator.CreateInstance(jet, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file)
            con.Open()
            Dim cmd As Common.DbCommand = con.CreateCommand()
            ' A count of 2 needs both rows present under the renamed table Table_LINES_ and the
            ' renamed column ID_.
            cmd.CommandText = "SELECT COUNT(*) FROM Table_LINES_ WHERE ID_ = 1"
            Assert.Equal(2, CInt(cmd.ExecuteScalar()))
        End Using
    End Sub

    ' A folder that cannot be written (as root, /proc): the error shows and Ok can be pressed again.
    <Fact>
    Public Sub FailedExportSaysWhyAndOkWorksAgain()
        Dim failed As New List(Of String)
        ConvertGrid(0, "/proc/SCOTT_EMP.txt", , , failed)
        ' Exactly two entries: the non-empty message first, then the Ok state the Convert dialog
        ' had after it.
        Assert.Equal(2, failed.Count)
        Assert.NotEqual("", failed(0))
        Assert.Equal("Ok True", failed(1))
    End Sub

    <Fact>
    Public Sub CancelledAccessFormatWritesNoDatabase()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "SCOTT_EMP.mdb")
        ' Cancelling the format dialog must leave no file, and ConvertGrid already removed any
        ' earlier one.
        ConvertGrid(3, file, "btnCancel")
        Assert.False(IO.File.Exists(file))
    End Sub

    <Fact>
    Public Sub GridRowsConvertToExcelWorkbook()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "SCOTT_EMP.xls")
        ConvertGrid(4, file)
        Dim doc As New Xml.XmlDocument
        doc.Load(file)
        Dim ns As New Xml.XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("ss", "urn:schemas-microsoft-com:office:spreadsheet")
        Dim rows As Xml.XmlNodeList = doc.SelectNodes("//ss:Worksheet[@ss:Name='EMP']/ss:Table/ss:Row", ns)
        Assert.Equal(3, rows.Count)
        Assert.Equal("ENAME", rows(0).SelectNodes("ss:Cell/ss:Data", ns)(1).InnerText)
        Assert.Equal("7499", rows(2).SelectNodes("ss:Cell/ss:Data", ns)(0).InnerText)
        Assert.Equal("ALLEN", rows(2).SelectNodes("ss:Cell/ss:Data", ns)(1).InnerText)
        ' Two cells in a data row means only EMPNO and ENAME were written, with ROWID left out.
        Assert.Equal(2, rows(2).SelectNodes("ss:Cell/ss:Data", ns).Count)
    End Sub

    <Fact>
    Public Sub CommandWindowStartsSqlPlusWithTheLogin()
        Dim log As String = IO.Path.Combine(IO.Path.GetTempPath(), "sqlplus_convert.log")
        Dim display As String = Environment.GetEnvironmentVariable("DISPLAY")
        If IO.File.Exists(log) Then IO.File.Delete(log)
        ' The three settings hold user, password and instance; the expected log line joins them as
        ' user/password@instance.
        Dranelix.AppSettings.gstrOraUser = "SCOTT_CONVERT"
        Dranelix.AppSettings.gstrOraPass = "tiger"
        Dranelix.AppSettings.gstrOraInst = "localhost"
        Using f As New Dranelix.frmMain
            Dim tv As TreeView = Member(f, "tvwData")
            tv.Nodes.Add("SCOTT_CONVERT@localhost")
            Environment.SetEnvironmentVariable("SQLPLUS_STANDIN_LOG", log)
            ' DISPLAY is unset only around the click, and the Finally puts the old value back even
            ' if the click throws.
            Environment.SetEnvironmentVariable("DISPLAY", Nothing)
            Try
                Member(f, "mnCmd").PerformClick()
            Finally
                Environment.SetEnvironmentVariable("DISPLAY", display)
            End Try
        End Using
        Dim waited As Integer
        ' The launched process writes the log on its own time, so this polls up to 100 times at
        ' 100 ms, ten seconds in all.
        Do While Not IO.File.Exists(log) AndAlso waited < 100
            Threading.Thread.Sleep(100)
            waited += 1
        Loop
        Assert.Equal("SCOTT_CONVERT/tiger@localhost", IO.File.ReadAllText(log).Trim())
    End Sub
End Class
