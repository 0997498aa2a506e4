' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070SysControl.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070SysControl
        Public Shared Function FindByPrimaryKey() As DataRow
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
