''' <summary>
''' 印刷時のシステムエラー発生を通知する例外クラス
''' </summary>
Public Class PrinterSettingException
    Inherits ApplicationException

#Region " コンストラクタ "

    ''' <summary>引数無しコンストラクタ</summary>
    Public Sub New()
        ' Message falls back to the base default text.
        MyBase.New()
    End Sub

    ''' <summary>単一引数コンストラクタ</summary>
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    ''' <summary>2引数コンストラクタ1</summary>
    Public Sub New(ByVal message As String, ByVal ex As Exception)
        ' Keeps the underlying exception as InnerException so the original cause travels with it.
        MyBase.New(message, ex)
    End Sub

    ''' <summary>2引数コンストラクタ2</summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
                      ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Lets the exception be rebuilt when it is deserialized.
        MyBase.New(info, context)
    End Sub

#End Region ' コンストラクタ

End Class
