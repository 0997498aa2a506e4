' Holds the printer name, tray and top/left margins used for printing. CreateInstance starts from
' a default instance, then overwrites it from the first row of the printer-setting lookup for a
' report number and branch number. When the lookup yields no rows, the machine's default printer,
' tray 0, an empty tray name and zero margins are kept.
Imports System.Drawing.Printing

''' <summary>
''' 印刷用プリンタ設定情報を内包するクラス
''' </summary>
Public Class ReportPrinterSetting
    ''' <summary>初期化処理</summary>
    Public Sub New()
        ' The new PrintDocument's PrinterSettings start on the system default printer, so that
        ' name becomes the fallback.
        Using doc As New PrintDocument()
            _PrinterName = doc.PrinterSettings.PrinterName
            _TrayCode = 0
            _TrayName = String.Empty
            _MarginTop = 0
            _MarginLeft = 0
        End Using
    End Sub

#Region " プロパティ "

    ''' <summary>プリンタ名</summary>
    Public Property PrinterName() As String
        Get
            Return _PrinterName
        End Get
        Set(ByVal value As String)
            _PrinterName = value
        End Set
    End Property

    ''' <summary>トレイコード</summary>
    Public Property TrayCode() As Integer
        Get
            Return _TrayCode
        End Get
        Set(ByVal value As Integer)
            _TrayCode = value
        End Set
    End Property

    ''' <summary>トレイ名</summary>
    Public Property TrayName() As String
        Get
            Return _TrayName
        End Get
        Set(ByVal value As String)
            _TrayName = value
        End Set
    End Property

    ''' <summary>マージン上[mm]</summary>
    Public Property MarginTop() As Decimal
        Get
            Return _MarginTop
        End Get
        Set(ByVal value As Decimal)
            _MarginTop = value
        End Set
    End Property

    ''' <summary>マージン左[mm]</summary>
    Public Property MarginLeft() As Decimal
        Get
            Return _MarginLeft
        End Get
        Set(ByVal value As Decimal)
            _MarginLeft = value
        End Set
    End Property

#End Region ' プロパティ

#Region " メンバ変数 "

    Private _PrinterName As String
    Private _TrayCode As Integer
    Private _TrayName As String
    Private _MarginTop As Decimal
    Private _MarginLeft As Decimal

#End Region ' メンバ変数

#Region " インスタンス生成メソッド "

    ''' <summary>
    ''' インスタンスを生成する
    ''' </summary>
    Public Shared Function CreateInstance(ByVal comPrintNo As String, ByVal comPrintEdaNo As String) As ReportPrinterSetting

        Dim obj As New ReportPrinterSetting()
        Dim printerName As String = obj._PrinterName
        ' The tray code is carried as a String here and converted back to Integer when stored, so
        ' a non-numeric or blank tray_cd makes that assignment throw.
        Dim trayCode As String = obj._TrayCode
        Dim trayName As String = String.Empty
        ' Nothing for a Decimal is 0, so both margins default to zero when no row is found.
        Dim marginTop As Decimal = Nothing
        Dim marginLeft As Decimal = Nothing

        Dim dt As DataTable = EntT070MstPrintrStg.SelectPrinterSettingData(comPrintNo, comPrintEdaNo)

        ' Only the first row is read; any further rows are ignored.
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then

            'プリンタ名
            printerName = dt.Rows(0)("printer_nm").ToString()
            'トレイコード
            trayCode = dt.Rows(0)("tray_cd").ToString()
            'トレイ名
            trayName = dt.Rows(0)("tray_nm").ToString()

            Dim resultTop As Decimal
            If (ItemLabelPrintProcessor.TryParse(dt.Rows(0)("yohaku_top").ToString(), resultTop)) Then
                ' The stored value is divided by 10, so a yohaku_top of 55 becomes a MarginTop of
                ' 5.5.
                marginTop = resultTop / 10
            Else
                ' Unparsable margin text falls back to 0 instead of failing.
                marginTop = 0
            End If

            Dim resultLeft As Decimal
            If (ItemLabelPrintProcessor.TryParse(dt.Rows(0)("yohaku_left").ToString(), resultLeft)) Then
                marginLeft = resultLeft / 10
            Else
                marginLeft = 0
            End If
        End If

        ' Assigning the backing fields directly means the default printer name survives whenever
        ' no row was found.
        obj._PrinterName = printerName
        obj._TrayCode = trayCode
        obj._TrayName = trayName
        obj._MarginTop = marginTop
        obj._MarginLeft = marginLeft

        Return obj
    End Function

#End Region ' インスタンス生成メソッド

End Class
