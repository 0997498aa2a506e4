' Subclass of CodeMaster that adds only a Friend parameterless constructor.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports Byd.Connection


Friend Class EntT070CodMst
    Inherits Z01I01V01.Entity.CodeMaster

    Friend Sub New()
    End Sub

End Class
