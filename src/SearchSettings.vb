''' <summary>
''' The find and replace state that frmFind sets and DBTreeView searches with, kept for the run.
''' </summary>
Public Module SearchSettings
    Public Enum Historysearch
        find
        uzmia
        replace
    End Enum

    Public Lastfind As String = ""
    Public Lastreplace As String = ""
    Public HsFind As String = ""
    Public HsReplace As String = ""
    Public rMatchCapital As Boolean
    Public rSearchUp As Boolean
    Public WinRectTop As Integer
    Public WinRectLeft As Integer
    Public Lastsearch As Historysearch
    Public Historydoneuzmia As Boolean
    Public HideCursorOn As Boolean

    Public searchMulti As Boolean
    Public SearchFound As Boolean
    Public xmlModified As Boolean
    Public vXmlTreeFontName As String = "Microsoft Sans Serif"
    Public vXmlTreeFontSize As Integer = 8
    Public vXmlTreeFontStyle As String = "Regular"
    Public vPreviewTreeFontName As String = "Microsoft Sans Serif"
    Public vPreviewTreeFontSize As Integer = 8
    Public vPreviewTreeFontStyle As String = "Regular"

    ''' <summary>
    ''' Reads a style as Font.Style.ToString writes it, e.g. "Bold, Italic"; anything else is Regular.
    ''' </summary>
    Public Function FontValue(ByVal style As String) As FontStyle
        Try
            Return CType([Enum].Parse(GetType(FontStyle), style), FontStyle)
        Catch ex As Exception
            Return FontStyle.Regular
        End Try
    End Function
End Module
