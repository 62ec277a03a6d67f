Partial Public Class frmFilterString
    Public Xpresn As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmFilterString_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBox1.Items.Add("=")
        ComboBox1.Items.Add("begins with")
        ComboBox1.Items.Add("ends with")
        ComboBox1.Items.Add("contains")
        If Xpresn <> "" Then
            ' Expects "# <op>^|^'<value>'"; e.g. "# contains^|^'abc'" has the delimiter at 11, so
            ' Mid(x, 3, 8) gives "contains".
            ComboBox1.Text = Mid(Xpresn, 3, InStr(Xpresn, "^|^") - 3)
            ' Drops the enclosing quotes and turns each doubled quote back into the one typed.
            TextBox1.Text = Replace(Mid(Xpresn, InStr(Xpresn, "^|^") + 4, Len(Xpresn) - InStr(Xpresn, "^|^") - 4), "''", "'")
        End If
    End Sub

    Private Sub Buttons_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click, btnFilter.Click, btnClear.Click
        Try
            Dim btn As XPButton = sender

            Select Case btn.Name
                Case "btnClose"
                    Me.Close()
                Case "btnClear"
                    ComboBox1.Text = ""
                    TextBox1.Text = ""
                Case "btnFilter"
                    ' Cleared first, so an empty comparison or value closes with no filter.
                    Xpresn = ""
                    If ComboBox1.Text <> "" Then
                        If TextBox1.Text <> "" Then
                            ' Must keep the format parsed in frmFilterString_Load; a quote in
                            ' the value is doubled, as a filter's text takes it.
                            Xpresn = "# " & ComboBox1.Text & "^|^'" & Replace(TextBox1.Text, "'", "''") & "'"
                        End If
                    End If
                    Me.Close()
            End Select
        Catch ex As Exception
        End Try
    End Sub

End Class
