' Builds a filter expression from a one-row criteria grid. DataGrid1 is bound to the first row of
' _filterTable, where a typed value means "equals". Free-form per-column expressions from the
' string, numeric and date sub-dialogs are kept in the matching column of tblXtra's first row.
' getfltr joins both rows with " and " into strCondition and shows it in RichTextBox1. It runs
' after load, after each sub-dialog, whenever the grid is left or its current cell changes, and on
' the Filter button, which also sets Filtered before the form closes.
Imports System.Data.OleDb
Imports Microsoft.Office.Core

Partial Public Class frmFilter

    ''' <summary>
    ''' Appended to the form caption at load.
    ''' </summary>
    Public Title As String
    Public sConn As String
    Public tableName As String
    ''' <summary>
    ''' Set to True only by the Filter button when a criteria cell in either table is non-empty, and
    ''' never set back to False here.
    ''' </summary>
    Public Filtered As Boolean
    ''' <summary>
    ''' The caller's grid, whose currently bound view supplies the drop-down values.
    ''' </summary>
    Public dGrid As DataGrid
    ''' <summary>
    ''' Only Rows(0) of each table is read, and tblXtra needs a column named after each _filterTable
    ''' column that opens a sub-dialog.
    ''' </summary>
    Public _filterTable, tblXtra As DataTable
    ''' <summary>
    ''' Cleared and rebuilt on every getfltr call.
    ''' </summary>
    Public strCondition As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' DataGrid1 shows _filterTable's one criteria row, a column per column of the table: a value
    ''' typed there must be equal; the button in a cell opens frmFilterString, frmFilterNumeric or
    ''' frmFilterDate for the column's type, and their expressions go to tblXtra.
    ''' </summary>
    Private Sub frmFilter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Created only for its XlsColDataType mapping of type names to XlsDataTypeEnum values.
        Dim frm As New frmMain
        Dim ts As New DataGridTableStyle
        Dim colStyle As DataGridColumnStyle
        ' The DataView behind dGrid's current binding. ToTable(True, column) later turns it into
        ' the distinct values of one column as the grid shows them.
        Dim dv As DataView = CType(dGrid.BindingContext(dGrid.DataSource, dGrid.DataMember), CurrencyManager).List

        Me.Text = "Filter " & Title
        ' Must equal _filterTable.TableName, or DataGrid1 ignores this style when bound at the
        ' data source step.
        ts.MappingName = _filterTable.TableName
        For Each col As DataColumn In _filterTable.Columns
            Dim colType As Integer = frm.XlsColDataType(col.DataType.Name)
            Select Case colType
                Case frmMain.XlsDataTypeEnum.xlMemo, frmMain.XlsDataTypeEnum.xlText, frmMain.XlsDataTypeEnum.xlNumber, frmMain.XlsDataTypeEnum.xlCurrency
                    ' a drop-down of the values the grid shows; the extra button opens frmFilterString or frmFilterNumeric
                    Dim comboCol As New DataGridComboBoxColumn(dv.ToTable(True, col.ColumnName), 0, 0, True, False, False, DataGridComboBoxColumn.DisplayModes.ShowDisplayMember, 0, True)
                    colStyle = comboCol
                    ' Members of this case that compare below xlDate open the string dialog, and
                    ' the rest open the numeric one.
                    If colType < frmMain.XlsDataTypeEnum.xlDate Then AddHandler comboCol.ClickExtraButton, AddressOf combo_sub Else AddHandler comboCol.ClickExtraButton, AddressOf numbercombo
                Case frmMain.XlsDataTypeEnum.xlDate
                    Dim btnCol As New DataGridXPButtonColumn
                    colStyle = btnCol
                    AddHandler btnCol.ButtonClick, AddressOf dtcombo
                Case Else
                    ' Other types get a plain text cell with no extra button, so only an equality
                    ' value can be given.
                    colStyle = New DataGridTextBoxColumn
            End Select
            colStyle.MappingName = col.ColumnName
            colStyle.HeaderText = col.ColumnName
            ' DBNull cells show blank, which matches the empty-string tests in getfltr and
            ' filter_sub.
            colStyle.NullText = String.Empty
            ts.GridColumnStyles.Add(colStyle)
        Next
        DataGrid1.TableStyles.Add(ts)
        ' the blank caption would leave the criteria row no room above the scroll bar
        DataGrid1.CaptionVisible = False
        ' The style is added first so it applies when the table is bound, and getfltr reads this
        ' DataSource.
        DataGrid1.DataSource = _filterTable
        getfltr()
    End Sub

    ''' <summary>
    ''' The dialog is seeded with the column's stored expression, and whatever its Xpresn holds
    ''' after ShowDialog returns replaces that expression before the text is rebuilt.
    ''' </summary>
    Private Sub combo_sub(ByVal s As Object, ByVal e As EventArgs)
        Try
            Dim col_combo As DataGridComboBoxColumn
            col_combo = s
            Dim fltrstr As New frmFilterString

            fltrstr.Text = "Set " & col_combo.MappingName & " field filter"
            fltrstr.Xpresn = tblXtra.Rows(0).Item(col_combo.MappingName).ToString
            fltrstr.ShowDialog()
            tblXtra.Rows(0).Item(col_combo.MappingName) = fltrstr.Xpresn

            getfltr()

            fltrstr.Dispose()
            fltrstr = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' nm is the column name and the key into tblXtra's row.
    ''' </summary>
    Private Sub dtcombo(ByVal s As DataGridXPButtonColumn, ByVal nm As String, ByVal ty As String)
        Try
            Dim fltdate As New frmFilterDate

            fltdate.Text = "Set " & nm & " field filter"
            fltdate.Xpresn = tblXtra.Rows(0).Item(nm).ToString
            fltdate.ShowDialog()
            tblXtra.Rows(0).Item(nm) = fltdate.Xpresn

            getfltr()
            fltdate.Dispose()
            fltdate = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as combo_sub, but using the numeric dialog for number and currency columns.
    ''' </summary>
    Private Sub numbercombo(ByVal s As Object, ByVal e As EventArgs)
        Try
            Dim col_combo As DataGridComboBoxColumn
            col_combo = s
            Dim fltrnum As New frmFilterNumeric

            fltrnum.Text = "Set " & col_combo.MappingName & " field filter"
            fltrnum.Xpresn = tblXtra.Rows(0).Item(col_combo.MappingName).ToString
            fltrnum.ShowDialog()
            tblXtra.Rows(0).Item(col_combo.MappingName) = fltrnum.Xpresn

            getfltr()
            fltrnum.Dispose()
            fltrnum = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Help returns early and keeps the form open, while Filter and Close both reach Me.Close, even
    ''' after an exception.
    ''' </summary>
    Private Sub filter_sub(ByVal s As Object, ByVal e As EventArgs) Handles btnFilter.Click, btnClose.Click, btnHelp.Click
        Try
            Dim btn As XPButton
            btn = s
            If btn.Name = "btnHelp" Then
                Dim hSys As HelpSystem = New HelpSystem
                hSys.Activate(HelpSystem.HelpLocations.FilterRecords)
                Exit Sub
            ElseIf btn.Name = "btnFilter" Then
                'Find out if there is some constraint set for this column
                Dim CurCol As DataColumn

                Dim CurRow As DataRow = _filterTable.Rows(0)

                For Each CurCol In _filterTable.Columns
                    ' DBNull.ToString gives "", so null cells count as empty.
                    If CurRow.Item(CurCol).ToString <> "" Then
                        Filtered = True
                        Exit For
                    End If
                Next

                ' tblXtra is only checked when the equality row had nothing.
                If Filtered = False Then
                    CurRow = tblXtra.Rows(0)

                    For Each CurCol In tblXtra.Columns
                        If CurRow.Item(CurCol).ToString <> "" Then
                            Filtered = True
                            Exit For
                        End If
                    Next
                End If

                ' Rebuilds strCondition from the latest cell contents before the caller reads it.
                getfltr()
            End If
        Catch ex As Exception
        End Try
        Me.Close()
    End Sub

    Private Sub getfltr()
        Dim col As DataColumn
        Dim frm As New frmMain

        Dim fltr, fltrstr As String
        fltr = ""

        Dim dtDat As New DataTable

        dtDat = DataGrid1.DataSource

        strCondition = ""

        'First make filter statement for the grid's own data
        Try
            For Each col In dtDat.Columns
                If dtDat.Rows(0)(col).ToString <> "" Then
                    fltrstr = col.ColumnName & " = "

                    Dim colDatType As Integer

                    ' GetType.ToString gives names like "System.String", and Mid from position 8
                    ' drops "System." to leave "String", the same form as DataType.Name at load.
                    ' The value's type is used, not the column's.
                    colDatType = frm.XlsColDataType(Mid(dtDat.Rows(0)(col).GetType.ToString, 8))

                    ' Below xlDate is quoted as text (a quote in it doubled), xlDate as a
                    ' month/day/year date, xlNumber and above xlBoolean as an unquoted number.
                    If colDatType < frmMain.XlsDataTypeEnum.xlDate Then
                        fltrstr = fltrstr & "'" & Replace(dtDat.Rows(0)(col), "'", "''") & "'"
                    ElseIf colDatType = frmMain.XlsDataTypeEnum.xlDate Then
                        ' Day 5 of month 3 becomes '3/5/' followed by the year.
                        Dim dft As Date = dtDat.Rows(0)(col)
                        fltrstr = fltrstr & "'" & dft.Month.ToString & "/" & dft.Day.ToString & "/" & dft.Year.ToString & "'"
                    ElseIf colDatType = frmMain.XlsDataTypeEnum.xlNumber Then
                        fltrstr = fltrstr & dtDat.Rows(0)(col).ToString
                    ElseIf colDatType > frmMain.XlsDataTypeEnum.xlBoolean Then
                        fltrstr = fltrstr & dtDat.Rows(0)(col).ToString
                    End If

                    ' Every term gets " and " appended, and the trailing one is removed below.
                    strCondition = strCondition & fltrstr & " and "
                End If
            Next

            If strCondition = "" Then
                RichTextBox1.Text = String.Empty
            Else
                ' Removes the last five characters, " and ", so "A = 1 and B = 'x' and " becomes
                ' "A = 1 and B = 'x'".
                strCondition = Mid(strCondition, 1, Len(strCondition) - 5)
                RichTextBox1.Text = strCondition
            End If

            'Now check for possible combo constraints attached to tblXtra
            For Each col In tblXtra.Columns
                If tblXtra.Rows(0)(col).ToString <> "" Then
                    'first check if it is a valid 'in' statement
                    Dim xtrToAdd As String
                    ' A leading "#" is dropped, and any other text is used unchanged.
                    If tblXtra.Rows(0)(col).ToString.Substring(0, 1) = "#" Then
                        xtrToAdd = tblXtra.Rows(0)(col).ToString.Substring(1)
                    Else
                        xtrToAdd = tblXtra.Rows(0)(col).ToString
                    End If

                    ' The column name is prefixed with no space, "^|^" becomes a space, and each
                    ' "^and^" repeats the column name. For example, column Qty holding ">=
                    ' 5^and^<= 9" gives "Qty>= 5 and Qty <= 9".
                    fltrstr = col.ColumnName & Replace(Replace(xtrToAdd, "^|^", " "), "^and^", " and " & col.ColumnName & " ")

                    fltr = fltr & fltrstr & " and "
                End If
            Next
            If fltr <> "" Then
                ' Joins the equality part and the extra part with " and ". The IIf avoids a
                ' leading " and " when there are no equality terms.
                strCondition = IIf(strCondition = "", "", strCondition & " and ") + Mid(fltr, 1, Len(fltr) - 5)

                RichTextBox1.Text = strCondition
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Keeps RichTextBox1 in step as the user moves between cells or leaves the grid.
    ''' </summary>
    Private Sub DataGrid1_Leave(ByVal s As Object, ByVal e As System.EventArgs) Handles DataGrid1.Leave, DataGrid1.CurrentCellChanged
        getfltr()
    End Sub
End Class
