' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.CodeMaster.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class CodeMaster
        Public Shared Function FindByPrimaryKey(syscode1 As String, codeNo As String) As DataRow
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetCodeList(syscode1 As String, arg2 As String, arg3 As String) As DataTable
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetCodeListAll(syscode1 As String) As DataTable
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
