' Memo dialog whose resize keeps Panel1 58 pixels shorter than the form while it is visible, and
' whose OK button just closes it.
Partial Public Class frmMemoTxtBox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmMemoTxtBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Me.Visible Then Panel1.Height = Me.Height - 58
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub
End Class
