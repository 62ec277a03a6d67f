' Stand-in for ADOX's Catalog (ProgId "ADOX.Catalog"), the Access catalog that frmConvert.XML2Mdb
' creates through CreateObject to make a new database file. This machine has no Access: Create opens
' the Jet connection string through the OLE DB replacement of stubs/OleDb, whose Jet provider makes
' the file, and keeps that connection in ActiveConnection as ADOX does.
Namespace ADOXStandIn

    <System.Runtime.InteropServices.ProgId("ADOX.Catalog")> _
    Public Class Catalog
        Public ActiveConnection As Object

        Public Function Create(ByVal ConnectString As String) As Object
            Dim con As New System.Data.OleDb.OleDbConnection(ConnectString)
            con.Open()
            ActiveConnection = con
            Return con
        End Function
    End Class

End Namespace
