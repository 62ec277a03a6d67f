''' <summary>
''' Layout is in the designer: borderless, topmost, positioned manually by callers.
''' </summary>
Public Class TipTextMark

End Class
