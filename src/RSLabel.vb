''' <summary>
''' A Label that keeps the WParam of the last key message it receives.
''' </summary>
Public Class RSLabel
    Inherits System.Windows.Forms.Label

    Public PreProcessKey As Integer

    Protected Overrides Function ProcessKeyMessage(ByRef m As System.Windows.Forms.Message) As Boolean

        ' Each key message overwrites the previous value.
        PreProcessKey = (m.WParam.ToInt32())

        ' False reports the message as not handled.
        Return False

    End Function

End Class
