' About dialog whose load handler attaches a mail target and a web target to two link labels. Each
' click marks that link visited and asks the shell to open its stored target, showing a warning if
' the launch throws. The close button only closes the form.
Option Strict On

Partial Public Class AboutForm
    Inherits System.Windows.Forms.Form

    Private Sub AboutForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Start 0 and length 12 make only the label's first 12 characters clickable, and the third
        ' argument becomes LinkData for the click handler.
        Me.EmailLink.Links.Add(0, 12, "mailto:feedback@vendor.example?subject=Dranelix feedbacks&body=Hello,")
        Me.WebsiteLink.Links.Add(0, 32, "http://www.vendor.example/Dranelix.htm")
    End Sub

    Private Sub EmailLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles EmailLink.LinkClicked
        ' Marking the clicked link visited lets the label draw it in its visited color.
        Me.EmailLink.Links(Me.EmailLink.Links.IndexOf(e.Link)).Visited = True
        Try
            ' Any exception, such as no registered handler for the target, is reported as a
            ' connection problem.
            System.Diagnostics.Process.Start(e.Link.LinkData.ToString())
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub WebsiteLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles WebsiteLink.LinkClicked
        Me.WebsiteLink.Links(Me.WebsiteLink.Links.IndexOf(e.Link)).Visited = True
        Try
            System.Diagnostics.Process.Start(e.Link.LinkData.ToString())
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' InitializeComponent creates the link labels that the Load handler fills, so it must run in
    ''' the constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
