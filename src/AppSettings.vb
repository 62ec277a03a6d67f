''' <summary>
''' The settings of the running program that every form reads: the connection that frmOpenDB
''' fills, the connected instance and user, the kind of database and the access state.
''' </summary>
Public Class AppSettings
    ' the connection dialog's choice: 0 Oracle, 1 other, 3 a target connection
    Public Shared connFrom As Integer
    Public Shared saveInfo As Boolean
    Public Shared connTitle As String = ""
    Public Shared connPass As String = ""
    Public Shared connStr As String = ""

    ' the connected instance, user and password, copied from conn* once the connection opens
    Public Shared gstrOraInst As String = ""
    Public Shared gstrOraUser As String = ""
    Public Shared gstrOraPass As String = ""
    Public Shared gstrUserName As String = ""
    Public Shared gintDBMSType As gintEnumDBMSType = gintEnumDBMSType.Oracle

    Public Shared AccessLevel As Integer

    ' The Options (frmOptions), kept across runs with SaveSetting under "Dranelix", "Options".
    Public Shared BOOLAllowEdit As Boolean = CBool(GetSetting("Dranelix", "Options", "AllowEdit", "False"))
    Public Shared BOOLFormatCheck As Boolean = CBool(GetSetting("Dranelix", "Options", "FormatCheck", "False"))
    ' the error-message tick of the format validation
    Public Shared BOOLValidateFormat As Boolean = CBool(GetSetting("Dranelix", "Options", "ValidateFormat", "False"))
    Public Shared BOOLMemoWindow As Boolean = CBool(GetSetting("Dranelix", "Options", "MemoWindow", "False"))
    Public Shared strDateTimeFormat As String = GetSetting("Dranelix", "Options", "DateTimeFormat", "DD MM YYYY")
    Public Shared strDateTimeDelimiter As String = GetSetting("Dranelix", "Options", "DateTimeDelimiter", "/")
    Public Shared BOOLShowRowID As Boolean = CBool(GetSetting("Dranelix", "Options", "ShowRowID", "True"))
    Public Shared BOOLAlternateRows As Boolean = CBool(GetSetting("Dranelix", "Options", "AlternateRows", "True"))
    ' the grid colours as the signed ARGB numbers of frmMain.ColorToString; the defaults are Reset's
    Public Shared strBackColor As String = GetSetting("Dranelix", "Options", "BackColor", "-1")
    Public Shared strAltBackColor As String = GetSetting("Dranelix", "Options", "AltBackColor", "-2894893")
    Public Shared strTitleForeColor As String = GetSetting("Dranelix", "Options", "TitleForeColor", "-8689426")
    Public Shared strForeColor As String = GetSetting("Dranelix", "Options", "ForeColor", "-12042869")
    Public Shared strTitleBackColor As String = GetSetting("Dranelix", "Options", "TitleBackColor", "-1644806")
    Public Shared BOOLConnNeverSave As Boolean = CBool(GetSetting("Dranelix", "Options", "ConnNeverSave", "False"))
    Public Shared BOOLConnNoList As Boolean = CBool(GetSetting("Dranelix", "Options", "ConnNoList", "False"))
    ' The unregistered (demo) state: no licence can be had here, so nothing clears it.
    Public Shared gblnReadOnly As Boolean = True

    Public Shared Sub SaveOptions()
        SaveSetting("Dranelix", "Options", "AllowEdit", CStr(BOOLAllowEdit))
        SaveSetting("Dranelix", "Options", "FormatCheck", CStr(BOOLFormatCheck))
        SaveSetting("Dranelix", "Options", "ValidateFormat", CStr(BOOLValidateFormat))
        SaveSetting("Dranelix", "Options", "MemoWindow", CStr(BOOLMemoWindow))
        SaveSetting("Dranelix", "Options", "DateTimeFormat", strDateTimeFormat)
        SaveSetting("Dranelix", "Options", "DateTimeDelimiter", strDateTimeDelimiter)
        SaveSetting("Dranelix", "Options", "ShowRowID", CStr(BOOLShowRowID))
        SaveSetting("Dranelix", "Options", "AlternateRows", CStr(BOOLAlternateRows))
        SaveSetting("Dranelix", "Options", "BackColor", strBackColor)
        SaveSetting("Dranelix", "Options", "AltBackColor", strAltBackColor)
        SaveSetting("Dranelix", "Options", "TitleForeColor", strTitleForeColor)
        SaveSetting("Dranelix", "Options", "ForeColor", strForeColor)
        SaveSetting("Dranelix", "Options", "TitleBackColor", strTitleBackColor)
        SaveSetting("Dranelix", "Options", "ConnNeverSave", CStr(BOOLConnNeverSave))
        SaveSetting("Dranelix", "Options", "ConnNoList", CStr(BOOLConnNoList))
    End Sub
End Class

Public Enum gintEnumDBMSType
    Oracle
    MySQL
    SQLServer
End Enum
