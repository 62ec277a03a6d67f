' Plain form whose only code runs the designer-generated InitializeComponent.
Option Strict On
Option Explicit On
Public Class tblForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
