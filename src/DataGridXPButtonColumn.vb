Public Class DataGridXPButtonColumn
    Inherits DataGridTextBoxColumn
    ' issue 7
End Class
