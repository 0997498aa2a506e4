''' <summary>
''' Declares no members; everything comes from Z01I01V01.Entity.SettingMaster.
''' </summary>
Public Class EntT070SigStgMst
    Inherits Z01I01V01.Entity.SettingMaster

End Class
