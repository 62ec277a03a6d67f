Option Strict Off
Option Explicit On 
Partial Class frmTableDesign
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

    Friend WithEvents btnCancel As Dranelix.XPButton
    Friend WithEvents btnUpdate As Dranelix.XPButton
    Friend WithEvents rchBox As System.Windows.Forms.RichTextBox
    Friend WithEvents btnOk As Dranelix.XPButton
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents btnHelp As Dranelix.XPButton
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmTableDesign))
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnUpdate = New Dranelix.XPButton
        Me.btnHelp = New Dranelix.XPButton
        Me.btnCancel = New Dranelix.XPButton
        Me.btnOk = New Dranelix.XPButton
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.rchBox = New System.Windows.Forms.RichTextBox
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnUpdate, Me.btnHelp, Me.btnCancel, Me.btnOk})
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 230)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(530, 47)
        Me.Panel2.TabIndex = 7
        '
        'btnUpdate
        '
        Me.btnUpdate.BackColor = System.Drawing.SystemColors.Window
        Me.btnUpdate.ButtonTipText = ""
        Me.btnUpdate.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnUpdate.Image = Nothing
        Me.btnUpdate.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnUpdate.Location = New System.Drawing.Point(55, 11)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(75, 25)
        Me.btnUpdate.TabIndex = 9
        Me.btnUpdate.Text = "Update"
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Window
        Me.btnHelp.ButtonTipText = ""
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHelp.Image = Nothing
        Me.btnHelp.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnHelp.Location = New System.Drawing.Point(400, 11)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 25)
        Me.btnHelp.TabIndex = 8
        Me.btnHelp.Text = "Help"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.ButtonTipText = ""
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnCancel.Location = New System.Drawing.Point(285, 11)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.SystemColors.Window
        Me.btnOk.ButtonTipText = ""
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.Image = Nothing
        Me.btnOk.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnOk.Location = New System.Drawing.Point(170, 11)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 25)
        Me.btnOk.TabIndex = 6
        Me.btnOk.Text = "Ok"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabPage1, Me.TabPage2})
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.ItemSize = New System.Drawing.Size(42, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(530, 230)
        Me.TabControl1.TabIndex = 9
        '
        'TabPage1
        '
        Me.TabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.DataGrid1})
        Me.TabPage1.Location = New System.Drawing.Point(4, 20)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(522, 206)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Grid"
        '
        'DataGrid1
        '
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(522, 206)
        Me.DataGrid1.TabIndex = 9
        '
        'TabPage2
        '
        Me.TabPage2.Controls.AddRange(New System.Windows.Forms.Control() {Me.rchBox})
        Me.TabPage2.Location = New System.Drawing.Point(4, 20)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(522, 206)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Script"
        '
        'rchBox
        '
        Me.rchBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rchBox.Name = "rchBox"
        Me.rchBox.Size = New System.Drawing.Size(522, 206)
        Me.rchBox.TabIndex = 0
        Me.rchBox.Text = ""
        '
        'frmTableDesign
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(530, 277)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabControl1, Me.Panel2})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTableDesign"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Table Design"
        Me.Panel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
