<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFront
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PictureBoxDemo As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As XPButton
    Friend WithEvents PictureBox6month As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBoxReg As System.Windows.Forms.PictureBox
    Friend WithEvents lnkLabel As System.Windows.Forms.LinkLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.PictureBoxDemo = New System.Windows.Forms.PictureBox
        Me.PictureBox6month = New System.Windows.Forms.PictureBox
        Me.PictureBoxReg = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lnkLabel = New System.Windows.Forms.LinkLabel
        Me.Button1 = New XPButton
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'PictureBoxDemo
        '
        Me.PictureBoxDemo.Location = New System.Drawing.Point(12, 12)
        Me.PictureBoxDemo.Name = "PictureBoxDemo"
        Me.PictureBoxDemo.Size = New System.Drawing.Size(64, 64)
        Me.PictureBoxDemo.TabStop = False
        '
        'PictureBox6month
        '
        Me.PictureBox6month.Location = New System.Drawing.Point(12, 84)
        Me.PictureBox6month.Name = "PictureBox6month"
        Me.PictureBox6month.Size = New System.Drawing.Size(64, 32)
        Me.PictureBox6month.TabStop = False
        '
        'PictureBoxReg
        '
        Me.PictureBoxReg.Location = New System.Drawing.Point(12, 124)
        Me.PictureBoxReg.Name = "PictureBoxReg"
        Me.PictureBoxReg.Size = New System.Drawing.Size(64, 32)
        Me.PictureBoxReg.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(88, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(280, 32)
        Me.Label1.Text = "Dranelix"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(88, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(280, 16)
        Me.Label2.Text = "Oracle database browser"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(88, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(280, 16)
        Me.Label4.Text = "Version " & Application.ProductVersion
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(88, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(280, 16)
        Me.Label5.Text = "Unregistered copy"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(88, 112)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(280, 16)
        '
        'lnkLabel
        '
        Me.lnkLabel.Location = New System.Drawing.Point(88, 136)
        Me.lnkLabel.Name = "lnkLabel"
        Me.lnkLabel.Size = New System.Drawing.Size(160, 16)
        Me.lnkLabel.TabIndex = 1
        Me.lnkLabel.TabStop = True
        Me.lnkLabel.Text = "Purchase"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(298, 160)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(70, 25)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "OK"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 3000
        '
        'frmFront
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(380, 197)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBoxDemo, Me.PictureBox6month, Me.PictureBoxReg, Me.Label1, Me.Label2, Me.Label4, Me.Label5, Me.Label6, Me.lnkLabel, Me.Button1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFront"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dranelix"
        Me.ResumeLayout(False)
        AddHandler Me.KeyDown, AddressOf frmFront_KeyDown
    End Sub
End Class
