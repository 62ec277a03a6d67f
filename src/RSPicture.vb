''' <summary>
''' Stores the WParam of each key message the box processes in a public field.
''' </summary>
Public Class RSPicture
    Inherits System.Windows.Forms.PictureBox

    Public PreProcessKey As Integer

    Protected Overrides Function ProcessKeyMessage(ByRef m As System.Windows.Forms.Message) As Boolean
        PreProcessKey = m.WParam.ToInt32()
    End Function
End Class
