' Lets the user design a database table in a data grid, either to create a new table or to change
' the columns of an existing one. On load the form builds the list of type names for the type
' combo and the schema of the column-definition table tData. It then fills tData from the
' user_tab_columns dictionary view and binds an editable copy, tDataUpdt, to the grid. Before
' anything runs, CheckGridData validates and normalizes the edited rows; create mode then runs one
' CREATE TABLE statement, while edit mode compares tDataUpdt with the untouched tData baseline and
' sends ALTER TABLE statements, each followed by COMMIT. Every database call opens its own OleDb
' connection from strConnect.
Option Strict Off
Option Explicit On 
Imports System
Imports Microsoft.VisualBasic
Imports System.Data.OleDb.OleDbException
Imports System.Data

Partial Public Class frmTableDesign
    ''' <summary>
    ''' Table name spliced into every generated SQL statement and passed as the parameter of the
    ''' column query in LoadColData.
    ''' </summary>
    Public TableName As String
    Public vData As System.Windows.Forms.TreeView
    ''' <summary>
    ''' OleDb connection string; each method that touches the database opens and closes its own
    ''' connection with it.
    ''' </summary>
    Public strConnect As String
    ''' <summary>
    ''' Chooses create mode (grid plus script tab, primary-key column, one CREATE TABLE) over edit
    ''' mode (ALTER TABLE statements); Load reads it, so it must be set before the form is shown.
    ''' </summary>
    Public bCreateTable As Boolean
    ''' <summary>
    ''' Set True after a statement is committed and never reset to False here; while it is True,
    ''' each successful Update click reloads the baseline from the database.
    ''' </summary>
    Public Updated As Boolean
    ''' <summary>
    ''' Baseline of column definitions as loaded from the database; btnOk_Click diffs the grid
    ''' against it, so it is never bound to the grid or edited.
    ''' </summary>
    Private tData As DataTable
    ''' <summary>
    ''' Editable copy of tData bound to the grid; rows whose FieldInitName is empty are columns the
    ''' user added.
    ''' </summary>
    Private tDataUpdt As DataTable
    ''' <summary>
    ''' One-column list of type names feeding the Data Type combo; LoadColData appends any type
    ''' found in the database that is not already listed.
    ''' </summary>
    Private tDTC As System.Data.DataTable
    ''' <summary>
    ''' Set from Owner in Load; the form must be opened with a frmMain owner, since validation and
    ''' SQL building call its type and name helpers through this field.
    ''' </summary>
    Private frmMainOwner As frmMain

    ''' <summary>
    ''' Creates empty tables so the fields are never Nothing before Load, which replaces tDataUpdt
    ''' with a fresh copy of tData.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        tDTC = New DataTable
        tData = New DataTable
        tDataUpdt = New DataTable
    End Sub

    ''' <summary>
    ''' Builds the type list, the column-definition schema and the grid styles, then loads the
    ''' current columns; any failure shows a message and closes the form.
    ''' </summary>
    Private Sub frmTableDesign_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The main window that opens the design lends XlsColDataType and RightFieldNameOracle.
        frmMainOwner = CType(Owner, frmMain)
        ' The title is "Create Table X" in create mode and "X Table Design" otherwise.
        Text = CStr(IIf(bCreateTable, "Create Table " & TableName, TableName & " Table Design"))

        If bCreateTable = True Then
            btnUpdate.Visible = False
            ' With the Update button hidden in create mode, the form width changes by the
            ' horizontal gap between the OK and Update buttons.
            Me.Width = Me.Width + (btnOk.Left - btnUpdate.Left)
        Else
            ' Edit mode keeps only the first page and shrinks the tab headers to 1 by 1 pixels, so
            ' the single page shows without a usable tab strip.
            TabControl1.TabPages.Remove(Me.TabPage2)
            TabPage1.Text = ""
            TabControl1.ItemSize = New System.Drawing.Size(1, 1)
        End If

        Try

            Dim dCol As DataColumn
            Dim dRow As DataRow
            Dim dTS As DataGridTableStyle
            Dim dCS As DataGridColumnStyle
            Dim GCSC As GridColumnStylesCollection

            'SETTING THE COMBOBOX DATASOURCE 
            dCol = New DataColumn
            dCol = New DataColumn
            dCol.DataType = System.Type.GetType("System.String")
            dCol.ColumnName = "Type"
            tDTC.Columns.Add(dCol)

            dRow = tDTC.NewRow
            dRow(0) = "INT"
            tDTC.Rows.Add(dRow)

            dRow = tDTC.NewRow
            dRow(0) = "NUMBER"
            tDTC.Rows.Add(dRow)

            dRow = tDTC.NewRow
            dRow(0) = "SMALLINT"
            tDTC.Rows.Add(dRow)

            dRow = tDTC.NewRow
            dRow(0) = "DECIMAL"
            tDTC.Rows.Add(dRow)

            dRow = tDTC.NewRow
            dRow(0) = "DOUBLE PRECISION"
            tDTC.Rows.Add(dRow)

            dRow = tDTC.NewRow
            dRow(0) = "REAL"
            tDTC.Rows.Add(dRow)

            dRow = tDTC.NewRow
            dRow(0) = "FLOAT"
            tDTC.Rows.Add(dRow)

            dRow = tDTC.NewRow
            dRow(0) = "CHAR"
            tDTC.Rows.Add(dRow)

            dRow = tDTC.NewRow
            dRow(0) = "VARCHAR"
            tDTC.Rows.Add(dRow)

            dRow = tDTC.NewRow
            dRow(0) = "VARCHAR2"
            tDTC.Rows.Add(dRow)

            dRow = tDTC.NewRow
            dRow(0) = "LONG"
            tDTC.Rows.Add(dRow)

            dRow = tDTC.NewRow
            dRow(0) = "DATE"
            tDTC.Rows.Add(dRow)

            dRow = tDTC.NewRow
            dRow(0) = "RAW"
            tDTC.Rows.Add(dRow)

            ' Marks the fixed type rows as unchanged before the list is bound to the combo.
            tDTC.AcceptChanges()

            'EDIT DATAGRID STYLE 
            dCol = New DataColumn
            ' tData columns are read by index elsewhere in this order: 0 FieldInitName, 1
            ' FieldName, 2 FieldType, 3 FieldLength, 4 FieldPrecision, 5 FieldScale, 6
            ' FieldNullable, 7 FieldDefault; adding or moving a column shifts those indexes.
            dCol.DataType = System.Type.GetType("System.String")
            ' FieldInitName holds the name the column has in the database; it stays unset for rows
            ' added in the grid and is the key that pairs a baseline row with its edited row, even
            ' after a rename.
            dCol.ColumnName = "FieldInitName"
            tData.Columns.Add(dCol)

            dCol = New DataColumn
            dCol.DataType = System.Type.GetType("System.String")
            dCol.ColumnName = "FieldName"
            ' These defaults fill rows added in the grid: NEWFIELD, VARCHAR2, length 10 and
            ' nullable; the string defaults are converted to the Int32 columns' type.
            dCol.DefaultValue = "NEWFIELD"
            tData.Columns.Add(dCol)

            dCol = New DataColumn
            dCol.DataType = System.Type.GetType("System.String")
            dCol.ColumnName = "FieldType"
            dCol.DefaultValue = "VARCHAR2"
            tData.Columns.Add(dCol)

            dCol = New DataColumn
            dCol.DataType = System.Type.GetType("System.Int32")
            dCol.ColumnName = "FieldLength"
            dCol.DefaultValue = "10"
            tData.Columns.Add(dCol)

            dCol = New DataColumn
            dCol.DataType = System.Type.GetType("System.Int32")
            dCol.ColumnName = "FieldPrecision"
            tData.Columns.Add(dCol)

            dCol = New DataColumn
            dCol.DataType = System.Type.GetType("System.Int32")
            dCol.ColumnName = "FieldScale"
            tData.Columns.Add(dCol)

            dCol = New DataColumn
            dCol.DataType = System.Type.GetType("System.Int32")
            dCol.ColumnName = "FieldNullable"
            ' Nullability is stored as 1 or 0 rather than a Boolean, and the SQL builders test it
            ' against 0.
            dCol.DefaultValue = "1"
            tData.Columns.Add(dCol)

            dCol = New DataColumn
            dCol.DataType = System.Type.GetType("System.String")
            dCol.ColumnName = "FieldDefault"
            tData.Columns.Add(dCol)

            dCol = New DataColumn
            dCol.DataType = System.Type.GetType("System.Int32")
            dCol.ColumnName = "Code"
            ' Code gives every row a distinct number, so CheckGridData can tell a row apart from
            ' another row with the same name.
            dCol.AutoIncrement = True
            tData.Columns.Add(dCol)

            ' PrimaryKey exists only in create mode, where SQLCreateTable reads it; the edit-mode
            ' statements never touch keys.
            If bCreateTable = True Then
                dCol = New DataColumn
                dCol.DataType = System.Type.GetType("System.Int32")
                dCol.ColumnName = "PrimaryKey"
                tData.Columns.Add(dCol)
            End If

            ' Reads the existing columns into tData; a table name with no dictionary rows leaves
            ' the grid empty.
            LoadColData() 'CREATE TABLE-DESIGN DATA

            ' The copy takes both schema and rows, so tData stays the untouched baseline while the
            ' grid edits tDataUpdt.
            tDataUpdt = tData.Copy()

            With DataGrid1
                .DataSource = tDataUpdt
                .BackgroundColor = System.Drawing.Color.Lavender
                .CaptionBackColor = System.Drawing.Color.SlateBlue
                .CaptionForeColor = System.Drawing.Color.LemonChiffon
                .ParentRowsBackColor = System.Drawing.Color.Lavender
                .ParentRowsForeColor = System.Drawing.Color.SlateBlue
                .CaptionVisible = False
                ' Clearing the styles first leaves the custom style below as the grid's only table
                ' style.
                .TableStyles.Clear()
            End With

            dTS = New DataGridTableStyle()
            With dTS
                .BackColor = System.Drawing.Color.White
                .ForeColor = System.Drawing.Color.DarkSlateBlue
                .GridLineColor = System.Drawing.Color.MediumSlateBlue
                .HeaderBackColor = System.Drawing.Color.Lavender
                .HeaderForeColor = System.Drawing.Color.MediumSlateBlue
                .AlternatingBackColor = System.Drawing.Color.LightGray
                .RowHeaderWidth = 10

                ' Column styles are added and configured by index, so each GCSC(n) refers to the
                ' style just added; FieldInitName and Code get no style here.
                GCSC = .GridColumnStyles

                'FIELD NAME COLUMN STYLE 
                GCSC.Add(New DataGridTextEditColumn())
                With GCSC(0)
                    .MappingName = "FieldName"
                    .HeaderText = "Field Name"
                    .Width = 125
                    .NullText = String.Empty
                End With

                'DATA TYPE COLUMN STYLE 
                GCSC.Add(New DataGridComboBoxColumn(tDTC, 0, 0, True, False, False, DataGridComboBoxColumn.DisplayModes.ShowDisplayMember, 0, False))
                With GCSC(1)
                    .MappingName = "FieldType"
                    .HeaderText = "Data Type"
                    .Width = 90
                    .NullText = String.Empty
                End With

                'FIELD LENGTH COLUMN STYLE 
                GCSC.Add(New DataGridNumericColumn(True, True, Nothing, Nothing, Nothing, Nothing, Nothing))
                With GCSC(2)
                    .MappingName = "FieldLength"
                    .HeaderText = "Length"
                    .Width = 42
                    .NullText = String.Empty
                End With

                'FIELD PRECISION COLUMN STYLE 
                GCSC.Add(New DataGridNumericColumn(True, True, Nothing, Nothing, 126, 3, Nothing))
                With GCSC(3)
                    .MappingName = "FieldPrecision"
                    .HeaderText = "Precision"
                    .Width = 53
                    .NullText = String.Empty
                End With

                'FIELD SCALE COLUMN STYLE 
                GCSC.Add(New DataGridNumericColumn(True, False, Nothing, Nothing, 126, 4, Nothing))
                With GCSC(4)
                    .MappingName = "FieldScale"
                    .HeaderText = "Scale"
                    .Width = 35
                    .NullText = String.Empty
                End With

                'FLD NULLABLE COLUMN STYLE 
                GCSC.Add(New DataGridCheckColumn())
                With GCSC(5)
                    .MappingName = "FieldNullable"
                    .HeaderText = "Nullable"
                    .Width = 45
                    .NullText = String.Empty
                End With

                'FIELD DEFAULT COLUMN STYLE
                GCSC.Add(New DataGridTextEditColumn())
                With GCSC(6)
                    .MappingName = "FieldDefault"
                    .HeaderText = "Default"
                    .Width = 95
                    .NullText = String.Empty
                End With

                ' The primary-key check column maps to the PrimaryKey data column, which exists
                ' only in create mode, so both are guarded by the same condition.
                If bCreateTable = True Then
                    GCSC.Add(New DataGridCheckColumn())
                    With GCSC(7)
                        .MappingName = "PrimaryKey"
                        .HeaderText = "Primary Key"
                        .Width = 70
                        .NullText = String.Empty
                    End With
                End If

            End With

            DataGrid1.TableStyles.Add(dTS)

            Me.Refresh()
        Catch objException As Exception
            ' A setup failure ends the dialog rather than leaving a half-built grid.
            MessageBox.Show("Cannot open " & TableName & " Table Design interface" & vbLf & objException.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Close()
        End Try

    End Sub

    ''' <summary>
    ''' Handles both OK and Update: validates, runs the statements, then either closes (OK) or,
    ''' after a committed change, reloads the baseline (Update); create mode validates only on the
    ''' grid tab, so script-tab text runs as typed.
    ''' </summary>
    Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnUpdate.Click, btnOk.Click
        If bCreateTable Then
            If TabControl1.SelectedTab.Text = "Grid" Then
                If Not CheckGridData(True) Then
                    Exit Sub
                End If
            End If
        Else
            If Not CheckGridData(True) Then
                Exit Sub
            End If
        End If
        Dim sInstr As String
        Dim p_oCommand As OleDb.OleDbCommand
        ' The connection is opened inside the Try so a failed open reaches the same error message,
        ' and it is closed on each exit path below.
        Dim p_oConnection As New OleDb.OleDbConnection(strConnect)
        Try
            p_oConnection.Open()
            If bCreateTable Then
                If TabControl1.SelectedTab.Text = "Grid" Then
                    sInstr = SQLCreateTable()
                Else
                    sInstr = rchBox.Text
                End If
                ' Rejects a statement that is only the header, the " ..." placeholder from
                ' SQLCreateTable, or anything shorter than the header: "Create Table " is 13
                ' characters and " (" two more, so for table EMP anything under 18 characters
                ' fails, and the bare 18-character "Create Table EMP (" fails the first test.
                If sInstr = "Create Table " & TableName & " (" Or sInstr = "Create Table " & TableName & " ..." _
                    Or (Len(sInstr) < (Len(TableName) + 15)) Then
                    MessageBox.Show("Cannot create " & TableName & " Table" & vbLf & "Please insert some field definitions.", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    p_oConnection.Close()
                    Exit Sub
                End If
                p_oCommand = New OleDb.OleDbCommand(sInstr, p_oConnection)
                p_oCommand.ExecuteNonQuery()
                p_oCommand.Cancel()
                p_oCommand = New OleDb.OleDbCommand("COMMIT", p_oConnection)
                p_oCommand.ExecuteNonQuery()
                p_oCommand.Cancel()
                Updated = True
            Else
                Dim dr As DataRow
                Dim drArr() As DataRow
                Dim tmpStr As String
                Dim b_Number As Boolean

                ' First pass: every grid row without a FieldInitName is a new column, added with
                ' one ALTER TABLE ADD; new columns go in before any drops or changes.
                For Each dr In tDataUpdt.Rows
                    If dr("FieldInitName").ToString = String.Empty Then
                        ' Numeric types take "(precision,scale)" and others "(length)": NUMBER
                        ' with precision 8 and scale 2 gives "Alter Table T Add (PRICE
                        ' NUMBER(8,2))", and with no scale just "(8)".
                        b_Number = frmMainOwner.XlsColDataType(dr("FieldType").ToString) = frmMain.XlsDataTypeEnum.xlNumber
                        sInstr = "Alter Table " & TableName _
                            & " Add (" & dr("FieldName").ToString _
                            & " " & dr("FieldType").ToString
                        ' Parentheses are added only when a length or precision is set;
                        ' CheckGridData has already cleared the sizes that do not fit the type, so
                        ' a DATE column gets none.
                        If dr("FieldLength").ToString <> String.Empty Or dr("FieldPrecision").ToString <> String.Empty Then
                            sInstr = sInstr _
                                & "(" & IIf(b_Number, dr("FieldPrecision").ToString _
                                & IIf(dr("FieldScale").ToString <> String.Empty, "," & dr("FieldScale").ToString, "") _
                                , dr("FieldLength").ToString) & ")"
                        End If
                        ' Text defaults are quoted with inner quotes doubled, while numeric
                        ' defaults are not: it's on a VARCHAR2 becomes "Default 'it''s'", and 5 on
                        ' a NUMBER becomes "Default 5".
                        sInstr = sInstr _
                            & IIf(dr("FieldNullable") = 0, " Not Null", "") _
                            & IIf(dr("FieldDefault").ToString = String.Empty, "" _
                            , " Default " & IIf(b_Number, "", "'") & Replace(dr("FieldDefault").ToString, "'", "''") _
                            & IIf(b_Number, "", "'")) & ")"
                        p_oCommand = New OleDb.OleDbCommand(sInstr, p_oConnection)
                        p_oCommand.ExecuteNonQuery()
                        p_oCommand.Cancel()
                        p_oCommand = New OleDb.OleDbCommand("COMMIT", p_oConnection)
                        p_oCommand.ExecuteNonQuery()
                        p_oCommand.Cancel()
                        Updated = True
                    End If
                Next

                ' Second pass walks the baseline: a column whose FieldInitName has no edited row
                ' was deleted in the grid and is dropped by its stored name.
                For Each dr In tData.Rows
                    drArr = tDataUpdt.Select("FieldInitName='" & dr("FieldInitName").ToString & "'")
                    If drArr.Length = 0 Then
                        sInstr = "Alter Table " & TableName & " drop column " & dr("FieldInitName").ToString
                        p_oCommand = New OleDb.OleDbCommand(sInstr, p_oConnection)
                        p_oCommand.ExecuteNonQuery()
                        p_oCommand.Cancel()
                        p_oCommand = New OleDb.OleDbCommand("COMMIT", p_oConnection)
                        p_oCommand.ExecuteNonQuery()
                        p_oCommand.Cancel()
                        Updated = True
                        Continue For
                    End If
                    ' Fields 1 to 7 of the baseline row are compared with the edited row as text;
                    ' any difference leads to the statements below, each sent only for its own
                    ' kind of change.
                    If dr(1).ToString <> drArr(0).Item("FieldName").ToString Or _
                        dr(2).ToString <> drArr(0).Item("FieldType").ToString Or _
                        dr(3).ToString <> drArr(0).Item("FieldLength").ToString Or _
                        dr(4).ToString <> drArr(0).Item("FieldPrecision").ToString Or _
                        dr(5).ToString <> drArr(0).Item("FieldScale").ToString Or _
                        dr(6).ToString <> drArr(0).Item("FieldNullable").ToString Or _
                        dr(7).ToString <> drArr(0).Item("FieldDefault").ToString Then
                        ' Every MODIFY targets the baseline FieldName, the name the column still
                        ' has in the database until the rename at the end.
                        tmpStr = "Alter Table " & TableName & " Modify (" & dr("FieldName").ToString & " "
                        ' Default, nullability and type changes go out as separate MODIFY
                        ' statements on the column's current name (a rename comes last), each
                        ' committed, so a failure in a later one leaves the earlier ones applied.
                        If dr(7).ToString <> drArr(0).Item("FieldDefault").ToString Then
                            ' An emptied default is sent as "Default Null" for numeric types and
                            ' as "Default ''" for text types; the numeric test uses the edited
                            ' type.
                            b_Number = frmMainOwner.XlsColDataType(drArr(0).Item("FieldType").ToString) = frmMain.XlsDataTypeEnum.xlNumber
                            sInstr = tmpStr _
                                & " Default " & IIf(b_Number, "", "'") _
                                & IIf(drArr(0).Item("FieldDefault").ToString = String.Empty, IIf(b_Number, "Null", ""), Replace(drArr(0).Item("FieldDefault").ToString, "'", "''")) _
                                & IIf(b_Number, "", "'") & ")"
                            p_oCommand = New OleDb.OleDbCommand(sInstr, p_oConnection)
                            p_oCommand.ExecuteNonQuery()
                            p_oCommand.Cancel()
                            p_oCommand = New OleDb.OleDbCommand("COMMIT", p_oConnection)
                            p_oCommand.ExecuteNonQuery()
                            p_oCommand.Cancel()
                            Updated = True
                        End If
                        If dr(6).ToString <> drArr(0).Item("FieldNullable").ToString Then
                            ' The edited flag gives Not Null when it is 0 and Null otherwise.
                            sInstr = tmpStr & IIf(drArr(0).Item("FieldNullable") = 0, " Not", "") & " Null)"
                            p_oCommand = New OleDb.OleDbCommand(sInstr, p_oConnection)
                            p_oCommand.ExecuteNonQuery()
                            p_oCommand.Cancel()
                            p_oCommand = New OleDb.OleDbCommand("COMMIT", p_oConnection)
                            p_oCommand.ExecuteNonQuery()
                            p_oCommand.Cancel()
                            Updated = True
                        End If
                        If dr(2).ToString <> drArr(0).Item("FieldType").ToString _
                        Or dr(3).ToString <> drArr(0).Item("FieldLength").ToString _
                        Or dr(4).ToString <> drArr(0).Item("FieldPrecision").ToString _
                        Or dr(5).ToString <> drArr(0).Item("FieldScale").ToString Then
                            ' A change to type, length, precision or scale sends one MODIFY with
                            ' the full new type; for example, a length change from 20 to 40 sends
                            ' "Modify (NAME VARCHAR2(40))".
                            sInstr = tmpStr & drArr(0).Item("FieldType").ToString
                            b_Number = frmMainOwner.XlsColDataType(drArr(0).Item("FieldType").ToString) = frmMain.XlsDataTypeEnum.xlNumber
                            If drArr(0).Item("FieldLength").ToString <> String.Empty Or _
                            drArr(0).Item("FieldPrecision").ToString <> String.Empty Then
                                sInstr = sInstr _
                                & "(" & IIf(b_Number, drArr(0).Item("FieldPrecision").ToString _
                                & IIf(drArr(0).Item("FieldScale").ToString <> String.Empty, "," & drArr(0).Item("FieldScale").ToString, "") _
                                , drArr(0).Item("FieldLength").ToString) & ")"
                            End If
                            ' Closes the parenthesis opened in tmpStr.
                            sInstr += ")"
                            p_oCommand = New OleDb.OleDbCommand(sInstr, p_oConnection)
                            p_oCommand.ExecuteNonQuery()
                            p_oCommand.Cancel()
                            p_oCommand = New OleDb.OleDbCommand("COMMIT", p_oConnection)
                            p_oCommand.ExecuteNonQuery()
                            p_oCommand.Cancel()
                            Updated = True

                        End If
                        ' A rename adds a column with the new name, copies every value across,
                        ' then drops the old column, so it runs after the other changes have been
                        ' applied under the old name.
                        If dr(1).ToString <> drArr(0).Item("FieldName").ToString Then
                            sInstr = "Alter Table " & TableName & " Add " & drArr(0).Item("FieldName").ToString & " " & drArr(0).Item("FieldType").ToString
                            b_Number = frmMainOwner.XlsColDataType(drArr(0).Item("FieldType").ToString) = frmMain.XlsDataTypeEnum.xlNumber

                            If drArr(0).Item("FieldLength").ToString <> String.Empty Or _
                            drArr(0).Item("FieldPrecision").ToString <> String.Empty Then
                                sInstr = sInstr _
                                    & "(" & IIf(b_Number, drArr(0).Item("FieldPrecision").ToString _
                                    & IIf(drArr(0).Item("FieldScale").ToString <> String.Empty, "," & drArr(0).Item("FieldScale").ToString, "") _
                                    , drArr(0).Item("FieldLength").ToString) & ")"
                            End If
                            ' The new column takes the edited default here, and Not Null once the
                            ' values are copied.
                            sInstr = sInstr & IIf(drArr(0).Item("FieldDefault").ToString = String.Empty, "" _
                                , " Default " & IIf(b_Number, "", "'") & Replace(drArr(0).Item("FieldDefault").ToString, "'", "''") & IIf(b_Number, "", "'"))
                            p_oCommand = New OleDb.OleDbCommand(sInstr, p_oConnection)
                            p_oCommand.ExecuteNonQuery()
                            p_oCommand.Cancel()
                            ' Copies the old column into the new one in every row, as in "Update T
                            ' Set NEWNAME=OLDNAME".
                            sInstr = "Update " & TableName & " Set " & _
                            drArr(0).Item("FieldName").ToString & "=" & dr("FieldName").ToString
                            p_oCommand = New OleDb.OleDbCommand(sInstr, p_oConnection)
                            p_oCommand.ExecuteNonQuery()
                            p_oCommand.Cancel()
                            If drArr(0).Item("FieldNullable") = 0 Then
                                p_oCommand = New OleDb.OleDbCommand("Alter Table " & TableName & " Modify (" & drArr(0).Item("FieldName").ToString & " Not Null)", p_oConnection)
                                p_oCommand.ExecuteNonQuery()
                                p_oCommand.Cancel()
                            End If
                            p_oCommand = New OleDb.OleDbCommand("COMMIT", p_oConnection)
                            p_oCommand.ExecuteNonQuery()
                            p_oCommand.Cancel()
                            ' The old column is dropped only after the copy and its COMMIT have
                            ' succeeded.
                            sInstr = "Alter Table " & TableName & " Drop Column " & dr("FieldName").ToString
                            p_oCommand = New OleDb.OleDbCommand(sInstr, p_oConnection)
                            p_oCommand.ExecuteNonQuery()
                            p_oCommand.Cancel()
                            p_oCommand = New OleDb.OleDbCommand("COMMIT", p_oConnection)
                            p_oCommand.ExecuteNonQuery()
                            p_oCommand.Cancel()
                            Updated = True
                        End If
                    End If
                Next
            End If
        Catch objException As Exception
            ' On failure the form stays open with the user's edits still in the grid; the baseline
            ' is reloaded only on the success path below.
            MessageBox.Show("Cannot " & IIf(bCreateTable, "create ", "update ") & TableName & " Table" & vbLf & objException.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
            p_oConnection.Close()
            Exit Sub
        End Try

        ' The sender tells OK from Update: OK closes the form, while Update stays open and reloads
        ' if something was committed.
        Dim cmdCliked As XPButton = CType(eventSender, XPButton)
        p_oConnection.Close()
        If cmdCliked.Name = "btnOk" Then
            Close()
        ElseIf Updated Then
            ' The reload refreshes the baseline from the database and binds a fresh copy, so the
            ' next Update diffs against the altered table; the row-header width is set again on
            ' the existing table style.
            tData.Rows.Clear()
            LoadColData()
            tDataUpdt = tData.Copy()
            DataGrid1.DataSource = tDataUpdt
            DataGrid1.TableStyles.Item(0).RowHeaderWidth = 10
            DataGrid1.Refresh()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Fills tData with one row per column of TableName from user_tab_columns, in column_id order,
    ''' mapping dictionary fields onto the grid's fields; it appends to tData, so a reload clears
    ''' the rows first.
    ''' </summary>
    Private Sub LoadColData()
        Dim p_oConnection As New OleDb.OleDbConnection(strConnect)
        Dim p_oCommand As OleDb.OleDbCommand
        Dim p_oAdapter As OleDb.OleDbDataAdapter
        Dim p_value As Integer

        Try
            p_oConnection.Open()
            p_oAdapter = New OleDb.OleDbDataAdapter

            Dim p_oDataTable As New DataTable
            Dim p_oStructTable As New DataTable

            Dim p_oDataColumn As DataColumn
            Dim p_oDataRow As DataRow
            Dim p_oStructRow As DataRow
            Dim p_oTypeRow As DataRow
            Dim p_oDVRow() As DataRow

            p_value = 1
            p_oAdapter = New OleDb.OleDbDataAdapter
            With p_oAdapter
                ' The ? placeholder is positional in OleDb, so the parameter name below plays no
                ' part in matching; a Nothing TableName is sent as an empty string.
                p_oCommand = New OleDb.OleDbCommand("select * from user_tab_columns where table_name=? order by column_id", p_oConnection)
                p_oCommand.Parameters.AddWithValue("table_name", If(TableName, String.Empty))
                p_oCommand.CommandType = CommandType.Text
                .SelectCommand = p_oCommand
                .Fill(p_oDataTable)
                .Dispose()
                p_oCommand.Cancel()
            End With

            ' Fields that are empty or DBNull are skipped, leaving that tData field at its column
            ' default or null.
            For Each p_oStructRow In p_oDataTable.Rows
                p_oDataRow = tData.NewRow
                For Each p_oDataColumn In p_oDataTable.Columns
                    If Not (p_oStructRow(p_oDataColumn).ToString = String.Empty _
                        Or p_oStructRow(p_oDataColumn) Is System.Convert.DBNull) Then
                        Select Case p_oDataColumn.ColumnName
                            Case "COLUMN_NAME"
                                ' COLUMN_NAME fills both FieldInitName and FieldName, which marks
                                ' the row as an existing column and gives the diff its starting
                                ' name.
                                p_oDataRow(0) = p_oStructRow(p_oDataColumn).ToString
                                p_oDataRow(1) = p_oStructRow(p_oDataColumn).ToString
                            Case "DATA_TYPE"
                                p_oDataRow(2) = p_oStructRow(p_oDataColumn).ToString
                                ' A type not yet in the combo list, such as NVARCHAR2, is appended
                                ' so the combo can show it.
                                p_oDVRow = tDTC.Select("Type='" & p_oStructRow(p_oDataColumn).ToString & "'")
                                If p_oDVRow.Length = 0 Then
                                    p_oTypeRow = tDTC.NewRow
                                    p_oTypeRow(0) = p_oStructRow(p_oDataColumn).ToString
                                    tDTC.Rows.Add(p_oTypeRow)
                                End If
                            Case "DATA_LENGTH"
                                ' Reads the FieldType set by the DATA_TYPE case, so it relies on
                                ' DATA_TYPE coming before DATA_LENGTH among the result's columns;
                                ' only character and RAW types keep the length, so a VARCHAR2 of
                                ' length 30 keeps 30 while a DATE gets DBNull.
                                p_oDataRow(3) = IIf(UCase(p_oDataRow("FieldType")) = "VARCHAR" _
                                    Or UCase(p_oDataRow("FieldType")) = "VARCHAR2" _
                                    Or UCase(p_oDataRow("FieldType")) = "CHAR" _
                                    Or UCase(p_oDataRow("FieldType")) = "CHARACTER" _
                                    Or UCase(p_oDataRow("FieldType")) = "RAW", _
                                    p_oStructRow(p_oDataColumn).ToString, System.Convert.DBNull)
                            Case "DATA_PRECISION"
                                p_oDataRow(4) = p_oStructRow(p_oDataColumn).ToString
                            Case "DATA_SCALE"
                                p_oDataRow(5) = p_oStructRow(p_oDataColumn).ToString
                            Case "NULLABLE"
                                ' The dictionary's Y flag becomes 1, and any other value becomes
                                ' 0, for the check column.
                                p_oDataRow(6) = IIf(p_oStructRow(p_oDataColumn).ToString = "Y", 1, 0)
                            Case "DATA_DEFAULT"
                                If p_oStructRow(p_oDataColumn).ToString.StartsWith("'") Then
                                    ' Drops the quotes of a stored text default and undoubles the
                                    ' quotes inside, so a stored 'ABC' shows as ABC and 'it''s' as it's.
                                    p_oDataRow(7) = Replace(Mid(p_oStructRow(p_oDataColumn).ToString, 2, p_oStructRow(p_oDataColumn).ToString.Length - 2), "''", "'")
                                Else
                                    ' Any other default, such as the number 0.00, is kept whole.
                                    p_oDataRow(7) = p_oStructRow(p_oDataColumn).ToString
                                End If
                        End Select
                    End If
                Next
                tData.Rows.Add(p_oDataRow)
            Next
        Catch objException As Exception
            ' Without its columns the design has no baseline to diff against, so it closes.
            MessageBox.Show("Cannot open " & TableName & " Table Design interface" & vbLf & objException.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Close()
        End Try
        ' Reached after the Catch as well, so the connection is closed whether or not the load
        ' succeeded.
        p_oConnection.Close()
    End Sub

    ''' <summary>
    ''' Leaving the script box reruns the lenient check and ignores its result; the check still
    ''' normalizes names and clears size fields in the grid rows.
    ''' </summary>
    Private Sub rchBox_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rchBox.Leave
        CheckGridData(False)
    End Sub

    ''' <summary>
    ''' Validates every row of tDataUpdt and normalizes it in place, returning False at the first
    ''' failure. With bFieldDef False it skips the duplicate-name check, the VARCHAR length check
    ''' and the missing-type message, but empty names, non-numeric numeric defaults and a second
    ''' LONG still show a message.
    ''' </summary>
    Private Function CheckGridData(Optional ByVal bFieldDef As Boolean = True) As Boolean
        ' The largest number of LONG columns one table may hold.
        Const xlLongColumns As Integer = 1

        Try
            Dim dr, drArr As DataRow
            ' False converts to 0, so the counter starts at zero.
            Dim iLongCols As Integer = False
            Dim bNumber As Boolean
            For Each dr In tDataUpdt.Rows
                If dr("FieldName").ToString = String.Empty Then
                    MessageBox.Show("You have to insert a field name!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
                If dr("FieldType").ToString = String.Empty Then
                    If bFieldDef Then
                        MessageBox.Show(dr("FieldName").ToString & " field must to have a Data Type!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    Return False
                End If
                ' The normalized name is written back into the grid row, so btnOk_Click and
                ' SQLCreateTable see the normalized form.
                dr("FieldName") = UCase(frmMainOwner.RightFieldNameOracle(dr("FieldName").ToString))
                ' Size fields the type does not use are cleared: precision stays only for NUMBER,
                ' DECIMAL and FLOAT, scale only for NUMBER and DECIMAL, and length only for
                ' character types and RAW, so switching a row from VARCHAR2(10) to NUMBER clears
                ' the 10.
                If Not (UCase(dr("FieldType")) = "NUMBER" Or _
                    UCase(dr("FieldType")) = "DECIMAL" Or _
                    UCase(dr("FieldType")) = "FLOAT") Then
                    dr("FieldPrecision") = System.Convert.DBNull
                End If
                If UCase(dr("FieldType")) <> "NUMBER" And _
                UCase(dr("FieldType")) <> "DECIMAL" Then
                    dr("FieldScale") = System.Convert.DBNull
                End If
                If Not (UCase(dr("FieldType")) = "VARCHAR" Or _
                    UCase(dr("FieldType")) = "VARCHAR2" Or _
                    UCase(dr("FieldType")) = "CHAR" Or _
                    UCase(dr("FieldType")) = "CHARACTER" Or _
                    UCase(dr("FieldType")) = "RAW") Then
                    dr("FieldLength") = System.Convert.DBNull
                End If
                If (UCase(dr("FieldType")) = "VARCHAR" Or _
                        UCase(dr("FieldType")) = "VARCHAR2") Then
                    If (dr("FieldLength") Is System.Convert.DBNull _
                    Or dr("FieldLength").ToString = "0") And _
                    bFieldDef Then
                        MessageBox.Show(dr("FieldName").ToString & " field's length cannot be empty or zero!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If
                ' Whether a type is numeric comes from the owner's type mapping, the same test the
                ' SQL builders use to decide on quotes.
                bNumber = frmMainOwner.XlsColDataType(dr("FieldType").ToString) = frmMain.XlsDataTypeEnum.xlNumber
                If bNumber And dr("FieldDefault").ToString <> String.Empty Then
                    If Not IsNumeric(dr("FieldDefault").ToString) Then
                        MessageBox.Show(dr("FieldName").ToString & " field's default value must be Numeric!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If

                If UCase(dr("FieldType")) = "LONG" Then
                    iLongCols += 1
                    If iLongCols > xlLongColumns Then
                        MessageBox.Show(dr("FieldName").ToString & " field cannot be LONG type!" & vbLf & "You already have a column with Data type LONG in this table!" & vbCrLf & "A table may contain only one column of type LONG!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If

                If bFieldDef Then
                    ' Later rows are not yet normalized when compared, but each duplicate pair is
                    ' still caught when the later row's turn comes, since by then both names are
                    ' normalized; the Code test keeps a row from matching itself.
                    For Each drArr In tDataUpdt.Rows
                        If dr("FieldName") = drArr("FieldName") And dr("Code") <> drArr("Code") Then
                            MessageBox.Show("You have at least two fields named '" & dr("FieldName").ToString & "' in the Table!" & vbLf & "Each field has to have a unique name!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return False
                        End If
                    Next
                End If
            Next
        Catch objException As Exception
            MessageBox.Show("Cannot check " & TableName & " Table fields" & vbLf & objException.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Builds one CREATE TABLE statement from the grid rows, adding a primary-key clause for rows
    ''' whose PrimaryKey cell holds 1; with no rows or on any error it returns the " ..."
    ''' placeholder that btnOk_Click rejects.
    ''' </summary>
    Private Function SQLCreateTable() As String
        Try
            Dim dr As DataRow
            Dim changePK As String = ""
            Dim rstr As String = "Create Table " & TableName & " ("
            Dim bNumber As Boolean
            If tDataUpdt.Rows.Count > 0 Then
                For Each dr In tDataUpdt.Rows
                    bNumber = frmMainOwner.XlsColDataType(dr("FieldType").ToString) = frmMain.XlsDataTypeEnum.xlNumber
                    rstr = rstr & dr("FieldName").ToString & " " & dr("FieldType").ToString
                    If dr("FieldLength").ToString <> String.Empty Or dr("FieldPrecision").ToString <> String.Empty Then
                        rstr = rstr & "(" & IIf(bNumber, dr("FieldPrecision").ToString & IIf(dr("FieldScale").ToString <> String.Empty, "," & dr("FieldScale").ToString, ""), dr("FieldLength").ToString) & ")"
                    End If
                    rstr = rstr & IIf(dr("FieldNullable") = 0, " Not Null", "") & IIf(dr("FieldDefault").ToString = String.Empty, "", " Default " & IIf(bNumber, "", "'") & Replace(dr("FieldDefault").ToString, "'", "''") & IIf(bNumber, "", "'")) & ", " & vbLf

                    If dr("PrimaryKey").ToString = "1" And dr("FieldName").ToString <> String.Empty Then
                        changePK &= dr("FieldName").ToString & ","
                    End If
                Next
                ' Each definition ends in ", " plus a line feed, three characters in all, and this
                ' strips the last of them; rows ID NUMBER(10) Not Null and NAME VARCHAR2(30) leave
                ' "ID NUMBER(10) Not Null, " plus a line feed plus "NAME VARCHAR2(30)".
                rstr = Mid(rstr, 1, Len(rstr) - 3)

                If changePK <> String.Empty Then
                    ' Key names were collected with a trailing comma, which is dropped here, so
                    ' "ID,CODE," becomes ", primary key (ID,CODE)".
                    rstr = rstr & ", primary key (" & Mid$(changePK, 1, Len(changePK) - 1) & ")"
                End If

                rstr = rstr & ")"

            Else
                Return "Create Table " & TableName & " ..."
            End If
            Return rstr
        Catch objException As Exception
            Return "Create Table " & TableName & " ..."
        End Try

    End Function

    ''' <summary>
    ''' Switching to the script tab normalizes the grid and fills the box with the generated
    ''' statement even when the check fails; the text can then be edited and is run as it stands.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedTab.Text = "Script" Then
            'on click of script, check the table data, then build the script
            CheckGridData(True)
            rchBox.Text = SQLCreateTable()
        End If
    End Sub

    ''' <summary>
    ''' Opens the help system at the table-design topic.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        Dim oHelp As New HelpSystem
        oHelp.Activate(HelpSystem.HelpLocations.TableDesign)
    End Sub

End Class
