' Draws a straight line on this form for each index of the parent frmRelations' arrRelXLeft,
' arrRelYLeft, arrRelXRight and arrRelYRight arrays, reading them afresh on every paint.
Option Strict On
Option Explicit On
Public Class BackgroundForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Lines take the system text colour, switching to white when the inactive caption colour
        ' is pure black.
        Dim RelColor As Color = Color.FromKnownColor(KnownColor.ControlText)
        If Color.FromKnownColor(KnownColor.InactiveCaption).ToArgb() = Color.Black.ToArgb() Then
            RelColor = Color.White
        End If

        Dim RelationsForm As frmRelations
        ' The form must be an MDI child of an frmRelations, or this cast fails.
        RelationsForm = CType(Me.MdiParent, frmRelations)

        Dim pen1 As Pen = New Pen(RelColor)
        Dim ix As Integer
        ' The four arrays are read in parallel, so the right-end arrays must be at least as long
        ' as arrRelXLeft.
        For ix = 0 To RelationsForm.arrRelXLeft.Length - 1
            ' An index whose right end is (-10, -10) draws nothing.
            If Not (RelationsForm.arrRelXRight(ix) = -10 And _
                RelationsForm.arrRelYRight(ix) = -10) Then
                e.Graphics.DrawLine(pen1, RelationsForm.arrRelXLeft(ix) + _
                    SystemInformation.CaptionButtonSize.Width, _
                    RelationsForm.arrRelYLeft(ix) + _
                    SystemInformation.CaptionButtonSize.Height, _
                    RelationsForm.arrRelXRight(ix) + _
                    SystemInformation.CaptionButtonSize.Width, _
                    RelationsForm.arrRelYRight(ix) + _
                    SystemInformation.CaptionButtonSize.Height)
            End If
        Next
        pen1.Dispose()
    End Sub
End Class
