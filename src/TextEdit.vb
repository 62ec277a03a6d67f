Public Class TextEdit
    Inherits System.Windows.Forms.RichTextBox

    Public PreProcessKey As Integer

    Private notEmptyOnlyValue As Boolean

    Property notEmptyOnly() As Boolean
        Get
            notEmptyOnly = notEmptyOnlyValue
        End Get
        Set(ByVal Value As Boolean)
            notEmptyOnlyValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays Color.Empty until ProblemColor is set.
    ''' </summary>
    Private problemColorValue As Color

    Property ProblemColor() As Color
        Get
            ProblemColor = problemColorValue
        End Get
        Set(ByVal Value As Color)
            problemColorValue = Value
        End Set
    End Property

    Protected Overrides Function ProcessKeyMessage(ByRef m As Windows.Forms.Message) As Boolean
        ' A key message's WParam carries the key code, kept here so the screen can read the
        ' last key pressed. The key then raises the box's key events; the parent's key preview
        ' is skipped, as a grid's would take the caret keys from the text.
        PreProcessKey = m.WParam.ToInt32
        Return ProcessKeyEventArgs(m)
    End Function
End Class
