' Stand-in for ADOX's Catalog (ProgId "ADOX.Catalog"), the Access catalog that frmConvert.XML2Mdb
' creates through CreateObject to make a new database file. This machine has no Access: Create makes
' the file named by Data Source empty (the OLE DB replacement of stubs/OleDb keeps an Access database
' as an SQLite file, and an empty file is an empty database), opens the connection string through
' that replacement and keeps the connection in ActiveConnection as ADOX does. An existing file fails.
Namespace ADOXStandIn

    <System.Runtime.InteropServices.ProgId("ADOX.Catalog")> _
    Public Class Catalog
        Public ActiveConnection As Object

        Public Function Create(ByVal ConnectString As String) As Object
            Dim con As New System.Data.OleDb.OleDbConnection(ConnectString)
            Dim csb As New System.Data.Common.DbConnectionStringBuilder
            csb.ConnectionString = ConnectString
            If File.Exists(csb("Data Source")) Then Throw New Exception("Database already exists.")
            File.Create(csb("Data Source")).Close()
            con.Open()
            ActiveConnection = con
            Return con
        End Function
    End Class

End Namespace
