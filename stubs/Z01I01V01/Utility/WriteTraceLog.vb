' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.WriteTraceLog.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class WriteTraceLog
        Public Shared Sub WriteTraceLog(title As String, message As String)
        End Sub
    End Class

End Namespace
