' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Connection.ConnectionUtility (outside framework):
' gives a database connection of its own, which the caller disposes.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Connection

    Public Class ConnectionUtility
        Public Shared Function GetDataAccessAlone() As Global.Byd.Connection.DataAccess
            Return Global.Byd.Connection.DataAccess.Open()
        End Function
    End Class

End Namespace
