''' <summary>
''' Takes a snapshot of a Windows Forms DataGrid as plain objects that can be printed: a
''' two-dimensional array of Cell objects (text, font and alignment) plus one Header per column and
''' a set of colours. The Grid constructor first gets the grid's CurrencyManager and DataView. It
''' then makes sure a matching table style exists, using FormatGrid if needed, before GridColor
''' reads that style's colours and the cells are filled. Cells have no position until SetBounds is
''' called, which writes through Layout so that Bounds, X, Y, Width and Height stay consistent.
''' </summary>
Public Class Cell

	Private mBounds As System.Drawing.RectangleF
	Private mHeight As Single
	Private mWidth As Single
	Private mX As Single
	Private mY As Single
	Private mTextFont As System.Drawing.Font
	Private mAlignment As HorizontalAlignment
	Private mText As String
	Private mColumnIndex As Integer
	Private mRowIndex As Integer

	Public Sub New(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer, ByVal Text As String, _
		ByVal TextFont As System.Drawing.Font, ByVal Alignment As HorizontalAlignment)
		mRowIndex = RowIndex
		mColumnIndex = ColumnIndex
		mText = Text
		mTextFont = TextFont
		mAlignment = Alignment
	End Sub

	''' <summary>
	''' Places the cell on the page (DataGridPrint lays the grid out before printing).
	''' </summary>
	Public Sub SetBounds(ByVal X As Single, ByVal Y As Single, ByVal Width As Single, ByVal Height As Single)
		' Goes through Layout rather than setting mBounds alone so X, Y, Width and Height always
		' match Bounds; SetBounds(10, 20, 80, 15) gives X 10, Width 80 and Bounds.Right 90.
		Layout = New System.Drawing.RectangleF(X, Y, Width, Height)
	End Sub

	Public Property Text() As String
		Get
			Text = mText
		End Get
		Set(ByVal Value As String)
			mText = Value
		End Set
	End Property

	Public Property TextFont() As System.Drawing.Font
		Get
			TextFont = mTextFont
		End Get
		Set(ByVal Value As System.Drawing.Font)
			mTextFont = Value
		End Set
	End Property

	Public ReadOnly Property Bounds() As System.Drawing.RectangleF
		Get
			Bounds = mBounds
		End Get
	End Property

	''' <summary>
	''' This is the only writer of the position fields, so until SetBounds runs, Bounds is an empty
	''' rectangle and X, Y, Width and Height are zero.
	''' </summary>
	Protected WriteOnly Property Layout() As System.Drawing.RectangleF
		Set(ByVal Value As System.Drawing.RectangleF)
			mBounds = Value
			mWidth = Value.Width
			mHeight = Value.Height
			mX = Value.X
			mY = Value.Y
		End Set
	End Property

	Public ReadOnly Property Width() As Single
		Get
			Width = mWidth
		End Get
	End Property

	Public ReadOnly Property Height() As Single
		Get
			Height = mHeight
		End Get
	End Property

	Public ReadOnly Property X() As Single
		Get
			X = mX
		End Get
	End Property

	Public ReadOnly Property Y() As Single
		Get
			Y = mY
		End Get
	End Property

	Public Overridable ReadOnly Property ColumnIndex() As Integer
		Get
			ColumnIndex = mColumnIndex
		End Get
	End Property

	Public ReadOnly Property RowIndex() As Integer
		Get
			RowIndex = mRowIndex
		End Get
	End Property

	Public Property Alignment() As HorizontalAlignment
		Get
			Alignment = mAlignment
		End Get
		Set(ByVal Value As HorizontalAlignment)
			mAlignment = Value
		End Set
	End Property
End Class

''' <summary>
''' Cells(r, c) holds row r of the view and column c of the table style, and Headers(c) holds that
''' column's header; the public colour fields are filled once by GridColor during construction.
''' </summary>
Public Class Grid

	Public HeaderBackColor As System.Drawing.Color
	Public HeaderForeColor As System.Drawing.Color
	Public LineColor As System.Drawing.Color
	Public ForeColor As System.Drawing.Color
	Public BackColor As System.Drawing.Color
	Public CaptionBackColor As System.Drawing.Color
	Public CaptionForeColor As System.Drawing.Color
	Public AlternatingBackColor As System.Drawing.Color

	Public CaptionFont As System.Drawing.Font
	Public CaptionText As String

	Private mFont As System.Drawing.Font
	Private mHeaderFont As System.Drawing.Font
	Private mRows As Integer
	Private mColumns As Integer

	Public Cells(,) As Cell
	Public Headers() As Header

	''' <summary>
	''' When True, GridColor uses a fixed light palette instead of the source grid's colours.
	''' </summary>
	Public BlackWhite As Boolean

	''' <summary>
	''' Copies the grid's rows (through its CurrencyManager, so a sort or filter of the view is kept),
	''' the columns of its table style (FormatGrid makes one from the table when the grid has none),
	''' caption, fonts and colours.
	''' </summary>
	Public Sub New(ByVal grid As System.Windows.Forms.DataGrid, ByVal bBlackWhite As Boolean)
		Dim bc As BindingContext = grid.BindingContext
		Dim cm As CurrencyManager
		Dim view As System.Data.DataView
		Dim tStyle As DataGridTableStyle
		Dim r As Integer, c As Integer
		Dim value As Object

		BlackWhite = bBlackWhite
		' Without a binding context a new one is used, so the lookup below still returns a manager
		' for DataSource and DataMember.
		If bc Is Nothing Then bc = New BindingContext
		cm = CType(bc(grid.DataSource, grid.DataMember), CurrencyManager)
		' The cast requires the manager's list to be a DataView; any other list type raises
		' InvalidCastException.
		view = CType(cm.List, System.Data.DataView)
		' Styles are matched by table name; when none matches, FormatGrid replaces every style
		' with one built from the table, so the lookup on the next line finds it.
		If Not grid.TableStyles.Contains(view.Table.TableName) Then FormatGrid(grid, view.Table)
		tStyle = grid.TableStyles(view.Table.TableName)
		' Runs after the style check because the colour branch of GridColor reads TableStyles(0).
		GridColor(grid)

		CaptionText = grid.CaptionText
		CaptionFont = grid.CaptionFont
		mFont = grid.Font
		mHeaderFont = grid.HeaderFont

		' Row count follows the view, so its filter applies; only columns that have a column style
		' are copied.
		mRows = view.Count
		mColumns = tStyle.GridColumnStyles.Count
		' With zero rows ReDim gives an upper bound of -1, so the row loop is skipped and the
		' two-index Item returns Nothing for every index.
		ReDim Headers(mColumns - 1)
		ReDim Cells(mRows - 1, mColumns - 1)
		For c = 0 To mColumns - 1
			With tStyle.GridColumnStyles(c)
				Headers(c) = New Header(c, .HeaderText, mHeaderFont, .Alignment)
				For r = 0 To mRows - 1
					' Reads the DataRowView field by the style's MappingName; DBNull becomes the
					' style's NullText, and any other value goes through Convert.ToString.
					value = view(r)(.MappingName)
					Cells(r, c) = New Cell(r, c, IIf(IsDBNull(value), .NullText, Convert.ToString(value)), mFont, .Alignment)
				Next r
			End With
		Next c
	End Sub

	Public Default ReadOnly Property Item(ByVal Column As Integer) As Header
		Get
			Item = Headers(Column)
		End Get
	End Property

	Public Property Font() As System.Drawing.Font
		Get
			Font = mFont
		End Get
		Set(ByVal Value As System.Drawing.Font)
			mFont = Value
		End Set
	End Property

	Public Property HeaderFont() As System.Drawing.Font
		Get
			HeaderFont = mHeaderFont
		End Get
		Set(ByVal Value As System.Drawing.Font)
			mHeaderFont = Value
		End Set
	End Property

	Public ReadOnly Property Rows() As Integer
		Get
			Rows = mRows
		End Get
	End Property

	Public ReadOnly Property Columns() As Integer
		Get
			Columns = mColumns
		End Get
	End Property

	Public Default Property Item(ByVal RowNumber As Integer, _
		ByVal ColumnNumber As Integer) As Cell
		Get
			' Out-of-range indexes yield Nothing instead of throwing; with 3 rows UBound(Cells, 1)
			' is 2, so row 3 returns Nothing.
			If RowNumber >= 0 AndAlso ColumnNumber >= 0 _
			AndAlso RowNumber <= UBound(Cells, 1) _
			AndAlso ColumnNumber <= UBound(Cells, 2) Then
				Item = Cells(RowNumber, ColumnNumber)
			Else
				Item = Nothing
			End If
		End Get
		Set(ByVal Value As Cell)
			' Writes outside the array are ignored without an error.
			If RowNumber >= 0 AndAlso ColumnNumber >= 0 _
			AndAlso RowNumber <= UBound(Cells, 1) _
			AndAlso ColumnNumber <= UBound(Cells, 2) Then
				Cells(RowNumber, ColumnNumber) = Value
			End If
		End Set
	End Property

	Public Default WriteOnly Property Item(ByVal cell As Cell) As Cell
		Set(ByVal Value As Cell)
			' The slot comes from the argument cell's RowIndex and ColumnIndex, not from Value's;
			' there is no range check, so a Header argument (row -1) raises
			' IndexOutOfRangeException.
			Cells(cell.RowIndex, cell.ColumnIndex) = Value
		End Set
	End Property

	''' <summary>
	''' Builds one text column style per data-table column and replaces the grid's existing table
	''' styles with it. An exception goes on to the caller; if it happens after the styles are
	''' cleared, the grid is left without the new style.
	''' </summary>
	Private Sub FormatGrid(ByVal grid As System.Windows.Forms.DataGrid, ByVal tbl As System.Data.DataTable)
		Dim myGraph As Graphics
		Dim tStyle As New DataGridTableStyle
		myGraph = grid.CreateGraphics()
		Try
			Dim columnstyle As DataGridTextBoxColumn
			Dim i As Integer
			Dim dataCol As System.Data.DataColumn
			' Clearing first leaves the new style as the grid's only one, so it becomes
			' TableStyles(0) for GridColor.
			grid.TableStyles.Clear()
			tStyle.MappingName = tbl.TableName

			For i = 0 To tbl.Columns.Count - 1
				dataCol = tbl.Columns.Item(i)
				columnstyle = New DataGridTextBoxColumn
				columnstyle.HeaderText = dataCol.ColumnName
				columnstyle.MappingName = dataCol.ColumnName
				' Width copies the current on-screen cell at row 0, column i; height is the header
				' text height plus 10, so a measured 13.6 gives CInt 14, which makes 24.
				columnstyle.TextBox.Width = grid.GetCellBounds(0, i).Width
				columnstyle.TextBox.Height = CInt((myGraph.MeasureString(columnstyle.HeaderText, grid.HeaderFont)).Height) + 10

				tStyle.GridColumnStyles.Add(columnstyle)

			Next i
			grid.TableStyles.Add(tStyle)
		Catch ex As Exception
			Throw
		Finally
			' Disposes the Graphics from CreateGraphics whether the loop succeeds or rethrows.
			myGraph.Dispose()
		End Try
	End Sub

	Private Sub GridColor(ByVal grid As System.Windows.Forms.DataGrid)
		If BlackWhite Then
			HeaderBackColor = System.Drawing.Color.FloralWhite
			HeaderForeColor = System.Drawing.Color.Black
			LineColor = System.Drawing.Color.Gray
			ForeColor = System.Drawing.Color.Black
			BackColor = System.Drawing.Color.White
			CaptionBackColor = System.Drawing.Color.GhostWhite
			CaptionForeColor = System.Drawing.Color.Black
			' Alternating rows become LightGray only when the source grid's alternating colour
			' differs from its back colour; otherwise every row stays White.
			If grid.TableStyles(0).AlternatingBackColor.Equals(grid.TableStyles(0).BackColor) Then
				AlternatingBackColor = System.Drawing.Color.White
			Else
				AlternatingBackColor = System.Drawing.Color.LightGray
			End If
		Else
			HeaderBackColor = grid.TableStyles(0).HeaderBackColor
			HeaderForeColor = grid.TableStyles(0).HeaderForeColor
			LineColor = grid.TableStyles(0).GridLineColor
			ForeColor = grid.TableStyles(0).ForeColor
			BackColor = grid.TableStyles(0).BackColor
			CaptionBackColor = grid.CaptionBackColor
			CaptionForeColor = grid.CaptionForeColor
			AlternatingBackColor = grid.TableStyles(0).AlternatingBackColor
		End If

	End Sub

End Class

''' <summary>
''' A header is a Cell whose row index is -1, which keeps it apart from data rows 0 and up.
''' </summary>
Public Class Header
	Inherits Cell

	Private mColumnNumber As Integer

	Public Sub New(ByVal ColumnNumber As Integer, ByVal Text As String, _
		ByVal TextFont As System.Drawing.Font, ByVal Alignment As HorizontalAlignment)
		MyBase.New(-1, ColumnNumber, Text, TextFont, Alignment)
		' Holds the same value as the base ColumnIndex, exposed under a separate name.
		mColumnNumber = ColumnNumber
	End Sub

	Public Overridable ReadOnly Property ColumnNumber() As Integer
		Get
			ColumnNumber = mColumnNumber
		End Get
	End Property
End Class
