Option Strict On

Partial Public Class AboutForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (Me.components Is Nothing) Then
                Me.components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CloseButton As XPButton
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
    Friend WithEvents ContextHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents LogoPicture As System.Windows.Forms.PictureBox
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents FooterLabel As System.Windows.Forms.Label
    Friend WithEvents EmailLink As System.Windows.Forms.LinkLabel
    Friend WithEvents WebsiteLink As System.Windows.Forms.LinkLabel


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CloseButton = New XPButton
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.ContentPanel = New System.Windows.Forms.Panel
        Me.LogoPicture = New System.Windows.Forms.PictureBox
        Me.VersionLabel = New System.Windows.Forms.Label
        Me.FooterLabel = New System.Windows.Forms.Label
        Me.EmailLink = New System.Windows.Forms.LinkLabel
        Me.WebsiteLink = New System.Windows.Forms.LinkLabel
        Me.ContextHelp = New System.Windows.Forms.HelpProvider
        Me.ContentPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TitleLabel
        '
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.TitleLabel.Location = New System.Drawing.Point(84, 8)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(260, 28)
        Me.TitleLabel.Text = "Dranelix"
        '
        'LogoPicture
        '
        Me.LogoPicture.Location = New System.Drawing.Point(8, 8)
        Me.LogoPicture.Name = "LogoPicture"
        Me.LogoPicture.Size = New System.Drawing.Size(64, 64)
        Me.LogoPicture.TabStop = False
        '
        'VersionLabel
        '
        Me.VersionLabel.Location = New System.Drawing.Point(84, 40)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(260, 16)
        Me.VersionLabel.Text = "Version " & Application.ProductVersion
        '
        'EmailLink
        '
        Me.EmailLink.Location = New System.Drawing.Point(84, 64)
        Me.EmailLink.Name = "EmailLink"
        Me.EmailLink.Size = New System.Drawing.Size(260, 16)
        Me.EmailLink.TabIndex = 1
        Me.EmailLink.TabStop = True
        Me.EmailLink.Text = "feedback@vendor.example"
        '
        'WebsiteLink
        '
        Me.WebsiteLink.Location = New System.Drawing.Point(84, 84)
        Me.WebsiteLink.Name = "WebsiteLink"
        Me.WebsiteLink.Size = New System.Drawing.Size(260, 16)
        Me.WebsiteLink.TabIndex = 2
        Me.WebsiteLink.TabStop = True
        Me.WebsiteLink.Text = "http://www.vendor.example/Dranelix.htm"
        '
        'ContentPanel
        '
        Me.ContentPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.LogoPicture, Me.TitleLabel, Me.VersionLabel, Me.EmailLink, Me.WebsiteLink})
        Me.ContentPanel.Location = New System.Drawing.Point(0, 0)
        Me.ContentPanel.Name = "ContentPanel"
        Me.ContentPanel.Size = New System.Drawing.Size(352, 108)
        '
        'FooterLabel
        '
        Me.FooterLabel.Location = New System.Drawing.Point(8, 118)
        Me.FooterLabel.Name = "FooterLabel"
        Me.FooterLabel.Size = New System.Drawing.Size(250, 16)
        Me.FooterLabel.Text = "Oracle database browser"
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(274, 114)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(70, 25)
        Me.CloseButton.TabIndex = 0
        Me.CloseButton.Text = "Close"
        '
        'AboutForm
        '
        Me.AcceptButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(352, 148)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ContentPanel, Me.FooterLabel, Me.CloseButton})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About Dranelix"
        Me.ContentPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
End Class
