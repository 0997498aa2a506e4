' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.WriteTraceLog (outside framework): appends a trace line to the log file (SysInfo.LogFile).
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class WriteTraceLog
        Public Shared Sub WriteTraceLog(title As String, message As String)
            WriteErrLog.WriteLine("TRACE", title & " " & message)
        End Sub
    End Class

End Namespace
