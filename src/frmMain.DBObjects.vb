Imports System.Data.OleDb

Partial Public Class frmMain

    ''' <summary>
    ''' Asks the new object's name. A table opens the table design (off Oracle, frmNewTable's script
    ''' is run); any other kind puts a template script into the Script tab, which Save runs.
    ''' </summary>
    Private Sub CreateDBObject(ByVal bTarget As Boolean, ByVal ObjectKind As String)
        Dim frm As New frmNewDBobject
        frm.ObjectType = ObjectKind
        frm.ShowDialog()
        ' Cancel or a blank name ends here; the name is trimmed and upper-cased, so " emp "
        ' becomes "EMP".
        If Not frm.frmReturn Or Trim(frm.NewDBobjectName) = "" Then Exit Sub
        Dim strName As String = UCase(Trim(frm.NewDBobjectName))

        ' On Oracle a table is designed in frmTableDesign, and the tree is reloaded and the new
        ' table selected only when that form reports Updated.
        If ObjectKind = "Table" And AppSettings.gintDBMSType = gintEnumDBMSType.Oracle Then
            Dim frmDesign As New frmTableDesign
            frmDesign.TableName = strName
            frmDesign.strConnect = ConnectionString()
            frmDesign.vData = tvwData
            frmDesign.bCreateTable = True
            frmDesign.ShowDialog(Me)
            If frmDesign.Updated Then
                ' With bRefresh True, ConnectToDatabase skips frmOpenDB and rebuilds the tree with
                ' the stored connection.
                LoadTree(True, bTarget)
                SelectObjectNode(strName, ObjectKind)
            End If
            Exit Sub
        End If

        ' RunScript later takes the object's name from the text after " - " in this label, so this
        ' order must be kept.
        lblScript.Text = "New " & ObjectKind & " - " & strName
        ' Off Oracle, the table script from frmNewTable runs at once, without waiting in the
        ' Script tab.
        If ObjectKind = "Table" Then
            Dim frmTable As New frmNewTable
            frmTable.ShowDialog()
            If Not frmTable.frmReturn Then Exit Sub
            rchScript.Text = frmTable.NewTableScript
            RunScript(bTarget, ObjectKind)
            Exit Sub
        End If
        ' Any other kind gets a placeholder script for the user to edit; Case Else covers Type and
        ' any other kind string.
        Select Case ObjectKind
            Case "View"
                rchScript.Text = "CREATE OR REPLACE VIEW " & strName & " AS" & vbLf & "SELECT SYSDATE AS TODAY FROM DUAL"
            Case "Procedure"
                rchScript.Text = "CREATE OR REPLACE PROCEDURE " & strName & " AS" & vbLf & "BEGIN" & vbLf & "  NULL;" & vbLf & "END;"
            Case "Function"
                rchScript.Text = "CREATE OR REPLACE FUNCTION " & strName & " RETURN NUMBER AS" & vbLf & "BEGIN" & vbLf & "  RETURN 0;" & vbLf & "END;"
            Case "Package"
                ' The line holding only "/" lets RunScript run the package and its body as two
                ' separate commands.
                rchScript.Text = "CREATE OR REPLACE PACKAGE " & strName & " AS" & vbLf & "  PROCEDURE RUN;" & vbLf & "END;" & vbLf & "/" & vbLf & _
                                 "CREATE OR REPLACE PACKAGE BODY " & strName & " AS" & vbLf & "  PROCEDURE RUN AS" & vbLf & "  BEGIN" & vbLf & "    NULL;" & vbLf & "  END;" & vbLf & "END;"
            Case "Trigger"
                rchScript.Text = "CREATE OR REPLACE TRIGGER " & strName & vbLf & "BEFORE INSERT ON table_name" & vbLf & "FOR EACH ROW" & vbLf & "BEGIN" & vbLf & "  NULL;" & vbLf & "END;"
            Case "Sequence"
                rchScript.Text = "CREATE SEQUENCE " & strName & " START WITH 1 INCREMENT BY 1"
            Case Else
                rchScript.Text = "CREATE OR REPLACE TYPE " & strName & " AS OBJECT (X NUMBER)"
        End Select
        pnlScript.Visible = True
        btnScript.Visible = True
        TabControl1.SelectedTab = TabPage2
    End Sub

    ''' <summary>
    ''' Runs the script of the Script tab (its units split at lines holding only "/"); on the
    ''' database's error it shows the message and stops, otherwise it rebuilds the tree and selects
    ''' the object that lblScript names.
    ''' </summary>
    Private Sub RunScript(ByVal bTarget As Boolean, ByVal ObjectKind As String)
        ' For "New View - EMP_V", InStr finds " - " and adding 3 skips past it, leaving "EMP_V".
        Dim strName As String = Trim(Mid(lblScript.Text, InStr(lblScript.Text, " - ") + 3))
        Dim conn As New OleDbConnection(ConnectionString())
        Try
            conn.Open()
            Dim strUnit As String
            ' With Multiline, ^ and $ match at each line, so only a line holding "/" alone, with
            ' optional spaces or tabs, splits the script; a "/" inside a line does not.
            For Each strUnit In System.Text.RegularExpressions.Regex.Split(rchScript.Text, "^[ \t]*/[ \t]*$", System.Text.RegularExpressions.RegexOptions.Multiline)
                ' Empty units, such as the one after a trailing "/", are skipped.
                If Trim(strUnit.Replace(vbLf, "")) <> "" Then
                    Dim cmd As New OleDbCommand(Trim(strUnit), conn)
                    ' Units run in order, so when one fails, the ones before it have already run
                    ' and the rest do not.
                    cmd.ExecuteNonQuery()
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            conn.Close()
        End Try
        ' Reached only after every unit succeeded; a failure returns above without rebuilding the
        ' tree.
        LoadTree(True, bTarget)
        SelectObjectNode(strName, ObjectKind)
    End Sub

    Private Sub SelectObjectNode(ByVal strName As String, ByVal ObjectKind As String)
        ' Group nodes are added in arrKinds order, so the kind's index is also its group's
        ' position under the root, for example 9 for Type.
        Dim i As Integer = Array.IndexOf(arrKinds, ObjectKind)
        If i < 0 Or tvwData.Nodes.Count = 0 Then Exit Sub
        Dim nodeObject As TreeNode
        For Each nodeObject In tvwData.Nodes(0).Nodes(i).Nodes
            ' When no node matches, the selection is left as it was.
            If nodeObject.Text = strName Then tvwData.SelectedNode = nodeObject
        Next
    End Sub

    ''' <summary>
    ''' Drops the selected object when it is of the kind given (the codes of the tree's groups) and
    ''' the user confirms, and removes its node; other kinds and nodes do nothing.
    ''' </summary>
    Private Sub DeleteNodo(ByVal ObjectKind As Integer, ByVal bTarget As Boolean)
        ' Accepts 1 and 3 to 9, rejecting Users (0) and Indexes (2).
        If ObjectKind < 1 Or ObjectKind > 9 Or ObjectKind = 2 Then Exit Sub
        Dim nodeObject As TreeNode = tvwData.SelectedNode
        If nodeObject Is Nothing Then Exit Sub
        ' The node must be an object (level 2) inside the group whose position equals the given
        ' kind.
        If nodeObject.Level <> 2 OrElse nodeObject.Parent.Index <> ObjectKind Then Exit Sub
        Dim strKind As String = arrKinds(ObjectKind)
        If MessageBox.Show("Delete " & strKind & " " & nodeObject.Text & "?", "Dranelix", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

        Dim conn As New OleDbConnection(ConnectionString())
        Try
            conn.Open()
            ' For kind 4 and a node "P1" this runs DROP PROCEDURE P1.
            Dim cmd As New OleDbCommand("DROP " & UCase(strKind) & " " & nodeObject.Text, conn)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            conn.Close()
        End Try
        ' The node is removed only after a successful drop, and the tree is not reloaded.
        nodeObject.Remove()
    End Sub

End Class
