Public Class frmPrint
    Inherits System.Windows.Forms.Form
    ' issue 8
    Public Title As String
    Public bBlackWhite As Boolean
    Public bTitle As Boolean
    Public Result As Integer
End Class
