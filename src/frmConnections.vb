''' <summary>
''' Lists connections saved under the "Dranelix", "Connections" settings section and closes when one
''' is double-clicked. The chosen entry is split into ConnStr, UserName and Password, which the
''' caller reads from these public fields once the form closes.
''' </summary>
Public Class frmConnections
    Inherits System.Windows.Forms.Form

    Public UserName, Password, ConnStr As String

    Private index As Integer
    Dim arrConnections(,) As String

    Private Sub frmConnections_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Each row holds the key in column 0 and the stored password in column 1.
            arrConnections = GetAllSettings("Dranelix", "Connections")
            ' An empty result, or any failure reading the settings, hides the list.
            If arrConnections.Length = 0 Then ListBox1.Visible = False : Exit Sub
            For index = LBound(arrConnections, 1) To UBound(arrConnections, 1)
                ListBox1.Items.Add(arrConnections(index, 0))
            Next
        Catch ex As Exception
            ListBox1.Visible = False
        End Try

    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        ' Keys read "connection : user", so "abc : sa" gives ConnStr "abc" and UserName "sa"; list
        ' positions must match arrConnections rows.
        UserName = Mid$(arrConnections(ListBox1.SelectedIndex, 0), InStr(arrConnections(ListBox1.SelectedIndex, 0), " : ") + 3).Trim
        Try
            ' The stored value is Base64 text of DPAPI-protected UTF-8 bytes, which only the same
            ' Windows user can decrypt.
            Password = System.Text.Encoding.UTF8.GetString(System.Security.Cryptography.ProtectedData.Unprotect(Convert.FromBase64String(arrConnections(ListBox1.SelectedIndex, 1)), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
        Catch ex As Exception
            ' a password saved before they were encrypted
            Password = arrConnections(ListBox1.SelectedIndex, 1)
        End Try
        ' For "abc : sa", InStr returns 4, so Mid takes "abc " and Trim drops the trailing space.
        ConnStr = Mid$(arrConnections(ListBox1.SelectedIndex, 0), 1, InStr(arrConnections(ListBox1.SelectedIndex, 0), " : ")).Trim
        Me.Close()
    End Sub
End Class
