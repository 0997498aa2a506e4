' Maps a paper number to a report class, creates it by reflection, and falls back to a plain
' CustomReportBase when that fails. The String overload forwards to the ParamArray overload. That
' overload looks up the trimmed number in the shared table, then tries a type name built from the
' number. It then picks a public constructor whose parameter types match the runtime types of the
' arguments. If no class, constructor or CustomReportBase-derived instance comes out of this, the
' first argument becomes the layout path of the common report.
Option Explicit On

''' <summary>
''' レイアウト(Report)生成クラスです.
''' </summary>
''' <remarks>通常、普通サイズのラベルシートは共通(同一ロジック)なため、生成クラスを共通化.
''' それ以外のクラス(小、沖、往復ハガキ)で共通じゃない場合のみ追加で作成してください.</remarks>
Public Class ReportFactory

    ''' <summary>
    ''' 用紙番号とレイアウト(Report)クラスの対応
    ''' </summary>
    Private Shared ReadOnly reportTypes As New Dictionary(Of String, Type) From {
        {"1100570", GetType(NoDaibikiReport)},
        {"1100783001", GetType(SecurityMarkReport1)},
        {"1100783002", GetType(SecurityMarkReport2)},
        {"1100783003", GetType(SecurityMarkReport3)}
    }

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks>外部からインスタンスを作成できないように.</remarks>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' レイアウト(Report)生成メソッド.
    ''' </summary>
    ''' <param name="comPrintNo">さくらコントロールより使用用紙番号</param>
    ''' <param name="rpxPath"></param>
    ''' <returns></returns>
    ''' <remarks>通常、普通サイズのラベルシートは共通(同一ロジック)なため、
    ''' 用紙番号の指定があっても普通ラベルシートのCustomReportBaseインスタンスを返却します.
    ''' それ以外の場合は、指定された用紙番号のCustomReportBaseインスタンスを返却します.</remarks>
    Public Shared Function createReport(ByVal comPrintNo As String, ByVal rpxPath As String) As CustomReportBase
        ' The path is wrapped in an Object array so the call binds to the ParamArray overload;
        ' passing the String alone would pick this same overload again and recurse without end.
        Return createReport(comPrintNo, New Object() {rpxPath})
    End Function

    ''' <summary>
    ''' レイアウト(Report)生成メソッド.
    ''' </summary>
    ''' <param name="comPrintNo">さくらコントロールより使用用紙番号</param>
    ''' <param name="params">引数</param>
    ''' <returns></returns>
    ''' <remarks>通常、普通サイズのラベルシートは共通(同一ロジック)なため、
    ''' 用紙番号の指定があっても普通ラベルシートのCustomReportBaseインスタンスを返却します.
    ''' それ以外の場合は、指定された用紙番号のCustomReportBaseインスタンスを返却します.
    ''' (例外:クラス名が存在しない、引数の型及び順番が正しくない場合はCustomReportBase自体をインスタンス化して返却します)</remarks>
    Public Shared Function createReport(ByVal comPrintNo As String, ByVal ParamArray params() As Object) As CustomReportBase

        Dim inst As CustomReportBase = Nothing      'インスタンス化先
        Dim typ As Type = Nothing                   '生成するクラスタイプ
        ' Trimming lets padded input match, so " 1100783002 " finds SecurityMarkReport2; numbers
        ' absent from the table go on to the name-based lookup.
        If Not reportTypes.TryGetValue(comPrintNo.Trim(), typ) Then
            ' Type.GetType with a name that has no assembly qualifier returns Nothing when no such
            ' type exists in the calling assembly or mscorlib, which leads to the fallback below.
            typ = Type.GetType(String.Format("jp.pelrora.LabelPrintClient.DpcPlanTransaction.Prt420107P01P01V02_{0}", comPrintNo.Trim()))
        End If
        Dim paramTypes As New List(Of Type)         '渡された引数の型情報リスト
        For Each param As Object In params
            paramTypes.Add(param.GetType())
        Next

        If typ IsNot Nothing Then
            ' The constructor must match the exact list of runtime argument types, so a single
            ' String argument finds a New(String) constructor; when none matches, Nothing comes
            ' back and inst stays empty.
            Dim ctor As Reflection.ConstructorInfo = typ.GetConstructor(paramTypes.ToArray())  '該当クラスのコンストラクター
            If ctor IsNot Nothing Then
                Dim obj As Object = ctor.Invoke(params)     'コンストラクタから生成したインスタンス
                ' A type that exists but does not derive from CustomReportBase is dropped here and
                ' also ends in the fallback.
                If obj IsNot Nothing AndAlso TypeOf obj Is CustomReportBase Then
                    inst = CType(obj, CustomReportBase)     'インスタンスをレイアウト(Report)としてキャストして代入
                End If
            End If
        End If

        '該当する用紙番号のレイアウト(Report)が存在しない場合、
        '共通のレイアウト(Report)を生成します
        If inst Is Nothing Then
            Dim rpxPath As String = String.Empty   'レイアウトファイルパス
            ' With no arguments, or a Nothing first argument, the common report is built with an
            ' empty path.
            If params.Length > 0 AndAlso params(0) IsNot Nothing Then
                rpxPath = params(0).ToString()      'レイアウトファイルパスを第一引数より取得
            End If
            inst = New CustomReportBase(rpxPath)
        End If
        Return inst
    End Function

End Class
