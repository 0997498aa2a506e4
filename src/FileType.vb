''' <summary>
''' ファイルタイプ
''' </summary>
Public Enum FileType
    ''' <summary>
    ''' RPX_ファイル
    ''' </summary>
    RPX_FILE = 1
    ''' <summary>
    ''' RPXBAKファイル
    ''' </summary>
    RPXBACK_FILE = 0
End Enum
