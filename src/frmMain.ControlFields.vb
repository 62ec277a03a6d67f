' Declares the form's menu items, progress bar, file dialogs, panels, labels, tabs, grid, image
' list and rich text box as Friend WithEvents fields, so other parts of the partial class can
' handle their events with Handles clauses.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each WithEvents field starts as Nothing; Handles-bound handlers attach when a control is
    ''' assigned to the field and detach from the previous one when it is replaced.
    ''' </summary>
    Friend WithEvents mnuCreateFunction As System.Windows.Forms.MenuItem
    Friend WithEvents prgrBar As System.Windows.Forms.ProgressBar
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlNavigate As System.Windows.Forms.Panel
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents mnuDeleteProc As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreateProc As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents lblPrg As System.Windows.Forms.Label
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents imgTreeList As System.Windows.Forms.ImageList
    Friend WithEvents MenuItem46 As System.Windows.Forms.MenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents lblNavigate As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents MenuItem45 As System.Windows.Forms.MenuItem
    Friend WithEvents pnlScript As System.Windows.Forms.Panel
    ''' <summary>
    ''' Handles clauses bind to these field names at compile time, so renaming or removing a field
    ''' breaks every handler that names it.
    ''' </summary>
    Friend WithEvents rchScript As System.Windows.Forms.RichTextBox
    Friend WithEvents lblScript As System.Windows.Forms.Label

End Class
