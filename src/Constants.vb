' Holds the fixed string codes that the label-printing client compares against and stores:
' delivery time slots, size classes, cold-storage types, notification and handling flags, dispatch
' types, discount flags, edit modes and setting keys. Every value is a string literal, so a match
' needs the exact text, leading zeros included. Within each group the codes are plain literals
' with no checked range, and codes in different groups often share the same text, such as "0" and
' "1". Callers read the constants through the class name, because the private constructor stops
' anyone creating an instance.
Imports jp.pelrora.LabelPrintClient.Z01I01V01

''' <summary>
''' 定数クラス
''' </summary>
'''
''' <remarks>
''' <para>履歴：2012/01/30　新規作成</para>
''' </remarks>
Friend Class Constants

    '------------------------------------------------------------
    ' 配達時間帯
    '------------------------------------------------------------

    ''' <remarks>配達時間帯　指定なし</remarks>
    Friend Const DELIVERY_TIME_NONE = "00"

    ''' <remarks>配達時間帯　午前中</remarks>
    Friend Const DELIVERY_TIME_AM = "51"
    ''' <remarks>配達時間帯　12時～14時</remarks>
    Friend Const DELIVERY_TIME_12_14 = "52"
    ''' <remarks>配達時間帯　14時～16時</remarks>
    Friend Const DELIVERY_TIME_14_16 = "53"
    ''' <remarks>配達時間帯　16時～18時</remarks>
    Friend Const DELIVERY_TIME_16_18 = "54"
    ''' <remarks>配達時間帯　18時～20時</remarks>
    Friend Const DELIVERY_TIME_18_20 = "55"
    ''' <remarks>配達時間帯　20時～21時</remarks>
    Friend Const DELIVERY_TIME_20_21 = "56"
    ''' <remarks>配達時間帯　19時～21時</remarks>
    Friend Const DELIVERY_TIME_19_21 = "57"
    ''' <remarks>配達時間帯　8時～12時</remarks>
    Friend Const DELIVERY_TIME_08_12 = "70"
    ''' <remarks>配達時間帯　12時～17時</remarks>
    Friend Const DELIVERY_TIME_12_17 = "71"
    ''' <remarks>配達時間帯　17時～21時</remarks>
    Friend Const DELIVERY_TIME_17_21 = "72"

    '------------------------------------------------------------
    ' サイズ区分
    '------------------------------------------------------------
    Friend Const SIZE_KBN_60 = "060"
    ''' <summary>
    ''' Size classes are three-character, zero-padded strings, so 60 is "060" while 100 and up need
    ''' no padding; an unpadded "80" does not match SIZE_KBN_80.
    ''' </summary>
    Friend Const SIZE_KBN_80 = "080"
    Friend Const SIZE_KBN_100 = "100"
    Friend Const SIZE_KBN_120 = "120"
    Friend Const SIZE_KBN_140 = "140"
    Friend Const SIZE_KBN_160 = "160"
    Friend Const SIZE_KBN_170 = "170"

    '------------------------------------------------------------
    ' 保冷種別
    '------------------------------------------------------------
    Friend Const HOREI_SBT_NONE = "0"
    ''' <summary>
    ''' Cold-storage types are one-character codes "0", "1" and "2", and "0" is the none value.
    ''' </summary>
    Friend Const HOREI_SBT_REIZOU = "1"
    Friend Const HOREI_SBT_REITOU = "2"

    '------------------------------------------------------------
    ' お届け通知区分
    '------------------------------------------------------------
    Friend Const TODOKEHAGAKI_KBN_UNNECESSITY = "0"
    ''' <summary>
    ''' The postcard and mail notification flags use the same "0"/"1" text, so a bare value does not
    ''' show which flag it came from.
    ''' </summary>
    Friend Const TODOKEHAGAKI_KBN_NECESSITY = "1"
    Friend Const TODOKEMAIL_KBN_UNNECESSITY = "0"
    Friend Const TODOKEMAIL_KBN_NECESSITY = "1"

    '------------------------------------------------------------
    ' 取扱区分
    '------------------------------------------------------------
    Friend Const WAREMONO_KBN_NASHI = "0"
    ''' <summary>
    ''' Each handling flag uses "0" for none and "1" for present, so the flags can only be told
    ''' apart by the field that holds them.
    ''' </summary>
    Friend Const WAREMONO_KBN_ARI = "1"
    Friend Const NAMAMONO_KBN_NASHI = "0"
    Friend Const NAMAMONO_KBN_ARI = "1"
    Friend Const BINRUI_KBN_NASHI = "0"
    Friend Const BINRUI_KBN_ARI = "1"
    Friend Const SHITADUMI_NG_KBN_NASHI = "0"
    Friend Const SHITADUMI_NG_KBN_ARI = "1"
    Friend Const SAKASAMA_NG_KBN_NASHI = "0"
    Friend Const SAKASAMA_NG_KBN_ARI = "1"

    '------------------------------------------------------------
    ' 差出区分
    '------------------------------------------------------------
    Friend Const SASHIDASHI_KBN_SHUKA = "0"
    ''' <summary>
    ''' Dispatch type is a two-way code, "0" or "1".
    ''' </summary>
    Friend Const SASHIDASHI_KBN_MOCHIKOMI = "1"

    '------------------------------------------------------------
    ' 割引区分
    '------------------------------------------------------------
    Friend Const YUPACK_DOUITSU_WARI_KBN_NASHI = "0"
    ''' <summary>
    ''' Both discount flags use "0" for none and "1" for present, in the same way as the handling
    ''' flags.
    ''' </summary>
    Friend Const YUPACK_DOUITSU_WARI_KBN_ARI = "1"
    Friend Const YUPACK_FUKUSUWARI_KBN_NASHI = "0"
    Friend Const YUPACK_FUKUSUWARI_KBN_ARI = "1"

    Friend Const BREAK_KBN = "1"

    '------------------------------------------------------------
    ' 編集区分
    '------------------------------------------------------------
    Friend Const EDIT_KBN_DEFAULT = "0"
    ''' <summary>
    ''' Edit modes run "0", "1", "2" and "0" is the default.
    ''' </summary>
    Friend Const EDIT_KBN_SIMPLE = "1"
    Friend Const EDIT_KBN_DETAIL = "2"

    '------------------------------------------------------------
    ' 設定キー
    '------------------------------------------------------------
    Public Const SIGSTG_KEY_HOREI = "25"
    ''' <summary>
    ''' Setting keys step by one from "25" through "30", and they are declared Public while the
    ''' other constants here are Friend.
    ''' </summary>
    Public Const SIGSTG_KEY_WAREMONO = "26"
    Public Const SIGSTG_KEY_NAMAMONO = "27"
    Public Const SIGSTG_KEY_BINRUI = "28"
    Public Const SIGSTG_KEY_SAKASAMA_NG = "29"
    Public Const SIGSTG_KEY_SHITADUMI_NG = "30"

    ''' <summary>
    ''' The private empty constructor stops instantiation, so the class serves only as a holder for
    ''' shared constants.
    ''' </summary>
    Private Sub New()
    End Sub

End Class
