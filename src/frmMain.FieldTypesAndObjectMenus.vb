' Maps data-provider column type names to a small set of spreadsheet type codes, turns column
' numbers into spreadsheet column letters, and rewrites names so they hold only Oracle-friendly
' characters. It also routes tree and context-menu events to shared routines. Every Create menu
' item calls CreateDBObject with a type word, and every Delete item calls DeleteNodo with a fixed
' code (1, then 3 through 9). Both take a flag from IsTargetMenuSender that tells whether the menu
' came from a control whose name contains "_trg". The Delete key in the tree follows the same path
' but passes the selected node's parent index as the code.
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
        ''' <summary>
        ''' These numeric values are exactly what XlsColDataType returns as an Integer, so
        ''' renumbering a member changes every result that maps to it.
        ''' </summary>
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

    ''' <summary>
    ''' Upper-cases the name so matching ignores case, then picks a code from a flat Select. For
    ''' example "i4" becomes "I4" and returns xlNumber (3). Any name not listed returns xlVariant
    ''' (4). CY is the only name that yields xlCurrency (9).
    ''' </summary>
    Public Function XlsColDataType(ByVal ColType As String) As Integer
        Dim lngColDataType As Integer
        ' Starts at xlVariant (4), which is also what Case Else assigns, so an unmatched name ends
        ' with this value either way.
        lngColDataType = XlsDataTypeEnum.xlVariant
        Select Case UCase(ColType)
            Case "WLONGVARCHAR"
                lngColDataType = XlsDataTypeEnum.xlMemo
            Case "LONGVARCHAR"
                lngColDataType = XlsDataTypeEnum.xlMemo
            Case "ADLONGVARCHAR"
                lngColDataType = XlsDataTypeEnum.xlMemo
            Case "ADLONGVARWCHAR"
                lngColDataType = XlsDataTypeEnum.xlMemo
            Case "STRING"
                lngColDataType = XlsDataTypeEnum.xlText
            Case "CHAR"
                lngColDataType = XlsDataTypeEnum.xlText
            Case "WVARCHAR"
                lngColDataType = XlsDataTypeEnum.xlText
            Case "WSTR"
                lngColDataType = XlsDataTypeEnum.xlText
            Case "STR"
                lngColDataType = XlsDataTypeEnum.xlText
            Case "BSTR"
                lngColDataType = XlsDataTypeEnum.xlText
            Case "ADBSTR"
                lngColDataType = XlsDataTypeEnum.xlText
            Case "ADCHAPTER"
                lngColDataType = XlsDataTypeEnum.xlText
            Case "ADCHAR"
                lngColDataType = XlsDataTypeEnum.xlText
            Case "ADVARWCHAR"
                lngColDataType = XlsDataTypeEnum.xlText
            Case "ADWCHAR"
                lngColDataType = XlsDataTypeEnum.xlText
            Case "ADVARCHAR"
                lngColDataType = XlsDataTypeEnum.xlText
            Case "DATETIME"
                lngColDataType = XlsDataTypeEnum.xlDate
            Case "DATE"
                lngColDataType = XlsDataTypeEnum.xlDate
            Case "DBDATE"
                lngColDataType = XlsDataTypeEnum.xlDate
            Case "ADDATE"
                lngColDataType = XlsDataTypeEnum.xlDate
            Case "ADDBDATE"
                lngColDataType = XlsDataTypeEnum.xlDate
            Case "CY"
                lngColDataType = XlsDataTypeEnum.xlCurrency
            Case "I2"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "I4"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "I8"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "NUMERIC"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "R4"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "R8"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "DOUBLE"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "SINGLE"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "UI2"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "INT16"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "INT32"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "INT64"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "UI4"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "UI8"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "DECIMAL"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "NUMBER"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "FLOAT"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "ADBIGINT"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "ADCURRENCY"
                lngColDataType = XlsDataTypeEnum.xlNumber 'Changed from Currency, will have precision problems else
            Case "ADDECIMAL"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "ADDOUBLE"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "ADINTEGER"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "ADVARNUMERIC"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "ADSINGLE"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "ADSMALLINT"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "ADNUMERIC"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "ADUNSIGNEDBIGINT"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "ADUNSIGNEDINT"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "ADUNSIGNEDSMALLINT"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "ADUNSIGNEDTINYINT"
                lngColDataType = XlsDataTypeEnum.xlNumber
            Case "ADTINYINT"
                lngColDataType = XlsDataTypeEnum.xlNumber
            ' These empty, error, pointer, user-defined and variant names deliberately fall back
            ' to xlVariant (4), the same code as unknown names.
            Case "EMPTY"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "ERROR"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "HCHAPTER"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "IDISPATCH"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "IUNKNOWN"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "NULL"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "PROPVARIANT"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "UDT"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "VARIANT"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "VARNUMERIC"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "ADARRAY"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "ADEMPTY"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "ADIUNKNOWN"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "ADIDISPATCH"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "ADPROPVARIANT"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "ADUSERDEFINED"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "ADVARIANT"
                lngColDataType = XlsDataTypeEnum.xlVariant
            Case "BOOLEAN"
                lngColDataType = XlsDataTypeEnum.xlBoolean
            Case "BOOL"
                lngColDataType = XlsDataTypeEnum.xlBoolean
            Case "ADBOOLEAN"
                lngColDataType = XlsDataTypeEnum.xlBoolean
            ' Byte-sized integer names (I1, UI1, BYTE) are classed as binary here, not as numbers.
            Case "BYTE"
                lngColDataType = XlsDataTypeEnum.xlBinary
            Case "BYTES"
                lngColDataType = XlsDataTypeEnum.xlBinary
            Case "I1"
                lngColDataType = XlsDataTypeEnum.xlBinary
            Case "UI1"
                lngColDataType = XlsDataTypeEnum.xlBinary
            Case "ADBINARY"
                lngColDataType = XlsDataTypeEnum.xlBinary
            Case "ADLONGVARBINARY"
                lngColDataType = XlsDataTypeEnum.xlBinary
            Case "ADVARBINARY"
                lngColDataType = XlsDataTypeEnum.xlBinary
            Case "GUID"
                lngColDataType = XlsDataTypeEnum.xlGuid
            Case "ADERROR"
                lngColDataType = XlsDataTypeEnum.xlGuid
            Case "ADGUID"
                lngColDataType = XlsDataTypeEnum.xlGuid
            ' Time and timestamp names return xlTime (8), kept apart from the plain date names
            ' above that return xlDate (2).
            Case "DBTIME"
                lngColDataType = XlsDataTypeEnum.xlTime
            Case "DBTIMESTAMP"
                lngColDataType = XlsDataTypeEnum.xlTime
            Case "FILETIME"
                lngColDataType = XlsDataTypeEnum.xlTime
            Case "ADDBTIME"
                lngColDataType = XlsDataTypeEnum.xlTime
            Case "ADDBTIMESTAMP"
                lngColDataType = XlsDataTypeEnum.xlTime
            Case "ADFILETIME"
                lngColDataType = XlsDataTypeEnum.xlTime
            Case Else
                lngColDataType = XlsDataTypeEnum.xlVariant
        End Select
        Return lngColDataType
    End Function
    'Retorna el nombre del campo del ejcel a partir de su numero 
    Public Function CellColName(ByVal ColNum As Integer) As String
        ' Treats ColNum as 1-based and builds at most two letters, so results are correct only
        ' from 1 ("A") to 702 ("ZZ").
        Dim intPriLettNum As Integer
        Dim intSegLettNum As Integer
        ' Subtracting the remainder first makes the division exact. For 28: 28 Mod 26 = 2, then
        ' (28 - 2) / 26 = 1.
        intPriLettNum = CInt(Int((ColNum - (ColNum Mod 26)) / 26))
        intSegLettNum = (ColNum Mod 26)
        ' A multiple of 26 has remainder 0 but must end in "Z", so the second letter becomes 26
        ' and one is borrowed from the first. For 52: first 2 becomes 1, giving "AZ". For 26:
        ' first 1 becomes 0, giving "Z".
        If intSegLettNum = 0 Then
            intSegLettNum = 26
            intPriLettNum = intPriLettNum - 1
        End If
        ' Chr(64 + n) turns 1 into "A" and 26 into "Z". A first-letter value of 0 adds nothing, so
        ' 28 gives "A" & "B" = "AB".
        CellColName = IIf(intPriLettNum = 0, "", Chr(64 + intPriLettNum)) + Chr(64 + intSegLettNum)
    End Function


    ''' <summary>
    ''' Trims the name, keeps at most 63 characters, and leaves ASCII letters, digits, "$" and "#"
    ''' as they are. Every other character becomes "_". For example " 1st name" becomes "1st_name"
    ''' and then "A1st_name".
    ''' </summary>
    Public Function RightFieldNameOracle(ByVal StrName As String) As String
        Dim N As Integer
        Dim CharReplace As Integer
        Dim ChrName As String
        RightFieldNameOracle = ""
        ' Cutting to 63 characters before the loop bounds the work. The final step can still add a
        ' leading "A", so a result may be 64 characters long.
        StrName = Mid(Trim(StrName), 1, 63)
        For N = 1 To Len(StrName)
            ChrName = Mid(StrName, N, 1)
            ' "$" and "#" skip the character-range test through this empty branch and are copied
            ' unchanged.
            If ChrName = "$" Or ChrName = "#" Then
            Else
                ' The ranges checked are 48-57 (digits), 65-90 (upper case) and 97-122 (lower
                ' case). Spaces, punctuation and accented letters fall outside them and become
                ' "_".
                CharReplace = Asc(ChrName)
                If Not (CharReplace >= 48 And CharReplace <= 57) And Not (CharReplace >= 65 And CharReplace <= 90) And Not (CharReplace >= 97 And CharReplace <= 122) Then
                    ChrName = "_"
                End If
            End If
            RightFieldNameOracle = RightFieldNameOracle & ChrName
        Next
        ' A result that starts with a digit or "_" gets an "A" prefix. Empty input also gets one,
        ' because InStr returns 1 when the searched-for string is empty, so "" becomes "A".
        RightFieldNameOracle = IIf(InStr("0123456789_", Mid(RightFieldNameOracle, 1, 1)) = 0, "", "A") + Mid(RightFieldNameOracle, 1, 63)
    End Function

    ''' <summary>
    ''' Checking a node calls ChildSeleccionados with False. HandleNodeSelect below passes True, so
    ''' this Boolean tells the shared routine whether it came from a check or a selection.
    ''' </summary>
    Private Sub HandleNodeCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwData.AfterCheck
        ChildSeleccionados(False, e)
    End Sub
    Private Sub HandleNodeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        ChildSeleccionados(True, e)
    End Sub
    ''' <summary>
    ''' Sets the bar and its percentage label together, so 45 shows "45%" and 0 clears the label.
    ''' The value must lie within the bar's Minimum and Maximum, or the ProgressBar throws.
    ''' </summary>
    Public Sub prgrBarValue(ByVal intValue As Integer)
        prgrBar.Value = intValue
        lblPrg.Text = IIf(intValue = 0, "", intValue & "%")
        ' Refresh repaints the label at once, so the percentage updates even while the UI thread
        ' is busy with a long loop.
        lblPrg.Refresh()
    End Sub

    ''' <summary>
    ''' Each Create handler differs only in the type word it passes. The flag from
    ''' IsTargetMenuSender selects the "_trg" side or the other side.
    ''' </summary>
    Private Sub CreateTable(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCreateTable.Click
        CreateDBObject(IsTargetMenuSender(sender), "Table")
    End Sub
    ''' <summary>
    ''' Each Delete handler passes its own fixed code to DeleteNodo: 1 for tables, then 3 through 9
    ''' for views up to types. Changing a code changes what DeleteNodo acts on.
    ''' </summary>
    Private Sub DeleteTable(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteTable.Click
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
    ''' Treats the sender as a MenuItem and reads the name of the control its context menu was
    ''' opened on. A name containing "_trg" gives True.
    ''' </summary>
    Private Function IsTargetMenuSender(ByVal mnuItem As Object) As Boolean
        Try
            Dim mnuAux As New MenuItem
            mnuAux = mnuItem
            ' InStr is 1-based and returns 0 when the text is absent, so "> 0" means "_trg" occurs
            ' anywhere in the name.
            IsTargetMenuSender = InStr(mnuAux.GetContextMenu.SourceControl.Name, "_trg") > 0
        Catch ex As Exception
            ' Any failure returns True. That includes a sender that is not a MenuItem, a menu with
            ' no context menu, or no source control, so such cases are treated as the "_trg" side.
            IsTargetMenuSender = True
        End Try
    End Function

    ''' <summary>
    ''' Enter is accepted but does nothing. Delete passes the selected node's parent index where the
    ''' menu handlers pass fixed codes, and it derives the target flag from the tree's own name.
    ''' </summary>
    Private Sub HandleTreeKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwData.KeyDown
        Try
            Dim tvwSender As TreeView = sender
            If e.KeyCode = Keys.Enter Then

            ElseIf e.KeyCode = Keys.Delete Then
                ' With no selected node, or with a root node that has no Parent, this line throws.
                ' The empty Catch then ignores the key press.
                DeleteNodo(tvwSender.SelectedNode.Parent.Index, InStr(tvwSender.Name, "_trg") > 0)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
