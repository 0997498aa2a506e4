' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070ConvrnPslClaCgoPdt (outside framework): the conversion master from mail attributes
' to tracking-number codes (T070ConvrnPslClaCgoPdt).
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070ConvrnPslClaCgoPdt
        ''' <summary>The whole master; the caller filters it in memory.</summary>
        Public Shared Function FindByPrimaryKey() As DataTable
            Return Query("select * from T070ConvrnPslClaCgoPdt")
        End Function
    End Class

End Namespace
