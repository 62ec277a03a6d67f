''' <summary>
''' The button of every form: a Button drawn with the ColorPalette brushes and pens in its normal,
''' hover, pressed, focused and disabled states, with an image on the left or right of its text and
''' an optional tool tip (ButtonTipText).
''' </summary>
Public Class XPButton
    Inherits System.Windows.Forms.Button

    ''' <summary>
    ''' Only Right puts the image at the right edge; OnPaint draws Left and ieLeft the same way,
    ''' with the image on the left.
    ''' </summary>
    Public Enum ImageAligns
        Left
        Right
        ieLeft
    End Enum

    Private _imageAlign As ImageAligns = ImageAligns.Left
    Private _tipText As String = ""
    Private _tip As ToolTip
    Private _hover As Boolean
    Private _pressed As Boolean
    Private palette As New ColorPalette

    Public Sub New()
        MyBase.New()
        ' OnPaint paints the whole control itself, and double buffering keeps each Invalidate from
        ' the mouse handlers below from flickering.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    ''' <summary>
    ''' Shadows hides Button.ImageAlign, so OnPaint reads only this value; setting it repaints at
    ''' once.
    ''' </summary>
    Public Shadows Property ImageAlign() As ImageAligns
        Get
            Return _imageAlign
        End Get
        Set(ByVal value As ImageAligns)
            _imageAlign = value
            Invalidate()
        End Set
    End Property

    Public Property ButtonTipText() As String
        Get
            Return _tipText
        End Get
        Set(ByVal value As String)
            _tipText = value
            ' No ToolTip exists until a non-empty text is set; after that an empty text is still
            ' passed to the same ToolTip.
            If _tip Is Nothing AndAlso value <> "" Then _tip = New ToolTip
            If Not _tip Is Nothing Then _tip.SetToolTip(Me, value)
        End Set
    End Property

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        _hover = True
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        _hover = False
        ' Leaving also clears the pressed look, and coming back without a new mouse-down does not
        ' restore it.
        _pressed = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' Only the left button sets the pressed look, but every button repaints.
        If e.Button = MouseButtons.Left Then _pressed = True
        Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        _pressed = False
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        ' One less than the size, because DrawRectangle covers one pixel past its width: for a
        ' 75x23 button the border runs from x 0 to 74.
        Dim rect As New Rectangle(0, 0, Width - 1, Height - 1)
        ' A control under 3 pixels wide or high paints nothing, not even its background.
        If rect.Width < 2 OrElse rect.Height < 2 Then Return
        g.Clear(If(Parent Is Nothing, BackColor, Parent.BackColor))
        Dim face As Brush
        Dim border As Pen
        ' Disabled is checked before pressed, so a disabled button never shows the pressed face.
        If Not Enabled Then
            face = palette.CreateGreyGradientBrush(rect)
            border = palette.CreateStonePen()
        ElseIf _pressed Then
            face = palette.CreateBlendedMistBrush(rect)
            border = palette.CreateNavyPen()
        Else
            face = palette.CreateBlendedSilverBrush(rect)
            border = palette.CreateNavyPen()
        End If
        g.FillRectangle(face, rect)
        g.DrawRectangle(border, rect)
        ' The brush and pen are created on every paint, so they are disposed here.
        face.Dispose()
        border.Dispose()
        If Enabled AndAlso Not _pressed AndAlso (_hover OrElse Focused) Then
            ' hover rims the face in amber, focus in blue
            Dim rim As Pen = If(_hover, palette.CreateAmberPen(), palette.CreateSteelBluePen())
            rim.Width = 2
            ' Inset inside the border: for a 75x23 button the rim spans x 2 to 72 and y 2 to 20.
            g.DrawRectangle(rim, New Rectangle(2, 2, Width - 5, Height - 5))
            rim.Dispose()
        End If
        Dim textRect As Rectangle = New Rectangle(4, 2, Width - 8, Height - 4)
        If Not Image Is Nothing Then
            ' Centres the image vertically: with Height 23 and a 16-pixel image, iy is 3.
            Dim iy As Integer = (Height - Image.Height) \ 2
            If _imageAlign = ImageAligns.Right Then
                g.DrawImage(Image, Width - Image.Width - 4, iy, Image.Width, Image.Height)
                ' The text area gives up the image width plus a 2-pixel gap; on the left the text
                ' also moves right by that amount.
                textRect.Width -= Image.Width + 2
            Else
                g.DrawImage(Image, 4, iy, Image.Width, Image.Height)
                textRect.X += Image.Width + 2
                textRect.Width -= Image.Width + 2
            End If
        End If
        Dim flags As TextFormatFlags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine
        ' Only the text moves one pixel down and right when pressed; the image stays put.
        If _pressed Then textRect.Offset(1, 1)
        TextRenderer.DrawText(g, Text, Font, textRect, If(Enabled, ForeColor, SystemColors.GrayText), flags)
    End Sub

End Class
