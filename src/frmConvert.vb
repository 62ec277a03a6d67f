' Exports the data of a DataSet to a file in the format the user picks from a five-item list:
' tab-separated text, comma-separated values, an HTML table, an mdb database or an xls workbook.
' Picking an item stores a three-letter extension plus a description in lbl.Tag. OK or a
' double-click then calls Save, which prepares and shows the save dialog, and its FileOk handler
' writes the file based on the first three characters of that Tag. The caller must set DBDataSet,
' DBView and MainForm first, because the export reads rows from DBView and columns from its table,
' and MainForm supplies the column type codes used for mdb output. The mdb writer creates each
' table without a parent relation, then recurses through its child relations so that parent rows
' exist before the foreign keys that refer to them.
Option Strict Off
Option Explicit On
Partial Public Class frmConvert

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Keeps the label in step with the selection, and lbl.Tag carries the chosen format to Save
    ''' and dlgSave_FileOk. The first three characters are the file extension and the rest is the
    ''' description used in the dialog title and filter, so "csvCSV File" gives "csv" and "CSV
    ''' File". The index tests assume the list's item order matches these five formats. When the
    ''' selection is cleared, no branch matches and the label keeps its previous text and Tag. The
    ''' empty Catch absorbs the index error raised when the list holds fewer than five items.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Dim ex As Exception
        Try
            If ListView1.Items(0).Selected Then
                lbl.Text = "Convert into a text file"
                lbl.Tag = "txtText file"
            ElseIf ListView1.Items(1).Selected Then
                lbl.Text = "Convert into CSV (Comma Separated Value) file"
                lbl.Tag = "csvCSV File"
            ElseIf ListView1.Items(2).Selected Then
                lbl.Text = "Convert into HTML page"
                lbl.Tag = "htmHTML Page"
            ElseIf ListView1.Items(3).Selected Then
                lbl.Text = "Create MS Access mdb database"
                lbl.Tag = "mdbMS Access database"
            ElseIf ListView1.Items(4).Selected Then
                lbl.Text = "Create MS Excel xls workbook"
                lbl.Tag = "xlsMS Excel workbook"
            End If
        Catch ex

        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim h As New HelpSystem
        h.Activate(HelpSystem.HelpLocations.ConvertTo)
    End Sub

    ''' <summary>
    ''' Maps Enter and Escape to the two buttons, so the keyboard follows the same path as the
    ''' mouse, including the selection check in btnOk_Click.
    ''' </summary>
    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnOk.PerformClick()
        ElseIf e.KeyCode = Keys.Escape Then
            btnCancel.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Handles both the OK button and a double-click on the list. The loop only confirms that some
    ''' item is selected; the format itself is read later from lbl.Tag, which the selection handler
    ''' has already set. Any exception raised on the way to the dialog is absorbed here without a
    ''' message.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click, ListView1.DoubleClick
        Try
            Dim xSelIdx As Int32 = -1
            For xIdx As Int32 = 0 To ListView1.Items.Count - 1
                If ListView1.Items(xIdx).Selected Then
                    xSelIdx = xIdx
                    Exit For
                End If
            Next
            ' -1 stays only when the loop found no selected item, so nothing is exported until the
            ' user picks a format.
            If xSelIdx = -1 Then
                MessageBox.Show("Please select some Target File Type!", "Convert to", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                Save()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' DBDataSet supplies the default file name through its DataSetName, plus every table and
    ''' relation for the mdb path. DBView supplies the rows, in the view's own order and filter, for
    ''' the text, CSV and HTML output.
    ''' </summary>
    Public DBDataSet As DataSet
    Public DBView As DataView
    ''' <summary>
    ''' The first index counts only tables without parent relations, in DBDataSet.Tables order. The
    ''' second index is the header position and holds column names, first the table's own and then
    ''' those of its descendant tables.
    ''' </summary>
    Private ArrDBFieldsDat(,) As String
    ''' <summary>
    ''' For each table without a parent relation, this holds the number of header names stored in
    ''' that row of ArrDBFieldsDat, as returned by LastColumn.
    ''' </summary>
    Private arrMaxColsHTML() As Object
    ''' <summary>
    ''' Provides XlsColDataType, which turns a .NET type name into the code the mdb writer uses to
    ''' pick a column type.
    ''' </summary>
    Friend MainForm As frmMain

    ' Ending the work ... the file gets saved
    Public Function Save()
        ' Everything is derived from lbl.Tag, where Mid is 1-based, so Mid(tag, 4) is the
        ' description and Mid(tag, 1, 3) the extension. For example, DataSetName "sales.q1" with
        ' Tag "htmHTML Page" gives the title "Save HTML Page", the file name "sales_q1.htm" and
        ' the filter "HTML Page (*.htm)|*.htm". Dots in the data set name are replaced so that the
        ' only dot left is the one before the extension.
        Try
            dlgSave.Title = "Save " & Mid(lbl.Tag, 4)
            dlgSave.FileName = Replace(DBDataSet.DataSetName, ".", "_") & "." & Mid(lbl.Tag, 1, 3)
            ' CHANGED 06/27/2003 Creating Filter for File (not only extension) Like "mdb|*.mdb"
            dlgSave.Filter = Mid(lbl.Tag, 4) & " (*." & Mid(lbl.Tag, 1, 3) & ")|*." & Mid(lbl.Tag, 1, 3)
            ' The dialog's result is not checked. Cancelling simply returns, and the file is
            ' written only in dlgSave_FileOk, which runs once the user confirms a name.
            dlgSave.ShowDialog()

        Catch ex As Exception
        End Try

    End Function

    Private Sub dlgSave_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dlgSave.FileOk
        ' btnOk stays disabled from here. A failure re-enables it (the table-creation paths and any
        ' error that reaches the end, which is shown), and a successful export closes the form.
        btnOk.Enabled = False
        Dim x As Integer
        Dim xRow As DataRowView
        Dim Back As String
        Dim iFF As Integer
        Dim ex As Exception
        Try
            If 1 = 1 Then
                ' Substring(0, 3) needs a Tag of at least three characters. A missing Tag throws,
                ' and the error goes to the Catch at the end, which shows it and re-enables btnOk.
                Select Case lbl.Tag.ToString().Substring(0, 3)      ' Because of causing errors with xml objects ... I grab the first 3 chars.
                    Case "txt", "csv", "htm"
                        ' Creating the output string
                        Back = ""

                        If lbl.Tag.ToString().Substring(0, 3) = "htm" Then
                            ' If HTML then init the html body and tags
                            Back = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & "?>" & vbCrLf
                            Back &= "<HTML><HEAD>" & vbCrLf
                            Back &= "<!-- Created with Dranelix -->" & vbCrLf
                            Back &= "<META http-equiv=Content-Type content=" & Chr(34) & "text/html; charset=windows-1252" & Chr(34) & ">" & vbCrLf
                            Back &= "<META content=" & Chr(34) & "MSHTML 6.00.2800.1479" & Chr(34) & " name=GENERATOR></HEAD>" & vbCrLf
                            Back &= "<BODY bgColor=#ffffff>" & vbCrLf
                            Back &= "<TABLE cellSpacing=0 cellPadding=0 width=" & Chr(34) & "100%" & Chr(34) & " align=BLEEDLEFT border=0>" & vbCrLf
                        End If

                        If lbl.Tag.ToString().Substring(0, 3) = "htm" Then Back = Back & "<TR>" & vbCrLf
                        For x = 0 To DBView.Table.Columns.Count - 1
                            ' Columns named ROWID, in any letter case, are left out of both the
                            ' header and the data. The separator is dropped only after the table's
                            ' last column, so with columns A, B, ROWID the text header reads "A",
                            ' tab, "B", tab.
                            If UCase(DBView.Table.Columns(x).ColumnName) <> "ROWID" Then
                                Select Case lbl.Tag.ToString().Substring(0, 3)
                                    Case "txt"
                                        '             Column Name   Field in first row               "Tab"       if last field then add no chars
                                        Back = Back & DBView.Table.Columns(x).ColumnName & IIf(x = DBView.Table.Columns.Count - 1, "", Chr(9))
                                    Case "csv"
                                        '             Column Name   Field in first row               ","        if last field then add no chars
                                        Back = Back & DBView.Table.Columns(x).ColumnName & IIf(x = DBView.Table.Columns.Count - 1, "", Chr(44))
                                    Case "htm"
                                        Back = Back & "<TD><B>" & DBView.Table.Columns(x).ColumnName & "</B></TD>"
                                End Select
                            End If
                        Next
                        If lbl.Tag.ToString().Substring(0, 3) = "htm" Then Back = Back & "</TR>"
                        Back = Back & vbCrLf

                        ' Rows follow the view's order, while the values are read by the column
                        ' ordinal of the underlying table, matching the header loop above.
                        For Each xRow In DBView
                            If lbl.Tag.ToString().Substring(0, 3) = "htm" Then Back = Back & "<TR>" & vbCrLf
                            For x = 0 To DBView.Table.Columns.Count - 1
                                If UCase(DBView.Table.Columns(x).ColumnName) <> "ROWID" Then
                                    Select Case lbl.Tag.ToString().Substring(0, 3)
                                        Case "txt"
                                            Back = Back & xRow(x).ToString & IIf(x = DBView.Table.Columns.Count - 1, "", Chr(9))
                                        Case "csv"
                                            ' There is no quoting, so a comma inside a value
                                            ' becomes a period to keep the field count stable. For
                                            ' example, "1,5" is written as "1.5".
                                            Back = Back & Replace(xRow(x).ToString, ",", ".") & IIf(x = DBView.Table.Columns.Count - 1, "", Chr(44))
                                        Case "htm"
                                            '                 ">" and "<" to "|", Chr(34) to "&quot;"
                                            Back = Back & "<TD>" & Replace(Replace(Replace(xRow(x).ToString, ">", "|"), "<", "|"), Chr(34), "&quot;") & "</TD>"
                                    End Select
                                End If
                            Next
                            If lbl.Tag.ToString().Substring(0, 3) = "htm" Then Back = Back & "</TR>"
                            Back = Back & vbCrLf
                        Next

                        If lbl.Tag.ToString().Substring(0, 3) = "htm" Then Back = Back & "</TABLE></BODY></HTML>"

                        ' Check if exist and kill it
                        Try
                            ' Deleting first matters because Binary mode opens an existing file
                            ' without truncating it, so a shorter export would leave old bytes at
                            ' the end. A missing file makes Kill throw, and that error is ignored.
                            Kill(dlgSave.FileName)
                        Catch ex

                        End Try

                        'Save the file
                        iFF = FreeFile()
                        FileOpen(iFF, dlgSave.FileName, OpenMode.Binary)
                        FilePut(iFF, Back)
                        FileClose(iFF)
                    Case "mdb"          ' Access Database
                        ' The mdb and xls formats are produced by XML2Mdb and XLS2XML_XLSorMDB,
                        ' which take the output name and data from state outside this handler.
                        XML2Mdb(False)
                    Case "xls"          ' Excel Workbook
                        XLS2XML_XLSorMDB(False)
                End Select
            Else
                Select Case lbl.Tag.ToString().Substring(0, 3)
                    Case "txt", "csv", "htm"
                        ' This variant exports the whole data set rather than DBView: each table
                        ' without a parent gets a header from ArrDBFieldsDat, and every row is
                        ' followed by its child rows, indented one separator per level.
                        Back = DataBase2TableTEXTorCSVorHTML(lbl.Tag.ToString().Substring(0, 3))

                        ' Check if exist and kill it
                        Try
                            Kill(dlgSave.FileName)
                        Catch ex

                        End Try

                        'Save the file
                        iFF = FreeFile()
                        FileOpen(iFF, dlgSave.FileName, OpenMode.Binary)
                        FilePut(iFF, Back)
                        FileClose(iFF)
                    Case "xls"          ' Excel Workbook
                        XLS2XML_XLSorMDB(True)
                    Case "mdb"          ' Access Database
                        XML2Mdb(True)
                End Select
            End If
            ' Closing only after the file is written, as the save dialog ends (under Mono a Close
            ' while it is open is ignored); any exception skips this, is shown and leaves the form
            ' open.
            DialogResult = DialogResult.OK
        Catch ex
            MessageBox.Show(ex.Message, "Convert to", MessageBoxButtons.OK, MessageBoxIcon.Error)
            btnOk.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Expects mdbCon to be open already. For each table without a parent relation, it builds
    ''' CREATE TABLE and INSERT prefixes from cleaned names, creates the table, inserts all its
    ''' rows, and then hands the table to CreateChildrenMDB. This method closes the connection only
    ''' when both create attempts fail, and then it returns at once, so tables after that one are
    ''' not written.
    ''' </summary>
    Private Sub FillMdbFromXML2Dataset(ByVal mdbCon As OleDb.OleDbConnection)
        Dim fld As DataColumn
        Dim fldName, dtt, sqlCmd, strIns, strSuffix As String
        Dim intTyp As Integer
        Dim r As DataRow
        Dim mdbCmd As OleDb.OleDbCommand

        Try
            ' Fill every table's data
            Dim oDT As DataTable
            For Each oDT In DBDataSet.Tables

                ' check to make sure this table is not a child (we will get to
                ' them when we deal with their parents.
                If oDT.ParentRelations.Count = 0 Then

                    ' Table names get the "Table_" prefix from Asci2StrStripped, so "Emp.Data"
                    ' becomes "Table_EmpData". Column names get no prefix.
                    strIns = "Insert into " & Asci2StrStripped(oDT.TableName, True) & " ("
                    strSuffix = ""
                    sqlCmd = "Create table " & Asci2StrStripped(oDT.TableName, True) & " ("
                    For Each fld In oDT.Columns

                        fldName = Asci2StrStripped(fld.ColumnName, False)
                        ' get the Microsoft Datatype (Eg Text)
                        intTyp = MainForm.XlsColDataType(Mid(fld.DataType.ToString, 8))

                        ' The code from XlsColDataType picks the Access type: below xlDate Memo,
                        ' xlDate DateTime, xlBoolean Logical, any other value Double.
                        If intTyp < frmMain.XlsDataTypeEnum.xlDate Then
                            dtt = "Memo"
                        ElseIf intTyp = frmMain.XlsDataTypeEnum.xlDate Then
                            dtt = "DateTime"
                        ElseIf intTyp = frmMain.XlsDataTypeEnum.xlBoolean Then
                            dtt = "Logical"
                        Else
                            dtt = "Double"
                        End If

                        ' Every column whose ColumnMapping is Hidden becomes a primary key, and
                        ' the constraint is named after the cleaned table and column. For example,
                        ' hidden column "Id" in table "Orders" adds "CONSTRAINT Table_Orders_Id
                        ' PRIMARY KEY".
                        sqlCmd = sqlCmd & fldName & " " & dtt & IIf(fld.ColumnMapping = MappingType.Hidden, " CONSTRAINT " & Asci2StrStripped(oDT.TableName, True) & "_" & fldName & " PRIMARY KEY", "") & ", "

                        strIns = strIns & fldName & ", "
                    Next

                    ' Removes the trailing ", " left by the loop before closing the parenthesis.
                    ' The INSERT prefix is trimmed the same way and left open at "values (" for
                    ' the placeholders.
                    sqlCmd = Mid(sqlCmd, 1, Len(sqlCmd) - 2) & ")"
                    strIns = Mid(strIns, 1, Len(strIns) - 2) & ") values ("

                    Try
                        mdbCmd = New OleDb.OleDbCommand(sqlCmd, mdbCon)
                        mdbCmd.ExecuteNonQuery()
                        mdbCmd.Cancel()
                    Catch ex As OleDb.OleDbException
                        ' try again

                        Try
                            ' The second try appends "_" to the table name and to every column
                            ' name, and both the CREATE and the INSERT text are rebuilt to match.
                            ' strSuffix remembers this so that the rows, and the foreign keys of
                            ' child tables, use the names that were actually created.
                            strSuffix = "_"
                            strIns = "Insert into " & Asci2StrStripped(oDT.TableName, True) & "_ ("
                            sqlCmd = "Create table " & Asci2StrStripped(oDT.TableName, True) & "_ ("
                            For Each fld In oDT.Columns

                                fldName = Asci2StrStripped(fld.ColumnName, False) & "_"
                                ' get the Microsoft Datatype (Eg Text)
                                intTyp = MainForm.XlsColDataType(Mid(fld.DataType.ToString, 8))

                                If intTyp < frmMain.XlsDataTypeEnum.xlDate Then
                                    dtt = "Memo"
                                ElseIf intTyp = frmMain.XlsDataTypeEnum.xlDate Then
                                    dtt = "DateTime"
                                ElseIf intTyp = frmMain.XlsDataTypeEnum.xlBoolean Then
                                    dtt = "Logical"
                                Else
                                    dtt = "Double"
                                End If

                                sqlCmd = sqlCmd & fldName & " " & dtt & IIf(fld.ColumnMapping = MappingType.Hidden, " CONSTRAINT " & Asci2StrStripped(oDT.TableName, True) & "_" & fldName & " PRIMARY KEY", "") & ", "

                                strIns = strIns & fldName & ", "
                            Next

                            sqlCmd = Mid(sqlCmd, 1, Len(sqlCmd) - 2) & ")"
                            strIns = Mid(strIns, 1, Len(strIns) - 2) & ") values ("

                            mdbCmd = New OleDb.OleDbCommand(sqlCmd, mdbCon)
                            mdbCmd.ExecuteNonQuery()
                            mdbCmd.Cancel()

                        Catch ex1 As Exception
                            ' When the renamed table also fails, the user is told, the connection
                            ' is closed and OK is re-enabled, and the method ends without writing
                            ' any further tables.
                            MessageBox.Show("Cannot create a table in the mdb database. It is possibly not correct Table/Column name. Please check your Oracle table field names.", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            mdbCon.Close()
                            btnOk.Enabled = True
                            Exit Sub
                        End Try

                    End Try

                    ' Each row gets a fresh command, and its parameters are added in column order
                    ' because OleDb matches "?" placeholders by position. For columns A and B the
                    ' text becomes "Insert into Table_T (A, B) values (?,?)", where the last comma
                    ' is removed before the ")".
                    For Each r In oDT.Rows
                        Dim strQry As String = strIns
                        mdbCmd = New OleDb.OleDbCommand()
                        For Each fld In oDT.Columns
                            intTyp = MainForm.XlsColDataType(Mid(fld.DataType.ToString, 8))
                            ' A value whose text is empty goes in as NULL, so an empty string is
                            ' stored as NULL too. Codes up to xlDate (Memo and DateTime columns) are
                            ' passed as text; all others keep the column's own value.
                            If r(fld).ToString = String.Empty Then
                                mdbCmd.Parameters.AddWithValue("?", DBNull.Value)
                            ElseIf intTyp <= frmMain.XlsDataTypeEnum.xlDate Then
                                mdbCmd.Parameters.AddWithValue("?", r(fld).ToString)
                            Else
                                mdbCmd.Parameters.AddWithValue("?", r(fld))
                            End If
                            strQry &= "?,"
                        Next
                        strQry = Mid(strQry, 1, Len(strQry) - 1) & ")"

                        ' A row that fails to insert is skipped silently, and the loop moves on to
                        ' the next row.
                        Try
                            mdbCmd.CommandText = strQry
                            mdbCmd.Connection = mdbCon
                            mdbCmd.ExecuteNonQuery()
                            mdbCmd.Cancel()
                        Catch ex As Exception

                        End Try
                    Next
                    ' Child tables are handled only after all parent rows are in, so the foreign
                    ' key added in CreateChildrenMDB finds existing parent values. The parent's
                    ' suffix is passed along for the REFERENCES clause.
                    CreateChildrenMDB(oDT, mdbCon, strSuffix)

                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Repeats the create, retry and insert steps for every child table of pTable, and adds a
    ''' foreign key between the create step and the inserts. Each child table receives all of its
    ''' own rows, not only those of one parent row, and then recurses into its own children. An Exit
    ''' Sub here leaves only this level, so the calling level carries on with its next relation or
    ''' table.
    ''' </summary>
    Private Sub CreateChildrenMDB(ByVal pTable As DataTable, ByVal mdbCon As OleDb.OleDbConnection, ByVal strParentSuffix As String)
        Dim fld As DataColumn
        Dim fldName, dtt, sqlCmd, strIns, strSuffix As String
        Dim intTyp As Integer
        Dim r As DataRow
        Dim rel As DataRelation
        Dim mdbCmd As OleDb.OleDbCommand

        Try
            Dim oDT As DataTable
            For Each rel In pTable.ChildRelations
                oDT = rel.ChildTable

                strIns = "Insert into " & Asci2StrStripped(oDT.TableName, True) & " ("
                strSuffix = ""
                sqlCmd = "Create table " & Asci2StrStripped(oDT.TableName, True) & " ("
                For Each fld In oDT.Columns

                    fldName = Asci2StrStripped(fld.ColumnName, False)
                    ' get the Microsoft Datatype (Eg Text)
                    intTyp = MainForm.XlsColDataType(Mid(fld.DataType.ToString, 8))

                    If intTyp < frmMain.XlsDataTypeEnum.xlDate Then
                        dtt = "Memo"
                    ElseIf intTyp = frmMain.XlsDataTypeEnum.xlDate Then
                        dtt = "DateTime"
                    ElseIf intTyp = frmMain.XlsDataTypeEnum.xlBoolean Then
                        dtt = "Logical"
                    Else
                        dtt = "Double"
                    End If

                    ' A hidden column that is also the relation's first child column is not made a
                    ' primary key, because many child rows can share the same parent value in that
                    ' column.
                    sqlCmd = sqlCmd & fldName & " " & dtt & IIf(fld.ColumnMapping = MappingType.Hidden And fld.ColumnName <> rel.ChildColumns(0).ColumnName, " CONSTRAINT " & Asci2StrStripped(oDT.TableName, True) & "_" & fldName & " PRIMARY KEY", "") & ", "

                    strIns = strIns & fldName & ", "
                Next

                sqlCmd = Mid(sqlCmd, 1, Len(sqlCmd) - 2) & ")"
                strIns = Mid(strIns, 1, Len(strIns) - 2) & ") values ("

                Try
                    mdbCmd = New OleDb.OleDbCommand(sqlCmd, mdbCon)
                    mdbCmd.ExecuteNonQuery()
                    mdbCmd.Cancel()
                Catch ex As OleDb.OleDbException
                    ' try again

                    Try
                        strSuffix = "_"
                        ' As in FillMdbFromXML2Dataset, the renamed second try sets strSuffix.
                        ' That suffix is then used for this table's foreign key column and passed
                        ' down as the parent suffix to the next level.
                        strIns = "Insert into " & Asci2StrStripped(oDT.TableName, True) & "_ ("
                        sqlCmd = "Create table " & Asci2StrStripped(oDT.TableName, True) & "_ ("
                        For Each fld In oDT.Columns

                            fldName = Asci2StrStripped(fld.ColumnName, False) & "_"
                            ' get the Microsoft Datatype (Eg Text)
                            intTyp = MainForm.XlsColDataType(Mid(fld.DataType.ToString, 8))

                            If intTyp < frmMain.XlsDataTypeEnum.xlDate Then
                                dtt = "Memo"
                            ElseIf intTyp = frmMain.XlsDataTypeEnum.xlDate Then
                                dtt = "DateTime"
                            ElseIf intTyp = frmMain.XlsDataTypeEnum.xlBoolean Then
                                dtt = "Logical"
                            Else
                                dtt = "Double"
                            End If

                            sqlCmd = sqlCmd & fldName & " " & dtt & IIf(fld.ColumnMapping = MappingType.Hidden And fld.ColumnName <> rel.ChildColumns(0).ColumnName, " CONSTRAINT " & Asci2StrStripped(oDT.TableName, True) & "_" & fldName & " PRIMARY KEY", "") & ", "

                            strIns = strIns & fldName & ", "
                        Next

                        sqlCmd = Mid(sqlCmd, 1, Len(sqlCmd) - 2) & ")"
                        strIns = Mid(strIns, 1, Len(strIns) - 2) & ") values ("

                        mdbCmd = New OleDb.OleDbCommand(sqlCmd, mdbCon)
                        mdbCmd.ExecuteNonQuery()
                        mdbCmd.Cancel()

                    Catch ex1 As Exception
                        MessageBox.Show("Cannot create a table in the mdb database. It is possibly not correct Table/Column name. Please check your Oracle table field names.", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        mdbCon.Close()
                        btnOk.Enabled = True
                        Exit Sub
                    End Try

                End Try

                ' Add the the foreign key constraints
                sqlCmd = "ALTER TABLE " & Asci2StrStripped(oDT.TableName, True) & strSuffix & _
                    " ADD CONSTRAINT " & rel.RelationName & " FOREIGN KEY (" & _
                    Asci2StrStripped(rel.ChildColumns(0).ColumnName, False) & strSuffix & ") REFERENCES " & _
                    Asci2StrStripped(rel.ParentTable.TableName, True) & strParentSuffix & " (" & _
                    Asci2StrStripped(rel.ParentColumns(0).ColumnName, False) & strParentSuffix & ")"

                ' Only the first column pair of the relation is linked. Tables and columns are
                ' named as they were created (strSuffix, and the parent's strParentSuffix, is the
                ' underscore of the second try); the relation name is used as it is. If adding the
                ' key fails, the connection is closed and this level returns without a message.
                Try
                    mdbCmd = New OleDb.OleDbCommand(sqlCmd, mdbCon)
                    mdbCmd.ExecuteNonQuery()
                    mdbCmd.Cancel()
                Catch myEx As Exception
                    mdbCon.Close()
                    btnOk.Enabled = True
                    Exit Sub
                End Try

                ' Now we can continue to add the data
                For Each r In oDT.Rows
                    ' Rows are inserted only after the foreign key exists, so each child value
                    ' must match a parent row already inserted. Rows that fail are skipped
                    ' silently.
                    Dim strQry As String = strIns
                    mdbCmd = New OleDb.OleDbCommand()
                    For Each fld In oDT.Columns
                        intTyp = MainForm.XlsColDataType(Mid(fld.DataType.ToString, 8))
                        If r(fld).ToString = String.Empty Then
                            mdbCmd.Parameters.AddWithValue("?", DBNull.Value)
                        ElseIf intTyp <= frmMain.XlsDataTypeEnum.xlDate Then
                            mdbCmd.Parameters.AddWithValue("?", r(fld).ToString)
                        Else
                            mdbCmd.Parameters.AddWithValue("?", r(fld))
                        End If
                        strQry &= "?,"
                    Next
                    strQry = Mid(strQry, 1, Len(strQry) - 1) & ")"
                    Try
                        mdbCmd.CommandText = strQry
                        mdbCmd.Connection = mdbCon
                        mdbCmd.ExecuteNonQuery()
                        mdbCmd.Cancel()
                    Catch

                    End Try
                Next
                ' Passes this table's suffix, so that grandchildren reference the name this table
                ' was actually created under.
                CreateChildrenMDB(oDT, mdbCon, strSuffix)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the whole export as one string for "txt", "csv" or "htm". It relies on
    ''' ArrDBFieldsDat and arrMaxColsHTML being filled by FillArrHTMLsFldsFromDBRowsInArray. iTbl
    ''' counts only tables without parent relations, in the same order used when those arrays were
    ''' filled, so the header row matches the table. Any exception returns an empty string.
    ''' </summary>
    Private Function DataBase2TableTEXTorCSVorHTML(ByVal fileType As String) As String
        ' Creating the output string
        Dim Back As String = ""
        Dim x, iTbl As Integer
        Dim hasData As Boolean
        Dim col As DataColumn
        Dim r As DataRow
        Dim ex As Exception
        Try

            If fileType = "htm" Then
                ' If HTML then init the html body and tags
                Back = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & "?>" & vbCrLf
                Back &= "<HTML><HEAD>" & vbCrLf
                Back &= "<!-- Created with Dranelix -->" & vbCrLf
                Back &= "<META http-equiv=Content-Type content=" & Chr(34) & "text/html; charset=windows-1252" & Chr(34) & ">" & vbCrLf
                Back &= "<META content=" & Chr(34) & "MSHTML 6.00.2800.1479" & Chr(34) & " name=GENERATOR></HEAD>" & vbCrLf
                Back &= "<BODY bgColor=#ffffff>" & vbCrLf
                Back &= "<TABLE cellSpacing=0 cellPadding=0 width=" & Chr(34) & "100%" & Chr(34) & " align=BLEEDLEFT border=0>" & vbCrLf
            End If

            iTbl = 0
            For Each tbl As DataTable In DBDataSet.Tables
                If tbl.ParentRelations.Count = 0 Then
                    If fileType = "htm" Then Back = Back & "<TR>" & vbCrLf
                    ' The header spans the table's own columns and those of all its descendants,
                    ' so indented child rows sit under headers that name their fields.
                    For x = 0 To arrMaxColsHTML(iTbl) - 1
                        Select Case fileType
                            Case "txt"
                                Back = Back & ArrDBFieldsDat(iTbl, x) & IIf(x = DBView.Table.Columns.Count - 1, "", Chr(9))
                            Case "csv"
                                Back = Back & ArrDBFieldsDat(iTbl, x) & IIf(x = DBView.Table.Columns.Count - 1, "", Chr(44))
                            Case "htm"
                                Back = Back & "<TD><B>" & ArrDBFieldsDat(iTbl, x) & "</B></TD>"
                        End Select
                    Next
                    If fileType = "htm" Then Back = Back & "</TR>"
                    Back = Back & vbCrLf

                    ' hasData becomes true only when the table has a column other than ROWID, so a
                    ' table made only of ROWID adds no line break. Child rows are still appended
                    ' for every row.
                    hasData = False
                    If fileType = "htm" Then Back = Back & "<TR>" & vbCrLf
                    For Each r In tbl.Rows
                        For Each col In tbl.Columns
                            If UCase(col.ColumnName) <> "ROWID" Then
                                hasData = True
                                Select Case fileType
                                    Case "txt"
                                        Back = Back & r(col).ToString & IIf(col.Ordinal = tbl.Columns.Count - 1, "", Chr(9))
                                    Case "csv"
                                        Back = Back & Replace(r(col).ToString, ",", ".") & IIf(col.Ordinal = tbl.Columns.Count - 1, "", Chr(44))
                                    Case "htm"
                                        Back = Back & "<TD>" & Replace(Replace(Replace(r(col).ToString, ">", "|"), "<", "|"), Chr(34), "&quot;") & "</TD>"
                                End Select
                            End If
                        Next
                        If hasData Then Back = Back & vbCrLf
                        Back = ChildRowsToText(tbl, r, Back, 1, fileType)
                    Next
                    If fileType = "htm" Then Back = Back & "</TR>" & vbCrLf
                    iTbl += 1
                End If
            Next

            If fileType = "htm" Then Back = Back & "</TABLE></BODY></HTML>"

            Return Back

        Catch ex
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Appends the child rows of pRow, for every child relation of pTable, to Back and returns the
    ''' extended string. Nested levels are handled depth-first. The indent has one separator per
    ''' level: a tab, a comma or an empty cell, so level 2 in CSV starts each line with ",,".
    ''' Because Back carries everything built so far, an exception returns an empty string in place
    ''' of the whole text.
    ''' </summary>
    Private Function ChildRowsToText(ByVal pTable As DataTable, ByVal pRow As DataRow, ByVal Back As String, ByVal iLevel As Integer, ByVal fileType As String) As String
        Dim strIndent As String
        Dim i As Integer
        Dim rel As DataRelation
        Dim cRow As DataRow
        Dim blStarted As Boolean
        Dim ex As Exception
        Try
            ' strIndent starts as Nothing, which VB concatenation treats as an empty string, so
            ' level 0 would add no indent.
            For i = 1 To iLevel
                Select Case fileType
                    Case "txt"
                        strIndent &= Chr(9)
                    Case "csv"
                        strIndent &= Chr(44)
                    Case "htm"
                        strIndent &= "<TD></TD>"
                End Select
            Next

            For Each rel In pTable.ChildRelations
                For Each cRow In pRow.GetChildRows(rel)
                    blStarted = False
                    For i = 0 To cRow.ItemArray.Length - 1
                        ' Child rows hide columns whose ColumnMapping is Hidden, whereas top-level
                        ' rows skip ROWID instead. The row is opened on its first visible column,
                        ' so a row with only hidden columns writes no line, but its own children
                        ' are still visited.
                        If cRow.Table.Columns(i).ColumnMapping <> MappingType.Hidden Then
                            If Not blStarted Then
                                If fileType = "htm" Then Back = Back & "<TR>"
                                Back = Back & strIndent
                                blStarted = True
                            End If
                            Select Case fileType
                                Case "txt"
                                    Back = Back & cRow(i).ToString & IIf(i = cRow.ItemArray.Length - 1, "", Chr(9))
                                Case "csv"
                                    Back = Back & Replace(cRow(i).ToString, ",", ".") & IIf(i = cRow.ItemArray.Length - 1, "", Chr(44))
                                Case "htm"
                                    Back = Back & "<TD>" & Replace(Replace(Replace(cRow(i).ToString, ">", "|"), "<", "|"), Chr(34), "&quot;") & "</TD>"
                            End Select
                        End If
                    Next
                    If blStarted Then
                        If fileType = "htm" Then Back = Back & "</TR>"
                        Back = Back & vbCrLf
                    End If
                    Back = ChildRowsToText(rel.ChildTable, cRow, Back, iLevel + 1, fileType)
                Next
            Next
            Return Back

        Catch ex
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Turns a name into a form accepted as an mdb identifier. It trims the name, keeps the first
    ''' 63 characters, drops $ # . and commas, and replaces every character outside ASCII letters
    ''' and digits with "_". For example, " Unit Price$ " gives "Unit_Price". The 63-character limit
    ''' applies before "Table_" is added, so a table name can reach 69 characters.
    ''' </summary>
    Private Function Asci2StrStripped(ByVal strTxt As String, Optional ByVal blTable As Boolean = False) As String
        Dim strBack As String = ""

        Dim i As Integer
        Dim ch As String
        Dim v As Integer

        strTxt = Mid(Trim(strTxt), 1, 63)
        For i = 1 To Len(strTxt)
            ch = Mid(strTxt, i, 1)
            If ch = "$" Or ch = "#" Or ch = "." Or ch = "," Then
                ch = ""
            Else
                v = Asc(ch)
                If Not (v >= 48 And v <= 57) And Not (v >= 65 And v <= 90) And Not (v >= 97 And v <= 122) Then
                    ch = "_"
                End If
            End If
            strBack = strBack & ch
        Next

        Asci2StrStripped = IIf(blTable, "Table_", "") & Mid(strBack, 1, 63)

    End Function

    ''' <summary>
    ''' Builds the header data for DataBase2TableTEXTorCSVorHTML and must run before it. For each
    ''' table without a parent relation, the non-ROWID column names go into the next row of
    ''' ArrDBFieldsDat, LastColumn appends the names of descendant columns, and the final count is
    ''' stored in arrMaxColsHTML. Errors are absorbed, which leaves the arrays filled only as far as
    ''' the failure.
    ''' </summary>
    Private Sub FillArrHTMLsFldsFromDBRowsInArray()
        Dim ex As Exception
        Try
            Dim col As DataColumn
            Dim cnt As Integer
            Dim iRec As Integer = 0
            For Each tbl As DataTable In DBDataSet.Tables
                If tbl.ParentRelations.Count = 0 Then
                    cnt = 0
                    For Each col In tbl.Columns
                        If UCase(col.ColumnName) <> "ROWID" Then
                            ArrDBFieldsDat(iRec, cnt) = col.ColumnName
                            cnt += 1
                        End If
                    Next
                    arrMaxColsHTML(iRec) = LastColumn(tbl, cnt, iRec)
                    iRec += 1
                End If
            Next
        Catch ex

        End Try
    End Sub

    ''' <summary>
    ''' Writes column names depth-first, starting at position iColNum, and returns the next free
    ''' position. For example, a parent with two columns and one child with three non-ROWID columns
    ''' and no grandchildren is called with 2, fills positions 2 to 4, and returns 5. On an
    ''' exception it returns 0, which makes the caller record an empty header.
    ''' </summary>
    Private Function LastColumn(ByVal tbl As DataTable, ByVal iColNum As Integer, ByVal iRow As Integer) As Integer
        Dim rel As DataRelation
        Dim col As DataColumn
        Dim ex As Exception

        Try

            For Each rel In tbl.ChildRelations
                For Each col In rel.ChildTable.Columns
                    If UCase(col.ColumnName) <> "ROWID" Then
                        ArrDBFieldsDat(iRow, iColNum) = col.ColumnName
                        iColNum += 1
                    End If
                Next
                iColNum = LastColumn(rel.ChildTable, iColNum, iRow)
            Next
            Return iColNum

        Catch ex
            Return 0
        End Try

    End Function
End Class
