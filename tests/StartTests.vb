Partial Public Class StartTests
    <Fact>
    Public Sub SplashClosesOnItsTimer()
        Using splash As New Dranelix.frmFront
            splash.Show()
            Dim deadline As Date = Now.AddSeconds(10)
            ' Messages are pumped so the splash's own timer can tick and hide it; the loop gives
            ' up after 10 seconds.
            Do While splash.Visible AndAlso Now < deadline
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Assert.False(splash.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesTheMainWindow()
        Dim main As New Dranelix.frmMain
        main.Show()
        Application.DoEvents()
        ' The tree's context menu must be built with its 24 items once the form has shown.
        Assert.Equal(24, main.tvwData.ContextMenu.MenuItems.Count)
        ' MenuItem14 is the Exit item; clicking it must close and dispose the main window.
        main.MenuItem14.PerformClick()
        Application.DoEvents()
        Assert.True(main.IsDisposed)
    End Sub

    <Fact>
    Public Sub AboutAddsItsLinks()
        Using about As New Dranelix.AboutForm
            about.Show()
            Assert.Equal("mailto:feedback@vendor.example?subject=Dranelix feedbacks&body=Hello,", about.EmailLink.Links(0).LinkData)
            Assert.Equal("http://www.vendor.example/Dranelix.htm", about.WebsiteLink.Links(0).LinkData)
        End Using
    End Sub

    <Fact>
    Public Sub OptionsAreKeptForTheNextOpening()
        Dim before As Boolean = Dranelix.AppSettings.BOOLShowRowID
        Try
            Using options As New Dranelix.frmOptions
                options.Show()
                Assert.Equal(before, options.chbRowID.Checked)
                options.chbRowID.Checked = Not before
                options.btnOk.PerformClick()
            End Using
            ' OK must save the flipped option under the Options section, and a new options window
            ' must load the changed value.
            Assert.Equal(CStr(Not before), GetSetting("Dranelix", "Options", "ShowRowID"))
            Using options As New Dranelix.frmOptions
                options.Show()
                Assert.Equal(Not before, options.chbRowID.Checked)
                ' editing off clears and locks the validation and memo choices
                options.chbEdit.Checked = False
                Assert.False(options.chbFormat.Enabled Or options.chbMemo.Checked)
            End Using
        Finally
            ' Restoring and saving the original value keeps the changed option from carrying into
            ' later tests and runs.
            Dranelix.AppSettings.BOOLShowRowID = before
            Dranelix.AppSettings.SaveOptions()
        End Try
    End Sub
End Class
