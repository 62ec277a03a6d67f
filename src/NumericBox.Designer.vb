Partial Public Class NumericBox
    Inherits System.Windows.Forms.UserControl

    Public WithEvents Editor As NumericTextBox

    Private components As System.ComponentModel.IContainer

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Editor = New NumericTextBox()
        '
        'Editor
        '
        Me.Editor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Editor})
        Me.SuspendLayout()
        '
        'Editor
        '
        Me.Editor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Editor.Visible = True
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
