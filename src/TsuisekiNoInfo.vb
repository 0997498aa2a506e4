''' --------------------------------------------------------------------------------------------------
''' <summary>
'''     追跡No.の情報をを表すクラスです。 
''' </summary>
''' --------------------------------------------------------------------------------------------------
Public Class TsuisekiNoInfo

    ''' <summary>
    ''' The constructor gives every property a defined starting value: the strings start empty
    ''' rather than Nothing and both flags start False. Callers can therefore read any property
    ''' before setting it without a null check.
    ''' </summary>
    Sub New()
        Me.TsuisekiNoFormat = String.Empty
        ' The length is stored as text, so its default is the string "0" rather than an empty
        ' string. A caller that needs it as a number must convert it, and an unset length then
        ' reads as zero.
        Me.TsuisekiNoLength = "0"
        Me.StartTsuisekiNo = String.Empty
        Me.EndTsuisekiNo = String.Empty
        ' The post-print start number starts empty, like the start and end numbers, so an empty
        ' value means no number has been assigned yet.
        Me.NewStartTsuisekiNo = String.Empty
        ' Both flags start off: the number is treated as not pre-printed and the check for too few
        ' issuable sheets is skipped until a caller turns it on.
        Me.PrePrinted = False
        Me.IsPaperEndCheck = False
        Me.DigitKind = String.Empty
    End Sub

    ''' <summary>追跡No.書式を表す文字列を取得または設定します。</summary>
    ''' <value>追跡No.書式を表す文字列を設定します。</value>
    ''' <returns>追跡No.書式を表す文字列を返します。</returns>
    Public Property TsuisekiNoFormat As String

    ''' <summary>追跡No.の長さを表す文字列を設定します。</summary>
    ''' <value>追跡No.の長さを表す文字列を設定します。</value>
    ''' <returns>追跡No.の長さを表す文字列を返します。</returns>
    Public Property TsuisekiNoLength As String

    ''' <summary>開始追跡No.を取得または設定します。</summary>
    ''' <value>開始追跡No.を設定します。</value>
    ''' <returns>開始追跡No.を返します。</returns>
    Public Property StartTsuisekiNo As String

    ''' <summary>終了追跡No.を取得または設定します。</summary>
    ''' <value>終了追跡No.を設定します。</value>
    ''' <returns>終了追跡No.を返します。</returns>
    Public Property EndTsuisekiNo As String

    ''' <summary>印刷後開始追跡No.を取得または設定します。</summary>
    ''' <value>印刷後開始追跡No.を設定します。</value>
    ''' <returns>印刷後開始追跡No.を返します。</returns>
    Public Property NewStartTsuisekiNo As String

    ''' <summary>予め印字されているか否かを表す値を取得または設定します。</summary>
    ''' <value>予め印字されているか否かを表す値を設定します。True:予め印字する、False:予め印字しない</value>
    ''' <returns>予め印字されているか否かを表す値を返します。True:予め印字する、False:予め印字しない</returns>
    Public Property PrePrinted As Boolean

    ''' <summary>
    ''' 発行可能枚数不足チェックを行うかを表す値を取得または設定します。<br/>
    ''' </summary>
    ''' <value>発行可能枚数不足チェックを行うかを表す値を設定します。</value>
    ''' <returns>発行可能枚数不足チェックを行うかを表す値を返します。</returns>
    Public Property IsPaperEndCheck As Boolean

    ''' <summary>区分桁数を取得または設定します。</summary>
    ''' <value>区分桁数を設定します。</value>
    ''' <returns>区分桁数を返します。</returns>
    Public Property DigitKind As String

End Class
