' Shows an expiry notice for an evaluation copy and offers ways out: a purchase page, the vendor
' website, a feedback mail, or a secure-code dialog. The caller must set ProductName and ProductId
' before the form loads, because Form_Load builds the message from ProductName and the purchase
' and code paths pass ProductId on. A timer closes the form by itself after a fixed time. Each
' link closes the form only once its target has started.
Option Strict Off
Option Explicit On
Imports System.Drawing.Color
Public Class RegisterForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Read in Form_Load and used in message box captions, so it must be set before the form is
    ''' shown.
    ''' </summary>
    Public ProductName As String
    Public ProductId As String
    Public ScreenWidth As Integer 'int32


    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MessageLabel.Text = "Sorry, your evaluation version of Fabrik " + ProductName + " is expired. " + _
          "Please note that " + ProductName + " is shareware. This software has become a Demo. You can either register it or " + _
          "browse the Demo version. If you like to use " + ProductName + " please buy retail version."

        ' Interval is in milliseconds, so 90000 closes the form after 90 seconds unless the user
        ' closes it first.
        Me.ExpiryTimer.Interval = 90000
        Me.ExpiryTimer.Enabled = True

        ' Height is set from the Secure Code button's position. Example: 133 + 24 + 2 gives the
        ' designer's 159 client height, so the button stays on the form.
        Me.Height = Me.SecureCodeButton.Top + SecureCodeButton.Height + 2 + SystemInformation.BorderSize.Height + SystemInformation.FrameBorderSize.Height + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight

    End Sub

    Private Sub RegisterLink_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles RegisterLink.LinkClicked

        'browse to the purchase page on the internet
        Try
            ' Process.Start hands the URL to the default handler; if it throws, the form stays
            ' open and the warning shows instead.
            System.Diagnostics.Process.Start("http://www.regsoft.net/purchase.php3?productid=" + ProductId)
            Me.Close()
        Catch exp As Exception
            MessageBox.Show("Internet connection problem!", ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    Private Sub WebsiteLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles WebsiteLink.LinkClicked
        'takes user to the vendor website

        Try
            System.Diagnostics.Process.Start("http://www.fabrik.example")
            Me.Close()
        Catch exp As Exception
            MessageBox.Show("Internet connection problem!", ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    Private Sub ContactLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ContactLink.LinkClicked

        Try
            System.Diagnostics.Process.Start("mailto:info@fabrik.example?subject=" + ProductName + " feedback&body=Hello Fabrik,")
            Me.Close()
        Catch exp As Exception
            MessageBox.Show("Internet connection problem!", ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    Private Sub SecureCodeButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SecureCodeButton.Click

        ' ShowDialog blocks this form until the code dialog closes, and a modally shown form is
        ' not disposed on close, so Dispose follows it.
        Dim objReg As New frmSecureCode
        With objReg
            .curAppName = ProductName
            .frmNumber = ProductId
            .ShowDialog()
            .Dispose()
        End With

    End Sub

    Private Sub ExpiryTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExpiryTimer.Tick

        'the offer expires: close the form
        Me.ExpiryTimer.Enabled = False
        ' The timer is disabled first so no further tick fires while the form closes.
        Me.Close()

    End Sub

    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click

        'cancel the form
        Me.Close()

    End Sub

End Class
