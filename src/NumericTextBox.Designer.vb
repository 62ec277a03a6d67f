Partial Public Class NumericTextBox
    Inherits System.Windows.Forms.TextBox

    Private toolTipErrProvider As System.Windows.Forms.ToolTip

    Private components As System.ComponentModel.Container = Nothing

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "Component Designer generated code"
    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    Private Sub InitializeComponent()
        toolTipErrProvider = New System.Windows.Forms.ToolTip()
        Me.ResumeLayout()
    End Sub
#End Region

End Class
