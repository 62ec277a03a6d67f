Partial Public Class frmMain

    Private Sub frmXML(ByVal bTarget As Boolean, ByVal ObjectKind As String)
        ' issue 5
    End Sub

    Private Sub NavigateBrowse(ByVal bTarget As Boolean, ByVal ObjectKind As String)
        ' issue 5
    End Sub

    Private Sub DeleteNodo(ByVal ObjectKind As Integer, ByVal bTarget As Boolean)
        ' issue 5
    End Sub

End Class
