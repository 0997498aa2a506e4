' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.StoreNameUtility.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class StoreNameUtility
        Public Shared Function SelectDefaultUketsuketenName(comMemberId As String, comPcId As String, loginUserId As String, lngUserId As String, ByRef uketsuketenName As String, ByRef uketsuketenCode As String, ByRef syukasakiCode As String) As Boolean
            Throw New NotImplementedException()
        End Function
        Public Shared Function SelectHaitatsutenName(zipCode As String) As String
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
