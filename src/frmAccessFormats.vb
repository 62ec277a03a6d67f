''' <summary>
''' Dialog for choosing an Access file format; after it closes, the caller reads Result and format,
''' which are set only when OK is pressed.
''' </summary>
Public Class frmAccessFormats
    Inherits System.Windows.Forms.Form
    Public Result As Boolean
    Public format As String

    Private Sub btns(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click, btnCancel.Click
        ' Cancel skips this block, so Result and format keep whatever values they had.
        If sender.Name = "btnOk" Then
            Result = True
            If Access95Option.Checked Then
                format = "95"
            ElseIf Access97Option.Checked Then
                format = "97"
            ElseIf Access2000Option.Checked Then
                format = "00"
            ElseIf Access2003Option.Checked Then
                format = "03"
            End If
        End If
        Me.Close()
    End Sub

    Private Sub frmAccessFormats_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Access2000Option.Select()
    End Sub

End Class
