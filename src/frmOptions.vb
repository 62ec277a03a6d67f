''' <summary>
''' An options dialog that copies AppSettings values into check boxes, a date-time list, a delimiter
''' box and five colour buttons, lets the user change them, and writes them back with
''' AppSettings.SaveOptions only when OK is clicked. The CheckedChanged handlers keep dependent
''' boxes consistent, and Load also calls three of them directly so that enabled states are correct
''' even when a stored value leaves a box unchanged. Each colour is held as a button's BackColor and
''' converted to and from its stored string through a frmMain instance created at Load. The chosen
''' grid font is kept in the public DataGridFont field and is never passed to AppSettings here.
''' Cancel closes the dialog without writing anything.
''' </summary>
Public Class frmOptions
    ''' <summary>
    ''' Assigned in Load, and used only for StringToColor and ColorToString, so the reset and OK
    ''' colour code depends on Load having run first.
    ''' </summary>
    Private frmMain As frmMain
    ''' <summary>
    ''' When this is non-Nothing as the font button is clicked, it seeds the font dialog. After an
    ''' OK pick it holds the chosen font, which this form never saves.
    ''' </summary>
    Public DataGridFont As Font

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' These two handlers are attached here, so adding Handles to them would run them twice.
        AddHandler btnOk.Click, AddressOf btnOk_Click
        AddHandler btnFont.Click, AddressOf btnFont_Click
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim NewHelp As New HelpSystem

        NewHelp.Activate(HelpSystem.HelpLocations.Options)
    End Sub

    ''' <summary>
    ''' Never saving connections also forces the stored list off. Unchecking only unlocks that box.
    ''' </summary>
    Private Sub chbConnNever_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbConnNever.CheckedChanged
        If chbConnNever.Checked = True Then
            chbConnList.Checked = True
            chbConnList.Enabled = False
        Else
            chbConnList.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Validation, error messages and the memo window require editing. Turning editing off clears
    ''' and locks them; turning it on only unlocks them.
    ''' </summary>
    Private Sub chbEdit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbEdit.CheckedChanged
        If chbEdit.Checked = False Then
            chbFormat.Checked = False
            chbFormat.Enabled = False
            chbErrMsg.Checked = False
            chbErrMsg.Enabled = False
            chbMemo.Checked = False
            chbMemo.Enabled = False
        Else
            chbFormat.Enabled = True
            chbErrMsg.Enabled = True
            chbMemo.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Re-enabling restores the error-message tick from AppSettings.BOOLValidateFormat, not from
    ''' its previous state.
    ''' </summary>
    Private Sub chbFormat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbFormat.CheckedChanged
        If chbFormat.Checked = False Then
            chbErrMsg.Enabled = False
            chbErrMsg.Checked = False
        Else
            chbErrMsg.Enabled = True
            chbErrMsg.Checked = AppSettings.BOOLValidateFormat
        End If


    End Sub

    ''' <summary>
    ''' One handler serves all five colour buttons, and each button's BackColor holds its colour, so
    ''' the dialog opens on it and a cancel leaves it unchanged.
    ''' </summary>
    Private Sub btnBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTtlBackColor.Click, btnAltForeColor.Click, btnAltBackColor.Click, btnBackColor.Click, btnForeColor.Click
        ' The sender is typed as Object, so BackColor is read and written through late binding.
        ' This works for any of the five buttons that share this handler.
        ColorDialog1.Color = CType(sender.BackColor, System.Drawing.Color)
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.BackColor = Me.ColorDialog1.Color
        End If


    End Sub

    ''' <summary>
    ''' Only grid colours and the two grid boxes reset. Checking chbAlter re-enables the alternating
    ''' back colour button.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' The reset defaults are passed through the same string-to-colour conversion that is used
        ' for stored settings, so both paths produce colours in the same way.
        btnBackColor.BackColor = frmMain.StringToColor("-1")
        btnAltBackColor.BackColor = frmMain.StringToColor("-2894893")

        btnAltForeColor.BackColor = frmMain.StringToColor("-8689426")
        btnForeColor.BackColor = frmMain.StringToColor("-12042869")
        btnTtlBackColor.BackColor = frmMain.StringToColor("-1644806")

        chbAlter.Checked = True
        chbRowID.Checked = True
    End Sub

    Private Sub chbAlter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbAlter.CheckedChanged
        btnAltBackColor.Enabled = chbAlter.Checked
        Label10.Enabled = chbAlter.Checked
    End Sub


    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This is a fresh frmMain instance, created only to reach its colour conversion helpers.
        frmMain = New frmMain
        chbEdit.Checked = AppSettings.BOOLAllowEdit
        chbFormat.Checked = AppSettings.BOOLFormatCheck
        chbErrMsg.Checked = AppSettings.BOOLValidateFormat
        chbMemo.Checked = AppSettings.BOOLMemoWindow
        ' CheckedChanged fires only when a value actually changes, so these calls apply the
        ' enabled and locked states for the loaded values. The edit handler runs before the format
        ' handler, so a disabled edit box clears the three boxes set above.
        chbEdit_CheckedChanged(chbEdit, EventArgs.Empty)
        chbFormat_CheckedChanged(chbFormat, EventArgs.Empty)
        lstbDateTime.SelectedItem = AppSettings.strDateTimeFormat
        txbxDTDlmt.Text = AppSettings.strDateTimeDelimiter
        chbRowID.Checked = AppSettings.BOOLShowRowID
        chbAlter.Checked = AppSettings.BOOLAlternateRows
        chbAlter_CheckedChanged(chbAlter, EventArgs.Empty)
        btnBackColor.BackColor = frmMain.StringToColor(AppSettings.strBackColor)
        btnAltBackColor.BackColor = frmMain.StringToColor(AppSettings.strAltBackColor)
        ' The button named btnAltForeColor carries the title fore colour setting, both here and in
        ' btnOk_Click.
        btnAltForeColor.BackColor = frmMain.StringToColor(AppSettings.strTitleForeColor)
        btnForeColor.BackColor = frmMain.StringToColor(AppSettings.strForeColor)
        btnTtlBackColor.BackColor = frmMain.StringToColor(AppSettings.strTitleBackColor)
        chbConnNever.Checked = AppSettings.BOOLConnNeverSave
        chbConnList.Checked = AppSettings.BOOLConnNoList
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AppSettings.BOOLAllowEdit = chbEdit.Checked
        AppSettings.BOOLFormatCheck = chbFormat.Checked
        AppSettings.BOOLValidateFormat = chbErrMsg.Checked
        AppSettings.BOOLMemoWindow = chbMemo.Checked
        ' If nothing is selected in the list, the previous date-time format is kept rather than
        ' cleared.
        If Not lstbDateTime.SelectedItem Is Nothing Then AppSettings.strDateTimeFormat = CStr(lstbDateTime.SelectedItem)
        AppSettings.strDateTimeDelimiter = txbxDTDlmt.Text
        AppSettings.BOOLShowRowID = chbRowID.Checked
        AppSettings.BOOLAlternateRows = chbAlter.Checked
        AppSettings.strBackColor = frmMain.ColorToString(btnBackColor.BackColor)
        AppSettings.strAltBackColor = frmMain.ColorToString(btnAltBackColor.BackColor)
        AppSettings.strTitleForeColor = frmMain.ColorToString(btnAltForeColor.BackColor)
        AppSettings.strForeColor = frmMain.ColorToString(btnForeColor.BackColor)
        AppSettings.strTitleBackColor = frmMain.ColorToString(btnTtlBackColor.BackColor)
        AppSettings.BOOLConnNeverSave = chbConnNever.Checked
        AppSettings.BOOLConnNoList = chbConnList.Checked
        AppSettings.SaveOptions()
        ' Setting DialogResult to OK tells a caller of ShowDialog that the settings were saved.
        ' Closing through Cancel leaves the result as Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not DataGridFont Is Nothing Then FontDialog1.Font = DataGridFont
        If FontDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The chosen font is kept only when the dialog returns OK, so cancelling leaves the
            ' earlier font in place.
            DataGridFont = FontDialog1.Font
        End If
    End Sub
End Class
