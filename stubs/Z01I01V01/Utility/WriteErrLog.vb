' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.WriteErrLog.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class WriteErrLog
        Public Shared Sub WriteErrLog(ex As Exception)
        End Sub
        Public Shared Sub WriteErrLog(ex As Exception, flag As Boolean)
        End Sub
    End Class

End Namespace
