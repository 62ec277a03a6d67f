''' <summary>
''' Dialog that asks for a name for a new database object. The caller sets ObjectType before showing
''' it and reads frmReturn and NewDBobjectName after it closes, while keys pressed in the text box
''' trigger the buttons.
''' </summary>
Public Class frmNewDBobject
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' OK sets this True and Cancel sets it False; closing the window any other way leaves it
    ''' unchanged.
    ''' </summary>
    Public frmReturn As Boolean
    Public NewDBobjectName As String

    Public ObjectType As String

    Private Sub frmNewDBobject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Create New " & ObjectType
        ' Any DBMS type other than Oracle or MySQL is labelled MS SQL Server.
        Me.Label1.Text = "Insert a Name for New " & IIf(AppSettings.gintDBMSType = gintEnumDBMSType.Oracle, "Oracle", IIf(AppSettings.gintDBMSType = gintEnumDBMSType.MySQL, "MySQL", "MS SQL Server")) & " " & ObjectType & ":"
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        NewDBobjectName = Me.TextBox1.Text
        frmReturn = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        frmReturn = False
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim helpx As New HelpSystem
        helpx.Activate(HelpSystem.HelpLocations.AddDBObj)
    End Sub

    Private Sub OnKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' PerformClick makes Enter, Escape and F1 act exactly like clicking OK, Cancel and Help.
        If e.KeyCode = Keys.Enter Then Me.btnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then Me.btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then Me.btnHelp.PerformClick()
    End Sub

End Class
