''' <summary>
''' Runs the base constructor first, then InitializeComponent, in that order.
''' </summary>
Public Class TipTextMark

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
