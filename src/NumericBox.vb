' Hosts an editor inside a DataGrid and turns navigation keys pressed in it into moves of the
' grid's current cell. ProcessKeyPreview reads each key-up and decides the next move. Most
' branches first call MoveGridCell, which carries out the move recorded by an earlier key, and
' then store the new direction in sNavigate for a later call. MoveGridCell reads the grid's
' current cell, then either sends Tab or Shift+Tab for sideways moves or sets a new row and
' column. Home, End, Left and Right use lastCursorAtEdge so that a key which only moves the caret
' inside the text does not also change the cell.
Partial Public Class NumericBox

    ''' <summary>
    ''' Marks that no move is pending; MoveGridCell does nothing while sNavigate holds this value.
    ''' </summary>
    Private Const IGNORE As String = ""
    Private Const NAV_RIGHT As String = "RIGHT"
    Private Const NAV_LEFT As String = "LEFT"
    Private Const PGUP As String = "PGUP"
    Private Const PGDN As String = "PGDN"
    Private Const UP As String = "UP"
    Private Const DOWN As String = "DOWN"
    Private Const HOME As String = "HOME"
    Private Const [END] As String = "END"

    ''' <summary>
    ''' The pending move. Only ProcessKeyPreview writes it, and MoveGridCell consumes it and resets
    ''' it once the move succeeds.
    ''' </summary>
    Private sNavigate As String = IGNORE
    ''' <summary>
    ''' Set when a press finds the caret at the edge. Left and Right clear it after the next press,
    ''' while Home and End leave it set.
    ''' </summary>
    Private lastCursorAtEdge As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The function always returns False, so the key still reaches the editor. Any exception is
    ''' swallowed, including from a Parent that is not a DataGrid.
    ''' </summary>
    Protected Overrides Function ProcessKeyPreview(ByRef m As System.Windows.Forms.Message) As Boolean
        Try
            ' Navigation keys are acted on only while forNavigation is already True. It is set
            ' below after each preview and cleared by the editor's key-up handling, so each
            ' press is read once, from its key-up (WM_KEYUP); a typed character is not a key.
            If Editor.forNavigation And m.Msg = &H101 Then
                Dim dg As System.Windows.Forms.DataGrid
                Dim dc As System.Windows.Forms.DataGridCell
                ' On a key-up message, WParam carries the virtual-key code, which matches the Keys
                ' values used below.
                Select Case m.WParam.ToInt32()
                    Case System.Windows.Forms.Keys.Enter
                        ' Enter queues a Tab when the cell is in the last visible column, and a
                        ' move down otherwise. For example, with 4 visible columns and current
                        ' column 3, 3 + 1 = 4 gives NAV_RIGHT.
                        MoveGridCell(Me, System.EventArgs.Empty)
                        dg = CType(Parent, System.Windows.Forms.DataGrid)
                        dc = dg.CurrentCell
                        If dc.ColumnNumber + 1 = dg.VisibleColumnCount Then
                            sNavigate = NAV_RIGHT
                        Else
                            sNavigate = DOWN
                        End If

                    Case System.Windows.Forms.Keys.Escape
                        ' Escape carries out any pending move and then clears sNavigate, so
                        ' nothing stays queued.
                        MoveGridCell(Me, System.EventArgs.Empty)
                        sNavigate = IGNORE

                    Case System.Windows.Forms.Keys.PageUp
                        dg = CType(Parent, System.Windows.Forms.DataGrid)
                        ' On the first row, nothing happens, and an earlier pending move is kept.
                        If dg.CurrentRowIndex > 0 Then
                            MoveGridCell(Me, System.EventArgs.Empty)
                            sNavigate = PGUP
                        End If

                    Case System.Windows.Forms.Keys.PageDown
                        ' PageDown and Down check no row bound here. A target outside the grid
                        ' only makes the assignment in MoveGridCell throw.
                        MoveGridCell(Me, System.EventArgs.Empty)
                        sNavigate = PGDN

                    Case System.Windows.Forms.Keys.End
                        Dim isOnEnd As Boolean = Editor.SelectionStart >= Editor.TextLength
                        ' Home, End, Left and Right use a two-press rule. The first press at
                        ' the edge only arms lastCursorAtEdge, and a later press at the
                        ' edge records the move.
                        If lastCursorAtEdge Then
                            dg = CType(Parent, System.Windows.Forms.DataGrid)
                            dc = dg.CurrentCell
                            ' On the last visible column, End moves nothing and leaves the flag
                            ' armed.
                            If dc.ColumnNumber + 1 <> dg.VisibleColumnCount And isOnEnd Then
                                MoveGridCell(Me, System.EventArgs.Empty)
                                sNavigate = [END]
                            End If
                        Else
                            If isOnEnd Then lastCursorAtEdge = True
                        End If

                    Case System.Windows.Forms.Keys.Home
                        If lastCursorAtEdge Then
                            dg = CType(Parent, System.Windows.Forms.DataGrid)
                            dc = dg.CurrentCell
                            Dim isOnStart As Boolean = Editor.SelectionStart = 0
                            ' Home does not move from column 0, and like End it does not clear
                            ' lastCursorAtEdge.
                            If dc.ColumnNumber > 0 And isOnStart Then
                                MoveGridCell(Me, System.EventArgs.Empty)
                                sNavigate = HOME
                            End If
                        Else
                            If Editor.SelectionStart = 0 Then lastCursorAtEdge = True
                        End If

                    Case System.Windows.Forms.Keys.Left
                        Dim isOnStart As Boolean = Editor.SelectionStart = 0
                        If lastCursorAtEdge Then
                            dg = CType(Parent, System.Windows.Forms.DataGrid)
                            dc = dg.CurrentCell
                            If dc.ColumnNumber > 0 And isOnStart Then
                                MoveGridCell(Me, System.EventArgs.Empty)
                                sNavigate = NAV_LEFT
                            End If
                            ' Cleared whether or not a move was queued, so the next Left must find
                            ' the edge again before it counts.
                            lastCursorAtEdge = False
                        Else
                            If isOnStart Then lastCursorAtEdge = True
                        End If

                    Case System.Windows.Forms.Keys.Up
                        dg = CType(Parent, System.Windows.Forms.DataGrid)
                        If dg.CurrentRowIndex > 0 Then
                            MoveGridCell(Me, System.EventArgs.Empty)
                            sNavigate = UP
                        End If

                    Case System.Windows.Forms.Keys.Right
                        ' Counts the end of the selection, so a selected tail counts as being at
                        ' the end. For text "123" with SelectionStart 1 and SelectionLength 2, 1 +
                        ' 2 >= 3.
                        Dim isOnEnd As Boolean = Editor.SelectionStart + Editor.SelectionLength >= Editor.TextLength
                        If lastCursorAtEdge Then
                            If isOnEnd Then
                                MoveGridCell(Me, System.EventArgs.Empty)
                                sNavigate = NAV_RIGHT
                            End If
                            lastCursorAtEdge = False
                        Else
                            If isOnEnd Then lastCursorAtEdge = True
                        End If

                    Case System.Windows.Forms.Keys.Down
                        MoveGridCell(Me, System.EventArgs.Empty)
                        sNavigate = DOWN

                End Select
            End If
            ' Runs after every preview, for all messages and keys, so the next key-up is acted on
            ' unless the editor's key-up has cleared the flag again.
            Editor.forNavigation = True
        Catch ex As System.Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Carries out the move held in sNavigate. For PGDN with current row 5 and 10 visible rows, the
    ''' target is row 15 in the same column.
    ''' </summary>
    Private Sub MoveGridCell(ByVal sender As Object, ByVal e As System.EventArgs)
        If sNavigate <> IGNORE Then
            Try
                Dim dg As System.Windows.Forms.DataGrid = CType(Parent, System.Windows.Forms.DataGrid)
                Dim iRow As Integer = dg.CurrentRowIndex
                Dim dCur As System.Windows.Forms.DataGridCell = dg.CurrentCell
                Dim iCol As Integer = dCur.ColumnNumber
                Select Case sNavigate
                    Case PGUP
                        iRow -= dg.VisibleRowCount
                    Case PGDN
                        iRow += dg.VisibleRowCount
                    Case [END]
                        ' The last visible column index. With 4 visible columns this is column 3.
                        iCol = dg.VisibleColumnCount - 1
                    Case HOME
                        iCol = 0
                    Case NAV_LEFT
                        ' Sideways moves go through the grid's own Tab handling rather than a
                        ' computed cell. They reset sNavigate and return before the cell
                        ' assignment.
                        System.Windows.Forms.SendKeys.Send("+{TAB}")
                        sNavigate = IGNORE
                        Return
                    Case UP
                        iRow -= 1
                    Case NAV_RIGHT
                        System.Windows.Forms.SendKeys.Send("{TAB}")
                        sNavigate = IGNORE
                        Return
                    Case DOWN
                        iRow += 1
                End Select
                ' If this throws, the catch skips the reset below, and the same move is tried
                ' again on the next call.
                dg.CurrentCell = New System.Windows.Forms.DataGridCell(iRow, iCol)
                dg.Refresh()
                sNavigate = IGNORE
            Catch ex As System.Exception
            End Try
        End If
    End Sub
End Class
