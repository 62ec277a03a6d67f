' Stand-in for System.Data.OleDb.OleDbException (Mono's System.Data.OleDb is not implemented): the
' error that the OLE DB stand-in raises for a failed connection or statement. For the Oracle
' provider the message reads like Oracle's (ORA-nnnnn: ...).
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    <Serializable()> _
    Public NotInheritable Class OleDbException
        Inherits DbException

        Friend Sub New(ByVal message As String, Optional ByVal inner As Exception = Nothing)
            ' -2147217900 is DB_E_ERRORSINCOMMAND, the code OLE DB gives for a failed command.
            MyBase.New(message, inner)
            HResult = -2147217900
        End Sub

        Public Overrides ReadOnly Property ErrorCode() As Integer
            Get
                Return HResult
            End Get
        End Property

    End Class

End Namespace
