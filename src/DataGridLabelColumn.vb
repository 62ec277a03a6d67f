Option Explicit On
Option Infer Off
Imports System.Windows.Forms
Imports System.Drawing.Color
Imports Dranelix.RSLabel

Partial Public Class DataGridLabelColumn

#Region "Events"

    ''' <summary>
    ''' Encapsulates the data needed and used to link the event handler toward the label and the subroutine to call back
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub ClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Each delegate has the signature of the RSLabel event it forwards, so the handlers below can
    ''' raise it with the same EventArgs.
    ''' </summary>
    Public Delegate Sub DoubleClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub GotFocusEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub LabelEnterEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub LeaveEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub LostFocusEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub MouseDownEventHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Delegate Sub MouseEnterEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub MouseHoverEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub MouseLeaveEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub MouseMoveEventHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Delegate Sub MouseUpEventHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Delegate Sub MouseWheelEventHandler(ByVal sender As Object, ByVal e As MouseEventArgs)

    ''' <summary>
    ''' The label has been clicked
    ''' </summary>
    ''' <remarks></remarks>
    Public Event Click As ClickEventHandler

    ''' <summary>
    ''' The label has been double clicked
    ''' </summary>
    Public Event DoubleClick As DoubleClickEventHandler

    ''' <summary>
    ''' The Label has received the focus
    ''' </summary>
    Public Event GotFocus As GotFocusEventHandler

    ''' <summary>
    ''' The label has been entered
    ''' </summary>
    ''' <remarks></remarks>
    Public Event LabelEnter As LabelEnterEventHandler

    ''' <summary>
    ''' The label has been left
    ''' </summary>
    Public Event Leave As LeaveEventHandler

    ''' <summary>
    ''' The Label has lost the focus
    ''' </summary>
    Public Event LostFocus As LostFocusEventHandler

    ''' <summary>
    ''' A Mouse button has been pressed over the cell
    ''' </summary>
    Public Event MouseDown As MouseDownEventHandler

    ''' <summary>
    ''' The Mouse has just moved into the cell
    ''' </summary>
    Public Event MouseEnter As MouseEnterEventHandler

    ''' <summary>
    ''' The mouse cursor hovers over the cell
    ''' </summary>
    Public Event MouseHover As MouseHoverEventHandler

    ''' <summary>
    ''' The mouse cursor has left the cell
    ''' </summary>
    Public Event MouseLeave As MouseLeaveEventHandler

    ''' <summary>
    ''' The Mouse has moved within the cell
    ''' </summary>
    Public Event MouseMove As MouseMoveEventHandler

    ''' <summary>
    ''' A Mouse button has been released
    ''' </summary>
    ''' <remarks></remarks>
    Public Event MouseUp As MouseUpEventHandler


    ''' <summary>
    ''' The mouse wheel was actuated within the cell
    ''' </summary>
    Public Event MouseWheel As MouseWheelEventHandler

    ''' <summary>
    ''' The label that shows and edits the cell. Its events are passed on by this column.
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents Label As RSLabel

    ''' <summary>
    ''' Label is declared WithEvents, so these Handles clauses follow whatever RSLabel is assigned
    ''' to it, and setting it to Nothing detaches them. The sender is replaced by Me, so subscribers
    ''' receive the column; the label itself can still be reached through Label.
    ''' </summary>
    Private Sub Label_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label.Click
        RaiseEvent Click(Me, e)
    End Sub

    Private Sub Label_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Label.DoubleClick
        RaiseEvent DoubleClick(Me, e)
    End Sub

    ''' <summary>
    ''' The label's Enter event is raised under the name LabelEnter.
    ''' </summary>
    Private Sub Label_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Label.Enter
        RaiseEvent LabelEnter(Me, e)
    End Sub

    Private Sub Label_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Label.GotFocus
        RaiseEvent GotFocus(Me, e)
    End Sub

    Private Sub Label_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Label.Leave
        RaiseEvent Leave(Me, e)
    End Sub

    Private Sub Label_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Label.LostFocus
        RaiseEvent LostFocus(Me, e)
    End Sub

    ''' <summary>
    ''' MouseEnter, MouseHover and MouseLeave arrive only while the label is visible. Edit shows the
    ''' label, and HideEditControl and ConcedeFocus hide it.
    ''' </summary>
    Private Sub Label_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Label.MouseEnter
        RaiseEvent MouseEnter(Me, e)
    End Sub

    Private Sub Label_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles Label.MouseHover
        RaiseEvent MouseHover(Me, e)
    End Sub

    Private Sub Label_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Label.MouseLeave
        RaiseEvent MouseLeave(Me, e)
    End Sub

    ''' <summary>
    ''' MouseEventArgs are passed on unchanged, so their coordinates are relative to the label, not
    ''' to the grid or the cell.
    ''' </summary>
    Private Sub Label_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Label.MouseMove
        RaiseEvent MouseMove(Me, e)
    End Sub

    Private Sub Label_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Label.MouseUp
        RaiseEvent MouseUp(Me, e)
    End Sub

    Private Sub Label_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Label.MouseWheel
        RaiseEvent MouseWheel(Me, e)
    End Sub

#End Region

End Class
