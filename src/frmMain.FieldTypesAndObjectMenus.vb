Imports System.Data.OleDb
Imports System.Data.DataException
Imports System.Data.SqlClient
Imports System.ComponentModel.TypeConverter
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Retorna el Tipo de datoi para un campo de excel. 
    ''' <summary>
    ''' The codes that XlsColDataType returns.
    ''' </summary>
    Public Enum XlsDataTypeEnum
        xlMemo = 0
        xlText = 1
        xlDate = 2
        xlNumber = 3
        xlVariant = 4
        xlBoolean = 5
        xlBinary = 6
        xlGuid = 7
        xlTime = 8
        xlCurrency = 9
    End Enum

    Public Function XlsColDataType(ByVal ColType As String) As Integer
        Dim lngColDataType As Integer
        lngColDataType = 4
        ' The match ignores case. Any name not listed falls to code 4, the same code given to the
        ' empty, variant and unknown kinds.
        Select Case UCase(ColType)
            Case "WLONGVARCHAR"
                lngColDataType = 0
            Case "LONGVARCHAR"
                lngColDataType = 0
            Case "ADLONGVARCHAR"
                lngColDataType = 0
            Case "ADLONGVARWCHAR"
                lngColDataType = 0
            Case "STRING"
                lngColDataType = 1
            Case "CHAR"
                lngColDataType = 1
            Case "WVARCHAR"
                lngColDataType = 1
            Case "WSTR"
                lngColDataType = 1
            Case "STR"
                lngColDataType = 1
            Case "BSTR"
                lngColDataType = 1
            Case "ADBSTR"
                lngColDataType = 1
            Case "ADCHAPTER"
                lngColDataType = 1
            Case "ADCHAR"
                lngColDataType = 1
            Case "ADVARWCHAR"
                lngColDataType = 1
            Case "ADWCHAR"
                lngColDataType = 1
            Case "ADVARCHAR"
                lngColDataType = 1
            Case "DATETIME"
                lngColDataType = 2
            Case "DATE"
                lngColDataType = 2
            Case "DBDATE"
                lngColDataType = 2
            Case "ADDATE"
                lngColDataType = 2
            Case "ADDBDATE"
                lngColDataType = 2
            Case "CY"
                ' CY gets its own code 9, while ADCURRENCY below is mapped to the numeric code 3.
                lngColDataType = 9
            Case "I2"
                lngColDataType = 3
            Case "I4"
                lngColDataType = 3
            Case "I8"
                lngColDataType = 3
            Case "NUMERIC"
                lngColDataType = 3
            Case "R4"
                lngColDataType = 3
            Case "R8"
                lngColDataType = 3
            Case "DOUBLE"
                lngColDataType = 3
            Case "SINGLE"
                lngColDataType = 3
            Case "UI2"
                lngColDataType = 3
            Case "INT16"
                lngColDataType = 3
            Case "INT32"
                lngColDataType = 3
            Case "INT64"
                lngColDataType = 3
            Case "UI4"
                lngColDataType = 3
            Case "UI8"
                lngColDataType = 3
            Case "DECIMAL"
                lngColDataType = 3
            Case "NUMBER"
                lngColDataType = 3
            Case "FLOAT"
                lngColDataType = 3
            Case "ADBIGINT"
                lngColDataType = 3
            Case "ADCURRENCY"
                lngColDataType = 3 'Changed from Currency, will have precision problems else
            Case "ADDECIMAL"
                lngColDataType = 3
            Case "ADDOUBLE"
                lngColDataType = 3
            Case "ADINTEGER"
                lngColDataType = 3
            Case "ADVARNUMERIC"
                lngColDataType = 3
            Case "ADSINGLE"
                lngColDataType = 3
            Case "ADSMALLINT"
                lngColDataType = 3
            Case "ADNUMERIC"
                lngColDataType = 3
            Case "ADUNSIGNEDBIGINT"
                lngColDataType = 3
            Case "ADUNSIGNEDINT"
                lngColDataType = 3
            Case "ADUNSIGNEDSMALLINT"
                lngColDataType = 3
            Case "ADUNSIGNEDTINYINT"
                lngColDataType = 3
            Case "ADTINYINT"
                lngColDataType = 3
            Case "EMPTY"
                lngColDataType = 4
            Case "ERROR"
                lngColDataType = 4
            Case "HCHAPTER"
                lngColDataType = 4
            Case "IDISPATCH"
                lngColDataType = 4
            Case "IUNKNOWN"
                lngColDataType = 4
            Case "NULL"
                lngColDataType = 4
            Case "PROPVARIANT"
                lngColDataType = 4
            Case "UDT"
                lngColDataType = 4
            Case "VARIANT"
                lngColDataType = 4
            Case "VARNUMERIC"
                lngColDataType = 4
            Case "ADARRAY"
                lngColDataType = 4
            Case "ADEMPTY"
                lngColDataType = 4
            Case "ADIUNKNOWN"
                lngColDataType = 4
            Case "ADIDISPATCH"
                lngColDataType = 4
            Case "ADPROPVARIANT"
                lngColDataType = 4
            Case "ADUSERDEFINED"
                lngColDataType = 4
            Case "ADVARIANT"
                lngColDataType = 4
            Case "BOOLEAN"
                lngColDataType = 5
            Case "BOOL"
                lngColDataType = 5
            Case "ADBOOLEAN"
                lngColDataType = 5
            Case "BYTE"
                lngColDataType = 6
            Case "BYTES"
                lngColDataType = 6
            Case "I1"
                lngColDataType = 6
            Case "UI1"
                lngColDataType = 6
            Case "ADBINARY"
                lngColDataType = 6
            Case "ADLONGVARBINARY"
                lngColDataType = 6
            Case "ADVARBINARY"
                lngColDataType = 6
            Case "GUID"
                lngColDataType = 7
            Case "ADERROR"
                lngColDataType = 7
            Case "ADGUID"
                lngColDataType = 7
            Case "DBTIME"
                lngColDataType = 8
            Case "DBTIMESTAMP"
                lngColDataType = 8
            Case "FILETIME"
                lngColDataType = 8
            Case "ADDBTIME"
                lngColDataType = 8
            Case "ADDBTIMESTAMP"
                lngColDataType = 8
            Case "ADFILETIME"
                lngColDataType = 8
            Case Else
                lngColDataType = 4
        End Select
        Return lngColDataType
    End Function
    'Retorna el nombre del campo del ejcel a partir de su numero 
    Public Function CellColName(ByVal ColNum As Integer) As String
        Dim intPriLettNum As Integer
        Dim intSegLettNum As Integer
        ' ColNum is 1-based and gives at most two letters, so it expects 1 through 702. For
        ' example 28 gives "AB", 26 gives "Z" and 702 gives "ZZ".
        intPriLettNum = CInt(Int((ColNum - (ColNum Mod 26)) / 26))
        intSegLettNum = (ColNum Mod 26)
        ' A remainder of 0 means the last letter is Z, so one is borrowed from the first letter.
        ' For example 52 gives first 2 and second 0, which becomes 1 and 26, that is "AZ".
        If intSegLettNum = 0 Then
            intSegLettNum = 26
            intPriLettNum = intPriLettNum - 1
        End If
        ' When the first letter count is 0 only one letter is produced. Chr(64 + n) maps 1 to "A"
        ' through 26 to "Z".
        CellColName = IIf(intPriLettNum = 0, "", Chr(64 + intPriLettNum)) + Chr(64 + intSegLettNum)
    End Function


    Public Function RightFieldNameOracle(ByVal StrName As String) As String
        Dim N As Integer
        Dim CharReplace As Integer
        Dim ChrName As String
        Dim NewName As String
        RightFieldNameOracle = ""
        ' The name is trimmed and cut to 63 characters before it is cleaned. The "A" prefix below
        ' is added after that cut.
        StrName = Mid(Trim(StrName), 1, 63)
        For N = 1 To Len(StrName)
            ChrName = Mid(StrName, N, 1)
            ' "$" and "#" are kept as they are. Every other character outside 0-9, A-Z and a-z
            ' becomes "_", including spaces and accented letters.
            If ChrName = "$" Or ChrName = "#" Then
            Else
                CharReplace = Asc(ChrName)
                If Not (CharReplace >= 48 And CharReplace <= 57) And Not (CharReplace >= 65 And CharReplace <= 90) And Not (CharReplace >= 97 And CharReplace <= 122) Then
                    ChrName = "_"
                End If
            End If
            RightFieldNameOracle = RightFieldNameOracle & ChrName
        Next
        ' A name must not start with a digit or "_", so "A" is put in front. For example "2
        ' Total%" becomes "2_Total_", then "A2_Total_". A leading "$" or "#" gets no prefix.
        NewName = IIf(InStr("0123456789_", Mid(RightFieldNameOracle, 1, 1)) = 0, "", "A") + Mid(RightFieldNameOracle, 1, 63)
        RightFieldNameOracle = NewName
    End Function

    Private Sub HandleNodeCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwData.AfterCheck
        ChildSeleccionados(False, e)
    End Sub
    Private Sub HandleNodeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        ChildSeleccionados(True, e)
    End Sub
    Public Sub prgrBarValue(ByVal intValue As Integer)
        ' The value must lie between the bar's Minimum and Maximum, or ProgressBar throws.
        prgrBar.Value = intValue
        ' A value of 0 clears the label instead of showing "0%".
        lblPrg.Text = IIf(intValue = 0, "", intValue & "%")
        ' Refresh repaints the label at once, so the percentage shows while long work runs on the
        ' UI thread.
        lblPrg.Refresh()
    End Sub

    Private Sub CreateTable(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCreateTable.Click
        CreateDBObject(IsTargetMenuSender(sender), "Table")
    End Sub
    Private Sub DeleteTable(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteTable.Click
        ' The numbers passed to DeleteNodo are the object kind codes, which must match the tree's
        ' top-level node order used by the Delete key.
        DeleteNodo(1, IsTargetMenuSender(sender))
    End Sub

    Private Sub CreateView(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCreateView.Click
        CreateDBObject(IsTargetMenuSender(sender), "View")
    End Sub
    Private Sub DeleteView(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteView.Click
        DeleteNodo(3, IsTargetMenuSender(sender))
    End Sub

    Private Sub CreateProcedure(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCreateProc.Click
        CreateDBObject(IsTargetMenuSender(sender), "Procedure")
    End Sub
    Private Sub DeleteProcedure(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteProc.Click
        DeleteNodo(4, IsTargetMenuSender(sender))
    End Sub

    Private Sub CreateFunction(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCreateFunction.Click
        CreateDBObject(IsTargetMenuSender(sender), "Function")
    End Sub
    Private Sub DeleteFunction(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteFunction.Click
        DeleteNodo(5, IsTargetMenuSender(sender))
    End Sub

    Private Sub CreatePackage(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCreatePackage.Click
        CreateDBObject(IsTargetMenuSender(sender), "Package")
    End Sub
    Private Sub DeletePackage(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeletePackage.Click
        DeleteNodo(6, IsTargetMenuSender(sender))
    End Sub

    Private Sub CreateTrigger(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCreateTrigger.Click
        CreateDBObject(IsTargetMenuSender(sender), "Trigger")
    End Sub
    Private Sub DeleteTrigger(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteTrigger.Click
        DeleteNodo(7, IsTargetMenuSender(sender))
    End Sub

    Private Sub CreateSequence(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCreateSequence.Click
        CreateDBObject(IsTargetMenuSender(sender), "Sequence")
    End Sub
    Private Sub DeleteSequence(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteSequence.Click
        DeleteNodo(8, IsTargetMenuSender(sender))
    End Sub

    Private Sub CreateType(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCreateType.Click
        CreateDBObject(IsTargetMenuSender(sender), "Type")
    End Sub
    Private Sub DeleteType(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteType.Click
        DeleteNodo(9, IsTargetMenuSender(sender))
    End Sub

    ''' <summary>
    ''' Only menus opened from a control whose name contains "_trg" return True. Any failure returns
    ''' True, such as a sender that is not a MenuItem or an item that is not on a context menu,
    ''' where GetContextMenu gives Nothing.
    ''' </summary>
    Private Function IsTargetMenuSender(ByVal mnuItem As Object) As Boolean
        Try
            Dim mnuAux As New MenuItem
            mnuAux = mnuItem
            IsTargetMenuSender = InStr(mnuAux.GetContextMenu.SourceControl.Name, "_trg") > 0
        Catch ex As Exception
            IsTargetMenuSender = True
        End Try
    End Function

    Private Sub HandleTreeKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwData.KeyDown
        Try
            Dim tvwSender As TreeView = sender
            If e.KeyCode = Keys.Enter Then

            ElseIf e.KeyCode = Keys.Delete Then
                ' The parent node's Index is used as the object kind, so the order of the
                ' top-level nodes must match the codes passed by the delete menus: 1 table, 3
                ' view, 4 procedure, 5 function, 6 package, 7 trigger, 8 sequence, 9 type.
                DeleteNodo(tvwSender.SelectedNode.Parent.Index, InStr(tvwSender.Name, "_trg") > 0)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
