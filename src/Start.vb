''' <summary>
''' The start: the splash screen, then the main window.
''' </summary>
Public Module Start
    <STAThread()> _
    Public Sub Main()
        Application.EnableVisualStyles()
        Dim splash As New frmFront
        splash.ShowDialog()
        Application.Run(New frmMain)
    End Sub
End Module
