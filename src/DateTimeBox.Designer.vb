Partial Class DateTimeBox
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer
    Public WithEvents TimeInput As Dranelix.DateTimeTextBox
    Public WithEvents AMPM As System.Windows.Forms.Label

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        TimeInput = New Dranelix.DateTimeTextBox
        AMPM = New System.Windows.Forms.Label
        Me.Controls.AddRange(New System.Windows.Forms.Control() {TimeInput, AMPM})
        Me.SuspendLayout()

        TimeInput.Dock = System.Windows.Forms.DockStyle.Fill
        TimeInput.Visible = True
        AMPM.Dock = System.Windows.Forms.DockStyle.Right
        AMPM.Width = 22
        AMPM.Text = "AM"
        AMPM.Visible = False

        Me.ResumeLayout(False)
    End Sub

End Class
