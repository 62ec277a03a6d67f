' A text box that checks numeric input against optional minimum, maximum, decimal-length and
' not-empty rules. Each key-down saves the text. Each key-up checks it, warns through a tooltip,
' and puts back the saved text when the maximum is exceeded. Losing focus applies the rules again
' and restores the text held since focus was gained. Every key-up clears forNavigation, which a
' host control reads to decide whether to navigate.
Partial Public Class NumericTextBox
    ''' <summary>
    ''' Cleared at the end of each key-up check. Key previews in a host set it again.
    ''' </summary>
    Public forNavigation As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Parsing replaces this delimiter with ".". Focus loss also searches for it to find the
    ''' decimal part.
    ''' </summary>
    Private _delimiterChar As String
    Public Property DelimiterChar() As String
        Get
            Return _delimiterChar
        End Get
        Set(ByVal value As String)
            _delimiterChar = value
        End Set
    End Property
    Private _integerOnly As Boolean = True
    Public Property IntegerOnly() As Boolean
        Get
            Return _integerOnly
        End Get
        Set(ByVal value As Boolean)
            _integerOnly = value
        End Set
    End Property
    Private _positiveOnly As Boolean = False
    Public Property PositiveOnly() As Boolean
        Get
            Return _positiveOnly
        End Get
        Set(ByVal value As Boolean)
            _positiveOnly = value
        End Set
    End Property
    ''' <summary>
    ''' When set, blank text or a value of zero is refused on focus loss.
    ''' </summary>
    Private notEmpty As Boolean = False
    Public Property notEmptyOnly() As Boolean
        Get
            Return notEmpty
        End Get
        Set(ByVal value As Boolean)
            notEmpty = value
        End Set
    End Property
    Private prlmColor As System.Drawing.Color
    Public Property ProblemColor() As System.Drawing.Color
        Get
            Return prlmColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            prlmColor = value
        End Set
    End Property
    Private _defaultValue As Double
    Public Property DefaultValue() As Double
        Get
            Return _defaultValue
        End Get
        Set(ByVal value As Double)
            _defaultValue = value
        End Set
    End Property
    ''' <summary>
    ''' A value of 0 turns the maximum check off, both on key-up and on focus loss.
    ''' </summary>
    Private _maxValue As Double
    Public Property MaxValue() As Double
        Get
            Return _maxValue
        End Get
        Set(ByVal value As Double)
            _maxValue = value
        End Set
    End Property
    ''' <summary>
    ''' A value of 0 turns the minimum check off, so a minimum of exactly 0 cannot be enforced.
    ''' </summary>
    Private _minValue As Double
    Public Property MinValue() As Double
        Get
            Return _minValue
        End Get
        Set(ByVal value As Double)
            _minValue = value
        End Set
    End Property
    ''' <summary>
    ''' The number of digits kept after the delimiter on focus loss. A value of 0 turns truncation
    ''' off.
    ''' </summary>
    Private decLength As Integer
    Public Property DecimalLength() As Integer
        Get
            Return decLength
        End Get
        Set(ByVal value As Integer)
            decLength = value
        End Set
    End Property
    Public ErrMessageNumericOnly As String
    Public ErrMessageDigits As String
    Public ErrMessageMinValue As String
    Public ErrMessageMaxValue As String
    Public ErrMessageIntegerOnly As String
    Public ErrMessagePositiveOnly As String

    Private Structure ErrorStyle
        Public Index As Integer
        Public backColor As System.Drawing.Color
        Public foreColor As System.Drawing.Color
        Public highlighted As Boolean
        Public start As Integer
        Public _length As Integer
        Public bold As Boolean
        Public Sub New(ByVal styleIndex As Integer)
            Index = styleIndex
        End Sub
    End Structure

    ''' <summary>
    ''' _TextBeforeKey is saved on each key-down. _PrevText is saved on focus gain and put back when
    ''' focus loss rejects the text.
    ''' </summary>
    Private _TextBeforeKey As String
    Private _PrevText As String

    Private normalStyle As ErrorStyle
    Private problemStyle As ErrorStyle

#Region "ErrorProvider"
    ''' <summary>
    ''' When False, showError clears the tooltip instead of showing the message.
    ''' </summary>
    Private ErrMessageVisibl As Boolean = False
    Public Property ErrMessageVisible() As Boolean
        Get
            Return ErrMessageVisibl
        End Get
        Set(ByVal value As Boolean)
            ErrMessageVisibl = value
        End Set
    End Property


    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        _PrevText = Text
        MyBase.OnGotFocus(e)
    End Sub


    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        Try
            If MinValue <> 0 Then
                ' The configured delimiter is replaced by "." before conversion, which reads "."
                ' as the decimal mark whatever the culture. Text that cannot be converted throws,
                ' which skips the remaining rules and keeps the text unless notEmptyOnly finds it
                ' empty.
                Dim d As Double = Double.Parse(CStr(IIf(_delimiterChar = ".", Text, Replace(Text, _delimiterChar, "."))), Globalization.CultureInfo.InvariantCulture)
                ' A value below the minimum reverts to the text from focus gain and skips every
                ' later rule.
                If d < MinValue Then
                    Text = _PrevText
                    Return
                End If
            End If
            If MaxValue <> 0 Then
                Dim d1 As Double = Double.Parse(CStr(IIf(_delimiterChar = ".", Text, Replace(Text, _delimiterChar, "."))), Globalization.CultureInfo.InvariantCulture)
                If d1 > MaxValue Then
                    Text = _PrevText
                    Return
                End If
            End If
            If DecimalLength <> 0 Then
                ' InStr is 1-based. For "12.3456" with delimiter "." and DecimalLength 2, ind is 3
                ' and 7 - 3 = 4 > 2, so Substring(0, 5) gives "12.34". The extra digits are cut,
                ' not rounded.
                Dim ind As Integer = InStr(Text, _delimiterChar)
                If ind > 0 Then
                    If Text.Length - ind > DecimalLength Then
                        Text = Text.Substring(0, ind + DecimalLength)
                        Return
                    End If
                End If
            End If
            If notEmptyOnly Then
                ' A zero value counts as empty. Empty text makes a conversion throw, and the
                ' catch replaces it there.
                If CDbl(Text) = 0 Then
                    Text = _PrevText
                    Return
                End If
            End If
        Catch cex As System.Exception
            ' Unconvertible text that is not blank is kept as typed.
            If notEmptyOnly And Text.Trim = "" Then Text = _PrevText
        Finally
            ' Runs on every path, including the early returns, so the base focus handling always
            ' happens.
            MyBase.OnLostFocus(e)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the text before each key, which a key that breaks the maximum puts back.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        _TextBeforeKey = Text
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' The check runs before the base call, so KeyUp subscribers see the text after any
        ' restore.
        keyEvent(Me, e)
        MyBase.OnKeyUp(e)
    End Sub

    ''' <summary>
    ''' Only a value over the maximum changes the text. A value under the minimum only warns, and
    ''' only once the text is as long as the minimum's string form. With MinValue 100, "99" gives no
    ''' warning but "099" does.
    ''' </summary>
    Private Sub keyEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If MinValue <> 0 Then
                Dim d As Double = Double.Parse(CStr(IIf(_delimiterChar = ".", Text, Replace(Text, _delimiterChar, "."))), Globalization.CultureInfo.InvariantCulture)
                If d < MinValue And Len(Text) >= Len(CStr(MinValue)) Then
                    showError(CStr(IIf(ErrMessageMinValue = "", "Min value is " & CStr(MinValue), ErrMessageMinValue)))
                End If
            End If
            If MaxValue <> 0 Then
                Dim d1 As Double = Double.Parse(CStr(IIf(_delimiterChar = ".", Text, Replace(Text, _delimiterChar, "."))), Globalization.CultureInfo.InvariantCulture)
                ' Unlike the min check, a key that exceeds the max is refused: the text before it
                ' is put back and typing goes on at its end.
                If d1 > MaxValue Then
                    Text = _TextBeforeKey
                    ' Puts the caret at the end, where typing goes on after the refused key.
                    SelectionStart = Text.Length
                    showError(CStr(IIf(ErrMessageMaxValue = "", "Max value is " & CStr(MaxValue), ErrMessageMaxValue)))
                End If
            End If
        Catch ex2 As System.Exception
        End Try
        ' Also reached after a parse failure, so each key-up leaves the flag cleared.
        forNavigation = False
    End Sub

#Region "ToolTipError"
    ''' <summary>
    ''' Leaving the control removes any error tooltip.
    ''' </summary>
    Private Sub HideToolTip(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        toolTipErrProvider.SetToolTip(Me, "")
    End Sub
    Private Sub showError(ByVal err As String)
        If Not ErrMessageVisibl Then
            toolTipErrProvider.SetToolTip(Me, "")
            Return
        End If
        toolTipErrProvider.SetToolTip(Me, err)
        ' Moves the mouse pointer onto the control, one pixel in from its left edge at half its
        ' height, where the tooltip is shown.
        System.Windows.Forms.Cursor.Position = PointToScreen(New System.Drawing.Point(1, CInt(Height / 2)))
    End Sub

#End Region

#End Region

End Class
