Option Strict On
Option Explicit On
Public Class BackgroundForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim RelColor As Color = Color.FromKnownColor(KnownColor.ControlText)
        If Color.FromKnownColor(KnownColor.InactiveCaption).ToArgb() = Color.Black.ToArgb() Then
            RelColor = Color.White
        End If

        Dim MdiChild As frmRelations
        ' The parent must be a frmRelations, since the relation coordinate arrays are read from
        ' it.
        MdiChild = CType(Me.MdiParent, frmRelations)

        Dim pen1 As Pen = New Pen(RelColor)
        Dim ix As Integer
        ' The four arrays are read in parallel, so the right-end arrays must be at least as long
        ' as arrXLeft.
        For ix = 0 To MdiChild.arrRelXLeft.Length - 1
            ' Entries whose right end is (-10, -10) are skipped and draw no line.
            If Not (MdiChild.arrRelXRight(ix) = -10 And _
                MdiChild.arrRelYRight(ix) = -10) Then
                ' Both ends are shifted by the caption button size, so the offset cancels in the
                ' line's slope.
                e.Graphics.DrawLine(pen1, MdiChild.arrRelXLeft(ix) + _
                    SystemInformation.CaptionButtonSize.Width, _
                    MdiChild.arrRelYLeft(ix) + _
                    SystemInformation.CaptionButtonSize.Height, _
                    MdiChild.arrRelXRight(ix) + _
                    SystemInformation.CaptionButtonSize.Width, _
                    MdiChild.arrRelYRight(ix) + _
                    SystemInformation.CaptionButtonSize.Height)
            End If
        Next
        pen1.Dispose()
    End Sub
End Class
