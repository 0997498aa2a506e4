' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.ValueSet (outside framework): a plain pair or triple of values.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class ValueSet(Of T1, T2)
        Public Property Item1 As T1
        Public Property Item2 As T2
        Public Sub New(item1 As T1, item2 As T2)
            Me.Item1 = item1
            Me.Item2 = item2
        End Sub
    End Class

    Public Class ValueSet(Of T1, T2, T3)
        Public Property Item1 As T1
        Public Property Item2 As T2
        Public Property Item3 As T3
    End Class

End Namespace
