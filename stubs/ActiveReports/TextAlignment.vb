' Stands in for DataDynamics.ActiveReports.TextAlignment (outside framework): horizontal text alignment.
Namespace Global.DataDynamics.ActiveReports

    Public Enum TextAlignment
        Left = 0
        Right = 1
        Center = 2
        Justify = 3
    End Enum

End Namespace
