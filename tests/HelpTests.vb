Partial Public Class StartTests
    ''' <summary>
    ''' Passing 7 must leave a record in the log of the help file name and the matching -mapid
    ''' switch; the asserts below read it back.
    ''' </summary>
    <Fact>
    Public Sub HelpOpensTheViewerAtTheTopic()
        Dim log As String = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("DRANELIX_HOST_LOG", log)
        Dim help As New Dranelix.HelpSystem
        help.Activate(7)
        Dim deadline As Date = Now.AddSeconds(20)
        ' The record may arrive late, so poll for up to 20 seconds.
        Do While New FileInfo(log).Length = 0 AndAlso Now < deadline
            Threading.Thread.Sleep(200)
        Loop
        help.Close()
        Assert.Contains("-mapid 7", File.ReadAllText(log))
        Assert.Contains("DranelixHelp.chm", File.ReadAllText(log))
    End Sub
End Class
