' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.ConstYubinSbt (outside framework): yubin_sbt codes.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01

    Public Class ConstYubinSbt
        ''' <summary>
        ''' "0", the parcel (小包) kind. Its rows always take a tracking number of their own
        ''' (GetTsuisekiNoPaymentType) and are the ones sent as several pieces (yuso_kosu) bundled under
        ''' syuyaku_kanri_no / yuso_kosu_syuyaku_no, which share the first piece's number as
        ''' daihyo_tsuiseki_no. Codes "1"-"5" are letter kinds (receipt-list page breaks), "6" the
        ''' customer-barcode kind, "7"/"8" the delivery-time-slot kinds.
        ''' </summary>
        Public Const KoduTsumiawaseOrHaitatsu As String = "0"
    End Class

End Namespace
