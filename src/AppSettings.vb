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
    Public Shared BOOLValidateFormat As Boolean
    ' The unregistered (demo) state: no licence can be had here, so nothing clears it.
    Public Shared gblnReadOnly As Boolean = True
End Class

Public Enum gintEnumDBMSType
    Oracle
    MySQL
    SQLServer
End Enum
