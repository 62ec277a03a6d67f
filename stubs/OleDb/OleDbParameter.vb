' Stand-in for System.Data.OleDb.OleDbParameter and OleDbParameterCollection (Mono's
' System.Data.OleDb is not implemented). As in OLE DB, the parameters are bound by position to the
' ? marks of the command text; their names are labels only.
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbParameter
        Inherits DbParameter

        Private mName As String = ""
        Private mValue As Object
        Private mDbType As DbType = DbType.String
        Private mDirection As ParameterDirection = ParameterDirection.Input
        Private mSourceColumn As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            mName = name
            Me.Value = value
        End Sub

        Public Overrides Property DbType() As DbType
            Get
                Return mDbType
            End Get
            Set(ByVal value As DbType)
                mDbType = value
            End Set
        End Property

        Public Overrides Property Direction() As ParameterDirection
            Get
                Return mDirection
            End Get
            Set(ByVal value As ParameterDirection)
                mDirection = value
            End Set
        End Property

        Public Overrides Property IsNullable() As Boolean

        Public Overrides Property ParameterName() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = If(value, "")
            End Set
        End Property

        Public Overrides Property Size() As Integer

        Public Overrides Property SourceColumn() As String
            Get
                Return mSourceColumn
            End Get
            Set(ByVal value As String)
                mSourceColumn = If(value, "")
            End Set
        End Property

        Public Overrides Property SourceColumnNullMapping() As Boolean

        Public Overrides Property SourceVersion() As DataRowVersion = DataRowVersion.Current

        Public Overrides Property Value() As Object
            Get
                Return mValue
            End Get
            Set(ByVal value As Object)
                ' DbType stays as it was when a value is set, while .NET infers it from the
                ' value's type unless it was set explicitly.
                mValue = value
            End Set
        End Property

        Public Overrides Sub ResetDbType()
            mDbType = DbType.String
        End Sub

        Public Overrides Function ToString() As String
            Return mName
        End Function

    End Class

    Public NotInheritable Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private mItems As New List(Of OleDbParameter)

        Friend Sub New()
        End Sub

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Public Overloads Function Add(ByVal value As OleDbParameter) As OleDbParameter
            ' Nothing, or a parameter already held by a collection, is accepted here, while .NET
            ' throws ArgumentNullException or ArgumentException for these.
            mItems.Add(value)
            Return value
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            mItems.Add(CType(value, OleDbParameter))
            Return mItems.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each v As Object In values
                Add(v)
            Next
        End Sub

        Default Public Shadows Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return mItems(index)
            End Get
            Set(ByVal value As OleDbParameter)
                mItems(index) = value
            End Set
        End Property

        Default Public Shadows Property Item(ByVal parameterName As String) As OleDbParameter
            Get
                ' An unknown name throws ArgumentOutOfRangeException from the list here, while
                ' .NET throws IndexOutOfRangeException.
                Return mItems(IndexOf(parameterName))
            End Get
            Set(ByVal value As OleDbParameter)
                mItems(IndexOf(parameterName)) = value
            End Set
        End Property

        Public Overrides ReadOnly Property Count() As Integer
            Get
                Return mItems.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot() As Object
            Get
                Return mItems
            End Get
        End Property

        Public Overrides Sub Clear()
            mItems.Clear()
        End Sub

        Public Overloads Overrides Function Contains(ByVal value As Object) As Boolean
            Return mItems.Contains(TryCast(value, OleDbParameter))
        End Function

        Public Overloads Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(mItems, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return mItems.GetEnumerator()
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return mItems(index)
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            Return mItems(IndexOf(parameterName))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal value As Object) As Integer
            Return mItems.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return mItems.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            mItems.Insert(index, CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            ' Removing a parameter that is not in the collection does nothing here, while .NET
            ' throws ArgumentException.
            mItems.Remove(CType(value, OleDbParameter))
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal index As Integer)
            mItems.RemoveAt(index)
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal parameterName As String)
            mItems.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            mItems(index) = CType(value, OleDbParameter)
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            mItems(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub

    End Class

End Namespace
