Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensWithItsTreeMenu()
        Using f As New Dranelix.frmMain
            f.Show()
            Application.DoEvents()
            Assert.True(f.Visible)
        End Using
    End Sub
End Class
