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

    ' issue 12: DBTreeView names the same state differently
    Public findStr As String = ""
    Public replStr As String = ""
    Public whole_word As Boolean
    Public searchFromTop As Boolean
    Public ReplaceYet As Boolean
    Public searchMulti As Boolean
    Public SearchFound As Boolean
    Public xmlModified As Boolean
    Public vXmlTreeFontName As String = "Microsoft Sans Serif"
    Public vXmlTreeFontSize As Integer = 8
    Public vXmlTreeFontStyle As String = "Regular"
    Public vPreviewTreeFontName As String = "Microsoft Sans Serif"
    Public vPreviewTreeFontSize As Integer = 8
    Public vPreviewTreeFontStyle As String = "Regular"

    Public Function FontValue(ByVal style As String) As FontStyle
        ' issue 12
    End Function
End Module
