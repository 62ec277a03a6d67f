Partial Class frmPrint

#Region " Windows Form Designer generated code "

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.chkTitle = New System.Windows.Forms.CheckBox
        Me.chkBlackWhite = New System.Windows.Forms.CheckBox
        Me.btnPrint = New Dranelix.XPButton
        Me.btnSetup = New Dranelix.XPButton
        Me.btnPreview = New Dranelix.XPButton
        Me.btnCancel = New Dranelix.XPButton
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtTitle, Me.chkTitle, Me.chkBlackWhite, Me.btnPrint, Me.btnSetup, Me.btnPreview, Me.btnCancel})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.Panel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(300, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Title:"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(15, 28)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(300, 20)
        Me.txtTitle.TabIndex = 1
        Me.txtTitle.Text = ""
        '
        'chkTitle
        '
        Me.chkTitle.Checked = True
        Me.chkTitle.Location = New System.Drawing.Point(15, 56)
        Me.chkTitle.Name = "chkTitle"
        Me.chkTitle.Size = New System.Drawing.Size(140, 20)
        Me.chkTitle.TabIndex = 2
        Me.chkTitle.Text = "Print title"
        '
        'chkBlackWhite
        '
        Me.chkBlackWhite.Location = New System.Drawing.Point(165, 56)
        Me.chkBlackWhite.Name = "chkBlackWhite"
        Me.chkBlackWhite.Size = New System.Drawing.Size(150, 20)
        Me.chkBlackWhite.TabIndex = 3
        Me.chkBlackWhite.Text = "Black and white"
        '
        'btnPrint
        '
        Me.btnPrint.BackColor = System.Drawing.SystemColors.Window
        Me.btnPrint.ButtonTipText = ""
        Me.btnPrint.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnPrint.Image = Nothing
        Me.btnPrint.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnPrint.Location = New System.Drawing.Point(15, 88)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(70, 24)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "Print"
        '
        'btnSetup
        '
        Me.btnSetup.BackColor = System.Drawing.SystemColors.Window
        Me.btnSetup.ButtonTipText = ""
        Me.btnSetup.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSetup.Image = Nothing
        Me.btnSetup.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnSetup.Location = New System.Drawing.Point(92, 88)
        Me.btnSetup.Name = "btnSetup"
        Me.btnSetup.Size = New System.Drawing.Size(70, 24)
        Me.btnSetup.TabIndex = 5
        Me.btnSetup.Text = "Page Setup"
        '
        'btnPreview
        '
        Me.btnPreview.BackColor = System.Drawing.SystemColors.Window
        Me.btnPreview.ButtonTipText = ""
        Me.btnPreview.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnPreview.Image = Nothing
        Me.btnPreview.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnPreview.Location = New System.Drawing.Point(169, 88)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(70, 24)
        Me.btnPreview.TabIndex = 6
        Me.btnPreview.Text = "Preview"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.ButtonTipText = ""
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnCancel.Location = New System.Drawing.Point(246, 88)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 24)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        '
        'frmPrint
        '
        Me.AcceptButton = Me.btnPrint
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(332, 126)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents chkTitle As System.Windows.Forms.CheckBox
    Friend WithEvents chkBlackWhite As System.Windows.Forms.CheckBox
    Friend WithEvents btnPrint As Dranelix.XPButton
    Friend WithEvents btnSetup As Dranelix.XPButton
    Friend WithEvents btnPreview As Dranelix.XPButton
    Friend WithEvents btnCancel As Dranelix.XPButton

End Class
