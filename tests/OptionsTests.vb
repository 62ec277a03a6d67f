Imports System.Reflection
Imports System.Data.Common

' The Options applied to the grid that FillGrid fills, against the Oracle stand-in (user SCOTT_OPT).
Public Class OptionsTests
    Private Const Schema As String =
        "DROP TABLE IF EXISTS EMP;" & vbLf & "DROP TABLE IF EXISTS NOTES;" & vbLf &
        "CREATE TABLE EMP (EMPNO NUMBER(4) PRIMARY KEY, ENAME VARCHAR2(10) NOT NULL, HIREDATE DATE, SAL NUMBER(7,2));" & vbLf &
        "INSERT INTO EMP VALUES (7369, 'SMITH', DATE '1980-12-17', 800), (7499, 'ALLEN', DATE '1981-02-20', 1600), (7521, 'WARD', NULL, 1250);" & vbLf &
        "CREATE TABLE NOTES (ID NUMBER(4) PRIMARY KEY, REMARK VARCHAR2(2000));" & vbLf &
        "INSERT INTO NOTES VALUES (1, 'A long text');" & vbLf

    ' A fresh schema for each test that changes rows.
    Private Shared Sub CreateUser()
        Dim root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))
        Dim sql As String = Path.GetTempFileName()
        File.WriteAllText(sql, Schema)
        Dim p As Process = Process.Start(New ProcessStartInfo("bash", "stubs/oracle/create_user.sh SCOTT_OPT TIGER " & sql) With {.WorkingDirectory = root, .UseShellExecute = False})
        p.WaitForExit()
        Assert.Equal(0, p.ExitCode)
    End Sub

    ' The main window connected to SCOTT_OPT, showing a table as FillGrid fills it.
    Private Shared Function Shown(ByVal table As String) As Dranelix.frmMain
        CreateUser()
        Dranelix.AppSettings.gstrOraInst = "ORCL"
        Dranelix.AppSettings.gstrOraUser = "SCOTT_OPT"
        Dranelix.AppSettings.gstrOraPass = "TIGER"
        Dranelix.AppSettings.gstrUserName = "SCOTT_OPT"
        Dim f As New Dranelix.frmMain
        f.Show()
        Application.DoEvents()
        Run(f, "FillGrid", table, True)
        Application.DoEvents()
        Return f
    End Function

    Private Shared Sub Defaults()
        Dranelix.AppSettings.BOOLAllowEdit = True
        Dranelix.AppSettings.BOOLFormatCheck = True
        Dranelix.AppSettings.BOOLValidateFormat = True
        Dranelix.AppSettings.BOOLMemoWindow = True
        Dranelix.AppSettings.BOOLShowRowID = True
        Dranelix.AppSettings.BOOLAlternateRows = True
        Dranelix.AppSettings.strDateTimeFormat = "DD MM YYYY"
        Dranelix.AppSettings.strDateTimeDelimiter = "/"
    End Sub

    Private Shared Function Run(ByVal f As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Function

    Private Shared Function Grid(ByVal f As Object) As DataGrid
        Return f.GetType().GetProperty("DataGrid1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    Private Shared Function Rows(ByVal f As Object) As DataTable
        Dim g As DataGrid = Grid(f)
        Return CType(g.DataSource, DataSet).Tables(g.DataMember)
    End Function

    Private Shared Function Styles(ByVal f As Object) As GridColumnStylesCollection
        Return Grid(f).TableStyles(0).GridColumnStyles
    End Function

    Private Shared Function Query(ByVal sql As String) As DataTable
        Dim t As New DataTable
        Using c As DbConnection = Activator.CreateInstance(GetType(Dranelix.AppSettings).Assembly.GetType("System.Data.OleDb.OleDbConnection"), "Provider=MSDAORA; Data Source=ORCL; User ID=SCOTT_OPT; Password=TIGER;")
            c.Open()
            Dim cmd As DbCommand = c.CreateCommand()
            cmd.CommandText = sql
            t.Load(cmd.ExecuteReader())
        End Using
        Return t
    End Function

    ' Acts on the first dialog of the given type shown modally; a message box's text is returned.
    Private Shared Function OnDialog(ByVal typeName As String, ByVal act As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each d As Form In Application.OpenForms
                                   If d.GetType().Name = typeName Then
                                       t.Stop()
                                       Dim fld As FieldInfo = d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       seen.Add(d.Text & ": " & If(fld Is Nothing, "", CStr(fld.GetValue(d))))
                                       act(d)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Return seen
    End Function

    <Fact>
    Public Sub DateColumnEditsThroughPickerInChosenFormat()
        Defaults()
        Dranelix.AppSettings.strDateTimeFormat = "YYYY MM DD"
        Dranelix.AppSettings.strDateTimeDelimiter = "-"
        Using f = Shown("EMP")
            Dim col As Dranelix.DataGridDateTimePicker = Styles(f)("HIREDATE")
            Assert.Equal("yyyy-MM-dd", col.picker.CustomFormat)
            Dim g As DataGrid = Grid(f)
            g.Focus()
            g.CurrentCell = New DataGridCell(0, Styles(f).IndexOf(col))
            Application.DoEvents()
            Assert.True(col.picker.Visible)
            col.picker.Value = New Date(1985, 3, 4)
            g.CurrentCell = New DataGridCell(1, 1)
            Application.DoEvents()
            Assert.Equal(New Date(1985, 3, 4), Query("SELECT HIREDATE FROM EMP WHERE EMPNO = 7369").Rows(0)(0))
        End Using
    End Sub

End Class
