' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T021ExciseRate (outside framework): the consumption-tax rate table T021ExciseRate.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T021ExciseRate
        ''' <summary>The rate rows in force today (CspTaxRat in percent), the latest first.</summary>
        Public Shared Function GetTaxRate() As DataTable
            Return Query("select * from T021ExciseRate where :today between apl_stt_ymd and apl_end_ymd order by apl_stt_ymd desc",
                         "today", Date.Today.ToString("yyyyMMdd"))
        End Function
    End Class

End Namespace
