Public Class DataGridCheckColumn
    Inherits DataGridBoolColumn
    ' issue 6
End Class
