' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.WriteErrLog (outside framework): appends an exception to the log file (SysInfo.LogFile).
Imports System.IO
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class WriteErrLog
        Private Shared ReadOnly m_Lock As New Object

        Public Shared Sub WriteErrLog(ex As Exception)
            WriteLine("ERROR", ex.ToString())
        End Sub
        ''' <summary>Same as the one-argument form (the callers always pass False).</summary>
        Public Shared Sub WriteErrLog(ex As Exception, flag As Boolean)
            WriteErrLog(ex)
        End Sub

        ''' <summary>Appends "time [kind] text" to the log file, creating its folder.</summary>
        Friend Shared Sub WriteLine(kind As String, text As String)
            Dim path As String = SystemContext.GetPath(SystemContext.SysInfo.LogFile)
            SyncLock m_Lock
                Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
                File.AppendAllText(path, String.Format("{0:yyyy/MM/dd HH:mm:ss} [{1}] {2}{3}", Now, kind, text, Environment.NewLine))
            End SyncLock
        End Sub
    End Class

End Namespace
