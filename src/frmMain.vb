' Declares the main window form: its designer-created menus, toolbar pictures, dialogs and grid
' and tree controls, plus the working state used by its data-browsing code. The constructor runs
' the designer setup first. It then creates an imaging-variables object, fills the tree view's
' context menu, and wires the tree-selection, grid-cell, grid-key and splitter mouse-up events to
' handler methods. Option Strict Off allows late binding and implicit narrowing conversions
' anywhere in the class.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' These fields are declared WithEvents so that handler methods can bind to their events with
    ''' Handles clauses. Assigning a new object to one of these fields moves those bindings to the
    ''' new object.
    ''' </summary>
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDesignTable As System.Windows.Forms.MenuItem
    Friend WithEvents mnConvert As System.Windows.Forms.MenuItem
    Friend WithEvents mnCmd As System.Windows.Forms.MenuItem
    Friend WithEvents mnRelation As System.Windows.Forms.MenuItem
    Friend WithEvents mnFont As System.Windows.Forms.MenuItem
    Friend WithEvents mnFilter As System.Windows.Forms.MenuItem
    Friend WithEvents mnPrint As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents SeprtrA As System.Windows.Forms.ProgressBar
    Friend WithEvents btnConvert As System.Windows.Forms.PictureBox
    Friend WithEvents btnCmd As System.Windows.Forms.PictureBox
    Friend WithEvents btnRship As System.Windows.Forms.PictureBox
    Friend WithEvents btnFont As System.Windows.Forms.PictureBox
    Friend WithEvents btnFilter As System.Windows.Forms.PictureBox
    Friend WithEvents btnPrint As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' These fields are not WithEvents, so no Handles clause can bind to them. Any event they raise
    ''' reaches code only through AddHandler.
    ''' </summary>
    Private menuFile As System.Windows.Forms.MenuItem
    Private _menuEdit As System.Windows.Forms.MenuItem
    Private _menuView As System.Windows.Forms.MenuItem
    Private _menuTools As System.Windows.Forms.MenuItem
    Private _menuHelp As System.Windows.Forms.MenuItem
    Private _menuReport As System.Windows.Forms.MenuItem
    Private _labelStatus As System.Windows.Forms.Label
    Private _labelTitle As System.Windows.Forms.Label
    Private _openDialog As System.Windows.Forms.OpenFileDialog
    Private _progressBar As System.Windows.Forms.ProgressBar
    Private _panelMain As System.Windows.Forms.Panel
    Private _menuSearch As System.Windows.Forms.MenuItem
    Private _imageList As System.Windows.Forms.ImageList
    Private _panelBottom As System.Windows.Forms.Panel
    Private _menuEdit2 As System.Windows.Forms.MenuItem
    Private _menuRedo As System.Windows.Forms.MenuItem
    Private _mainMenu As System.Windows.Forms.MainMenu
    Private _contextMenuTree As System.Windows.Forms.ContextMenu
    Private _imageListToolbar As System.Windows.Forms.ImageList
    Private _tabControlMain As System.Windows.Forms.TabControl
    Private _tabNavigatePage As System.Windows.Forms.TabPage
    Private _tabPageSettings As System.Windows.Forms.TabPage
    Private _panelNotes As System.Windows.Forms.Panel
    Private _richTextNotes As System.Windows.Forms.RichTextBox
    Private _labelNotes As System.Windows.Forms.Label
    Private _buttonXpFirst As XPButton
    Private _splitter As System.Windows.Forms.Splitter
    Private _dataTree As System.Windows.Forms.TreeView
    Private _menuCopy As System.Windows.Forms.MenuItem
    Private _createViewMenuItem As System.Windows.Forms.MenuItem
    Private _dataGridRows As System.Windows.Forms.DataGrid
    Private _createTableMenuItem As System.Windows.Forms.MenuItem
    Private _deleteTableMenuItem As System.Windows.Forms.MenuItem
    Private _menuRename As System.Windows.Forms.MenuItem
    Private _deleteViewMenuItem As System.Windows.Forms.MenuItem
    Private _menuInsert As System.Windows.Forms.MenuItem
    Private menuSort As System.Windows.Forms.MenuItem
    Private menuGroup As System.Windows.Forms.MenuItem
    Private pictureTblDesign As System.Windows.Forms.PictureBox
    Private pictureConnect As System.Windows.Forms.PictureBox
    Private fontDialog As System.Windows.Forms.FontDialog
    Private toolTipMain As System.Windows.Forms.ToolTip
    Private menuLayout As System.Windows.Forms.MenuItem
    Private buttonTips As System.Windows.Forms.ToolTip
    Private textBoxSearch As System.Windows.Forms.TextBox
    Private buttonXpSecond As XPButton
    Private buttonXpThird As XPButton
    Private buttonXpFourth As XPButton
    Private menuWindow As System.Windows.Forms.MenuItem
    Private buttonXpFifth As XPButton
    Private labelCount As System.Windows.Forms.Label
    Private menuAbout As System.Windows.Forms.MenuItem
    Private navigatePanel As System.Windows.Forms.Panel
    Private menuOptions As System.Windows.Forms.MenuItem
    Private menuHelp2 As System.Windows.Forms.MenuItem
    Private pageSetup As System.Windows.Forms.PageSetupDialog
    Private printChooser As System.Windows.Forms.PrintDialog
    Private printPreview As System.Windows.Forms.PrintPreviewDialog
    Private menuPageSetup As System.Windows.Forms.MenuItem
    Private menuDeleteType As System.Windows.Forms.MenuItem
    Private menuCreateType As System.Windows.Forms.MenuItem
    Private menuDeleteSequence As System.Windows.Forms.MenuItem
    Private menuDeleteFunction As System.Windows.Forms.MenuItem
    Private menuCreateSequence As System.Windows.Forms.MenuItem
    Private menuDeleteTrigger As System.Windows.Forms.MenuItem
    Private menuCollapse As System.Windows.Forms.MenuItem
    Private menuDeletePackage As System.Windows.Forms.MenuItem
    Private menuStats As System.Windows.Forms.MenuItem
    Private menuCreatePackage As System.Windows.Forms.MenuItem
    Private _components As System.ComponentModel.IContainer
    Private _dataGridPrinter As DataGridPrint
#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' This runs after InitializeComponent so that the designer-built menus and controls used
        ' in the steps below are already set up when they are read.
        imagingVariables = New Dranelix.ImagingVariables
        ' The tree's context menu holds copies of the OracleViews items, in their order; a copy
        ' keeps the Click handlers of its original.
        mnutvwData = New System.Windows.Forms.ContextMenu
        ' Each item is cloned rather than added directly. A WinForms MenuItem can belong to only
        ' one menu, so adding the original would take it out of MenuItemOracleView. That would
        ' also change the collection while this loop is still enumerating it.
        For Each item As System.Windows.Forms.MenuItem In MenuItemOracleView.MenuItems
            mnutvwData.MenuItems.Add(item.CloneMenu())
        Next
        ' Once assigned, this menu appears on a right-click anywhere in the tree, whichever node
        ' is under the pointer.
        tvwData.ContextMenu = mnutvwData
        ' AfterSelect fires after the selected node has changed, whether by mouse, by keyboard or
        ' by code setting SelectedNode. The handler therefore also runs for selections the program
        ' makes itself.
        AddHandler tvwData.AfterSelect, AddressOf HandleNodeSelect
        ' CurrentCellChanged fires whenever the focused cell moves, including moves made with the
        ' arrow keys or Tab, not only mouse clicks.
        AddHandler DataGrid1.CurrentCellChanged, AddressOf OnGridCurrentCellChanged
        ' MouseUp fires once, when a splitter drag ends, rather than repeatedly while the splitter
        ' moves.
        AddHandler Splitter1.MouseUp, AddressOf OnSplitterMouseUp
        ' KeyUp is raised after the key is released, so the grid has already applied any cell
        ' movement that key caused.
        AddHandler DataGrid1.KeyUp, AddressOf OnGridKeyUp
    End Sub

#Region "Declarations"
    ''' <summary>
    ''' These counters and indexes start at 0, as all Visual Basic Integer fields do. Code that
    ''' reads one before assigning it gets 0, not an error.
    ''' </summary>
    Private intRowIndex, intColumnIndex, intPageIndex, intPageCount, intRecordCount, intFieldCount, intTableIndex, intSelected, intOffset, intWidth As Integer
    Private intHeight, intMargin As Integer
    Private isBusy As Boolean
    Private intState As Integer
    Private stringPath As String
    Private stringName, stringQuery As String
    Private stringFilter As String
    ''' <summary>
    ''' These Boolean arrays stay Nothing until they are created with ReDim or assigned. Reading
    ''' Length or any element before then throws NullReferenceException.
    ''' </summary>
    Private rowMarks() As Boolean
    Private columnMarks() As Boolean
    Private pageMarks() As Boolean
    Private intPrinted As Integer
    Private selectedFlags() As Boolean
    Private dataSetMain As DataSet
    Private dataSetPreview As DataSet
    Private fieldNames() As String
    ''' <summary>
    ''' This field is Nothing until a connection object is assigned to it, so any call to Open,
    ''' Close or a command must come after that assignment.
    ''' </summary>
    Private oleDbConnection As System.Data.OleDb.OleDbConnection
    Private intLeft As Integer
    Private intTop As Integer
    Private intRight As Integer
    Private intBottom As Integer
    Private stringLabel As String
    Private isDirty As Boolean
    Private intMode As Integer
    ''' <summary>
    ''' All three flags start False until code sets them.
    ''' </summary>
    Private flagOne, IsFilterActive, flagThree As Boolean
    Private imagingVariables As Dranelix.ImagingVariables
    Private _saveDialog As SaveFileDialog

#End Region

End Class
