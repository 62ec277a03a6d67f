' Dialog that collects a table script typed into the rich text box and hands it back through two
' public fields. After the form closes, the caller can check frmReturn and, if it is True, read
' NewTableScript.
Imports System.Windows.Forms

Partial Public Class frmNewTable
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True only by the OK handler and False by Cancel; closing the window any other way
    ''' leaves it as it was.
    ''' </summary>
    Public frmReturn As Boolean
    Public NewTableScript As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' btnOk_Click has no Handles clause, so it is wired here, after InitializeComponent has
        ' created the button.
        AddHandler btnOk.Click, AddressOf btnOk_Click
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        frmReturn = False
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim hms As New HelpSystem
        hms.Activate(HelpSystem.HelpLocations.Contents)
    End Sub

    Private Sub rtxBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtxBox.KeyDown
        ' These shortcuts work only while the script box has focus. Enter starts a new line of the
        ' script, so Ctrl+Enter is OK.
        If e.KeyCode = Keys.Enter And e.Control Then btnOk.PerformClick()
        ' Routing keys through PerformClick reuses the buttons' handlers, so Escape and F1 behave
        ' exactly like Cancel and Help.
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub


    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The script is captured only on this path, so Cancel leaves any earlier value untouched.
        NewTableScript = Me.rtxBox.Text
        frmReturn = True
        Me.Close()
    End Sub
End Class
