Partial Public Class frmConvert

    Private Sub XML2Mdb(ByVal bTarget As Boolean)
        ' issue 10
    End Sub

    Private Sub XLS2XML_XLSorMDB(ByVal bTarget As Boolean)
        ' issue 10
    End Sub

End Class
