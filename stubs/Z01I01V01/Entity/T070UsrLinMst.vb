' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070UsrLinMst.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070UsrLinMst
        Public Shared Function FindByPrimaryKey() As DataRow
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetUserLinMstData() As DataTable
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
