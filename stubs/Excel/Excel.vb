' Stand-in for Microsoft Excel's automation server (ProgId "Excel.Application"), which
' frmConvert.XLS2XML_XLSorMDB creates through CreateObject. This machine has no Excel: the stand-in
' has only the members that code calls, keeps the cells it sets, and SaveAs writes the workbook to the
' chosen file as SpreadsheetML (Excel 2003 XML), plain text that a person (and Excel or LibreOffice)
' can read. A column formatted "@" holds text; other numbers are written as numbers.
Namespace ExcelStandIn

    <System.Runtime.InteropServices.ProgId("Excel.Application")> _
    Public Class Application
        Public DisplayAlerts As Boolean = True
        Public ReadOnly Workbooks As New Workbooks

        ''' <summary>
        ''' Does nothing in this stub, while Excel's Quit ends the application.
        ''' </summary>
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Public Function Add() As Workbook
            Return New Workbook
        End Function
    End Class

    Public Class Workbook
        Private sheets As New List(Of Worksheet)(New Worksheet() {New Worksheet})

        ''' <summary>
        ''' Only a 1-based number is taken here; Excel's Worksheets also accepts a sheet name.
        ''' </summary>
        Public Function Worksheets(ByVal Index As Integer) As Worksheet
            Return sheets(Index - 1)
        End Function

        Public Sub SaveAs(ByVal Filename As String)
            Dim w As New XmlTextWriter(Filename, System.Text.Encoding.UTF8)
            w.Formatting = Formatting.Indented
            w.WriteStartDocument()
            w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
            w.WriteStartElement("Workbook", "urn:schemas-microsoft-com:office:spreadsheet")
            w.WriteAttributeString("xmlns", "ss", Nothing, "urn:schemas-microsoft-com:office:spreadsheet")
            For Each sh As Worksheet In sheets
                w.WriteStartElement("Worksheet")
                w.WriteAttributeString("ss", "Name", Nothing, sh.Name)
                w.WriteStartElement("Table")
                For r As Integer = 1 To sh.MaxRow
                    w.WriteStartElement("Row")
                    For c As Integer = 1 To sh.MaxCol
                        Dim v As Object = Nothing
                        sh.Cells.TryGetValue(c & "," & r, v)
                        w.WriteStartElement("Cell")
                        w.WriteAttributeString("ss", "Index", Nothing, c.ToString)
                        If v IsNot Nothing AndAlso Not IsDBNull(v) Then
                            w.WriteStartElement("Data")
                            w.WriteAttributeString("ss", "Type", Nothing, IIf(IsNumeric(v) AndAlso Not TypeOf v Is String AndAlso sh.Formats.ContainsKey(c) = False, "Number", "String"))
                            w.WriteString(IIf(TypeOf v Is Date, Format(v, "yyyy-MM-dd HH:mm:ss"), Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)))
                            w.WriteEndElement()
                        End If
                        w.WriteEndElement()
                    Next
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
                w.WriteEndElement()
            Next
            w.WriteEndElement()
            w.Close()
        End Sub

        ''' <summary>
        ''' Does nothing in this stub, while Excel's Close closes the workbook.
        ''' </summary>
        Public Sub Close()
        End Sub
    End Class

    Public Class Worksheet
        Public Name As String = "Sheet1"
        Friend Cells As New Dictionary(Of String, Object)
        Friend Formats As New Dictionary(Of Integer, String)
        Friend MaxRow, MaxCol As Integer

        ' Address "B3" is one cell, "B:B" a whole column.
        Public Function Range(ByVal Address As String) As Range
            Return New Range(Me, Address)
        End Function
    End Class

    Public Class Range
        Private sheet As Worksheet
        Private col, row As Integer

        Friend Sub New(ByVal sh As Worksheet, ByVal Address As String)
            Dim i As Integer
            sheet = sh
            ' Only the first cell of an address is kept, so a value set on a multi-cell range
            ' fills one cell here, unlike Excel, which fills every cell of the range.
            Address = UCase(Address.Split(":"c)(0))
            Do While i < Address.Length AndAlso Char.IsLetter(Address(i))
                col = col * 26 + Asc(Address(i)) - 64
                i += 1
            Loop
            row = Val(Address.Substring(i))
        End Sub

        Public WriteOnly Property Value() As Object
            Set(ByVal v As Object)
                sheet.Cells(col & "," & row) = v
                sheet.MaxRow = Math.Max(sheet.MaxRow, row)
                sheet.MaxCol = Math.Max(sheet.MaxCol, col)
            End Set
        End Property

        Public WriteOnly Property NumberFormat() As String
            Set(ByVal v As String)
                sheet.Formats(col) = v
            End Set
        End Property
    End Class

End Namespace
