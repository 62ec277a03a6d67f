''' <summary>
''' Check box column over an integer column that holds 1 for ticked and 0 for clear.
''' </summary>
Public Class DataGridCheckColumn
    Inherits DataGridBoolColumn

    Public Sub New()
        TrueValue = 1
        FalseValue = 0
        AllowNull = False
    End Sub
End Class
