' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.l01P01V01.Ent420107l01P01V01.
Namespace Global.jp.pelrora.LabelPrintClient.l01P01V01

    Public Class Ent420107l01P01V01
        Public Shared Sub Print420107I01R07(juryoshoID As String, keyTable As DataTable, sortTable As DataTable, tsuisekiNoTable As DataTable)
        End Sub
        Public Shared Sub Print420107I01R14(haiSiteiHikaeId As String, table As DataTable)
        End Sub
    End Class

End Namespace
