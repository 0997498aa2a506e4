' Holds the data handed between print steps: the label header and detail rows, sequence and branch
' numbers, master tables, and the company, department and shipping code strings. Values are only
' stored and returned, with no checks or derived logic.
Imports System
Imports System.Data

''' <summary>
''' 印刷処理間でデータをやり取りするためのコンテナクラス
''' </summary>
Public Class PrintWorkContainer

    ''' <summary>
    ''' Most code strings start empty rather than Nothing, so callers can compare or concatenate
    ''' them directly. KamotsuShohinCode is not set here and stays Nothing, and LocalSettingData is
    ''' explicitly Nothing.
    ''' </summary>
    Public Sub New()
        EntCode = String.Empty
        BesCode = String.Empty
        Dep001Code = String.Empty
        Dep002Code = String.Empty
        LocalSettingData = Nothing
        PaymentType = String.Empty
        DaibikiSokinKubun = String.Empty
        HaitatsutenName = String.Empty
        UketsuketenName = String.Empty
        FukuroTsuisekiNo = String.Empty
        LabelPrintShohinCode = String.Empty
        syuka_input_pattern_cd = String.Empty
    End Sub

    ''' <summary>ラベルデータヘッダー情報</summary>
    Public Property Header() As DataRow
        Get
            Return _Header
        End Get
        Set(ByVal value As DataRow)
            _Header = value
        End Set
    End Property
    ''' <summary>
    ''' No row until a caller assigns one; readers must handle Nothing.
    ''' </summary>
    Private _Header As DataRow = Nothing

    ''' <summary>ラベルデータの明細情報</summary>
    Public Property Detail() As DataRow
        Get
            Return _Detail
        End Get
        Set(ByVal value As DataRow)
            _Detail = value
        End Set
    End Property
    Private _Detail As DataRow = Nothing

    ''' <summary>印刷データのシーケンス番号</summary>
    Public Property SequenceNo() As Integer
        Get
            Return _SequenceNo
        End Get
        Set(ByVal value As Integer)
            _SequenceNo = value
        End Set
    End Property
    ''' <summary>
    ''' Nothing assigned to an Integer yields 0, so the sequence starts at 0.
    ''' </summary>
    Private _SequenceNo As Integer = Nothing

    ''' <summary>帳票枝番号(詰め込みの都合上の枝番号)</summary>
    Public Property ComPrintEdaNo() As Integer
        Get
            Return _ComPrintEdaNo
        End Get
        Set(ByVal value As Integer)
            _ComPrintEdaNo = value
        End Set
    End Property
    ''' <summary>
    ''' Likewise starts at 0 until a caller assigns a branch number.
    ''' </summary>
    Private _ComPrintEdaNo As Integer = Nothing

    ''' <summary>帳票種別名称</summary>
    Public Property ReportTypeNm() As String
        Get
            Return _ReportTypeNm
        End Get
        Set(ByVal value As String)
            _ReportTypeNm = value
        End Set
    End Property
    Private _ReportTypeNm As String = String.Empty

    ''' <summary>会社・工場マスタの内容</summary>
    Public Property ClientData() As DataTable
        Get
            Return _ClientData
        End Get
        Set(ByVal value As DataTable)
            _ClientData = value
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing until assigned, as do ReceiverData and LocalSettingData.
    ''' </summary>
    Private _ClientData As DataTable = Nothing

    ''' <summary>事業所マスタ宛先ID</summary>
    Public Property ReceiverData() As DataTable
        Get
            Return _ReceiverData
        End Get
        Set(ByVal value As DataTable)
            _ReceiverData = value
        End Set
    End Property
    Private _ReceiverData As DataTable = Nothing

    Public Property EntCode() As String

    Public Property BesCode() As String

    Public Property Dep001Code() As String

    Public Property Dep002Code() As String

    ''' <summary>
    ''' The only code string the constructor leaves at Nothing.
    ''' </summary>
    Public Property KamotsuShohinCode() As String

    Public Property LabelPrintShohinCode() As String

    Public Property LocalSettingData() As DataTable

    Public Property PaymentType() As String

    Public Property DaibikiSokinKubun() As String

    Public Property HaitatsutenName() As String

    Public Property UketsuketenName() As String

    Public Property FukuroTsuisekiNo() As String

    Public Property syuka_input_pattern_cd() As String

End Class
