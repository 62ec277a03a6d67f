Public Class RSDateTimePicker : Inherits DateTimePicker
    Public PreProcessKey As Integer
    Protected Overrides Function ProcessKeyMessage(ByRef m As  _
                                System.Windows.Forms.Message) As Boolean
        ' WParam carries the key or character code; each message overwrites it.
        PreProcessKey = m.WParam.ToInt32
        ' The key then goes on as for any control, so a picker that is not the system's own sees it.
        Return MyBase.ProcessKeyMessage(m)
    End Function
End Class
