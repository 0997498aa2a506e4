' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.SettingMaster.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class SettingMaster
        Public Shared Function FindByPrimaryKey(syscode As String, codeNo As String) As DataRow
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetCodeList(syscode As String) As DataTable
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
