Partial Public Class frmFilterString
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
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents btnClear As XPButton
    Friend WithEvents btnFilter As XPButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnClose As XPButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFilterString))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnClear = New XPButton
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnFilter = New XPButton
        Me.btnClose = New XPButton
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnClear, Me.TextBox1, Me.ComboBox1, Me.Label1, Me.btnFilter, Me.btnClose})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(416, 77)
        Me.Panel1.TabIndex = 0
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.SystemColors.Window
        Me.btnClear.ButtonTipText = ""
        Me.btnClear.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnClear.Image = Nothing
        Me.btnClear.ImageAlign = XPButton.ImageAligns.Left
        Me.btnClear.Location = New System.Drawing.Point(176, 40)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(60, 25)
        Me.btnClear.TabIndex = 6
        Me.btnClear.Text = "Clear"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(134, 8)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(270, 20)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = ""
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(48, 8)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(75, 21)
        Me.ComboBox1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Value"
        '
        'btnFilter
        '
        Me.btnFilter.BackColor = System.Drawing.SystemColors.Window
        Me.btnFilter.ButtonTipText = ""
        Me.btnFilter.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnFilter.Image = Nothing
        Me.btnFilter.ImageAlign = XPButton.ImageAligns.Left
        Me.btnFilter.Location = New System.Drawing.Point(103, 40)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(60, 25)
        Me.btnFilter.TabIndex = 4
        Me.btnFilter.Text = "Set Filter"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.Window
        Me.btnClose.ButtonTipText = ""
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnClose.Image = Nothing
        Me.btnClose.ImageAlign = XPButton.ImageAligns.Left
        Me.btnClose.Location = New System.Drawing.Point(248, 40)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(60, 25)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Cancel"
        '
        'frmFilterString
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(416, 77)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmFilterString"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
