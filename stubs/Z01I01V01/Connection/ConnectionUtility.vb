' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Connection.ConnectionUtility.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Connection

    Public Class ConnectionUtility
        Public Shared Function GetDataAccessAlone() As Global.Byd.Connection.DataAccess
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
