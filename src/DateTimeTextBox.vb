''' <summary>
''' Lets the user type a date or time in a fixed layout chosen by Stencil, and keeps the text in
''' that layout. Each key press goes to one of three handlers, picked by stencil. They accept
''' digits, the separator and Backspace, pad a first digit that cannot begin a two-digit value with
''' 0, and append separators as segments fill. A key-up then forces separators into place and shows
''' range messages in a tooltip once the text is full length. On losing focus, text that is short or
''' out of range, or fails ValidMonthDay, is replaced by the text held when focus arrived. The
''' handlers, controlKeyUp and OnLostFocus all measure completeness against txtTextLength, and
''' 12-hour stencils use the parent as a DateTimeBox whose AMPM control is shown and toggled.
''' </summary>
Public Class DateTimeTextBox
    Inherits TextBox


#Region " Members "

    Public forNavigation As Boolean
    ''' <summary>
    ''' Recomputed at the start of every key press from the caret and the last separator before it;
    ''' later steps of the same handler read it, and Backspace adjusts it.
    ''' </summary>
    Private structCaretInSegment As SegmentState
    ''' <summary>
    ''' Shared by the three key handlers: each resets Index from the separators before the caret,
    ''' then advances it as it appends separators, and later tests in the same call read the
    ''' advanced value.
    ''' </summary>
    Private structSegment As SegmentState
    ''' <summary>
    ''' Full length of a finished entry for the current stencil. Typing stops at this length, key-up
    ''' checks run only at it, and shorter text is restored on leaving.
    ''' </summary>
    Private txtTextLength As Integer
    Private sPreviousText As String
    ''' <summary>
    ''' Text as it was when focus arrived; OnLostFocus puts it back when the entry fails a check.
    ''' </summary>
    Private sTextOnFocus As String

#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Properties"

    Private Structure SegmentState
        Public Index As Integer
        Public Background As Color
        Public Foreground As Color
        Public Visible As Boolean
        Public Length As Integer
        Public DelimiterIndex As Integer
        Public Active As Boolean
        Public Sub New(ByVal iIndex As Integer)
            Me.Index = iIndex
        End Sub


    End Structure

    Private Structure TextSnapshot
        Public Text As String
        Public Background As Color
        Public Foreground As Color
        Public Visible As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Active As Boolean
        Public Sub New(ByVal sText As String)
            Me.Text = sText
        End Sub
    End Structure
    ''' <summary>
    ''' Field order of the layout. The 12 and 24 suffixes set the hour maximum used in the checks,
    ''' and the 12 variants also bring in the parent's AM/PM control.
    ''' </summary>
    Public Enum Stencils
        MMDDYYYY
        MMDDYY
        DDMMYYYY
        DDMMYY
        YYYYMMDD
        HHMMSS24
        HHMMSS12
        HHMM24
        HHMM12
    End Enum

    Private eStencil As Stencils
    Public Property Stencil() As Stencils
        Get
            Return eStencil
        End Get
        Set(ByVal Value As Stencils)
            eStencil = Value
        End Set
    End Property
    ''' <summary>
    ''' Empty means the default, set on the first key press or key-up: "/" for dates and ":" for
    ''' times.
    ''' </summary>
    Private sSeparatorChar As String
    ''' <summary>
    ''' Compared with the typed key and with single characters of the text, so it is used as one
    ''' character.
    ''' </summary>
    Public Property DelimiterChar() As String
        Get
            Return sSeparatorChar
        End Get
        Set(ByVal Value As String)
            sSeparatorChar = Value
        End Set
    End Property
    Private oDefaultValue As Object
    Public Property DefaultValue() As Object
        Get
            Return oDefaultValue
        End Get
        Set(ByVal Value As Object)
            oDefaultValue = Value
        End Set
    End Property
    Private bMessageVisible As Boolean
    ''' <summary>
    ''' When False, ToolTip_Message clears the tooltip instead of showing the message.
    ''' </summary>
    Public Property ErrMessageVisible() As Boolean
        Get
            Return bMessageVisible
        End Get
        Set(ByVal Value As Boolean)
            bMessageVisible = Value
        End Set
    End Property
    ''' <summary>
    ''' Custom tooltip texts. An empty or unset value (Nothing compares equal to "" in Visual Basic)
    ''' selects the built-in English message. The seconds check also uses ErrMessageMaxMinutes.
    ''' </summary>
    Public ErrMessageNumericOnly As String
    Public ErrMessageMaxMonths As String
    Public ErrMessageMaxMinutes As String
    Public ErrMessageMaxHours As String
    Public ErrMessageRightDay As String
    Public ErrMessageYearsStart As String
    Private bNotEmptyOnly As Boolean
    ''' <summary>
    ''' When True, leaving the box empty restores the focus-time text; when False an empty box stays
    ''' empty.
    ''' </summary>
    Public Property notEmptyOnly() As Boolean
        Get
            Return bNotEmptyOnly
        End Get
        Set(ByVal Value As Boolean)
            bNotEmptyOnly = Value
        End Set
    End Property
    Private pColor As Color
    Public Property ProblemColor() As Color
        Get
            Return pColor
        End Get
        Set(ByVal Value As Color)
            pColor = Value
        End Set
    End Property

#End Region

#Region "Overrides"

    ''' <summary>
    ''' Sets txtTextLength to 10 for four-digit-year dates, 8 for two-digit-year dates and HH:MM:SS,
    ''' and 5 for HH:MM. It also runs on every Enter, so a Stencil change made after creation takes
    ''' effect the next time the box is entered.
    ''' </summary>
    Private Sub InitializeStencil(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.HandleCreated, MyBase.Enter
        Try
            If (eStencil = Stencils.DDMMYYYY Or eStencil = Stencils.MMDDYYYY Or eStencil = Stencils.YYYYMMDD) Then
                txtTextLength = 10
            Else
                txtTextLength = 8
            End If
            If eStencil = Stencils.HHMM12 Or eStencil = Stencils.HHMMSS12 Then
                ' The implicit conversion throws for a parent of another type, and the empty Catch
                ' then skips the steps below.
                Dim dtP As DateTimeBox = Me.Parent
                dtP.AMPM.Visible = True
            End If
            If eStencil = Stencils.HHMMSS24 Or eStencil = Stencils.HHMMSS12 Then
                txtTextLength = 8
            ElseIf eStencil = Stencils.HHMM24 Or eStencil = Stencils.HHMM12 Then
                txtTextLength = 5
            End If
        Catch ex As Exception
        End Try
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        sTextOnFocus = MyBase.Text
        MyBase.OnGotFocus(e)
    End Sub
    ''' <summary>
    ''' Base OnLostFocus runs in the Finally on every path, including each early Exit Sub.
    ''' </summary>
    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        Dim intDay, intYear, intMonth As Integer
        ' Any conversion that throws ends the checks through the Catch, which restores the text
        ' unless the box is empty.
        Try
            ' And binds tighter than Or, so this reads: too short and (not empty, or (notEmptyOnly
            ' and empty)). An empty box with notEmptyOnly False goes to the Else, where
            ' Substring(0, 2) throws and the Catch leaves it empty.
            If MyBase.Text.Length < txtTextLength And (MyBase.Text.Length > 0 Or bNotEmptyOnly And MyBase.Text.Length = 0) Then
                MyBase.Text = sTextOnFocus
                Exit Sub

            Else
                If eStencil = Stencils.HHMM12 Or eStencil = Stencils.HHMM24 Or eStencil = Stencils.HHMMSS12 Or eStencil = Stencils.HHMMSS24 Then
                    ' Hours may be at most 12 on the 12-hour stencils and at most 24 on the
                    ' others. Minutes sit at index 3.
                    If CType(MyBase.Text.Substring(0, 2), Integer) > IIf(eStencil = Stencils.HHMM12 Or eStencil = Stencils.HHMMSS12, 12, 24) Then
                        MyBase.Text = sTextOnFocus
                        Exit Sub
                    ElseIf CType(MyBase.Text.Substring(3, 2), Integer) > 59 Then
                        MyBase.Text = sTextOnFocus
                        Exit Sub
                    End If
                End If
                ' Seconds occupy indexes 6 and 7 of HH:MM:SS.
                If eStencil = Stencils.HHMMSS24 Or eStencil = Stencils.HHMMSS12 Then
                    If CType(MyBase.Text.Substring(6, 2), Integer) > 59 Then
                        MyBase.Text = sTextOnFocus
                        Exit Sub
                    End If
                End If
                If eStencil = Stencils.DDMMYY Or eStencil = Stencils.DDMMYYYY Or eStencil = Stencils.MMDDYY Or eStencil = Stencils.MMDDYYYY Or eStencil = Stencils.YYYYMMDD Then
                    ' The month is range-checked from its place in each layout: index 0 for MM/DD,
                    ' 3 for DD/MM and 5 for YYYY/MM/DD. A month of 00 passes this test, but
                    ' ValidMonthDay rejects it below.
                    If eStencil = Stencils.MMDDYY Or eStencil = Stencils.MMDDYYYY Then
                        If CType(MyBase.Text.Substring(0, 2), Integer) > 12 Then
                            MyBase.Text = sTextOnFocus
                            Exit Sub
                        End If
                    ElseIf eStencil = Stencils.DDMMYY Or eStencil = Stencils.DDMMYYYY Then
                        If CType(MyBase.Text.Substring(3, 2), Integer) > 12 Then
                            MyBase.Text = sTextOnFocus
                            Exit Sub
                        End If

                    ElseIf eStencil = Stencils.YYYYMMDD Then
                        If CType(MyBase.Text.Substring(5, 2), Integer) > 12 Then
                            MyBase.Text = sTextOnFocus
                            Exit Sub
                        End If
                    End If
                    ' The parts are read in ValidMonthDay's order: month, day, year. Two-digit
                    ' years are expanded there.
                    If eStencil = Stencils.MMDDYY Or eStencil = Stencils.MMDDYYYY Then
                        intMonth = CType(MyBase.Text.Substring(0, 2), Integer)
                        intDay = CType(MyBase.Text.Substring(3, 2), Integer)
                        ' Substring(6) takes the rest of the text, two or four digits depending on
                        ' the stencil.
                        intYear = CType(MyBase.Text.Substring(6), Integer)
                    ElseIf eStencil = Stencils.DDMMYY Or eStencil = Stencils.DDMMYYYY Then
                        intMonth = CType(MyBase.Text.Substring(3, 2), Integer)
                        intDay = CType(MyBase.Text.Substring(0, 2), Integer)
                        intYear = CType(MyBase.Text.Substring(6), Integer)
                    ElseIf eStencil = Stencils.YYYYMMDD Then
                        intMonth = CType(MyBase.Text.Substring(5, 2), Integer)
                        intDay = CType(MyBase.Text.Substring(8, 2), Integer)
                        intYear = CType(MyBase.Text.Substring(0, 4), Integer)
                    End If
                    ' MMDDYYYY "02/30/2024" gives month 2, day 30, year 2024. 2024 is a leap year,
                    ' so February has 29 days and the focus-time text comes back.
                    If Not ValidMonthDay(intMonth, intDay, intYear) Then
                        MyBase.Text = sTextOnFocus
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            ' Reached when a segment cannot be converted by CType; a non-empty box gets its
            ' focus-time text back.
            If MyBase.Text.Length > 0 Then MyBase.Text = sTextOnFocus
        Finally
            MyBase.OnLostFocus(e)
        End Try
    End Sub
    ''' <summary>
    ''' controlKeyUp runs before MyBase.OnKeyUp, so KeyUp subscribers see the corrected separators.
    ''' </summary>
    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        controlKeyUp(Me, e)
        MyBase.OnKeyUp(e)
    End Sub
    ''' <summary>
    ''' Works only once the text is at full length. It replaces the character at each separator
    ''' position rather than inserting one, so the length is kept: on HHMM24, "12.30" becomes
    ''' "12:30" and "12345" becomes "12:45". Range problems only produce tooltips, and restoring
    ''' text is left to OnLostFocus. A conversion failure, such as a non-digit in a number position,
    ''' ends the checks through the empty Catch.
    ''' </summary>
    Private Sub controlKeyUp(ByVal sender As Object, ByVal e As EventArgs)
        Dim intMonth, intDay, intYear As Integer

        forNavigation = False
        ' A key-up can come before any key press (the Tab that brought the focus in), so the
        ' default separator is set here too.
        If sSeparatorChar = "" Then sSeparatorChar = IIf(eStencil = Stencils.HHMM12 Or eStencil = Stencils.HHMM24 Or eStencil = Stencils.HHMMSS12 Or eStencil = Stencils.HHMMSS24, ":", "/")
        Try
            If MyBase.Text.Length = txtTextLength Then
                ' Clears the previous message first, so only problems still present are shown.
                ToolTip_TextBox.SetToolTip(Me, "")
                If eStencil = Stencils.HHMM12 Or eStencil = Stencils.HHMM24 Or eStencil = Stencils.HHMMSS12 Or eStencil = Stencils.HHMMSS24 Then
                    If MyBase.Text.Substring(2, 1) <> sSeparatorChar Then
                        MyBase.Text = MyBase.Text.Substring(0, 2) + sSeparatorChar + MyBase.Text.Substring(3)

                    End If
                End If
                If eStencil = Stencils.HHMMSS12 Or eStencil = Stencils.HHMMSS24 Then
                    If MyBase.Text.Substring(5, 1) <> sSeparatorChar Then
                        MyBase.Text = MyBase.Text.Substring(0, 5) + sSeparatorChar + MyBase.Text.Substring(6)
                    End If
                End If
                If eStencil = Stencils.HHMM12 Or eStencil = Stencils.HHMM24 Or eStencil = Stencils.HHMMSS12 Or eStencil = Stencils.HHMMSS24 Then
                    ' Each failing check calls SetToolTip again, so when several fail the last
                    ' message is the one shown.
                    If CType(MyBase.Text.Substring(0, 2), Integer) > IIf(eStencil = Stencils.HHMM12 Or eStencil = Stencils.HHMMSS12, 12, 24) Then
                        ToolTip_Message(IIf(ErrMessageMaxHours = "", "Not more than " + IIf(eStencil = Stencils.HHMM12 Or eStencil = Stencils.HHMMSS12, "12", "24") + "!", ErrMessageMaxHours))
                    End If
                    If CType(MyBase.Text.Substring(3, 2), Integer) > 59 Then
                        ToolTip_Message(IIf(ErrMessageMaxMinutes = "", "Not more than 59 minutes!", ErrMessageMaxMinutes))
                    End If
                End If
                If eStencil = Stencils.HHMMSS24 Or eStencil = Stencils.HHMMSS12 Then
                    If CType(MyBase.Text.Substring(6, 2), Integer) > 59 Then
                        ToolTip_Message(IIf(ErrMessageMaxMinutes = "", "Not more than 59 seconds!", ErrMessageMaxMinutes))
                    End If
                End If
                If eStencil = Stencils.DDMMYY Or eStencil = Stencils.DDMMYYYY Or eStencil = Stencils.MMDDYY Or eStencil = Stencils.MMDDYYYY Or eStencil = Stencils.YYYYMMDD Then
                    If eStencil = Stencils.DDMMYY Or eStencil = Stencils.DDMMYYYY Or eStencil = Stencils.MMDDYY Or eStencil = Stencils.MMDDYYYY Then
                        ' Dates with day or month first have separators at 2 and 5; YYYY/MM/DD has
                        ' them at 4 and 7.
                        If MyBase.Text.Substring(2, 1) <> sSeparatorChar Then
                            MyBase.Text = MyBase.Text.Substring(0, 2) + sSeparatorChar + MyBase.Text.Substring(3)

                        End If
                    ElseIf eStencil = Stencils.YYYYMMDD Then
                        If MyBase.Text.Substring(4, 1) <> sSeparatorChar Then
                            MyBase.Text = MyBase.Text.Substring(0, 4) + sSeparatorChar + MyBase.Text.Substring(5)

                        End If
                    End If
                    If eStencil = Stencils.DDMMYY Or eStencil = Stencils.DDMMYYYY Or eStencil = Stencils.MMDDYY Or eStencil = Stencils.MMDDYYYY Then
                        If MyBase.Text.Substring(5, 1) <> sSeparatorChar Then
                            MyBase.Text = MyBase.Text.Substring(0, 5) + sSeparatorChar + MyBase.Text.Substring(6)
                        End If
                    ElseIf eStencil = Stencils.YYYYMMDD Then
                        If MyBase.Text.Substring(7, 1) <> sSeparatorChar Then
                            MyBase.Text = MyBase.Text.Substring(0, 7) + sSeparatorChar + MyBase.Text.Substring(8)

                        End If
                    End If
                    If eStencil = Stencils.MMDDYY Or eStencil = Stencils.MMDDYYYY Then
                        ' A month over 12 ends the checks here, so no day message replaces the
                        ' month message.
                        If CType(MyBase.Text.Substring(0, 2), Integer) > 12 Then
                            ToolTip_Message(IIf(ErrMessageMaxMonths = "", "Not more than 12!", ErrMessageMaxMonths))
                            Exit Sub
                        End If
                    ElseIf eStencil = Stencils.DDMMYY Or eStencil = Stencils.DDMMYYYY Then
                        If CType(MyBase.Text.Substring(3, 2), Integer) > 12 Then
                            ToolTip_Message(IIf(ErrMessageMaxMonths = "", "Not more than 12!", ErrMessageMaxMonths))
                            Exit Sub
                        End If

                    ElseIf eStencil = Stencils.YYYYMMDD Then
                        If CType(MyBase.Text.Substring(5, 2), Integer) > 12 Then
                            ToolTip_Message(IIf(ErrMessageMaxMonths = "", "Not more than 12!", ErrMessageMaxMonths))
                            Exit Sub
                        End If
                    End If
                    If eStencil = Stencils.MMDDYY Or eStencil = Stencils.MMDDYYYY Then
                        intMonth = CType(MyBase.Text.Substring(0, 2), Integer)
                        intDay = CType(MyBase.Text.Substring(3, 2), Integer)
                        intYear = CType(MyBase.Text.Substring(6), Integer)
                    ElseIf eStencil = Stencils.DDMMYY Or eStencil = Stencils.DDMMYYYY Then
                        intMonth = CType(MyBase.Text.Substring(3, 2), Integer)
                        intDay = CType(MyBase.Text.Substring(0, 2), Integer)
                        intYear = CType(MyBase.Text.Substring(6), Integer)
                    ElseIf eStencil = Stencils.YYYYMMDD Then
                        intMonth = CType(MyBase.Text.Substring(5, 2), Integer)
                        intDay = CType(MyBase.Text.Substring(8, 2), Integer)
                        intYear = CType(MyBase.Text.Substring(0, 4), Integer)
                    End If
                    ' The year comes from the text, so February is judged against it. MMDDYY
                    ' "02/29/23" expands 23 to 2023, February has 28 days, and the message reads
                    ' "Make sure this month has that day: 29!".
                    If Not ValidMonthDay(intMonth, intDay, intYear) Then
                        ToolTip_Message(IIf(ErrMessageRightDay = "", "Make sure this month has that day: " + CType(intDay, String) + "!", ErrMessageRightDay))
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Routes the key to the handler for the stencil's field order after filling in the default
    ''' separator. A handler that sets e.Handled stops the TextBox from inserting the character, and
    ''' keys left unhandled are inserted as usual. An exception inside a handler is swallowed and
    ''' leaves e.Handled as it stood when the exception was thrown.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)


        Try
            If eStencil = Stencils.DDMMYY Or eStencil = Stencils.DDMMYYYY Or eStencil = Stencils.MMDDYY Or eStencil = Stencils.MMDDYYYY Or eStencil = Stencils.YYYYMMDD Then
                If sSeparatorChar = "" Then sSeparatorChar = "/"

                If eStencil = Stencils.YYYYMMDD Then
                    YYYYMMDD_NumberOnly(e)
                Else
                    ' DDMMYY_NumberOnly serves all four day/month layouts, with either year
                    ' length.
                    DDMMYY_NumberOnly(e)

                End If
            End If
            If eStencil = Stencils.HHMM12 Or eStencil = Stencils.HHMM24 Or eStencil = Stencils.HHMMSS12 Or eStencil = Stencils.HHMMSS24 Then
                If sSeparatorChar = "" Then sSeparatorChar = ":"
                HHMMSS_NumberOnly(e)
            End If
        Catch ex As Exception
        End Try
        MyBase.OnKeyPress(e)
    End Sub

    ''' <summary>
    ''' Copies the given text, with the box's current colors and size, into a TextSnapshot; the
    ''' handlers read only its Text.
    ''' </summary>
    Private Function setTextProp(ByVal sText As String) As TextSnapshot
        Dim structSnapshot As TextSnapshot
        structSnapshot = New TextSnapshot(sText)
        With structSnapshot
            .Text = sText
            .Background = MyBase.BackColor
            .Foreground = MyBase.ForeColor
            .Visible = True
            .Width = Me.Width
            .Height = Me.Height
            .Active = True
        End With
        setTextProp = structSnapshot
    End Function


    ''' <summary>
    ''' Key filter for the time stencils. It finds the segment holding the caret and how far into it
    ''' the caret is. It then either lets the TextBox insert the digit, or appends text itself and
    ''' sets e.Handled. Traced on HHMM24 from empty: '1' is left to the TextBox; '2' is appended
    ''' with ':' to give "12:"; '3' is inserted normally; and '0' gives "12:30".
    ''' </summary>
    Private Sub HHMMSS_NumberOnly(ByVal e As KeyPressEventArgs)
        Dim intCursor, intSeparatorPos As Integer
        Dim txtLength As Integer = MyBase.Text.Length
        ' Index of the last separator before the caret, or -1 in the first segment.
        Dim dashPlace As Integer = MyBase.Text.Substring(0, MyBase.SelectionStart).LastIndexOf(sSeparatorChar)

        ' Caret position inside its segment, counted from 1. "12:3" with the caret at the end
        ' gives 4 - 2 = 2, and an empty box gives 0 - (-1) = 1. At the end of the text this is the
        ' count of digits already in the segment plus one.
        structCaretInSegment.Index = MyBase.SelectionStart - MyBase.Text.Substring(0, MyBase.SelectionStart).LastIndexOf(sSeparatorChar)

        structSegment.Index = 0
        structSegment.Background = MyBase.BackColor
        structSegment.Foreground = MyBase.ForeColor
        structSegment.Visible = True
        structSegment.Length = txtLength
        structSegment.DelimiterIndex = dashPlace
        structSegment.Active = True

        Dim sBeforeCaret As String = Mid(MyBase.Text, 1, MyBase.SelectionStart)
        intCursor = 1
        intSeparatorPos = 0
        ' Counts the separators before the caret, so structSegment.Index is the zero-based
        ' segment being typed: 0 hours, 1 minutes, 2 seconds.
        Do
            intSeparatorPos = InStr(Mid(sBeforeCaret, intCursor), sSeparatorChar)
            If intSeparatorPos > 0 Then
                structSegment.Index += 1
                intCursor += intSeparatorPos
            Else
                Exit Do
            End If
        Loop

        ' Typing over a full selection starts again from an empty box. Letters are excluded so the
        ' AM/PM toggle below does not wipe the time. An empty box also matches, since both its
        ' SelectedText and its Text are empty.
        If MyBase.SelectedText = MyBase.Text And Not Char.IsLetter(e.KeyChar) Then
            dashPlace = -1
            structCaretInSegment.Index = 0
            structSegment.Index = 0
            MyBase.Text = ""
            txtLength = 0
        End If

        If Char.IsDigit(e.KeyChar) Or CType(e.KeyChar, String) = sSeparatorChar Or e.KeyChar = ControlChars.Back Then
            If Not e.KeyChar = ControlChars.Back Then
                If Not CType(e.KeyChar, String) = sSeparatorChar Then
                    ' A digit typed into a full box is dropped. On 12-hour stencils, if the caret
                    ' is one character into a segment after the first, as at index 4 of "10:30",
                    ' the digit also flips AM/PM.
                    If txtLength >= txtTextLength And Not MyBase.SelectedText = MyBase.Text Then

                        If dashPlace > 1 And structCaretInSegment.Index = 2 And (eStencil = Stencils.HHMM12 Or eStencil = Stencils.HHMMSS12) Then
                            Dim dtP As DateTimeBox = CType(MyBase.Parent, DateTimeBox)
                            dtP.AMPM.Text = IIf(dtP.AMPM.Text = "AM", "PM", "AM")
                        End If
                        e.Handled = True
                        Exit Sub
                    End If
                    ' Auto-completion happens only when typing at the end of the text; keys typed
                    ' mid-text meet only the length guard further down.
                    If MyBase.SelectionStart = txtLength Then
                        ' Covers a segment that already holds two digits with no separator after
                        ' them, such as "12" after Backspace removed the ':'. The separator is
                        ' appended, but structCaretInSegment.Index stays 3, so the full-segment
                        ' check further down then drops the digit itself.
                        If structCaretInSegment.Index = 3 And structSegment.Index < 2 Then
                            If Not CType(e.KeyChar, String) = sSeparatorChar Then
                                structSegment.Index += 1
                                MyBase.AppendText(sSeparatorChar)
                            End If
                        End If
                        ToolTip_TextBox.SetToolTip(Me, "")
                        ' And binds tighter than Or, so this branch takes the second digit of any
                        ' segment, and a first hour digit above 2, which cannot begin a two-digit
                        ' hour. txtDangle is the segment's digits so far plus the new one.
                        If structCaretInSegment.Index = 2 Or CType(e.KeyChar.ToString, Integer) > 2 And structSegment.Index = 0 Then
                            ' IIf evaluates both branches; Substring(0) is valid when dashPlace is
                            ' -1, so neither branch throws.
                            Dim txtDangle As String = IIf(dashPlace = -1, e.KeyChar.ToString, (Text.Substring(dashPlace + 1)) + e.KeyChar.ToString)
                            If structSegment.Index < 2 Then
                                If MyBase.SelectionStart = txtLength Then
                                    ' A lone first digit gets a leading 0, so '5' becomes "05",
                                    ' and the separator is added below to give "05:".
                                    If structCaretInSegment.Index = 1 Then
                                        MyBase.AppendText("0")
                                    End If
                                    MyBase.AppendText(e.KeyChar.ToString)
                                End If
                                If dashPlace < 0 And Me.Text.Length < 3 Then
                                    ' An hour above the stencil's maximum, or whose first digit
                                    ' exceeds 2 (24-hour) or 1 (12-hour), keeps only its first
                                    ' digit, as "0d". Above 25 (or 15 on 12-hour) with a second
                                    ' digit over 5, that digit becomes minutes "0d"; otherwise it
                                    ' starts the minutes. HHMM12: "25" gives "02:5" and "19" gives
                                    ' "01:09". HHMM24: "27" gives "02:07". Any other hour just
                                    ' gets the separator, so "12" becomes "12:".
                                    If (CType(Me.Text, Integer) > IIf(eStencil = Stencils.HHMMSS24 Or eStencil = Stencils.HHMM24, 24, 12) Or CType(MyBase.Text.Substring(0, 1), Integer) > IIf(eStencil = Stencils.HHMMSS24 Or eStencil = Stencils.HHMM24, 2, 1)) And Me.Text.Length < 3 Then
                                        Dim structPadded As TextSnapshot = setTextProp(Me.Text.Insert(0, "0"))
                                        Dim bSecondDigitHigh As Boolean
                                        Try
                                            bSecondDigitHigh = CType(MyBase.Text.Substring(1, 1), Integer) > 5
                                        Catch ex As Exception
                                            bSecondDigitHigh = False
                                        End Try
                                        If CType(Me.Text, Integer) > IIf(eStencil = Stencils.HHMMSS24 Or eStencil = Stencils.HHMM24, 25, 15) And bSecondDigitHigh Then
                                            Me.Text = structPadded.Text.Insert(2, sSeparatorChar + "0")
                                            structSegment.Index += 1
                                            If eStencil = Stencils.HHMMSS24 Or eStencil = Stencils.HHMMSS12 Then
                                                MyBase.AppendText(sSeparatorChar)
                                            End If
                                        Else
                                            Me.Text = structPadded.Text.Insert(2, sSeparatorChar)
                                            MyBase.AppendText("")
                                        End If
                                        ' Marks the hour segment done; the "0d" branch above has
                                        ' already added one more for the filled minutes.
                                        structSegment.Index += 1
                                    Else
                                        Me.AppendText(sSeparatorChar)
                                        structSegment.Index += 1
                                    End If
                                    e.Handled = True
                                ElseIf structSegment.Index = 1 Then
                                    If CType(txtDangle, Integer) > 59 Then
                                        Dim structPadded As TextSnapshot = setTextProp((Me.Text).Insert(3, "0"))
                                        If eStencil = Stencils.HHMMSS24 Or eStencil = Stencils.HHMMSS12 Then
                                            Me.Text = structPadded.Text.Insert(5, (sSeparatorChar))
                                        ElseIf eStencil = Stencils.HHMM24 Or eStencil = Stencils.HHMM12 Then
                                            Me.Text = structPadded.Text.Insert(5, "")

                                        End If
                                        MyBase.AppendText("")
                                    ElseIf eStencil = Stencils.HHMMSS24 Or eStencil = Stencils.HHMMSS12 Then
                                        MyBase.AppendText((sSeparatorChar))
                                    End If
                                    structSegment.Index += 1
                                    e.Handled = True
                                End If
                            End If

                        Else
                            ' A first minute or second digit above 5 cannot begin a valid pair, so
                            ' it is written as "0d", followed by a separator when another segment
                            ' remains: "12:" then '7' gives "12:07" on HHMM and "12:07:" on
                            ' HHMMSS.
                            If structCaretInSegment.Index = 1 And CType(e.KeyChar.ToString, Integer) > 5 And structSegment.Index < 3 Then

                                If structCaretInSegment.Index = 1 Then
                                    MyBase.AppendText("0")
                                End If
                                MyBase.AppendText(e.KeyChar.ToString)

                                If structSegment.Index < 2 And (eStencil = Stencils.HHMMSS24 Or eStencil = Stencils.HHMMSS12) Or structSegment.Index < 1 And (eStencil = Stencils.HHMM24 Or eStencil = Stencils.HHMM12) Then
                                    MyBase.AppendText((sSeparatorChar))
                                End If
                                structSegment.Index += 1
                                e.Handled = True
                            ElseIf structSegment.Index = 2 And (eStencil = Stencils.HHMM24 Or eStencil = Stencils.HHMM12) Then
                                e.Handled = True
                            Else
                                ' The segment already holds two digits, so the digit is dropped.
                                If structCaretInSegment.Index > 2 Then
                                    e.Handled = True
                                End If
                            End If
                        End If
                    End If
                Else
                    ' The separator key itself. On an empty segment a 0 is written before the
                    ' separator, so ':' on an empty box gives "0:"; otherwise the separator is
                    ' left to the TextBox. Both IIf branches yield the whole text.
                    Dim structText As TextSnapshot = setTextProp(IIf(dashPlace = -1, Me.Text.Substring(dashPlace + 1), Me.Text))
                    If structCaretInSegment.Index = 1 Then
                        Me.Text = structText.Text.Insert(dashPlace + 1, ("0"))
                        MyBase.AppendText((sSeparatorChar))
                        structSegment.Index += 1
                        e.Handled = True

                    End If
                End If
                ' Final guard: nothing may be typed at or beyond the stencil's full length.
                If MyBase.SelectionStart >= txtTextLength Then
                    e.Handled = True
                End If

            Else
                ' Backspace is left to the TextBox, and only the bookkeeping moves back. When the
                ' text ends in a separator (txtLength - dashPlace = 1, as with "12:"), the segment
                ' count drops by one and the caret is taken as sitting after the second digit of
                ' the previous segment.
                e.Handled = False
                If txtLength - dashPlace = 1 Then
                    structSegment.Index -= 1
                    If dashPlace > -1 Then
                        structCaretInSegment.Index = 2
                    Else
                        structCaretInSegment.Index -= 1
                    End If
                Else
                    If dashPlace > -1 Then
                        structCaretInSegment.Index = txtLength - dashPlace - 1
                    Else
                        structCaretInSegment.Index = txtLength - 1
                    End If
                End If
            End If
        ElseIf Not Char.IsDigit(e.KeyChar) And (eStencil = Stencils.HHMM12 Or eStencil = Stencils.HHMMSS12) Then
            Dim dtP As DateTimeBox = CType(MyBase.Parent, DateTimeBox)
            dtP.AMPM.Text = IIf(dtP.AMPM.Text = "AM", "PM", "AM")
            e.Handled = True
        Else
            ' Every other key is dropped with the numbers-only message, whose default text names
            ' the current separator.
            e.Handled = True
            ToolTip_Message(IIf(ErrMessageNumericOnly = "", "Please enter numbers and '" + sSeparatorChar + "' only", ErrMessageNumericOnly))
        End If
    End Sub
    ''' <summary>
    ''' Key filter for YYYY/MM/DD. The year takes four digits before its separator is added, and a
    ''' shorter year closed with the separator key is expanded to four digits. For month and day, a
    ''' first digit that cannot begin a two-digit value is padded with 0, and a separator follows a
    ''' completed segment. Traced from "2024", typing '3' appends "/03/" to give "2024/03/".
    ''' </summary>
    Private Sub YYYYMMDD_NumberOnly(ByVal e As KeyPressEventArgs)
        Dim intCursor, intSeparatorPos As Integer
        Dim txtLength As Integer = MyBase.Text.Length
        ' This is the last separator in the whole text, not only before the caret; the two are the
        ' same when typing at the end.
        Dim dashPlace As Integer = MyBase.Text.LastIndexOf(sSeparatorChar)

        structCaretInSegment.Index = MyBase.SelectionStart - Mid(MyBase.Text, 1, MyBase.SelectionStart).LastIndexOf(sSeparatorChar)

        structSegment.Index = 0
        structSegment.Background = MyBase.BackColor
        structSegment.Foreground = MyBase.ForeColor
        structSegment.Visible = True
        structSegment.Length = txtLength
        structSegment.DelimiterIndex = dashPlace
        structSegment.Active = True

        Dim sBeforeCaret As String = Mid(MyBase.Text, 1, MyBase.SelectionStart)
        intCursor = 1
        intSeparatorPos = 0
        Do
            intSeparatorPos = InStr(Mid(sBeforeCaret, intCursor), sSeparatorChar)
            If intSeparatorPos > 0 Then
                structSegment.Index += 1
                intCursor += intSeparatorPos
            Else
                Exit Do
            End If
        Loop

        If MyBase.SelectedText = MyBase.Text Then
            dashPlace = -1
            structCaretInSegment.Index = 0
            structSegment.Index = 0
            MyBase.Text = ""
            txtLength = 0
        End If

        If Char.IsDigit(e.KeyChar) Or CType(e.KeyChar, String) = sSeparatorChar Or e.KeyChar = ControlChars.Back Then
            If Not e.KeyChar = ControlChars.Back Then
                If txtLength >= txtTextLength And Not MyBase.SelectedText = MyBase.Text Then
                    e.Handled = True
                Else
                    If MyBase.SelectionStart = txtLength Then
                        If Not CType(e.KeyChar, String) = sSeparatorChar Then

                            ' Covers four year digits (caret index 5 in segment 0) or two month
                            ' digits (index 3 in segment 1) with no separator yet; the separator
                            ' is appended before the key is handled.
                            If structCaretInSegment.Index = 5 And structSegment.Index < 1 Or structCaretInSegment.Index = 3 And structSegment.Index = 1 Then
                                If CType(e.KeyChar, String) = sSeparatorChar Then
                                Else
                                    structSegment.Index += 1
                                    MyBase.AppendText(sSeparatorChar)
                                End If
                            End If
                            ToolTip_TextBox.SetToolTip(Me, "")
                            ' Takes the second digit of the month or day, or a first digit above 1
                            ' there. A first digit that follows an auto-added year separator
                            ' (caret index still 5) or stands alone in its segment (index 1) is
                            ' written as "0d".
                            If (structCaretInSegment.Index = 2 Or CType(e.KeyChar.ToString, Integer) > 1) And (structSegment.Index = 1 Or structSegment.Index = 2) Then
                                Dim txtDangle As String = IIf(dashPlace = -1, e.KeyChar.ToString, (Text.Substring(dashPlace + 1)) + e.KeyChar.ToString)
                                If (structCaretInSegment.Index = 1 Or structCaretInSegment.Index = 5) And structSegment.Index < 2 Then
                                    MyBase.AppendText("0")
                                    MyBase.AppendText(e.KeyChar.ToString)
                                ElseIf structCaretInSegment.Index < 3 Then
                                    MyBase.AppendText(e.KeyChar.ToString)
                                End If
                                ' Month segment. A pair above 12 is split into month "0d" and the
                                ' start of the day, and when its second digit is above 3 the day
                                ' becomes "0d" too: "2024/1" then '5' gives "2024/01/05", while
                                ' '3' gives "2024/01/3". Any other month just gets the separator.
                                If dashPlace < 0 Or dashPlace = 4 Then
                                    If CType(txtDangle, Integer) > 12 Then
                                        Dim structPadded As TextSnapshot = setTextProp(Me.Text.Insert(5, "0"))
                                        If CType(txtDangle.Substring(1, 1), Integer) > 3 Then
                                            Me.Text = structPadded.Text.Insert(7, (sSeparatorChar) + "0")
                                            structSegment.Index += 1
                                            MyBase.AppendText("")
                                        Else
                                            Me.Text = structPadded.Text.Insert(7, (sSeparatorChar))
                                            structSegment.Index += 1
                                            MyBase.AppendText("")
                                        End If

                                    Else
                                        MyBase.AppendText((sSeparatorChar))
                                        structSegment.Index += 1
                                    End If
                                    e.Handled = True
                                ElseIf structSegment.Index = 2 Then
                                    If CType(Mid(txtDangle, 1, 1), Integer) > 3 Then
                                        Dim structPadded As TextSnapshot = setTextProp(Me.Text.Insert(8, "0"))
                                        Me.Text = structPadded.Text.Insert(8, "")
                                        structSegment.Index += 1
                                    End If
                                    ' Replace strips a separator caught in the two characters,
                                    ' which happens when the month was typed as one digit, as in
                                    ' "2024/3/1".
                                    If Not ValidMonthDay(CType(Replace(MyBase.Text.Substring(5, 2), (sSeparatorChar), ""), Integer), CType(txtDangle, Integer)) Then
                                        ToolTip_Message(IIf(ErrMessageRightDay = "", "Make sure this month has that day", ErrMessageRightDay))
                                    ElseIf structCaretInSegment.Index = 2 Then
                                        structSegment.Index += 1
                                    End If
                                    e.Handled = True
                                Else
                                    MyBase.AppendText((sSeparatorChar))
                                    structSegment.Index += 1
                                    e.Handled = True
                                End If
                            Else
                                If structCaretInSegment.Index = 1 And CType(e.KeyChar.ToString, Integer) > 1 And (structSegment.Index = 1 Or structSegment.Index = 2) Then
                                    If structCaretInSegment.Index = 1 Then
                                        MyBase.AppendText("0")
                                    End If
                                    MyBase.AppendText(e.KeyChar.ToString)
                                    If structSegment.Index < 2 Then
                                        MyBase.AppendText((sSeparatorChar))
                                        structSegment.Index += 1
                                    End If
                                    e.Handled = True
                                ElseIf structCaretInSegment.Index > 2 And (structSegment.Index = 3) Then
                                    e.Handled = True
                                ElseIf structCaretInSegment.Index = 1 And (structSegment.Index = 3) Then
                                    If CType(e.KeyChar.ToString, Integer) > 3 Then
                                        MyBase.AppendText("0")
                                        MyBase.AppendText(e.KeyChar.ToString)
                                        e.Handled = True
                                    End If
                                End If
                            End If
                        ElseIf structSegment.Index = 0 And structCaretInSegment.Index > 1 And structCaretInSegment.Index < 5 Then
                            Dim structText As TextSnapshot = setTextProp(IIf(dashPlace = -1, Me.Text.Substring(dashPlace + 1), Me.Text))
                            If structCaretInSegment.Index = 2 Then
                                Me.Text = structText.Text.Insert(dashPlace + 1, "200")
                            ElseIf structCaretInSegment.Index = 3 Then
                                Me.Text = structText.Text.Insert(dashPlace + 1, IIf(CType(structText.Text, Integer) > 29, "19", "20"))
                            ElseIf structCaretInSegment.Index = 4 Then
                                Me.Text = structText.Text.Insert(dashPlace + 1, IIf(CType(structText.Text, Integer) > 300, "1", "2"))
                            End If
                            MyBase.AppendText((sSeparatorChar))
                            structSegment.Index += 1
                            e.Handled = True
                        End If
                    End If
                    If MyBase.SelectionStart >= txtTextLength Then
                        e.Handled = True
                    End If
                End If
            End If
        Else
            e.Handled = True
            ToolTip_Message(IIf(ErrMessageNumericOnly = "", "Please enter numbers and '" + sSeparatorChar + "' only", ErrMessageNumericOnly))
        End If

    End Sub
    ''' <summary>
    ''' Key filter shared by the four day/month stencils, with two- or four-digit years. Its segment
    ''' and caret bookkeeping matches HHMMSS_NumberOnly. Which of the first two segments holds the
    ''' month decides the padding rules, and the year segment is limited only in length. Traced on
    ''' MMDDYYYY from empty, '4' gives "04/" and then '5' gives "04/05/". On DDMMYYYY, '5' gives
    ''' "05/" and then '3' gives "05/03/".
    ''' </summary>
    Private Sub DDMMYY_NumberOnly(ByVal e As KeyPressEventArgs)
        Dim intCursor, intSeparatorPos As Integer
        Dim txtLength As Integer = MyBase.Text.Length
        Dim dashPlace As Integer = MyBase.Text.LastIndexOf(sSeparatorChar)
        Dim sBeforeCaret As String
        structCaretInSegment.Index = MyBase.SelectionStart - Mid(MyBase.Text, 1, MyBase.SelectionStart).LastIndexOf(sSeparatorChar)

        structSegment.Index = 0
        structSegment.Background = MyBase.BackColor
        structSegment.Foreground = MyBase.ForeColor
        structSegment.Visible = True
        structSegment.Length = txtLength
        structSegment.DelimiterIndex = dashPlace
        structSegment.Active = True

        sBeforeCaret = Mid(MyBase.Text, 1, MyBase.SelectionStart)
        intCursor = 1
        intSeparatorPos = 0
        Do
            intSeparatorPos = InStr(Mid(sBeforeCaret, intCursor), sSeparatorChar)
            If intSeparatorPos > 0 Then
                structSegment.Index += 1
                intCursor += intSeparatorPos
            Else
                Exit Do
            End If
        Loop

        If MyBase.SelectedText = MyBase.Text Then
            dashPlace = -1
            structCaretInSegment.Index = 0
            structSegment.Index = 0
            MyBase.Text = ""
            txtLength = 0
        End If

        If Char.IsDigit(e.KeyChar) Or CType(e.KeyChar, String) = sSeparatorChar Or e.KeyChar = ControlChars.Back Then
            If Not e.KeyChar = ControlChars.Back Then
                If txtLength >= txtTextLength And Not MyBase.SelectedText = Text Then
                    e.Handled = True
                Else
                    If MyBase.SelectionStart = txtLength Then
                        If Not CType(e.KeyChar, String) = sSeparatorChar Then
                            If structCaretInSegment.Index = 3 And structSegment.Index < 2 Then
                                If CType(e.KeyChar, String) = sSeparatorChar Then
                                Else
                                    structSegment.Index += 1
                                    MyBase.AppendText(sSeparatorChar)
                                End If
                            End If
                            ToolTip_TextBox.SetToolTip(Me, "")
                            ' And binds tighter than Or, so this branch takes the second digit of
                            ' any segment and, on month-first stencils, a first month digit above
                            ' 1.
                            If structCaretInSegment.Index = 2 Or CType(e.KeyChar.ToString, Integer) > 1 And structSegment.Index = 0 And (eStencil = Stencils.MMDDYY Or eStencil = Stencils.MMDDYYYY) Then
                                Dim txtDangle As String = IIf(dashPlace = -1, e.KeyChar.ToString, Text.Substring(dashPlace + 1) + e.KeyChar.ToString)
                                If structSegment.Index < 2 Then
                                    If structCaretInSegment.Index = 1 Then
                                        MyBase.AppendText("0")
                                    End If
                                    MyBase.AppendText(e.KeyChar.ToString)
                                    If dashPlace < 0 And MyBase.Text.Length < 3 Then
                                        If eStencil = Stencils.MMDDYY Or eStencil = Stencils.MMDDYYYY Then
                                            ' Month-first: a pair above 12 keeps its first digit
                                            ' as month "0d". When the pair is above 13 and its
                                            ' second digit above 3, that digit also becomes day
                                            ' "0d". So "15" gives "01/05/" and "13" gives "01/3".
                                            If CType(Text, Integer) > 12 Or CType(Text.Substring(0, 1), Integer) > 1 Then
                                                Dim structPadded As TextSnapshot = setTextProp(MyBase.Text.Insert(0, "0"))
                                                Dim checkMonthsHigh As Boolean
                                                Try
                                                    checkMonthsHigh = CType(Text.Substring(1, 1), Integer) > 3
                                                Catch ex As Exception
                                                    checkMonthsHigh = False
                                                End Try

                                                If CType(Me.Text, Integer) > 13 And checkMonthsHigh Then
                                                    Me.Text = structPadded.Text.Insert(2, (sSeparatorChar) + "0")
                                                    structSegment.Index += 1
                                                    MyBase.AppendText((sSeparatorChar))
                                                Else
                                                    Me.Text = structPadded.Text.Insert(2, (sSeparatorChar))
                                                    MyBase.AppendText("")
                                                End If
                                                structSegment.Index += 1
                                            Else
                                                MyBase.AppendText((sSeparatorChar))
                                                structSegment.Index += 1
                                            End If
                                        ElseIf eStencil = Stencils.DDMMYY Or eStencil = Stencils.DDMMYYYY Then
                                            ' Day-first: a pair above 31 is split into day "0d"
                                            ' and the first month digit, so "35" gives "03/5".
                                            If CType(Text, Integer) > 31 Or CType(Text.Substring(0, 1), Integer) > 3 Then
                                                Dim structPadded As TextSnapshot = setTextProp(MyBase.Text.Insert(0, "0"))
                                                Me.Text = structPadded.Text.Insert(2, (sSeparatorChar))
                                                MyBase.AppendText("")
                                                structSegment.Index += 1
                                            Else
                                                MyBase.AppendText((sSeparatorChar))
                                                structSegment.Index += 1
                                            End If
                                        End If
                                        e.Handled = True
                                    ElseIf structSegment.Index = 1 Then
                                        If eStencil = Stencils.MMDDYY Or eStencil = Stencils.MMDDYYYY Then
                                            If Not ValidMonthDay(MyBase.Text.Substring(0, dashPlace), CType(txtDangle, Integer)) Then
                                                ToolTip_Message(IIf(ErrMessageRightDay = "", "Make sure this month has that day", ErrMessageRightDay))
                                            Else
                                                MyBase.AppendText((sSeparatorChar))
                                                structSegment.Index += 1
                                            End If
                                        ElseIf eStencil = Stencils.DDMMYY Or eStencil = Stencils.DDMMYYYY Then
                                            If CType(txtDangle, Integer) > 12 Then
                                                Dim structPadded As TextSnapshot = setTextProp(MyBase.Text.Insert(3, "0"))
                                                Me.Text = structPadded.Text.Insert(5, (sSeparatorChar))
                                                MyBase.AppendText("")
                                                structSegment.Index += 1
                                            ElseIf Not ValidMonthDay(CType(txtDangle, Integer), CType(MyBase.Text.Substring(0, dashPlace), Integer)) Then
                                                ToolTip_Message(IIf(ErrMessageRightDay = "", "Make sure this month has that day", ErrMessageRightDay))
                                            Else
                                                MyBase.AppendText((sSeparatorChar))
                                                structSegment.Index += 1
                                            End If
                                        End If
                                        e.Handled = True
                                    End If
                                End If
                            Else
                                If structCaretInSegment.Index = 1 And CType(e.KeyChar.ToString, Integer) > 3 And structSegment.Index < 2 And (eStencil = Stencils.MMDDYY Or eStencil = Stencils.MMDDYYYY) Then
                                    If structCaretInSegment.Index = 1 Then
                                        MyBase.AppendText("0")
                                    End If
                                    MyBase.AppendText(e.KeyChar.ToString)
                                    MyBase.AppendText((sSeparatorChar))
                                    structSegment.Index += 1
                                    e.Handled = True
                                ElseIf structCaretInSegment.Index = 1 And CType(e.KeyChar.ToString, Integer) > 3 And structSegment.Index < 1 And (eStencil = Stencils.DDMMYY Or eStencil = Stencils.DDMMYYYY) Then
                                    If structCaretInSegment.Index = 1 Then
                                        MyBase.AppendText("0")
                                    End If
                                    MyBase.AppendText(e.KeyChar.ToString)
                                    MyBase.AppendText((sSeparatorChar))
                                    structSegment.Index += 1
                                    e.Handled = True
                                ElseIf structCaretInSegment.Index = 1 And CType(e.KeyChar.ToString, Integer) > 1 And structSegment.Index = 1 And (eStencil = Stencils.DDMMYY Or eStencil = Stencils.DDMMYYYY) Then
                                    If structCaretInSegment.Index = 1 Then
                                        MyBase.AppendText("0")
                                    End If
                                    MyBase.AppendText(e.KeyChar.ToString)
                                    MyBase.AppendText((sSeparatorChar))
                                    structSegment.Index += 1
                                    e.Handled = True
                                ElseIf eStencil = Stencils.DDMMYYYY Or eStencil = Stencils.MMDDYYYY Then
                                    Dim yearAdjust As Boolean = structCaretInSegment.Index = 1 And structSegment.Index = 2
                                    If yearAdjust And CType(e.KeyChar.ToString, Integer) > 2 Then
                                        ToolTip_Message(IIf(ErrMessageYearsStart = "", "Years start with 1 or 2", ErrMessageYearsStart))
                                    End If
                                    If structCaretInSegment.Index > 4 Then
                                        e.Handled = True
                                    End If
                                ElseIf eStencil = Stencils.DDMMYY Or eStencil = Stencils.MMDDYY Then
                                    If structCaretInSegment.Index > 2 Then
                                        e.Handled = True
                                    End If
                                End If
                            End If
                        Else
                            ' As in the time handler, the separator key on an empty segment writes
                            ' '0' and then the separator, so '/' on an empty box gives "0/".
                            Dim structText As TextSnapshot = setTextProp(IIf(dashPlace = -1, Me.Text.Substring(dashPlace + 1), Me.Text))
                            If structCaretInSegment.Index = 1 Then
                                Me.Text = structText.Text.Insert(dashPlace + 1, ("0"))
                                MyBase.AppendText((sSeparatorChar))
                                structSegment.Index += 1
                                e.Handled = True
                            End If
                        End If
                    End If
                    If MyBase.SelectionStart >= txtTextLength Then
                        e.Handled = True
                    End If
                End If
            Else
                ' Same Backspace bookkeeping as in HHMMSS_NumberOnly.
                e.Handled = False
                If txtLength - dashPlace = 1 Then
                    structSegment.Index -= 1
                    If dashPlace > -1 Then
                        structCaretInSegment.Index = 2
                    Else
                        structCaretInSegment.Index -= 1
                    End If
                Else
                    If dashPlace > -1 Then
                        structCaretInSegment.Index = txtLength - dashPlace - 1
                    Else
                        structCaretInSegment.Index = txtLength - 1
                    End If
                End If
            End If
        Else
            e.Handled = True
            ToolTip_Message(IIf(ErrMessageNumericOnly = "", "Please enter numbers and '" + sSeparatorChar + "' only", ErrMessageNumericOnly))
        End If
    End Sub
    ''' <summary>
    ''' Checks a day against its month, and for February against a year; the default -1 means the
    ''' current year. Day 0 and months outside 1 to 12 fail.
    ''' </summary>
    Public Function ValidMonthDay(ByVal mon As Integer, ByVal day As Integer, Optional ByVal yr As Integer = -1) As Boolean
        Try
            If day = 0 Then
                ValidMonthDay = False
                Exit Function
            End If
            Select Case mon
                Case 1, 3, 5, 7, 8, 10, 12
                    If day > 31 Then
                        ValidMonthDay = False
                        Exit Function
                    End If
                Case 2
                    If yr < 100 Then
                        If yr = -1 Then
                            yr = Date.Now.Year
                        Else
                            ' Two-digit years pivot at 29: 85 becomes 1985, 24 becomes 2024 and 00
                            ' becomes 2000. The two digits are joined as text and then converted
                            ' back to Integer.
                            yr = IIf(yr > 29, "19", "20") + Format(yr, "00")
                        End If
                    End If
                    ' yr / 4 is a Double, and CInt of it equals it only when 4 divides yr. So
                    ' years divisible by 4 but not by 100, or divisible by 400, get 29 days: 2024
                    ' and 2000 give 29, while 1900 and 2023 give 28.
                    Dim iFebDays As Integer = IIf(CInt(yr / 4) - yr / 4 = 0 And (CInt(yr / 100) - yr / 100 <> 0 Or CInt(yr / 400) - yr / 400 = 0), 29, 28)
                    If day > iFebDays Then
                        ValidMonthDay = False
                        Exit Function
                    End If
                Case 4, 6, 9, 11
                    If day > 30 Then
                        ValidMonthDay = False
                        Exit Function
                    End If
                Case Else
                    ValidMonthDay = False
                    Exit Function
            End Select
            ValidMonthDay = True
        Catch ex As Exception
            ' A failure during the checks counts as valid, so callers receive True rather than an
            ' exception.
            ValidMonthDay = True
        End Try
    End Function
    ''' <summary>
    ''' Shows the message only when ErrMessageVisible is set. Otherwise it clears any message, so
    ''' turning messages off also hides one already set.
    ''' </summary>
    Private Sub ToolTip_Message(ByVal sMessage As String)
        If bMessageVisible Then
            ToolTip_TextBox.SetToolTip(Me, sMessage)
            ' Moves the pointer onto the box, at x 1 and half its height, since a ToolTip set with
            ' SetToolTip appears while the pointer rests over the control.
            System.Windows.Forms.Cursor.Position = PointToScreen(New System.Drawing.Point(1, Height / 2))
        Else
            ToolTip_TextBox.SetToolTip(Me, "")
        End If
    End Sub
End Class
