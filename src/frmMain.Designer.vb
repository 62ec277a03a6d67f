Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteFunction As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuCreatePackage As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeletePackage As System.Windows.Forms.MenuItem
    Private WithEvents mnutvwData As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuCreateTrigger As System.Windows.Forms.MenuItem
    Friend WithEvents tbxRowID As System.Windows.Forms.TextBox
    Friend WithEvents mnuDeleteTrigger As System.Windows.Forms.MenuItem
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents BtnTips As System.Windows.Forms.ToolTip
    Friend WithEvents mnuCreateSequence As System.Windows.Forms.MenuItem
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents mnuDeleteSequence As System.Windows.Forms.MenuItem
    Friend WithEvents BtnTips_trg As System.Windows.Forms.ToolTip
    Friend WithEvents mnuCreateType As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteType As System.Windows.Forms.MenuItem
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents btnConnect As PictureBox
    Friend WithEvents btnTblDesign As PictureBox
End Class
