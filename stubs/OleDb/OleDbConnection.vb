' Stand-in for System.Data.OleDb.OleDbConnection (Mono's System.Data.OleDb is not implemented).
' It hands the connection on to a database these machines have:
' - Provider MSDAORA or OraOLEDB.Oracle: the Oracle stand-in (MariaDB in sql_mode=ORACLE, started
'   by stubs/oracle/start.sh) through MySqlConnector. The Data Source (the instance name) is looked
'   up in the file named by DRANELIX_TNSNAMES (default $DRANELIX_ORACLE_DIR/tnsnames.txt, with
'   DRANELIX_ORACLE_DIR default /tmp/dranelix-oracle), lines NAME=host:port, which start.sh writes.
'   User ID is the Oracle user, his schema the database of the same name (upper case).
' - Provider Microsoft.Jet.OLEDB.4.0 or Microsoft.ACE.OLEDB.12.0: the Access database file named by
'   Data Source, kept as an SQLite file through Mono's Mono.Data.Sqlite (loaded from Mono's GAC; it
'   needs libsqlite3). An empty file is an empty database.
' Any other provider fails as an unregistered OLE DB provider does.
Imports System.Data.Common
Imports System.Reflection
Imports MySqlConnector

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbConnection
        Inherits DbConnection
        Implements ICloneable

        Friend Const KindOracle As Integer = 1
        Friend Const KindJet As Integer = 2

        Private mConnectionString As String = ""
        Private mInner As DbConnection
        Private mKind As Integer
        Private mDataSource As String = ""
        Private mUser As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>The open connection of the database behind this one (MySqlConnection or SqliteConnection).</summary>
        Friend ReadOnly Property Inner() As DbConnection
            Get
                Return mInner
            End Get
        End Property

        ''' <summary>KindOracle or KindJet once open.</summary>
        Friend ReadOnly Property Kind() As Integer
            Get
                Return mKind
            End Get
        End Property

        Public Overrides Property ConnectionString() As String
            Get
                Return mConnectionString
            End Get
            Set(ByVal value As String)
                If State <> ConnectionState.Closed Then Throw New InvalidOperationException("Not allowed to change the 'ConnectionString' property. The connection's current state is open.")
                mConnectionString = If(value, "")
            End Set
        End Property

        Public Overrides ReadOnly Property ConnectionTimeout() As Integer
            Get
                ' Always 15 here, whatever the connection string says, while .NET reads Connect
                ' Timeout from it and gives 15 only by default.
                Return 15
            End Get
        End Property

        Public Overrides ReadOnly Property Database() As String
            Get
                ' Gives the upper-cased Oracle user set by an Oracle open, rather than the current
                ' database that .NET reports.
                Return mUser
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource() As String
            Get
                Return mDataSource
            End Get
        End Property

        Public ReadOnly Property Provider() As String
            Get
                Return Setting(Parse(mConnectionString), "Provider")
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                If mInner Is Nothing Then Throw New InvalidOperationException("Invalid operation. The connection is closed.")
                Return mInner.ServerVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State() As ConnectionState
            Get
                If mInner Is Nothing Then Return ConnectionState.Closed
                Return mInner.State
            End Get
        End Property

        Public Overrides Sub Open()
            If State <> ConnectionState.Closed Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            Dim b As DbConnectionStringBuilder = Parse(mConnectionString)
            Dim prov As String = Setting(b, "Provider")
            mDataSource = Setting(b, "Data Source")
            Select Case UCase(prov)
                Case "MSDAORA", "MSDAORA.1", "ORAOLEDB.ORACLE", "ORAOLEDB.ORACLE.1"
                    OpenOracle(b)
                Case "MICROSOFT.JET.OLEDB.4.0", "MICROSOFT.ACE.OLEDB.12.0", "MICROSOFT.ACE.OLEDB.16.0"
                    OpenJet()
                Case ""
                    Throw New ArgumentException("An OLE DB Provider was not specified in the ConnectionString.  An example would be, 'Provider=SQLOLEDB;'.")
                Case Else
                    Throw New InvalidOperationException("The '" & prov & "' provider is not registered on the local machine.")
            End Select
            OnStateChange(New StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open))
        End Sub

        Private Sub OpenOracle(ByVal b As DbConnectionStringBuilder)
            mUser = UCase(Setting(b, "User ID", "UID", "User"))
            Dim pass As String = Setting(b, "Password", "PWD")
            Dim address As String = LookupInstance(mDataSource)
            If address Is Nothing Then Throw New OleDbException("ORA-12154: TNS:could not resolve the connect identifier specified")
            If pass = "" Then Throw New OleDbException("ORA-01005: null password given; logon denied")
            Dim m As New MySqlConnectionStringBuilder
            Dim colon As Integer = address.LastIndexOf(":"c)
            m.Server = If(colon > 0, address.Substring(0, colon), address)
            m.Port = If(colon > 0, CUInt(address.Substring(colon + 1)), 1521UI)
            m.UserID = mUser
            m.Password = pass
            m.Database = mUser
            m.AllowUserVariables = True
            m.ConvertZeroDateTime = True
            m.SslMode = MySqlSslMode.None
            m.ConnectionTimeout = 15
            Dim c As New MySqlConnection(m.ConnectionString)
            Try
                c.Open()
                Using cmd As New MySqlCommand("SET SESSION sql_mode = 'ORACLE'", c)
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As MySqlException
                c.Dispose()
                Select Case ex.ErrorCode
                    Case MySqlErrorCode.AccessDenied, MySqlErrorCode.DatabaseAccessDenied, MySqlErrorCode.UnknownDatabase
                        Throw New OleDbException("ORA-01017: invalid username/password; logon denied", ex)
                    Case MySqlErrorCode.UnableToConnectToHost
                        Throw New OleDbException("ORA-12541: TNS:no listener", ex)
                    Case Else
                        Throw New OleDbException("ORA-12560: TNS:protocol adapter error" & " (" & ex.Message & ")", ex)
                End Select
            End Try
            mInner = c
            mKind = KindOracle
        End Sub

        Private Sub OpenJet()
            Dim path As String = mDataSource
            If Not File.Exists(path) Then Throw New OleDbException("Could not find file '" & path & "'.")
            Dim t As Type
            Try
                t = Assembly.Load("Mono.Data.Sqlite, Version=4.0.0.0, Culture=neutral, PublicKeyToken=0738eb9f132ed756").GetType("Mono.Data.Sqlite.SqliteConnection", True)
            Catch ex As Exception
                Throw New InvalidOperationException("The 'Microsoft.Jet.OLEDB.4.0' provider is not registered on the local machine.", ex)
            End Try
            Dim c As DbConnection = CType(Activator.CreateInstance(t, "Data Source=" & path & ";Version=3;"), DbConnection)
            Try
                c.Open()
            Catch ex As Exception
                c.Dispose()
                Throw New OleDbException("Unrecognized database format '" & path & "'.", ex)
            End Try
            mInner = c
            mKind = KindJet
        End Sub

        ''' <summary>
        ''' The host:port of an instance name, from the lines NAME=host:port of the instance file, or
        ''' Nothing when the name is not there.
        ''' </summary>
        Friend Shared Function LookupInstance(ByVal name As String) As String
            Dim f As String = Environment.GetEnvironmentVariable("DRANELIX_TNSNAMES")
            If String.IsNullOrEmpty(f) Then
                Dim d As String = Environment.GetEnvironmentVariable("DRANELIX_ORACLE_DIR")
                f = Path.Combine(If(String.IsNullOrEmpty(d), "/tmp/dranelix-oracle", d), "tnsnames.txt")
            End If
            If String.IsNullOrEmpty(name) OrElse Not File.Exists(f) Then Return Nothing
            For Each line As String In File.ReadAllLines(f)
                Dim eq As Integer = line.IndexOf("="c)
                If eq > 0 AndAlso Not line.TrimStart().StartsWith("#") Then
                    If String.Equals(line.Substring(0, eq).Trim(), name.Trim(), StringComparison.OrdinalIgnoreCase) Then
                        Return line.Substring(eq + 1).Trim()
                    End If
                End If
            Next
            Return Nothing
        End Function

        Private Shared Function Parse(ByVal s As String) As DbConnectionStringBuilder
            Dim b As New DbConnectionStringBuilder
            b.ConnectionString = s
            Return b
        End Function

        Private Shared Function Setting(ByVal b As DbConnectionStringBuilder, ByVal ParamArray keys() As String) As String
            Dim v As Object = Nothing
            For Each k As String In keys
                If b.TryGetValue(k, v) Then Return CStr(v).Trim()
            Next
            Return ""
        End Function

        Public Overrides Sub Close()
            If mInner IsNot Nothing Then
                mInner.Dispose()
                mInner = Nothing
                OnStateChange(New StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed))
            End If
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            ' Always throws NotSupportedException here, while .NET switches the open connection to
            ' the named database where the provider allows it.
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            If mInner Is Nothing Then Throw New InvalidOperationException("BeginTransaction requires an open and available Connection. The connection's current state is closed.")
            ' Hands back the transaction of the inner MySqlConnection or SqliteConnection, not an
            ' OleDbTransaction as in .NET.
            Return mInner.BeginTransaction(isolationLevel)
        End Function

        Public Shadows Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return CreateCommand()
        End Function

        Public Function Clone() As Object Implements ICloneable.Clone
            Return New OleDbConnection(mConnectionString)
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
