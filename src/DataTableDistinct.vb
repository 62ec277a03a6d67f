Public Class DataTableDistinct
    Public Function SelectDistinct(ByVal SourceTable As DataTable, ByVal FieldName As String) As DataTable
        Dim dt As New DataTable 'The table that will be return the Distinct values in.

        'Add the FieldName column into the New table.
        Try
            dt.Columns.Add(FieldName, SourceTable.Columns(FieldName).DataType)

            Dim LastValue As Object = Nothing
            ' Sorting by the field puts equal values next to each other, so comparing each row
            ' only with the last kept value drops duplicates.
            For Each dr As DataRow In SourceTable.Select("", FieldName)
                ' LastValue is Nothing only before the first row, so the first row is always kept.
                If LastValue Is Nothing OrElse Not (ColumnEqual(LastValue, dr(FieldName))) Then
                    LastValue = dr(FieldName)
                    dt.Rows.Add(New Object() {LastValue})
                End If
            Next
        Catch ex As Exception
            ' Any failure, such as an unknown field name, returns an empty table with no columns
            ' instead of throwing.
            dt = New DataTable
        End Try
        Return dt
    End Function

    Private Function ColumnEqual(ByVal A As Object, ByVal B As Object) As Boolean
        ' Compares two values to see if they are equal. Also compares DBNULL.Value.
        If A Is DBNull.Value And B Is DBNull.Value Then 'both are DBNull.Value
            Return True
        End If
        If A Is DBNull.Value Or B Is DBNull.Value Then 'only one is DBNull.Value
            Return False
        End If
        Return (A = B) 'value type standard comparison
    End Function

End Class
