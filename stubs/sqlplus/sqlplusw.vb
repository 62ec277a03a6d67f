' Stand-in for Oracle SQL*Plus for Windows (sqlplusw.exe), which the Command window
' (frmMain.LaunchSqlPlus) starts from a folder of the "path" variable with the login
' user/password@instance. This machine has no SQL*Plus: the stand-in writes the login it was given to
' the console, appends it to the file named by SQLPLUS_STANDIN_LOG when that is set, and shows it in a
' window when there is a display. Built into bin/sqlplusw.exe by sqlplusw.vbproj.
Namespace SqlPlusStandIn

    Public Module SqlPlusW

        Public Sub Main(ByVal args() As String)
            Dim login As String = String.Join(" ", args)
            Dim frm As Form
            Dim lbl As Label
            Console.WriteLine("SQL*Plus stand-in, login: " & login)
            If Environment.GetEnvironmentVariable("SQLPLUS_STANDIN_LOG") <> "" Then
                File.AppendAllText(Environment.GetEnvironmentVariable("SQLPLUS_STANDIN_LOG"), login & vbLf)
            End If
            If Environment.GetEnvironmentVariable("DISPLAY") <> "" Then
                frm = New Form
                frm.Text = "SQL*Plus (stand-in)"
                frm.ClientSize = New Size(420, 80)
                lbl = New Label
                lbl.Dock = DockStyle.Fill
                lbl.Text = "Connected as: " & login
                frm.Controls.Add(lbl)
                System.Windows.Forms.Application.Run(frm)
            End If
        End Sub

    End Module

End Namespace
