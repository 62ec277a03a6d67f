Public Class frmPrint
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Set Title before showing the form; the choices come back in Title, bBlackWhite and bTitle.
    ''' </summary>
    Public Title As String
    Public bBlackWhite As Boolean
    Public bTitle As Boolean
    ''' <summary>
    ''' 0 cancel (also when the window is closed any other way), 1 print, 2 page setup, 3 preview.
    ''' </summary>
    Public Result As Integer

    Private Sub frmPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtTitle.Text = Title
    End Sub

    Private Sub Choose(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click, btnSetup.Click, btnPreview.Click
        Title = Me.txtTitle.Text
        bBlackWhite = Me.chkBlackWhite.Checked
        bTitle = Me.chkTitle.Checked
        If sender Is btnPrint Then Result = 1
        If sender Is btnSetup Then Result = 2
        If sender Is btnPreview Then Result = 3
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Result = 0
        Me.Close()
    End Sub

End Class
