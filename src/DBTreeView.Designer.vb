Partial Class DBTreeView
  Inherits System.Windows.Forms.UserControl

  Friend WithEvents lblRows As System.Windows.Forms.Label
  Friend WithEvents MenuEditDelete As System.Windows.Forms.MenuItem
  Public WithEvents DbTree As System.Windows.Forms.TreeView
  Friend WithEvents dlgFont As System.Windows.Forms.FontDialog
  Friend WithEvents MenuEditPaste As System.Windows.Forms.MenuItem
  Friend WithEvents MenuEditFont As System.Windows.Forms.MenuItem
  Friend WithEvents EditSeparatorFont As System.Windows.Forms.MenuItem
  Friend WithEvents MenuEditCopy As System.Windows.Forms.MenuItem
  Friend WithEvents MenuEditReplace As System.Windows.Forms.MenuItem
  Friend WithEvents MenuEditFindNext As System.Windows.Forms.MenuItem
  Friend WithEvents MenuEditCut As System.Windows.Forms.MenuItem
  Friend WithEvents MenuEditFind As System.Windows.Forms.MenuItem
  Friend WithEvents EditSeparatorBottom As System.Windows.Forms.MenuItem
  Friend WithEvents MenuEditInsert3 As System.Windows.Forms.MenuItem
  Friend WithEvents TreeTextBox As System.Windows.Forms.RichTextBox
  Friend WithEvents MenuEditInsert2 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuEditInsert1 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuEditInsert As System.Windows.Forms.MenuItem
  Friend WithEvents EditSeparatorTop As System.Windows.Forms.MenuItem
  Friend WithEvents TextBoxLabel As System.Windows.Forms.Label
  Friend WithEvents MenuEditEdit As System.Windows.Forms.MenuItem
  Friend WithEvents TopPanel As System.Windows.Forms.Panel
  Friend WithEvents BottomPanel As System.Windows.Forms.Panel
  Friend WithEvents lblTable As System.Windows.Forms.Label
  Friend WithEvents MenuItemEdit As System.Windows.Forms.MenuItem
  Friend WithEvents lblField As System.Windows.Forms.Label
  Friend WithEvents lblRow As System.Windows.Forms.Label
  Private WithEvents menuEdit As System.Windows.Forms.ContextMenu
  Friend WithEvents Seprtr1 As System.Windows.Forms.ProgressBar
  Friend WithEvents Seprtr2 As System.Windows.Forms.ProgressBar
  Friend WithEvents Seprtr3 As System.Windows.Forms.ProgressBar
  Friend WithEvents HideXMLTree As System.Windows.Forms.Label

  Private components As System.ComponentModel.Container

  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

    Private Sub InitializeComponent()
        DbTree = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
        '
        'DbTree
        '
        DbTree.Name = "DBtrVw"
        DbTree.ItemHeight = 13
        DbTree.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'TreeTextBox
        '
        TreeTextBox = New System.Windows.Forms.RichTextBox()
        '
        'TextBoxLabel
        '
        TextBoxLabel = New System.Windows.Forms.Label()
        '
        'TopPanel
        '
        TopPanel = New System.Windows.Forms.Panel()
        '
        'BottomPanel
        '
        BottomPanel = New System.Windows.Forms.Panel()
        '
        'lblTable
        '
        lblTable = New System.Windows.Forms.Label()
        '
        'lblField
        '
        lblField = New System.Windows.Forms.Label()
        '
        'lblRow
        '
        lblRow = New System.Windows.Forms.Label()
        '
        'lblRows
        '
        lblRows = New System.Windows.Forms.Label()
        '
        'Seprtr1
        '
        Seprtr1 = New System.Windows.Forms.ProgressBar()
        '
        'Seprtr2
        '
        Seprtr2 = New System.Windows.Forms.ProgressBar()
        '
        'Seprtr3
        '
        Seprtr3 = New System.Windows.Forms.ProgressBar()
        '
        'HideXMLTree
        '
        HideXMLTree = New System.Windows.Forms.Label()
        '
        'MenuItemEdit
        '
        MenuItemEdit = New System.Windows.Forms.MenuItem()
        '
        'MenuEditEdit
        '
        MenuEditEdit = New System.Windows.Forms.MenuItem()
        '
        'EditSeparatorTop
        '
        EditSeparatorTop = New System.Windows.Forms.MenuItem()
        '
        'MenuEditInsert
        '
        MenuEditInsert = New System.Windows.Forms.MenuItem()
        '
        'MenuEditInsert1
        '
        MenuEditInsert1 = New System.Windows.Forms.MenuItem()
        '
        'MenuEditInsert2
        '
        MenuEditInsert2 = New System.Windows.Forms.MenuItem()
        '
        'MenuEditInsert3
        '
        MenuEditInsert3 = New System.Windows.Forms.MenuItem()
        '
        'MenuEditCut
        '
        MenuEditCut = New System.Windows.Forms.MenuItem()
        '
        'MenuEditCopy
        '
        MenuEditCopy = New System.Windows.Forms.MenuItem()
        '
        'MenuEditPaste
        '
        MenuEditPaste = New System.Windows.Forms.MenuItem()
        '
        'MenuEditDelete
        '
        MenuEditDelete = New System.Windows.Forms.MenuItem()
        '
        'EditSeparatorBottom
        '
        EditSeparatorBottom = New System.Windows.Forms.MenuItem()
        '
        'MenuEditFind
        '
        MenuEditFind = New System.Windows.Forms.MenuItem()
        '
        'MenuEditFindNext
        '
        MenuEditFindNext = New System.Windows.Forms.MenuItem()
        '
        'MenuEditReplace
        '
        MenuEditReplace = New System.Windows.Forms.MenuItem()
        '
        'EditSeparatorFont
        '
        EditSeparatorFont = New System.Windows.Forms.MenuItem()
        '
        'MenuEditFont
        '
        MenuEditFont = New System.Windows.Forms.MenuItem()
        '
        'dlgFont
        '
        dlgFont = New System.Windows.Forms.FontDialog()
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.HideXMLTree, Me.TreeTextBox, Me.TextBoxLabel, Me.DbTree, Me.TopPanel, Me.BottomPanel})
        Me.TreeTextBox.Name = "TreeTextBox"
        Me.TreeTextBox.Size = New System.Drawing.Size(60, 50)
        Me.TreeTextBox.Text = ""
        Me.TreeTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeTextBox.Visible = False
        Me.TreeTextBox.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TextBoxLabel.Name = "TextBoxLabel"
        Me.TextBoxLabel.Text = ""
        Me.TextBoxLabel.BackColor = System.Drawing.Color.SlateBlue
        Me.TextBoxLabel.ForeColor = System.Drawing.Color.Lavender
        Me.TextBoxLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxLabel.Visible = False
        Me.TopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Height = 25
        Me.BottomPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblRows, Me.Seprtr1, Me.lblRow, Me.Seprtr2, Me.lblField, Me.Seprtr3, Me.lblTable})
        Me.BottomPanel.Height = 24
        Me.lblTable.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTable.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTable.Name = "lblTable"
        Me.lblTable.Size = New System.Drawing.Size(140, 16)
        Me.lblTable.Text = "Table"
        Me.lblTable.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblField.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblField.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblField.Name = "lblField"
        Me.lblField.Size = New System.Drawing.Size(140, 16)
        Me.lblField.Text = "Field"
        Me.lblField.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRow.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblRow.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRow.Name = "lblRow"
        Me.lblRow.Size = New System.Drawing.Size(60, 16)
        Me.lblRow.Text = "Row"
        Me.lblRow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRows.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblRows.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRows.Name = "lblRows"
        Me.lblRows.Size = New System.Drawing.Size(80, 16)
        Me.lblRows.Text = "Rows"
        Me.lblRows.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Seprtr1.Name = "Seprtr1"
        Me.Seprtr1.Size = New System.Drawing.Size(2, 23)
        Me.Seprtr2.Name = "Seprtr2"
        Me.Seprtr2.Size = New System.Drawing.Size(2, 23)
        Me.Seprtr3.Name = "Seprtr3"
        Me.Seprtr3.Size = New System.Drawing.Size(2, 23)
        Me.HideXMLTree.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HideXMLTree.Name = "HideXMLTree"
        Me.HideXMLTree.Text = "Please wait..."
        Me.HideXMLTree.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HideXMLTree.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HideXMLTree.ForeColor = System.Drawing.SystemColors.Highlight
        Me.HideXMLTree.BackColor = System.Drawing.SystemColors.Window
        Me.HideXMLTree.Visible = False
        MenuItemEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuEditEdit, Me.EditSeparatorTop, Me.MenuEditInsert, Me.MenuEditCut, Me.MenuEditCopy, Me.MenuEditPaste, Me.MenuEditDelete, Me.EditSeparatorBottom, Me.MenuEditFind, Me.MenuEditFindNext, Me.MenuEditReplace, Me.EditSeparatorFont, Me.MenuEditFont})
        MenuItemEdit.Text = "Edit XML Tree"
        MenuEditEdit.Text = "Edit"
        EditSeparatorTop.Text = "-"
        MenuEditInsert.Text = "Insert"
        MenuEditInsert.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuEditInsert1, Me.MenuEditInsert2, Me.MenuEditInsert3})
        MenuEditInsert1.Text = "Insert copied node"
        MenuEditInsert2.Text = "Insert new Row"
        MenuEditInsert3.Text = "Insert new Field"
        MenuEditCut.Text = "Cut"
        MenuEditCopy.Text = "Copy"
        MenuEditPaste.Text = "Paste"
        MenuEditDelete.Text = "Delete"
        EditSeparatorBottom.Text = "-"
        MenuEditFind.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        MenuEditFind.Text = "Find"
        MenuEditFindNext.Shortcut = System.Windows.Forms.Shortcut.F3
        MenuEditFindNext.Text = "Find Next"
        MenuEditReplace.Shortcut = System.Windows.Forms.Shortcut.CtrlH
        MenuEditReplace.Text = "Replace"
        EditSeparatorFont.Text = "-"
        MenuEditFont.Text = "Font"
        '
        'menuEdit
        '
        menuEdit = New System.Windows.Forms.ContextMenu()
        menuEdit.MergeMenu(MenuItemEdit)
        DbTree.ContextMenu = menuEdit
        Me.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResumeLayout(False)

    End Sub

End Class
