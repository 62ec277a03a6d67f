Option Strict Off
Option Explicit On

Public Class frmColumns

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Read by the caller after the form closes. Ok and Enter set it to True, Escape and Cancel to
    ''' False.
    ''' </summary>
    Public Result As Boolean

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Result = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter and Escape behave the same in all three input boxes, so keep these handlers in step.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Result = True
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            Result = False
            Me.Close()
        End If
    End Sub

    Private Sub ComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Result = True
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            Result = False
            Me.Close()
        End If
    End Sub

    Private Sub txbxValue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxValue.KeyDown
        If e.KeyCode = Keys.Enter Then
            Result = True
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            Result = False
            Me.Close()
        End If

    End Sub

    Private Sub XpButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XpButton1.Click
        Result = False
        Me.Close()
    End Sub
End Class
