Partial Class RegisterForm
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

    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents RegisterLink As System.Windows.Forms.LinkLabel
    Friend WithEvents ContactLink As System.Windows.Forms.LinkLabel
    Friend WithEvents WebsiteLink As System.Windows.Forms.LinkLabel
    Friend WithEvents ContextHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents CancelButton As Dranelix.XPButton
    Friend WithEvents ExpiryTimer As System.Windows.Forms.Timer
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents SecureCodeButton As Dranelix.XPButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(RegisterForm))
        Me.MainPanel = New System.Windows.Forms.Panel
        Me.MessageLabel = New System.Windows.Forms.Label
        Me.RegisterLink = New System.Windows.Forms.LinkLabel
        Me.ContactLink = New System.Windows.Forms.LinkLabel
        Me.WebsiteLink = New System.Windows.Forms.LinkLabel
        Me.CancelButton = New Dranelix.XPButton
        Me.ExpiryTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SecureCodeButton = New Dranelix.XPButton
        Me.ContextHelp = New System.Windows.Forms.HelpProvider
        Me.MainPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainPanel
        '
        Me.MainPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MainPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.MessageLabel})
        Me.MainPanel.Name = "Panel1"
        Me.MainPanel.Size = New System.Drawing.Size(176, 132)
        Me.MainPanel.TabIndex = 0
        '
        'MessageLabel
        '
        Me.MessageLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.MessageLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MessageLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MessageLabel.Location = New System.Drawing.Point(5, 4)
        Me.MessageLabel.Name = "Label1"
        Me.ContextHelp.SetShowHelp(Me.MessageLabel, True)
        Me.MessageLabel.Size = New System.Drawing.Size(164, 120)
        Me.MessageLabel.TabIndex = 0
        Me.MessageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RegisterLink
        '
        Me.RegisterLink.BackColor = System.Drawing.SystemColors.Info
        Me.RegisterLink.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.RegisterLink.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.RegisterLink.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RegisterLink.LinkArea = New System.Windows.Forms.LinkArea(0, 16)
        Me.RegisterLink.Location = New System.Drawing.Point(181, 8)
        Me.RegisterLink.Name = "lnkLabel"
        Me.ContextHelp.SetShowHelp(Me.RegisterLink, True)
        Me.RegisterLink.Size = New System.Drawing.Size(104, 21)
        Me.RegisterLink.TabIndex = 8
        Me.RegisterLink.TabStop = True
        Me.RegisterLink.Text = " Register now! "
        '
        'ContactLink
        '
        Me.ContactLink.BackColor = System.Drawing.SystemColors.Info
        Me.ContactLink.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ContactLink.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ContactLink.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ContactLink.LinkArea = New System.Windows.Forms.LinkArea(0, 22)
        Me.ContactLink.Location = New System.Drawing.Point(181, 39)
        Me.ContactLink.Name = "LinkLabel1"
        Me.ContextHelp.SetShowHelp(Me.ContactLink, True)
        Me.ContactLink.Size = New System.Drawing.Size(104, 21)
        Me.ContactLink.TabIndex = 9
        Me.ContactLink.TabStop = True
        Me.ContactLink.Text = "   Contact us_______"
        '
        'WebsiteLink
        '
        Me.WebsiteLink.BackColor = System.Drawing.SystemColors.Info
        Me.WebsiteLink.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.WebsiteLink.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WebsiteLink.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WebsiteLink.LinkArea = New System.Windows.Forms.LinkArea(0, 16)
        Me.WebsiteLink.Location = New System.Drawing.Point(181, 69)
        Me.WebsiteLink.Name = "LinkLabel2"
        Me.ContextHelp.SetShowHelp(Me.WebsiteLink, True)
        Me.WebsiteLink.Size = New System.Drawing.Size(104, 21)
        Me.WebsiteLink.TabIndex = 10
        Me.WebsiteLink.TabStop = True
        Me.WebsiteLink.Text = " Fabrik.example "
        '
        'CancelButton
        '
        Me.CancelButton.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton.ButtonTipText = ""
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.CancelButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton.ForeColor = System.Drawing.SystemColors.Desktop
        Me.CancelButton.Image = Nothing
        Me.CancelButton.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.CancelButton.Location = New System.Drawing.Point(182, 100)
        Me.CancelButton.Name = "Button1"
        Me.CancelButton.Size = New System.Drawing.Size(103, 24)
        Me.CancelButton.TabIndex = 11
        Me.CancelButton.Text = "Cancel"
        '
        'SecureCodeButton
        '
        Me.SecureCodeButton.BackColor = System.Drawing.SystemColors.Window
        Me.SecureCodeButton.ButtonTipText = ""
        Me.SecureCodeButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.SecureCodeButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SecureCodeButton.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.SecureCodeButton.Image = Nothing
        Me.SecureCodeButton.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.SecureCodeButton.Location = New System.Drawing.Point(6, 133)
        Me.SecureCodeButton.Name = "btnSecureCode"
        Me.SecureCodeButton.Size = New System.Drawing.Size(280, 24)
        Me.SecureCodeButton.TabIndex = 12
        Me.SecureCodeButton.Text = "Send us your Secure Code after registration"
        '
        'ContextHelp
        '
        Me.ContextHelp.HelpNamespace = "C:\Works\Visual Studio Projects\Dranelix\bin\DranelixHelp.chm"
        '
        'RegisterForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 159)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.SecureCodeButton, Me.CancelButton, Me.WebsiteLink, Me.ContactLink, Me.RegisterLink, Me.MainPanel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister"
        Me.ContextHelp.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Please Register"
        Me.MainPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
