<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccessFormats
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Access2003Option = New System.Windows.Forms.RadioButton()
        Me.Access2000Option = New System.Windows.Forms.RadioButton()
        Me.Access97Option = New System.Windows.Forms.RadioButton()
        Me.Access95Option = New System.Windows.Forms.RadioButton()
        Me.btnOk = New Dranelix.XPButton()
        Me.btnCancel = New Dranelix.XPButton()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Access2003Option, Me.Access2000Option, Me.Access97Option, Me.Access95Option})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(202, 100)
        Me.Panel1.TabIndex = 0
        '
        'Access2003Option
        '
        Me.Access2003Option.Location = New System.Drawing.Point(8, 74)
        Me.Access2003Option.Name = "Access2003Option"
        Me.Access2003Option.Size = New System.Drawing.Size(184, 16)
        Me.Access2003Option.TabIndex = 3
        Me.Access2003Option.Text = "Access 2003 mdb file format"
        '
        'Access2000Option
        '
        Me.Access2000Option.Location = New System.Drawing.Point(8, 52)
        Me.Access2000Option.Name = "Access2000Option"
        Me.Access2000Option.Size = New System.Drawing.Size(184, 16)
        Me.Access2000Option.TabIndex = 2
        Me.Access2000Option.Text = "Access 2000 mdb file format"
        '
        'Access97Option
        '
        Me.Access97Option.Location = New System.Drawing.Point(8, 30)
        Me.Access97Option.Name = "Access97Option"
        Me.Access97Option.Size = New System.Drawing.Size(184, 16)
        Me.Access97Option.TabIndex = 1
        Me.Access97Option.Text = "Access 97 mdb file format"
        '
        'Access95Option
        '
        Me.Access95Option.Location = New System.Drawing.Point(8, 8)
        Me.Access95Option.Name = "Access95Option"
        Me.Access95Option.Size = New System.Drawing.Size(184, 16)
        Me.Access95Option.TabIndex = 0
        Me.Access95Option.Text = "Access 95 mdb file format"
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.SystemColors.Window
        Me.btnOk.ButtonTipText = ""
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.Image = Nothing
        Me.btnOk.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnOk.Location = New System.Drawing.Point(112, 112)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(70, 25)
        Me.btnOk.TabIndex = 7
        Me.btnOk.Text = "Ok"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.ButtonTipText = ""
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnCancel.Location = New System.Drawing.Point(21, 112)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 25)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'frmAccessFormats
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(202, 144)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnOk, Me.btnCancel, Me.Panel1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAccessFormats"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Access file Format"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Access2003Option As System.Windows.Forms.RadioButton
    Friend WithEvents btnOk As Dranelix.XPButton
    Friend WithEvents btnCancel As Dranelix.XPButton
    Friend WithEvents Access2000Option As System.Windows.Forms.RadioButton
    Friend WithEvents Access95Option As System.Windows.Forms.RadioButton
    Friend WithEvents Access97Option As System.Windows.Forms.RadioButton
End Class
