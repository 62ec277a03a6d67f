Imports System.Data.OleDb

Partial Public Class frmMain

    ''' <summary>
    ''' DataGrid1's table style for the rows of tblData, built from the Options: read-only unless
    ''' editing is allowed; dates through a picker in the chosen format; numbers checked by
    ''' DataGridNumericColumn when validation is on (its messages when they are on); long text in
    ''' the memo window when that is on; the ROWID as a read-only label when it is shown; the grid
    ''' colours. With editing allowed, each row the user leaves goes to the table (SaveGridRow).
    ''' </summary>
    Private Sub ApplyGridOptions(ByVal tblData As DataTable)
        Dim ts As New DataGridTableStyle
        ts.MappingName = tblData.TableName
        ts.ReadOnly = Not AppSettings.BOOLAllowEdit
        ts.BackColor = StringToColor(AppSettings.strBackColor)
        ts.AlternatingBackColor = IIf(AppSettings.BOOLAlternateRows, StringToColor(AppSettings.strAltBackColor), ts.BackColor)
        ts.ForeColor = StringToColor(AppSettings.strForeColor)
        ts.HeaderForeColor = StringToColor(AppSettings.strTitleForeColor)
        ts.HeaderBackColor = StringToColor(AppSettings.strTitleBackColor)

        ' the type, length, precision and scale of each column, where the dictionary gives them
        Dim tblColumns As New DataTable
        Try
            Dim da As New OleDbDataAdapter("SELECT COLUMN_NAME, DATA_TYPE, DATA_LENGTH, DATA_PRECISION, DATA_SCALE FROM USER_TAB_COLUMNS WHERE TABLE_NAME = ?", ConnectionString())
            da.SelectCommand.Parameters.AddWithValue("@table", tblData.TableName)
            da.Fill(tblColumns)
        Catch ex As Exception
        End Try

        Dim col As DataColumn
        For Each col In tblData.Columns
            Dim rowInfo() As DataRow = tblColumns.Select("COLUMN_NAME = '" & col.ColumnName.Replace("'", "''") & "'")
            Dim intCode As TypeCode = Type.GetTypeCode(col.DataType)
            Dim cs As DataGridColumnStyle
            If col.ColumnName = "ROWID" Then
                If Not AppSettings.BOOLShowRowID Then Continue For
                cs = New DataGridLabelColumn
                cs.ReadOnly = True
            ElseIf intCode = TypeCode.DateTime Then
                Dim csDate As New DataGridDateTimePicker
                csDate.picker.CustomFormat = DateTimeFormatString()
                cs = csDate
            ElseIf intCode >= TypeCode.SByte And intCode <= TypeCode.Decimal And AppSettings.BOOLFormatCheck Then
                ' NUMBER(p,s) holds up to p-s whole digits and s decimals
                Dim intScale As Integer = 0, dblMax As Double = 0
                If rowInfo.Length > 0 AndAlso Not IsDBNull(rowInfo(0)("DATA_SCALE")) Then intScale = CInt(rowInfo(0)("DATA_SCALE"))
                If rowInfo.Length > 0 AndAlso Not IsDBNull(rowInfo(0)("DATA_PRECISION")) Then dblMax = 10 ^ (CInt(rowInfo(0)("DATA_PRECISION")) - intScale) - 10 ^ -intScale
                Dim csNumber As New DataGridNumericColumn(intScale = 0 And intCode <> TypeCode.Double And intCode <> TypeCode.Single, False, ".", -dblMax, dblMax, 0, intScale)
                csNumber.numBox.Editor.ErrMessageVisible = AppSettings.BOOLValidateFormat
                cs = csNumber
            ElseIf intCode = TypeCode.String And AppSettings.BOOLMemoWindow AndAlso rowInfo.Length > 0 AndAlso _
                   (Val(rowInfo(0)("DATA_LENGTH").ToString) > 255 Or InStr(" LONG CLOB NCLOB ", " " & rowInfo(0)("DATA_TYPE").ToString & " ") > 0) Then
                cs = New DataGridMemoColumn
            Else
                cs = New DataGridTextBoxColumn
            End If
            cs.MappingName = col.ColumnName
            cs.HeaderText = col.ColumnName
            cs.Width = 100
            ts.GridColumnStyles.Add(cs)
        Next

        DataGrid1.TableStyles.Clear()
        DataGrid1.TableStyles.Add(ts)
        DataGrid1.ReadOnly = ts.ReadOnly
        ' the grid's own row colours too: Mono's grid paints the rows with them
        DataGrid1.BackColor = ts.BackColor
        DataGrid1.AlternatingBackColor = ts.AlternatingBackColor
        DataGrid1.ForeColor = ts.ForeColor
        If AppSettings.BOOLAllowEdit Then
            AddHandler tblData.RowChanged, AddressOf SaveGridRow
            AddHandler tblData.RowDeleted, AddressOf SaveGridRow
        End If
    End Sub

    ''' <summary>
    ''' The Options' date/time format ("DD MM YYYY", "HH MM SS12", ...) as a custom format whose
    ''' parts the chosen delimiter separates (with "/": dd/MM/yyyy, hh/mm/ss tt).
    ''' </summary>
    Private Function DateTimeFormatString() As String
        Dim strFormat As String = AppSettings.strDateTimeFormat
        If strFormat.StartsWith("HH") Then
            Dim b12 As Boolean = strFormat.EndsWith("12")
            strFormat = Replace(Replace(Replace(Replace(strFormat, "12", ""), "24", ""), "MM", "mm"), "SS", "ss")
            If b12 Then strFormat = Replace(strFormat, "HH", "hh")
            Return Replace(Trim(strFormat), " ", AppSettings.strDateTimeDelimiter) & IIf(b12, " tt", "")
        End If
        Return Replace(Replace(Replace(strFormat, "DD", "dd"), "YY", "yy"), " ", AppSettings.strDateTimeDelimiter)
    End Function

    ''' <summary>
    ''' A row the user leaves (added, changed or deleted in the grid) goes to the table; the
    ''' database's refusal shows its error.
    ''' </summary>
    Private Sub SaveGridRow(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
        If e.Action <> DataRowAction.Add And e.Action <> DataRowAction.Change And e.Action <> DataRowAction.Delete Then Exit Sub
        Dim strError As String = WriteGridRow(e.Row)
        If strError <> "" Then MessageBox.Show(strError, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Sends the row's change to its table (INSERT, UPDATE or DELETE of the one row that has the
    ''' values it was read with) and returns "", or the database's error: then a changed row keeps
    ''' the user's values and shows the error, a deleted row comes back.
    ''' </summary>
    Private Function WriteGridRow(ByVal row As DataRow) As String
        Dim cmd As New OleDbCommand
        Dim strColumns As String = "", strValues As String = "", strWhere As String = ""
        Dim col As DataColumn
        For Each col In row.Table.Columns
            If col.ColumnName <> "ROWID" Then
                If row.RowState = DataRowState.Added Then
                    strColumns &= ", " & col.ColumnName
                    strValues &= ", ?"
                    cmd.Parameters.AddWithValue("@" & col.ColumnName, row(col))
                ElseIf row.RowState = DataRowState.Modified Then
                    strColumns &= ", " & col.ColumnName & " = ?"
                    cmd.Parameters.AddWithValue("@" & col.ColumnName, row(col))
                End If
            End If
        Next
        If row.RowState <> DataRowState.Added Then
            For Each col In row.Table.Columns
                If col.ColumnName <> "ROWID" Then
                    If IsDBNull(row(col, DataRowVersion.Original)) Then
                        strWhere &= col.ColumnName & " IS NULL AND "
                    Else
                        strWhere &= col.ColumnName & " = ? AND "
                        cmd.Parameters.AddWithValue("@old" & col.ColumnName, row(col, DataRowVersion.Original))
                    End If
                End If
            Next
        End If
        Select Case row.RowState
            Case DataRowState.Added
                cmd.CommandText = "INSERT INTO " & row.Table.TableName & " (" & Mid(strColumns, 3) & ") VALUES (" & Mid(strValues, 3) & ")"
            Case DataRowState.Modified
                cmd.CommandText = "UPDATE " & row.Table.TableName & " SET " & Mid(strColumns, 3) & " WHERE " & strWhere & "ROWNUM = 1"
            Case DataRowState.Deleted
                cmd.CommandText = "DELETE FROM " & row.Table.TableName & " WHERE " & strWhere & "ROWNUM = 1"
            Case Else
                Return ""
        End Select

        cmd.Connection = New OleDbConnection(ConnectionString())
        Try
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            row.RowError = ""
            row.AcceptChanges()
            Return ""
        Catch ex As Exception
            cmd.Connection.Close()
            If row.RowState = DataRowState.Deleted Then row.RejectChanges() Else row.RowError = ex.Message
            Return ex.Message
        End Try
    End Function

End Class
