' Stand-in for the HTML Help viewer (hh.exe), which these machines lack. It writes no help text: it
' shows the help file and the topic (-mapid N) it was given, and appends them to the file named by
' DRANELIX_HOST_LOG, when set, so a test can see what was asked.
Imports System
Imports System.Windows.Forms

Public Module Viewer
    Public Sub Main(ByVal args() As String)
        Dim line As String = "hh " & String.Join(" ", args)
        Dim log As String = Environment.GetEnvironmentVariable("DRANELIX_HOST_LOG")
        If Not String.IsNullOrEmpty(log) Then IO.File.AppendAllText(log, line & Environment.NewLine)
        Dim topic As String = ""
        Dim file As String = ""
        For i As Integer = 0 To args.Length - 1
            If args(i) = "-mapid" AndAlso i + 1 < args.Length Then
                topic = args(i + 1)
                i += 1
            Else
                file = args(i)
            End If
        Next
        Dim form As New Form()
        form.Text = "Help viewer (stand-in)"
        form.ClientSize = New System.Drawing.Size(420, 80)
        Dim label As New Label()
        label.Dock = DockStyle.Fill
        label.Text = "Help file: " & file & Environment.NewLine & "Topic: " & topic
        form.Controls.Add(label)
        Application.Run(form)
    End Sub
End Module
