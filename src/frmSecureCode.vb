' Shows a product dialog offering two links: a purchase web page keyed by the product number, and
' a prefilled e-mail message. Callers must set curAppName and frmNumber before the form loads,
' because Load reads them once to build the caption, the label text and both link targets.
' Clicking either link marks it visited and passes its target to the shell.
Option Strict On
Option Explicit On 
Public Class frmSecureCode

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public curAppName As String
    Public frmNumber As String

    Private Sub frmSecureCode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Prefixes the caption set in the designer with the application name.
        Me.Text = curAppName & " - " & Me.Text
        Label1.Text = "                      page of " & curAppName & " (product " & frmNumber & ")"
        LinkLabel1.Links(0).LinkData = "http://www.regsoft.net/purchase.php3?productid=" & frmNumber
        LinkLabel2.Links(0).LinkData = "mailto:info@fabrik.example?subject=" & curAppName & " Secure Code&body=Product " & frmNumber
    End Sub

    Private Sub closeform(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
        Handles LinkLabel1.LinkClicked
        LinkLabel1.Links(LinkLabel1.Links.IndexOf(e.Link)).Visited = True
        Try
            ' Any failure to start a handler for the target is reported as a connection problem
            ' instead of propagating.
            System.Diagnostics.Process.Start(e.Link.LinkData.ToString)
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", Me.curAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
        Handles LinkLabel2.LinkClicked
        LinkLabel2.Links(LinkLabel2.Links.IndexOf(e.Link)).Visited = True
        Try
            System.Diagnostics.Process.Start(e.Link.LinkData.ToString)
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", Me.curAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
