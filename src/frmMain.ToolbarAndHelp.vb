' Drives the main form's toolbar and help: hover images for the relationship, command and convert
' buttons, launching a SQL command-line client, reloading the data tree, and opening help. Several
' handlers first read tvwData.Nodes(0) and act only when the tree holds at least one node, so they
' do nothing before data is loaded. The client launch tries each directory on the PATH in turn and
' passes the user, password and instance from AppSettings. Help goes through HelpSystem, which
' starts the viewer at a numeric map id and can later shut down every running viewer.
Imports System.Data.OleDb
Imports System.IO
Imports System.Security.Cryptography

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Toolbar Functions "

    Private Sub SetRshipHoverImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRship.MouseEnter
        Dim NodeFound As Boolean = False
        Dim TestString As String

        Try
            ' Reading the first node throws when the tree is empty, so reaching the next line
            ' means a node exists.
            TestString = tvwData.Nodes(0).Text
            NodeFound = True
        Catch myexception As Exception

        End Try

        If NodeFound Then
            Me.btnRship.Image = imagingVariables.StringImage(imagingVariables.gifRship1)
        End If

    End Sub

    Private Sub ResetRshipImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRship.MouseLeave

        Me.btnRship.Image = imagingVariables.StringImage(imagingVariables.gifRship)

    End Sub

    Private Sub LaunchSqlPlus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnCmd.Click, btnCmd.Click
        Dim NodeFound As Boolean
        Dim TestString As String

        Try
            NodeFound = False
            Try
                TestString = tvwData.Nodes(0).Text
                NodeFound = True
            Catch myexception As Exception

            End Try

            If NodeFound Then

                Dim OraInst As String
                Dim OraUser As String
                Dim OraPass As String
                Dim EnvPath As String
                Dim OraPath As String
                Dim fullpath As String
                Dim bLaunched As Boolean

                bLaunched = False

                OraInst = AppSettings.gstrOraInst
                OraUser = AppSettings.gstrOraUser
                OraPass = AppSettings.gstrOraPass
                EnvPath = System.Environment.GetEnvironmentVariable("path")

                ' Peels one directory at a time off the front of PATH; for "C:\a;C:\b" the first
                ' pass takes "C:\a" and leaves "C:\b", and the second pass takes "C:\b" and leaves
                ' "", which ends the loop.
                Do While (InStr(EnvPath, ";") > 0 Or EnvPath <> "")
                    If InStr(EnvPath, ";") <= 0 Then
                        OraPath = EnvPath
                        EnvPath = ""
                    Else
                        OraPath = Mid(EnvPath, 1, InStr(EnvPath, ";") - 1)
                        EnvPath = Mid(EnvPath, InStr(EnvPath, ";") + 1)
                    End If
                    Try

                        fullpath = OraPath & "\sqlplusw.exe " & OraUser & "/" & OraPass & "@" & OraInst
                        ' Shell throws when the executable is not in this directory, so the Catch
                        ' sends control on to the next directory; the first launch that succeeds
                        ' exits the loop.
                        Shell(fullpath, AppWinStyle.NormalFocus)
                        bLaunched = True
                        Exit Do

                    Catch myexception As Exception

                    End Try

                Loop

                ' Reached with bLaunched still False only after every PATH entry failed.
                If bLaunched = False Then
                    MessageBox.Show("Cannot find Oracle SQL *Plus on your PC", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub SetCmdHoverImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCmd.MouseEnter

        Dim NodeFound As Boolean = False
        Dim TestString As String

        Try
            TestString = tvwData.Nodes(0).Text
            NodeFound = True
        Catch myexception As Exception

        End Try

        If NodeFound Then
            Me.btnCmd.Image = imagingVariables.StringImage(imagingVariables.TreeEdit1)
        End If

    End Sub

    Private Sub ResetCmdImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCmd.MouseLeave

        Me.btnCmd.Image = imagingVariables.StringImage(imagingVariables.TreeEdit)

    End Sub

    Private Sub SetConvertHoverImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConvert.MouseEnter

        ' IIf returns Object and evaluates both image arrays, hence the CType; a hidden grid gets
        ' the gifConvert0 image on hover too.
        Me.btnConvert.Image = imagingVariables.StringImage(CType(IIf(DataGrid1.Visible, imagingVariables.gifConvert1, imagingVariables.gifConvert0), Byte()))

    End Sub

    Private Sub SetConvertImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConvert.MouseLeave

        Me.btnConvert.Image = imagingVariables.StringImage(CType(IIf(DataGrid1.Visible, imagingVariables.gifConvert, imagingVariables.gifConvert0), Byte()))

    End Sub

    Private Sub RefreshTree(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Dim NodeFound As Boolean = False
        Dim TestString As String
        Dim NodePath As String
        Dim DataTree As TreeView

        Try
            TestString = tvwData.Nodes(0).Text
            NodeFound = True
        Catch myexception As Exception

        End Try

        If NodeFound Then
            DataTree = tvwData
            Try
                ' SelectedNode is Nothing when no node is selected, which throws here and leaves
                ' an empty path.
                NodePath = DataTree.SelectedNode.FullPath
            Catch myexception As Exception
                NodePath = ""
            End Try
            ' The path is captured before LoadTree rebuilds the nodes, because the old node
            ' objects cannot be used to find the selection again afterwards.
            LoadTree(True, False)
            Call SelectNodeByPath(DataTree, NodePath)
        End If

    End Sub

#End Region

    Public Function ColorToString(ByVal color As Color) As String
        ' ToArgb packs alpha, red, green and blue into one signed Integer, so opaque red becomes
        ' "-65536"; StringToColor reads that text back.
        Return Replace(Replace(color.ToArgb().ToString(), "Color [", ""), "]", "")
    End Function

    Public Function StringToColor(ByVal str As String) As Color
        ' CType throws on text that is not an integer, such as an empty string.
        StringToColor = Color.FromArgb(CType(str, Integer))
    End Function

    Private Sub OpenHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Dim objHelpSystem As New HelpSystem()

        objHelpSystem.Activate(HelpSystem.HelpLocations.Contents)
    End Sub

End Class

Public Class HelpSystem
    ''' <summary>
    ''' CloseMainWindow only asks each viewer to close, and HasExited is checked right away, so any
    ''' viewer still running at that moment is killed; errors are ignored.
    ''' </summary>
    Public Sub Close()
        Dim Ch As Diagnostics.Process
        Try
            For Each Ch In Diagnostics.Process.GetProcessesByName("hh")
                Ch.CloseMainWindow()
                If Ch.HasExited Then
                    Ch.Close()
                Else
                    Ch.Kill()
                End If
            Next
        Catch Excep As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The help topics that Activate opens; the numbers are the viewer's map ids.
    ''' </summary>
    Public Enum HelpLocations
        Contents = 0
        ConnectDB = 3
        AddDBObj = 4
        TableDesign = 5
        FilterRecords = 7
        Options = 8
        ConvertTo = 11
    End Enum

    ''' <summary>
    ''' Opens the help viewer (hh) on the program's help file at the topic's map id.
    ''' </summary>
    Public Sub Activate(ByVal topic As Integer)
        Try
            ' Topic 3 gives the arguments -mapid 3 followed by the quoted help file path in the
            ' startup folder; the quotes keep a path with spaces as one argument.
            Dim info As New ProcessStartInfo("hh", "-mapid " & topic & " """ & IO.Path.Combine(Application.StartupPath, "DranelixHelp.chm") & """")
            ' The viewer is started directly rather than through the shell.
            info.UseShellExecute = False
            Process.Start(info)
        Catch ex As Exception
            MsgBox("The help viewer could not be started: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
End Class
