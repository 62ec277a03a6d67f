Public Class DataGridNumericColumn
    Inherits DataGridTextBoxColumn
    ' issue 6

    Public Sub New(ByVal ParamArray args() As Object)
        ' issue 6
    End Sub
End Class
