Public Class RSDateTimePicker : Inherits DateTimePicker
    Public PreProcessKey As Integer
    Protected Overrides Function ProcessKeyMessage(ByRef m As  _
                                System.Windows.Forms.Message) As Boolean
        Dim b As Boolean

        ' WParam carries the key or character code; each message overwrites it.
        PreProcessKey = m.WParam.ToInt32
        Return b
    End Function
End Class
