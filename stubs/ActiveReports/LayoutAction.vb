' Stands in for DataDynamics.ActiveReports.LayoutAction (outside framework): what the engine does with the
' current detail: PrintSection draws it, MoveLayout advances to the next label position, NextRecord reads the next record.
Namespace Global.DataDynamics.ActiveReports

    <Flags>
    Public Enum LayoutAction
        PrintSection = 1
        MoveLayout = 2
        NextRecord = 4
    End Enum

End Namespace
