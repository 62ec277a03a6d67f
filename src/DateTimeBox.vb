Imports System.Windows.Forms.Form
Imports System.Windows.Forms.SendKeys
Imports System.Windows.Forms
Public Class DateTimeBox
    ''' <summary>
    ''' The grid move a navigation key asked for, recorded in the key preview and made on key-down.
    ''' </summary>
    Private pendingKey As String
    Private keyHandled As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Function ProcessKeyPreview(ByRef m As System.Windows.Forms.Message) As Boolean
        ' Only key-down (WM_KEYDOWN) is read; Left, Right, Home and End leave the cell only from
        ' the edge of the text. False lets the box still receive every key, and the grid's own
        ' preview is skipped so that MoveGridCell alone moves the cell.
        If m.Msg = &H100 Then
            Select Case m.WParam.ToInt32()
                Case Keys.PageUp : pendingKey = "PGUP"
                Case Keys.PageDown : pendingKey = "PGDN"
                Case Keys.Up : pendingKey = "UP"
                Case Keys.Down, Keys.Enter : pendingKey = "DOWN"
                Case Keys.Home : If TimeInput.SelectionStart = 0 Then pendingKey = "HOME"
                Case Keys.End : If TimeInput.SelectionStart >= TimeInput.TextLength Then pendingKey = "END"
                Case Keys.Left : If TimeInput.SelectionStart = 0 Then pendingKey = "LEFT"
                Case Keys.Right : If TimeInput.SelectionStart >= TimeInput.TextLength Then pendingKey = "RIGHT"
            End Select
        End If
        Return False
    End Function

    Private Sub AMPM_Click(ByVal sender As Object, ByVal e As _
     System.EventArgs) Handles AMPM.Click
        ' Any text other than "AM" becomes "AM".
        AMPM.Text = CStr(IIf(AMPM.Text = "AM", "PM", "AM"))
    End Sub

    Private Sub MoveGridCell(ByVal sender As Object, ByVal e As _
     System.EventArgs) Handles TimeInput.KeyDown
        Try
            If pendingKey <> "" Then
                ' Assumes the direct parent is a DataGrid; otherwise the cast fails and the Catch
                ' drops the move.
                Dim grid As System.Windows.Forms.DataGrid = Me.Parent
                Dim cell As System.Windows.Forms.DataGridCell = grid.CurrentCell
                Dim row As Integer = grid.CurrentRowIndex
                Dim column As Integer = cell.ColumnNumber
                Select Case pendingKey
                    Case "PGUP"
                        ' Row is not clamped here, e.g. row 5 with 12 visible rows gives -7.
                        row = row - grid.VisibleRowCount
                    Case "PGDN"
                        row = row + grid.VisibleRowCount
                    Case "END"
                        column = grid.VisibleColumnCount - 1
                    Case "HOME"
                        column = 0
                    Case "LEFT"
                        ' Shift+Tab lets the grid move left itself and skips the CurrentCell
                        ' assignment below.
                        Send("+{TAB}")
                        pendingKey = ""
                        GoTo Done
                    Case "UP"
                        row = row - 1
                    Case "RIGHT"
                        Send("{TAB}")
                        pendingKey = ""
                        GoTo Done
                    Case "DOWN"
                        row = row + 1
                End Select
                grid.CurrentCell = New System.Windows.Forms.DataGridCell(row, column)
                grid.Refresh()
                pendingKey = ""
            End If
        Catch ex As System.Exception
            pendingKey = ""
        End Try
Done:
    End Sub

End Class
