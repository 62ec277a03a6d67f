' Stand-in for System.Data.OleDb.OleDbCommand (Mono's System.Data.OleDb is not implemented). It runs
' the command text on the database behind its OleDbConnection, with the parameters bound by position
' to the ? marks. On the Oracle stand-in the text first goes through OracleSql (Oracle's upper-case
' names, the Oracle syntax MariaDB lacks, object types); on a Jet file through JetSql.
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbCommand
        Inherits DbCommand
        Implements ICloneable

        Private mText As String = ""
        Private mConnection As OleDbConnection
        Private mTransaction As DbTransaction
        Private mParameters As New OleDbParameterCollection
        Private mType As CommandType = CommandType.Text
        Private mTimeout As Integer = 30
        Private mUpdatedRowSource As UpdateRowSource = UpdateRowSource.Both

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            CommandText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            mConnection = connection
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection, ByVal transaction As DbTransaction)
            CommandText = cmdText
            mConnection = connection
            mTransaction = transaction
        End Sub

        Public Overrides Property CommandText() As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                mText = If(value, "")
            End Set
        End Property

        Public Overrides Property CommandTimeout() As Integer
            Get
                Return mTimeout
            End Get
            Set(ByVal value As Integer)
                ' Any value is kept here, a negative one too, while .NET throws ArgumentException
                ' for a value below zero.
                mTimeout = value
            End Set
        End Property

        Public Overrides Property CommandType() As CommandType
            Get
                Return mType
            End Get
            Set(ByVal value As CommandType)
                mType = value
            End Set
        End Property

        Public Shadows Property Connection() As OleDbConnection
            Get
                Return mConnection
            End Get
            Set(ByVal value As OleDbConnection)
                mConnection = value
            End Set
        End Property

        Protected Overrides Property DbConnection() As DbConnection
            Get
                Return mConnection
            End Get
            Set(ByVal value As DbConnection)
                mConnection = CType(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return mParameters
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection() As DbParameterCollection
            Get
                Return mParameters
            End Get
        End Property

        Protected Overrides Property DbTransaction() As DbTransaction
            Get
                Return mTransaction
            End Get
            Set(ByVal value As DbTransaction)
                mTransaction = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as False here, while in .NET the default is True.
        ''' </summary>
        Public Overrides Property DesignTimeVisible() As Boolean

        Public Overrides Property UpdatedRowSource() As UpdateRowSource
            Get
                Return mUpdatedRowSource
            End Get
            Set(ByVal value As UpdateRowSource)
                mUpdatedRowSource = value
            End Set
        End Property

        ''' <summary>
        ''' Does nothing here, while .NET's OleDbCommand tries to stop a running command.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        ''' <summary>
        ''' Does nothing and checks nothing here, while .NET's Prepare throws
        ''' InvalidOperationException when the connection is unset or not open.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Public Shadows Function CreateParameter() As OleDbParameter
            Return New OleDbParameter
        End Function

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return CreateParameter()
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Using c As DbCommand = InnerCommand("ExecuteNonQuery")
                If c Is Nothing Then Return 0
                Try
                    Return c.ExecuteNonQuery()
                Catch ex As DbException
                    Throw Translate(ex)
                End Try
            End Using
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using c As DbCommand = InnerCommand("ExecuteScalar")
                If c Is Nothing Then Return Nothing
                Try
                    Return c.ExecuteScalar()
                Catch ex As DbException
                    Throw Translate(ex)
                End Try
            End Using
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        Public Shadows Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Dim c As DbCommand = InnerCommand("ExecuteReader")
            If c Is Nothing Then c = mConnection.Inner.CreateCommand() : c.CommandText = "SELECT 1 FROM DUAL WHERE 1 = 0"
            Try
                Return New OleDbDataReader(c.ExecuteReader(behavior), c)
            Catch ex As DbException
                c.Dispose()
                Throw Translate(ex)
            End Try
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader(behavior)
        End Function

        ''' <summary>
        ''' The command of the database behind the connection, with the text made ready for it and the
        ''' parameters in order, or Nothing when the stand-in has done the statement itself.
        ''' </summary>
        Private Function InnerCommand(ByVal method As String) As DbCommand
            If mConnection Is Nothing Then Throw New InvalidOperationException(method & ": Connection property has not been initialized.")
            If mConnection.State <> ConnectionState.Open Then Throw New InvalidOperationException(method & " requires an open and available Connection. The connection's current state is closed.")
            Dim sql As String = mText
            Select Case mType
                Case CommandType.TableDirect
                    sql = "SELECT * FROM " & mText
                Case CommandType.StoredProcedure
                    sql = "CALL " & mText & "(" & String.Join(",", Enumerable.Repeat("?", mParameters.Count)) & ")"
            End Select
            Dim values(mParameters.Count - 1) As Object
            For k As Integer = 0 To values.Length - 1
                values(k) = If(mParameters(k).Value, DBNull.Value)
            Next
            Try
                If mConnection.Kind = OleDbConnection.KindOracle Then
                    sql = OracleSql.Prepare(mConnection, sql)
                Else
                    sql = JetSql.Prepare(mConnection, sql, values)
                End If
            Catch ex As DbException
                Throw Translate(ex)
            End Try
            If sql Is Nothing Then Return Nothing
            Dim c As DbCommand = mConnection.Inner.CreateCommand()
            c.CommandText = sql
            c.CommandTimeout = mTimeout
            If mTransaction IsNot Nothing Then c.Transaction = mTransaction
            For k As Integer = 0 To values.Length - 1
                Dim q As DbParameter = c.CreateParameter()
                q.Value = values(k)
                ' Output and return values are never written back into mParameters after the
                ' command runs, unlike .NET, where such parameters hold the results once the
                ' command has run.
                q.Direction = mParameters(k).Direction
                c.Parameters.Add(q)
            Next
            Return c
        End Function

        ''' <summary>The error of the database behind, as OLE DB raises it (Oracle's wording on the Oracle stand-in).</summary>
        Private Function Translate(ByVal ex As DbException) As Exception
            If TypeOf ex Is OleDbException Then Return ex
            If mConnection.Kind = OleDbConnection.KindOracle Then Return New OleDbException(OracleSql.ErrorMessage(ex), ex)
            Return New OleDbException(ex.Message, ex)
        End Function

        Public Function Clone() As Object Implements ICloneable.Clone
            Dim c As New OleDbCommand(mText, mConnection, mTransaction)
            c.CommandType = mType
            c.CommandTimeout = mTimeout
            For Each p As OleDbParameter In mParameters
                ' Each copy keeps only name and value, so direction and type fall back to their
                ' defaults, and UpdatedRowSource and DesignTimeVisible are not copied, unlike
                ' .NET, which clones each parameter whole and copies both properties.
                c.Parameters.Add(New OleDbParameter(p.ParameterName, p.Value))
            Next
            Return c
        End Function

    End Class

End Namespace
