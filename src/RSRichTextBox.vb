Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Public Class RSRichTextBox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Structure PrintRect
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    Private Structure TextRange
        Dim FirstChar As Integer
        Dim LastChar As Integer
    End Structure

    Private Structure FormatRange
        Dim Hdc As IntPtr
        Dim HdcTarget As IntPtr
        Dim RenderRect As PrintRect
        Dim PageRect As PrintRect
        Dim Range As TextRange
    End Structure


    ''' <summary>
    ''' Margin and page bounds come in hundredths of an inch, while EM_FORMATRANGE wants twips, 1440
    ''' per inch, so one inch is 100 * 14.4 = 1440.
    ''' </summary>
    Const TwipsPerHundredthInch As Double = 14.4
    Private Const WM_USER As Integer = &H400
    Private Const EM_FORMATRANGE As Integer = WM_USER + 57

    Private Declare Function SendMessage Lib "USER32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr

    ''' <summary>
    ''' Renders characters charFrom to charTo onto the printer page and returns the index just past
    ''' the last character that fit, so the caller can start the next page there.
    ''' </summary>
    Public Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As PrintPageEventArgs) As Integer

        'Calculate the area to render and print
        Dim rectToPrint As PrintRect
        rectToPrint.Top = e.MarginBounds.Top * TwipsPerHundredthInch
        rectToPrint.Bottom = e.MarginBounds.Bottom * TwipsPerHundredthInch
        rectToPrint.Left = e.MarginBounds.Left * TwipsPerHundredthInch
        rectToPrint.Right = e.MarginBounds.Right * TwipsPerHundredthInch

        'Calculate the size of the page
        Dim rectPage As PrintRect
        rectPage.Top = e.PageBounds.Top * TwipsPerHundredthInch
        rectPage.Bottom = e.PageBounds.Bottom * TwipsPerHundredthInch
        rectPage.Left = e.PageBounds.Left * TwipsPerHundredthInch
        rectPage.Right = e.PageBounds.Right * TwipsPerHundredthInch

        ' The device context must be released before e.Graphics is used again.
        Dim printerDc As IntPtr = e.Graphics.GetHdc

        Dim fmtRange As FormatRange
        fmtRange.Range.FirstChar = charFrom 'Indicate character from to character to 
        fmtRange.Range.LastChar = charTo
        fmtRange.HdcTarget = printerDc        'Use the same DC for measuring and rendering
        fmtRange.Hdc = printerDc              'Point at printer hDC
        fmtRange.RenderRect = rectToPrint     'Indicate the area on page to print
        fmtRange.PageRect = rectPage          'Indicate size of page

        Dim res As IntPtr = IntPtr.Zero

        ' A nonzero wParam makes the control render, while zero would only measure.
        Dim wpar As IntPtr = New IntPtr(1)
        Dim lpar As IntPtr = IntPtr.Zero
        lpar = IntPtr.Zero

        ' The structure is copied to unmanaged memory because the message takes a pointer. It is
        ' freed right after SendMessage, which returns only once the control has finished with it.
        lpar = Marshal.AllocCoTaskMem(Marshal.SizeOf(fmtRange))
        Marshal.StructureToPtr(fmtRange, lpar, False)

        res = SendMessage(Handle, EM_FORMATRANGE, wpar, lpar)

        Marshal.FreeCoTaskMem(lpar)

        e.Graphics.ReleaseHdc(printerDc)

        Return res.ToInt32

    End Function

    Public Sub FindHighlight(ByVal SearchText As String, ByVal HighlightColor As System.Drawing.Color, ByVal MatchCase As Boolean, ByVal WholeWords As Boolean)
        Me.SuspendLayout()
        Dim searchLocation As Integer
        Dim FindOptions As RichTextBoxFinds
        Dim SearchResults As Integer
        Dim LengtOfTheSearchText As Integer
        ' Set start position to 0 in the text box
        searchLocation = 0
        ' Check to ensure SearchText was provided
        If SearchText = "" Then
            ' Leave method
        Else
            ' The first matching case wins, so the combined case must stay ahead of the single
            ' flags.
            Select Case True
                ' Check whether both MatchCase AND the
                ' WholeWords are set
                Case MatchCase And WholeWords
                    FindOptions = RichTextBoxFinds.MatchCase Or _
                        RichTextBoxFinds.WholeWord
                    ' Check whether the MatchCase flag is set
                Case MatchCase
                    FindOptions = RichTextBoxFinds.MatchCase
                    ' Check whether the WholeWords flag is set
                Case WholeWords
                    FindOptions = RichTextBoxFinds.WholeWord
                Case Else
                    FindOptions = RichTextBoxFinds.None
            End Select
            LengtOfTheSearchText = SearchText.Length
            Do
                ' Find selects each match, which the next line colours.
                SearchResults = Me.Find(SearchText, searchLocation, FindOptions)
                If SearchResults > -1 Then
                    Me.SelectionBackColor = HighlightColor
                End If
                ' Advance the location by the length of the search text.
                searchLocation = searchLocation + LengtOfTheSearchText
            Loop While SearchResults > -1
        End If
        Me.ResumeLayout()
    End Sub

    Public Sub TextBackColorSet(ByVal BackColorDefault As Color)
        Me.SelectAll()
        Me.SelectionBackColor = BackColorDefault
    End Sub

End Class
