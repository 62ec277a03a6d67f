Partial Class DateTimeTextBox

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.Container

    Private Sub InitializeComponent()
        ToolTip_TextBox = New ToolTip()
        Me.ResumeLayout()
    End Sub

    Private ToolTip_TextBox As ToolTip

End Class
