Partial Class frmOpenDB
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As Dranelix.XPButton
    Friend WithEvents btnConnections As Dranelix.XPButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOk As Dranelix.XPButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents btnCancel As Dranelix.XPButton
    Friend WithEvents txbxUserName As System.Windows.Forms.TextBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btnHelp As Dranelix.XPButton
    Friend WithEvents txbxPassword As System.Windows.Forms.TextBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txbxConnStr As System.Windows.Forms.TextBox
    Friend WithEvents rbSQLServer As System.Windows.Forms.RadioButton
    Friend WithEvents rbOracle As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents OdbcRadio As System.Windows.Forms.RadioButton
    Friend WithEvents chbSaveInfo As System.Windows.Forms.CheckBox
    Friend WithEvents CatalogBox As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBar4 As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOpenDB))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Button1 = New Dranelix.XPButton
        Me.OdbcRadio = New System.Windows.Forms.RadioButton
        Me.rbSQLServer = New System.Windows.Forms.RadioButton
        Me.rbOracle = New System.Windows.Forms.RadioButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnConnections = New Dranelix.XPButton
        Me.chbSaveInfo = New System.Windows.Forms.CheckBox
        Me.ProgressBar4 = New System.Windows.Forms.ProgressBar
        Me.btnHelp = New Dranelix.XPButton
        Me.btnCancel = New Dranelix.XPButton
        Me.btnOk = New Dranelix.XPButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.CatalogBox = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txbxConnStr = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txbxPassword = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txbxUserName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button1, Me.OdbcRadio, Me.rbSQLServer, Me.rbOracle})
        Me.GroupBox1.Location = New System.Drawing.Point(28, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(272, 95)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Database Type"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Window
        Me.Button1.ButtonTipText = ""
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Button1.Image = Nothing
        Me.Button1.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.Button1.Location = New System.Drawing.Point(132, 61)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(133, 22)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "ODBC Administrator"
        '
        'OdbcRadio
        '
        Me.OdbcRadio.Location = New System.Drawing.Point(9, 63)
        Me.OdbcRadio.Name = "OdbcRadio"
        Me.OdbcRadio.Size = New System.Drawing.Size(123, 19)
        Me.OdbcRadio.TabIndex = 2
        Me.OdbcRadio.Text = "ODBC connection"
        '
        'rbSQLServer
        '
        Me.rbSQLServer.Location = New System.Drawing.Point(9, 41)
        Me.rbSQLServer.Name = "rbSQLServer"
        Me.rbSQLServer.Size = New System.Drawing.Size(207, 19)
        Me.rbSQLServer.TabIndex = 1
        Me.rbSQLServer.Text = "MS SQL Server"
        '
        'rbOracle
        '
        Me.rbOracle.Location = New System.Drawing.Point(9, 18)
        Me.rbOracle.Name = "rbOracle"
        Me.rbOracle.Size = New System.Drawing.Size(207, 18)
        Me.rbOracle.TabIndex = 0
        Me.rbOracle.Text = "Oracle"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnConnections, Me.chbSaveInfo, Me.ProgressBar4, Me.btnHelp, Me.btnCancel, Me.btnOk, Me.Label1})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 457)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(326, 106)
        Me.Panel1.TabIndex = 3
        '
        'btnConnections
        '
        Me.btnConnections.BackColor = System.Drawing.SystemColors.Window
        Me.btnConnections.ButtonTipText = ""
        Me.btnConnections.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnConnections.Image = Nothing
        Me.btnConnections.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnConnections.Location = New System.Drawing.Point(223, 2)
        Me.btnConnections.Name = "btnConnections"
        Me.btnConnections.Size = New System.Drawing.Size(93, 20)
        Me.btnConnections.TabIndex = 19
        Me.btnConnections.Text = "Connections List"
        '
        'chbSaveInfo
        '
        Me.chbSaveInfo.Location = New System.Drawing.Point(32, 3)
        Me.chbSaveInfo.Name = "chbSaveInfo"
        Me.chbSaveInfo.Size = New System.Drawing.Size(150, 15)
        Me.chbSaveInfo.TabIndex = 0
        Me.chbSaveInfo.Text = "Save connection info"
        '
        'ProgressBar4
        '
        Me.ProgressBar4.Location = New System.Drawing.Point(4, 23)
        Me.ProgressBar4.Name = "ProgressBar4"
        Me.ProgressBar4.Size = New System.Drawing.Size(316, 2)
        Me.ProgressBar4.TabIndex = 18
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Window
        Me.btnHelp.ButtonTipText = ""
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHelp.Image = Nothing
        Me.btnHelp.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnHelp.Location = New System.Drawing.Point(223, 30)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(93, 28)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "Help"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.ButtonTipText = ""
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnCancel.Location = New System.Drawing.Point(115, 30)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(94, 28)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.SystemColors.Window
        Me.btnOk.ButtonTipText = ""
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.Image = Nothing
        Me.btnOk.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnOk.Location = New System.Drawing.Point(7, 30)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(94, 28)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "OK"
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Location = New System.Drawing.Point(0, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(322, 38)
        Me.Label1.TabIndex = 0
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label6, Me.RichTextBox1, Me.CatalogBox, Me.Label5, Me.txbxConnStr, Me.Label4, Me.txbxPassword, Me.Label3, Me.txbxUserName, Me.Label2})
        Me.Panel2.Location = New System.Drawing.Point(4, 210)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(319, 244)
        Me.Panel2.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(11, 133)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 18)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Insert query:"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(95, 133)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(219, 104)
        Me.RichTextBox1.TabIndex = 4
        Me.RichTextBox1.Text = ""
        '
        'CatalogBox
        '
        Me.CatalogBox.Location = New System.Drawing.Point(95, 102)
        Me.CatalogBox.Name = "CatalogBox"
        Me.CatalogBox.Size = New System.Drawing.Size(219, 20)
        Me.CatalogBox.TabIndex = 3
        Me.CatalogBox.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(11, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 19)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Initial Catalog:"
        '
        'txbxConnStr
        '
        Me.txbxConnStr.Location = New System.Drawing.Point(95, 72)
        Me.txbxConnStr.Name = "txbxConnStr"
        Me.txbxConnStr.Size = New System.Drawing.Size(219, 20)
        Me.txbxConnStr.TabIndex = 2
        Me.txbxConnStr.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(11, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 18)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Database:"
        '
        'txbxPassword
        '
        Me.txbxPassword.Location = New System.Drawing.Point(95, 42)
        Me.txbxPassword.Name = "txbxPassword"
        Me.txbxPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txbxPassword.Size = New System.Drawing.Size(219, 20)
        Me.txbxPassword.TabIndex = 1
        Me.txbxPassword.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(11, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 18)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Password:"
        '
        'txbxUserName
        '
        Me.txbxUserName.Location = New System.Drawing.Point(95, 11)
        Me.txbxUserName.Name = "txbxUserName"
        Me.txbxUserName.Size = New System.Drawing.Size(219, 20)
        Me.txbxUserName.TabIndex = 0
        Me.txbxUserName.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(11, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 19)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "User Name:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(11, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 19)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Select DSN:"
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(95, 102)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(219, 69)
        Me.ListBox1.TabIndex = 1
        '
        'frmOpenDB
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(326, 563)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ListBox1, Me.Label7, Me.Panel2, Me.Panel1, Me.GroupBox1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOpenDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connect to  Database"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
