Option Strict Off
Option Explicit On
Public Class frmOpenDB

    ''' <summary>
    ''' Set to True only after a test connection opens, which is also when AppSettings has been
    ''' updated; a caller can read it after the form closes to learn whether the connection details
    ''' changed.
    ''' </summary>
    Public ReturnCode As Boolean
    ''' <summary>
    ''' When True, a successful connect leaves AppSettings.connFrom as it was instead of deriving it
    ''' from the selected radio button.
    ''' </summary>
    Public SourceTarget As Boolean
    Dim CalledByRibbon As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' This handler is attached here rather than through Handles; picking a list entry copies
        ' its text into the connection-string box.
        AddHandler ListBox1.SelectedIndexChanged, AddressOf ListBox1_SelectedIndexChanged
        ' App-wide settings decide whether the save option and the saved-connections button are
        ' offered at all.
        chbSaveInfo.Visible = Not AppSettings.BOOLConnNeverSave
        btnConnections.Visible = Not AppSettings.BOOLConnNoList
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Msg keeps the label's original caption so it can be put back if the connection fails.
        Dim Msg, ConnStr As String

        ' The SQL Server string carries an Initial Catalog from CatalogBox. The Oracle string has
        ' no catalog and upper-cases the data source and user ID but never the password, so "orcl"
        ' and "scott" become "ORCL" and "SCOTT".
        If rbSQLServer.Checked Then
            ConnStr = "Provider=SQLOLEDB; Data Source=" & txbxConnStr.Text & "; " & _
                      "Initial Catalog=" & CatalogBox.Text & "; " & _
                      "User ID=" & txbxUserName.Text & "; " & _
                      "Password=" & txbxPassword.Text & ";"
        Else
            ConnStr = "Provider=MSDAORA; Data Source=" & UCase(txbxConnStr.Text) & "; " & _
                      "User ID=" & UCase(txbxUserName.Text) & "; " & _
                      "Password=" & txbxPassword.Text & ";"
        End If
        Msg = Label1.Text
        ' The label becomes a busy banner. Refresh repaints it now because Open blocks the UI
        ' thread, and no paint would happen until it returned.
        Label1.Text = "DATABASE OPENNING. PLEASE WAIT..."
        Label1.ForeColor = SystemColors.ActiveCaptionText
        Label1.BackColor = SystemColors.ActiveCaption
        Label1.Refresh()
        Try
            ' The connection is opened and closed only as a test and nothing stays open;
            ' AppSettings is written only if Open does not throw.
            Dim olecon As New System.Data.OleDb.OleDbConnection(ConnStr)
            olecon.Open()
            olecon.Close()
            If Not SourceTarget Then AppSettings.connFrom = CInt(IIf(rbOracle.Checked, 0, 1))
            AppSettings.saveInfo = chbSaveInfo.Checked
            ' The title is upper-cased when connFrom is 0 (Oracle). With SourceTarget set,
            ' connFrom keeps its earlier value, so the case may not follow the radio button.
            AppSettings.connTitle = CStr(IIf(AppSettings.connFrom = 0, UCase(txbxUserName.Text), txbxUserName.Text))
            AppSettings.connPass = txbxPassword.Text
            AppSettings.connStr = UCase(txbxConnStr.Text)
            ReturnCode = True
            ' Close does not end this method, so the saving below still runs after the form is
            ' closed.
            Me.Close()
            If AppSettings.saveInfo Then
                Try
                    ' Any earlier entry under the same key is removed first, and an exception here
                    ' (such as no existing entry) is ignored. The key is "DATASOURCE : USER", e.g.
                    ' "ORCL : SCOTT" for Oracle; for SQL Server the user name keeps its case.
                    DeleteSetting("Dranelix", "Connections", CStr(UCase(txbxConnStr.Text) & " : " & IIf(AppSettings.connFrom = 0, UCase(txbxUserName.Text), txbxUserName.Text)))
                Catch ex As Exception
                End Try
                ' The password is kept encrypted for this user (frmConnections decrypts it).
                SaveSetting("Dranelix", "Connections", CStr(UCase(txbxConnStr.Text) & " : " & IIf(AppSettings.connFrom = 0, UCase(txbxUserName.Text), txbxUserName.Text)), _
                            Convert.ToBase64String(System.Security.Cryptography.ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(txbxPassword.Text), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser)))
            End If
        Catch ex As Exception
            Dim addMsg As String = ""
            ' The provider's error text is searched for the MySQL provider name so that an install
            ' hint can be added to the message.
            If InStr(ex.Message, "MySqlProv") > 0 Then
                addMsg = vbLf & "You must install MySQL OLEDB connection provider on this PC." & vbLf & "Please refer to MySQL website and download the provider."
            End If
            Label1.Text = Msg
            Label1.ForeColor = SystemColors.ActiveCaption
            Label1.BackColor = SystemColors.Control
            ' On failure the fields are reset to the last values stored in AppSettings, so the
            ' entries that failed are discarded.
            txbxUserName.Text = AppSettings.connTitle
            txbxPassword.Text = AppSettings.connPass
            txbxConnStr.Text = AppSettings.connStr
            Me.Refresh()
            MessageBox.Show(ex.Message & addMsg, "Connection Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim H As New HelpSystem
        H.Activate(HelpSystem.HelpLocations.ConnectDB)
    End Sub

    Private Sub rbOracle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rbOracle.KeyDown
        ' Every input control maps Enter, Escape and F1 to OK, Cancel and Help in the same way, so
        ' the keyboard works whichever control has focus.
        If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub

    Private Sub rbSQLServer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rbSQLServer.KeyDown
        If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub

    Private Sub txbxUserName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxUserName.KeyDown
        If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub

    Private Sub txbxPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxPassword.KeyDown
        If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub

    Private Sub txbxConnStr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxConnStr.KeyDown
        If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub

    Private Sub CatalogBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CatalogBox.KeyDown
        If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub

    Private Sub rbOracle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOracle.CheckedChanged
        AppSettings.connFrom = 0
        ' Choosing Oracle disables the catalog field because the Oracle string uses none. Both
        ' radio handlers reset the layout to the same compact state: the extra controls are hidden
        ' and Panel2 ends just below CatalogBox.
        CatalogBox.Enabled = Not rbOracle.Checked
        Label5.Enabled = Not rbOracle.Checked
        Label5.Text = "Initial Catalog"
        txbxConnStr.Enabled = True
        CatalogBox.Visible = True
        Button1.Enabled = False
        Label6.Visible = False
        Label7.Visible = False
        RichTextBox1.Visible = False
        ListBox1.Visible = False
        Label4.Text = "Database"
        Panel2.Top = GroupBox1.Top + GroupBox1.Height + 5
        Panel2.Height = CatalogBox.Top + CatalogBox.Height + 5
        ' The form height adds the panels to the border and caption sizes so that the client area
        ' fits the panels exactly.
        Me.Height = Panel2.Top + Panel2.Height + Panel1.Height + SystemInformation.BorderSize.Height + SystemInformation.FrameBorderSize.Height + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight
    End Sub

    Private Sub rbSQLServer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSQLServer.CheckedChanged
        ' connFrom becomes 1 when SQL Server is checked and 0 otherwise.
        AppSettings.connFrom = CInt(IIf(rbSQLServer.Checked, 1, 0))
        CatalogBox.Enabled = rbSQLServer.Checked
        Label5.Enabled = rbSQLServer.Checked
        Label5.Text = "Initial Catalog"
        txbxConnStr.Enabled = True
        CatalogBox.Visible = True
        Button1.Enabled = False
        Label6.Visible = False
        Label7.Visible = False
        RichTextBox1.Visible = False
        ListBox1.Visible = False
        Label4.Text = "Database"
        Panel2.Top = GroupBox1.Top + GroupBox1.Height + 5
        Panel2.Height = CatalogBox.Top + CatalogBox.Height + 5
        Me.Height = Panel2.Top + Panel2.Height + Panel1.Height + SystemInformation.BorderSize.Height + SystemInformation.FrameBorderSize.Height + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight
    End Sub

    Private Sub frmOpenDB_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        Panel2.Left = 0
        ' Panel2 spans the form's width minus one border on each side.
        Panel2.Width = Me.Width - SystemInformation.BorderSize.Width * 2
    End Sub

    Private Sub txbxConnStr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txbxConnStr.TextChanged
        ' When connFrom is 3, the connection-string box and the rich text box exclude each other:
        ' text in one disables the other until it is emptied again.
        If AppSettings.connFrom = 3 Then
            RichTextBox1.Enabled = (txbxConnStr.Text = "")
        End If
    End Sub

    Private Sub RichTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged
        If AppSettings.connFrom = 3 Then
            txbxConnStr.Enabled = (RichTextBox1.Text = "")
        End If
    End Sub

    Private Sub btnConnections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnections.Click
        ' The current entries go to the connections dialog and are read back after it closes, so
        ' its choice, or the unchanged values, replaces the fields.
        Dim frmConn As New frmConnections
        frmConn.UserName = txbxUserName.Text
        frmConn.Password = txbxPassword.Text
        frmConn.ConnStr = txbxConnStr.Text
        frmConn.ShowDialog()
        txbxUserName.Text = frmConn.UserName
        txbxPassword.Text = frmConn.Password
        txbxConnStr.Text = frmConn.ConnStr
    End Sub


    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SelectedIndex is -1 when nothing is selected, and this guard skips that case, when
        ' SelectedItem would be Nothing.
        If ListBox1.SelectedIndex >= 0 Then txbxConnStr.Text = ListBox1.SelectedItem.ToString
    End Sub
End Class
