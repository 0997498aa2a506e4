' Stands in for DataDynamics.ActiveReports.VerticalTextAlignment (outside framework): vertical text alignment.
Namespace Global.DataDynamics.ActiveReports

    Public Enum VerticalTextAlignment
        Top = 0
        Middle = 1
        Bottom = 2
    End Enum

End Namespace
