' Stands in for DataDynamics.ActiveReports.LineStyle (outside framework): a Shape's border style.
Namespace Global.DataDynamics.ActiveReports

    Public Enum LineStyle
        Transparent = 0
        Solid = 1
    End Enum

End Namespace
