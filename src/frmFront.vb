''' <summary>
''' Form that closes itself on a timer tick, on a button click, on Enter, or after the purchase page
''' opens in the browser.
''' </summary>
Public Class frmFront

    ''' <summary>
    ''' Any Timer1 tick closes the form, so the timer's interval decides how long the form stays
    ''' open without input.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Close()
    End Sub

    Private Sub frmFront_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Only Enter closes the form; any other key leaves it open.
        If e.KeyCode = Keys.Enter Then Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub lnkLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLabel.LinkClicked
        ' The form closes only if Process.Start does not throw; on failure it stays open and shows
        ' a warning instead.
        Try
            System.Diagnostics.Process.Start("http://www.regsoft.net/purchase.php3?productid=YOUR_PRODUCT_ID")
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
End Class
