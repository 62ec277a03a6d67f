Partial Public Class frmConvert

    ''' <summary>
    ''' Asks the Access format (frmAccessFormats), makes a new database file at dlgSave.FileName through
    ''' ADOX, replacing a file of that name, and fills it with every table of DBDataSet. Engine type 4 is
    ''' the Jet 3 format of Access 95 and 97, 5 the Jet 4 format of Access 2000 and 2003. Cancel in the
    ''' format dialog writes nothing. Both values of bTarget take the tables of DBDataSet.
    ''' </summary>
    Private Sub XML2Mdb(ByVal bTarget As Boolean)
        Dim frm As New frmAccessFormats
        Dim cat As Object
        Dim strCon As String
        Dim mdbCon As OleDb.OleDbConnection

        frm.ShowDialog()
        If Not frm.Result Then Exit Sub
        strCon = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dlgSave.FileName
        Try
            Kill(dlgSave.FileName)
        Catch ex As Exception

        End Try
        cat = CreateObject("ADOX.Catalog")
        cat.Create(strCon & ";Jet OLEDB:Engine Type=" & IIf(frm.format = "95" Or frm.format = "97", 4, 5))
        cat.ActiveConnection.Close()
        mdbCon = New OleDb.OleDbConnection(strCon)
        mdbCon.Open()
        FillMdbFromXML2Dataset(mdbCon)
        mdbCon.Close()
    End Sub

    ''' <summary>
    ''' Writes the rows to an Excel workbook at dlgSave.FileName: the column names in row 1, then one row
    ''' per record, ROWID left out as in the text export. With bTarget the rows come from the first table
    ''' of DBDataSet, otherwise from DBView. Text columns are formatted as text ("@"), so that a value
    ''' such as "007" keeps its zeros.
    ''' </summary>
    Private Sub XLS2XML_XLSorMDB(ByVal bTarget As Boolean)
        Dim xlApp, xlBook, xlSheet As Object
        Dim vw As DataView
        Dim x, iCol, iRow As Integer
        Dim xRow As DataRowView

        vw = IIf(bTarget, DBDataSet.Tables(0).DefaultView, DBView)
        xlApp = CreateObject("Excel.Application")
        xlApp.DisplayAlerts = False
        xlBook = xlApp.Workbooks.Add()
        xlSheet = xlBook.Worksheets(1)
        xlSheet.Name = Mid(Asci2StrStripped(vw.Table.TableName), 1, 31)
        iCol = 0
        For x = 0 To vw.Table.Columns.Count - 1
            If UCase(vw.Table.Columns(x).ColumnName) <> "ROWID" Then
                iCol += 1
                If MainForm.XlsColDataType(Mid(vw.Table.Columns(x).DataType.ToString, 8)) <= frmMain.XlsDataTypeEnum.xlText Then
                    xlSheet.Range(MainForm.CellColName(iCol) & ":" & MainForm.CellColName(iCol)).NumberFormat = "@"
                End If
                xlSheet.Range(MainForm.CellColName(iCol) & "1").Value = vw.Table.Columns(x).ColumnName
                iRow = 1
                For Each xRow In vw
                    iRow += 1
                    xlSheet.Range(MainForm.CellColName(iCol) & iRow).Value = xRow(x)
                Next
            End If
        Next
        xlBook.SaveAs(dlgSave.FileName)
        xlBook.Close()
        xlApp.Quit()
    End Sub

End Class
