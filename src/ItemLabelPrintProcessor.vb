' Works out tracking-number keys for parcel rows, hands out tracking numbers from locally stored
' ranges, and asks the center for a new range when a range runs short. It also sends numbers to
' the center for a duplicate check and deletes rejected numbers from the local range table.
' convertKamotsuInfo2TsuisekiNoKey matches a parcel row against the conversion master loaded in
' the instance constructor and returns an identification code and a product code. getTsuisekiNo
' uses that pair to read ranges, appends numbers with check digits, and writes the advanced
' current number back; on shortage it calls executeTsuisekiNoNewReq and calls itself again.
' executeTsuisekiNoOverlapCheck uses convertKamotsuInfo2TsuisekiNoKey again to find the range key
' of each rejected number. The shared InitTsuisekiNoNewFlg decides whether a center request must
' wait first, and every instance constructor resets it to True.
Imports System.Collections.ObjectModel
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Data
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.CenterInterface
Imports System.Globalization
''' <summary>
''' 420107ラベルデータ作成出力サービス
''' </summary>
''' <remarks></remarks>
Partial Public Class ItemLabelPrintProcessor
    ''' <summary>
    ''' 日付解析対象書式配列
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared ReadOnly _DateFormatArray As ReadOnlyCollection(Of String)
    ''' <summary>
    ''' 改ページ項目
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared ReadOnly _BreakCheckColumnArray As ReadOnlyCollection(Of String)
    ''' <summary>
    ''' 基本拡張帳票テーブル
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared _baseTable As DataTable
    ''' <summary>
    ''' 統計用追跡NO
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared _JuryoshoKeyTable As DataTable
    ''' <summary>
    ''' ソート
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared _JuryoshoSortTable As DataTable
    ''' <summary>
    ''' コードテーブル
    ''' </summary>
    ''' <remarks></remarks>
    Private codeSet As DataSet
    ''' <summary>
    ''' データアクセスクラス
    ''' </summary>
    ''' <remarks></remarks>
    Private accessor As DataAccess
    ''' <summary>
    ''' 追跡No新規要求リクエスト用
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared InitTsuisekiNoNewFlg As Boolean = True
    ''' <summary>
    ''' 再印字の場合、Trueが設定されます
    ''' </summary>
    ''' <remarks></remarks>
    Public RePrint As Boolean = False

    ''' <summary>
    ''' 印字ワークテーブル
    ''' </summary>
    ''' <remarks></remarks>
    Private _PrintWorkData As DataTable

    ''' <summary>
    ''' 印字ワークテーブルのシーケンスの最小値
    ''' </summary>
    ''' <remarks></remarks>
    Private _PrintWorkDataSeqMin As Integer
    ''' <summary>
    ''' 印字ワークテーブルのシーケンスの最大値
    ''' </summary>
    ''' <remarks></remarks>
    Private _PrintWorkDataSeqMax As Integer
    Private Const cPrintWorkDataMax As Integer = 1000

    ''' <summary>
    ''' 印字番号マスタテーブル
    ''' </summary>
    ''' <remarks></remarks>
    Private _dtPrintNo As DataTable = Nothing

    ''' <summary>
    ''' 転換手数料郵便種類貨物別マスタテーブル
    ''' </summary>
    ''' <remarks></remarks>
    Private _ConvrnPslClaCgoPdt As DataTable = Nothing

    ''' <summary>
    ''' ドラフトイメージPDF取込用テーブル
    ''' </summary>
    ''' <remarks></remarks>
    Public TrnData As DataTable = Nothing
    ''' <summary>
    ''' Shared by all instances, and the shared constructor sets it to Nothing, so any reader must
    ''' allow for Nothing.
    ''' </summary>
    Private Shared m_CvsGyosya As DataTable

    ''' <summary>
    ''' カスタマバーコード出力フラグ
    ''' </summary>
    Public CustomerBarcodeFlg As Boolean = False

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="accessor"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal accessor As DataAccess)

        Me.accessor = accessor
        ' Starts as an empty DataSet named "CodeSet"; the constructor puts no tables in it.
        Me.codeSet = New DataSet("CodeSet")
        ' Loads code list "68" once per instance. convertKamotsuInfo2TsuisekiNoKey compares its
        ' CONSTANT01 column with the part of print_no before '#'.
        _dtPrintNo = SettingMaster.GetCodeList("68")
        ' Loads the whole conversion master into memory once per instance. Later lookups filter
        ' this copy with DataTable.Select, so changes to the master after construction are not
        ' seen by this instance.
        _ConvrnPslClaCgoPdt = T070ConvrnPslClaCgoPdt.FindByPrimaryKey()

        '2011/06/14 ADD START ---------------------------------
        InitTsuisekiNoNewFlg = True
        '2011/06/14 ADD END -----------------------------------

    End Sub

    ''' <summary>
    ''' Runs once, before the first use of the class, and builds the read-only lookup data shared by
    ''' all instances.
    ''' </summary>
    Shared Sub New()
        m_CvsGyosya = Nothing

        _baseTable = Nothing
        ' Accepted date layouts: compact, slash-separated and hyphen-separated dates, each with
        ' and without zero padding, with and without a time part.
        Dim list As New List(Of String)
        list.Add("yyyyMMdd")
        list.Add("yyyy/M/d")
        list.Add("yyyy-M-d")
        list.Add("yyyy/MM/dd")
        list.Add("yyyy-MM-dd")
        list.Add("yyyyMMddHHmmss")
        list.Add("yyyy/MM/dd HH:mm:ss")
        list.Add("yyyy-MM-dd HH:mm:ss")
        list.Add("yyyy/M/d HH:mm:ss")
        list.Add("yyyy-M-d HH:mm:ss")
        list.Add("yyyy/MM/dd H:m:s")
        list.Add("yyyy-MM-dd H:m:s")
        list.Add("yyyy/M/d H:m:s")
        list.Add("yyyy-M-d H:m:s")
        ' AsReadOnly wraps the list rather than copying it, so this list must not be changed after
        ' this point.
        _DateFormatArray = list.AsReadOnly()

        ' Holds kanri_no and tsuiseki_no pairs. It starts with columns but no rows and is shared
        ' by all instances.
        _JuryoshoKeyTable = New DataTable
        With _JuryoshoKeyTable
            .Columns.Add("kanri_no", GetType(String)) '管理No
            .Columns.Add("tsuiseki_no", GetType(String)) '追跡No
            .AcceptChanges()
        End With

        ' Each row names a column and a direction, and the row order is the sort priority:
        ' kakitome_security_sbt ascending first, then tsuiseki_no ascending.
        _JuryoshoSortTable = New DataTable
        With _JuryoshoSortTable
            .Columns.Add("column", GetType(String))
            .Columns.Add("sort", GetType(String))
            Dim dr As DataRow
            dr = _JuryoshoSortTable.NewRow
            dr("column") = "kakitome_security_sbt"
            dr("sort") = "asc"
            _JuryoshoSortTable.Rows.Add(dr)
            dr = _JuryoshoSortTable.NewRow
            dr("column") = "tsuiseki_no"
            dr("sort") = "asc"
            _JuryoshoSortTable.Rows.Add(dr)
            _JuryoshoSortTable.AcceptChanges()
        End With

        ' A new List is needed here because the previous list is still wrapped by
        ' _DateFormatArray; adding to it would change the date formats.
        list = New List(Of String)
        list.Add("kakitome_security_sbt")
        list.Add("kokyaku_zip")
        list.Add("kokyaku_adr_1")
        list.Add("kokyaku_adr_2")
        list.Add("kokyaku_adr_3")
        list.Add("kokyaku_nm_1")
        list.Add("kokyaku_nm_2")
        list.Add("kokyaku_keisho_kbn")
        ' Eight column names, kept in the order they were added.
        _BreakCheckColumnArray = list.AsReadOnly()

        ' Set to True here and again in every instance constructor, so the first new-number
        ' request after creating a processor skips the wait.
        InitTsuisekiNoNewFlg = True
    End Sub

    'RemovePost通番の再採番/一時中断機能-----------START
    ''' <summary>
    ''' 一時中断時に使用するフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Public m_IfError As Boolean = False
    'RemovePost通番の再採番/一時中断機能-----------END

    '(追跡No)------------------START
    ''' <summary>
    ''' 荷物情報のデータから追跡NoのKey情報を作成する
    ''' </summary>
    ''' <param name="transrow"></param>
    ''' <param name="TsuisekiNoShikibetsuCD"></param>
    ''' <param name="KamotsuShohinCD"></param>
    ''' <returns>処理結果</returns>
    ''' <remarks></remarks>
    Friend Function convertKamotsuInfo2TsuisekiNoKey(ByVal transrow As DataRow, ByRef TsuisekiNoShikibetsuCD As String, ByRef KamotsuShohinCD As String) As Boolean
        ' Reads the parcel's classification fields and replaces blanks with defaults. It then
        ' decides from print_no which label product code applies and filters the in-memory
        ' conversion master. The first matching row supplies tsuiseki_no_shikibetsu_cd and
        ' yuubin_bunrui_cd through the ByRef parameters. The method returns False with both
        ' outputs empty when there is no match or no master table.
        Dim ConvrnMst As DataRow
        Dim yubin_sbt As String '郵便種別
        Dim horei_sbt As String '法令種別
        Dim motochaku_sbt As String '元着種別
        Dim daibiki_sbt As String '代引種別
        Dim kakitome_security_sbt As String '書留・セキュリティ種別
        Dim yupack_oufuk_kbn As String       'ゆうパック往復割区分
        Dim kukoriyo_kbn As String           '空区分
        Dim leisure_kbn As String            'ﾚｼﾞｬｰ区分
        Dim over_25kg_kbn As String          '25kg越区分
        Dim haitatsu_zon_shiteiyubin_sbt As String   '配達ゾン指定郵便種別
        Dim haitatsushitei_sbt As String     '配達指定種別
        Dim haitatsushitei_yobi_sbt As String        '配達指定予備種別
        Dim jigyoshoshishobako_kbn As String         '事業所・支所・書箱区分
        Dim daibiki_matome_kbn As String     '代引まとめ区分

        Dim retShikibetsuCD As String = String.Empty       '追跡NO識別コード
        Dim retNoShohinCD As String = String.Empty         '商品コード
        Dim retBunruiCD As String = String.Empty           '帳票分類コード
        Dim retKamotsuShohinCD As String = String.Empty    '荷物商品コード
        Dim yumail_spsiyo_kbn As String '郵便マーク設置使用区分
        Dim print_no As String
        Dim ret As Boolean = False
        Dim isListedPrintNo As Boolean
        Dim dr() As DataRow
        '転換手数料料金に検索する条件の設定
        yubin_sbt = SqlUtility.GetValue(Of String)(transrow, "yubin_sbt")
        horei_sbt = SqlUtility.GetValue(Of String)(transrow, "horei_sbt")
        motochaku_sbt = SqlUtility.GetValue(Of String)(transrow, "motochaku_sbt")
        daibiki_sbt = SqlUtility.GetValue(Of String)(transrow, "daibiki_sbt")
        kakitome_security_sbt = SqlUtility.GetValue(Of String)(transrow, "kakitome_security_sbt")
        yupack_oufuk_kbn = SqlUtility.GetValue(Of String)(transrow, "yupack_oufukuwari_kbn")
        kukoriyo_kbn = SqlUtility.GetValue(Of String)(transrow, "kukoriyo_kbn")
        leisure_kbn = SqlUtility.GetValue(Of String)(transrow, "leisure_kbn")
        over_25kg_kbn = SqlUtility.GetValue(Of String)(transrow, "over_25kg_kbn")
        haitatsu_zon_shiteiyubin_sbt = SqlUtility.GetValue(Of String)(transrow, "haitatsu_zon_shiteiyubin_sbt")
        haitatsushitei_sbt = SqlUtility.GetValue(Of String)(transrow, "haitatsushitei_sbt")
        haitatsushitei_yobi_sbt = SqlUtility.GetValue(Of String)(transrow, "haitatsushitei_yobi_sbt")
        jigyoshoshishobako_kbn = SqlUtility.GetValue(Of String)(transrow, "jigyoshoshishobako_kbn")
        daibiki_matome_kbn = SqlUtility.GetValue(Of String)(transrow, "daibiki_matome_kbn")
        yumail_spsiyo_kbn = SqlUtility.GetValue(Of String)(transrow, "yumail_spsiyo_kbn")
        print_no = SqlUtility.GetValue(Of String)(transrow, "print_no")
        ' Blank values become "0" so that they match the master's default code. yupack_oufuk_kbn
        ' and daibiki_matome_kbn depend fully on this step, because the filter inserts them as
        ' they are, without trimming or a fallback.
        If (horei_sbt = "") Then
            horei_sbt = "0"
        End If
        If (motochaku_sbt = "") Then
            motochaku_sbt = "0"
        End If
        If (daibiki_sbt = "") Then
            daibiki_sbt = "0"
        End If
        If (kakitome_security_sbt = "") Then
            kakitome_security_sbt = "0"
        End If
        If (yupack_oufuk_kbn = "") Then
            yupack_oufuk_kbn = "0"
        End If
        If (kukoriyo_kbn = "") Then
            kukoriyo_kbn = "0"
        End If
        If (leisure_kbn = "") Then
            leisure_kbn = "0"
        End If
        If (over_25kg_kbn = "") Then
            over_25kg_kbn = "0"
        End If
        If (haitatsu_zon_shiteiyubin_sbt = "") Then
            haitatsu_zon_shiteiyubin_sbt = "0"
        End If
        If (haitatsushitei_sbt = "") Then
            haitatsushitei_sbt = "0"
        End If
        If (haitatsushitei_yobi_sbt = "") Then
            ' This field defaults to a single space, not "0", and the filter keeps that space: a
            ' value of "  " trims to "" and is put back as " ".
            haitatsushitei_yobi_sbt = " "
        End If
        If (jigyoshoshishobako_kbn = "") Then
            jigyoshoshishobako_kbn = "0"
        End If
        If (daibiki_matome_kbn = "") Then
            daibiki_matome_kbn = "0"
        End If
        If (yumail_spsiyo_kbn = "") Then
            yumail_spsiyo_kbn = "0"
        End If
        ' A print_no is listed when the text before its first '#' matches CONSTANT01 in code list
        ' "68". For example, " ABC#2 " is trimmed and split to "ABC". With an empty code list the
        ' flag stays False.
        isListedPrintNo = False
        If _dtPrintNo.Rows.Count > 0 Then
            If (_dtPrintNo.Select("CONSTANT01 = '" & print_no.Trim.Split("#"c)(0) & "'").Length > 0) Then
                isListedPrintNo = True
            End If
        End If

        ' Stays Nothing when there is no master table or no row matches, and that leads to a False
        ' return.
        ConvrnMst = Nothing
        If Not _ConvrnPslClaCgoPdt Is Nothing Then
            Dim sqlstring As String = String.Empty
            ' Each value goes through ReplaceNullValueAsString and is then trimmed, falling back
            ' to "0" when blank. A row value " 1 " therefore filters as '1', and DBNull filters as
            ' '0'.
            sqlstring = sqlstring & " yubin_sbt                        = '" & If(Utility.Core.ReplaceNullValueAsString(yubin_sbt, "0").Trim = "", "0", Utility.Core.ReplaceNullValueAsString(yubin_sbt, "0").Trim) & "'"
            sqlstring = sqlstring & " and horei_sbt                    = '" & If(Utility.Core.ReplaceNullValueAsString(horei_sbt, "0").Trim = "", "0", Utility.Core.ReplaceNullValueAsString(horei_sbt, "0").Trim) & "'"
            sqlstring = sqlstring & " and motochaku_sbt                = '" & If(Utility.Core.ReplaceNullValueAsString(motochaku_sbt, "0").Trim = "", "0", Utility.Core.ReplaceNullValueAsString(motochaku_sbt, "0").Trim) & "'"
            sqlstring = sqlstring & " and daibiki_sbt                  = '" & If(Utility.Core.ReplaceNullValueAsString(daibiki_sbt, "0").Trim = "", "0", Utility.Core.ReplaceNullValueAsString(daibiki_sbt, "0").Trim) & "'"
            sqlstring = sqlstring & " and kakitome_security_sbt        = '" & If(Utility.Core.ReplaceNullValueAsString(kakitome_security_sbt, "0").Trim = "", "0", Utility.Core.ReplaceNullValueAsString(kakitome_security_sbt, "0").Trim) & "'"
            sqlstring = sqlstring & " and yupack_oufuk_kbn             = '" & yupack_oufuk_kbn & "'"
            sqlstring = sqlstring & " and kukoriyo_kbn                 = '" & If(Utility.Core.ReplaceNullValueAsString(kukoriyo_kbn, "0").Trim = "", "0", Utility.Core.ReplaceNullValueAsString(kukoriyo_kbn, "0").Trim) & "'"
            sqlstring = sqlstring & " and leisure_kbn                  = '" & If(Utility.Core.ReplaceNullValueAsString(leisure_kbn, "0").Trim = "", "0", Utility.Core.ReplaceNullValueAsString(leisure_kbn, "0").Trim) & "'"
            sqlstring = sqlstring & " and over_25kg_kbn                = '" & If(Utility.Core.ReplaceNullValueAsString(over_25kg_kbn, "0").Trim = "", "0", Utility.Core.ReplaceNullValueAsString(over_25kg_kbn, "0").Trim) & "'"
            sqlstring = sqlstring & " and haitatsu_zon_shiteiyubin_sbt = '" & If(Utility.Core.ReplaceNullValueAsString(haitatsu_zon_shiteiyubin_sbt, "0").Trim = "", "0", Utility.Core.ReplaceNullValueAsString(haitatsu_zon_shiteiyubin_sbt, "0").Trim) & "'"
            sqlstring = sqlstring & " and haitatsushitei_sbt           = '" & If(Utility.Core.ReplaceNullValueAsString(haitatsushitei_sbt, "0").Trim = "", "0", Utility.Core.ReplaceNullValueAsString(haitatsushitei_sbt, "0").Trim) & "'"
            sqlstring = sqlstring & " and haitatsushitei_yobi_sbt      = '" & If(Utility.Core.ReplaceNullValueAsString(haitatsushitei_yobi_sbt, " ").Trim = "", " ", Utility.Core.ReplaceNullValueAsString(haitatsushitei_yobi_sbt, " ").Trim) & "'"
            sqlstring = sqlstring & " and jigyoshoshishobako_kbn       = '" & If(Utility.Core.ReplaceNullValueAsString(jigyoshoshishobako_kbn, "0").Trim = "", "0", Utility.Core.ReplaceNullValueAsString(jigyoshoshishobako_kbn, "0").Trim) & "'"
            sqlstring = sqlstring & " and daibiki_matome_kbn           = '" & daibiki_matome_kbn & "'"
            sqlstring = sqlstring & " and yumail_spsiyo_kbn            = '" & If(Utility.Core.ReplaceNullValueAsString(yumail_spsiyo_kbn, "0").Trim = "", "0", Utility.Core.ReplaceNullValueAsString(yumail_spsiyo_kbn, "0").Trim) & "'"
            ' A listed print number matches only master rows with that label product code, and an
            ' unlisted one matches only the other rows, so the two cases never pick the same row.
            If isListedPrintNo = True Then
                sqlstring += " and label_print_shohin_cd = '00201'"
            Else
                sqlstring += " and label_print_shohin_cd <> '00201'"
            End If
            ' When several rows match, only the first row Select returns is used.
            dr = _ConvrnPslClaCgoPdt.Select(sqlstring)
            If dr.Length > 0 Then
                ConvrnMst = dr(0)
            End If
        End If
        If Not ConvrnMst Is Nothing Then
            retShikibetsuCD = ConvrnMst.Item("tsuiseki_no_shikibetsu_cd").ToString
            retNoShohinCD = ConvrnMst.Item("no_shohin_cd").ToString
            '----------'2014/05/30 ADD START------'
            '発送荷物情報に追跡NO発行システム管理マスタの「帳票分類コード」を設定する
            retBunruiCD = ConvrnMst.Item("yuubin_bunrui_cd").ToString
            ' The product code returned is the master's yuubin_bunrui_cd column, not no_shohin_cd.
            retKamotsuShohinCD = ConvrnMst.Item("yuubin_bunrui_cd").ToString
            '-----------------'2014/05/30 ADD END-----'
            ret = True
        End If
        ' Both outputs are always assigned, even on failure, so callers never keep values from an
        ' earlier call.
        TsuisekiNoShikibetsuCD = retShikibetsuCD
        KamotsuShohinCD = retKamotsuShohinCD
        Return ret
    End Function

    ''' <summary>
    ''' 追跡NOの取得
    ''' </summary>
    ''' <param name="accessor">使用するDataAccess</param>
    ''' <param name="TsuisekiNoShikibetsuCD">追跡NO識別コード</param>
    ''' <param name="KamotsuShohinCD">荷物商品コード</param>
    ''' <param name="PaymentType">使用追跡NOの枠の扱い</param>
    ''' <param name="requireCnt">必要な追跡NO数</param>
    ''' <param name="isOnline">オンラインフラグ</param>
    ''' <param name="info"></param>
    ''' <param name="Conveni"></param>
    ''' <param name="AfterTsuisekiWaku"></param>
    ''' <param name="tsuisekiNoList">追跡NO格納リスト</param>
    ''' <param name="KyokumadoAri"></param>
    ''' <param name="KyokumadoNasi"></param>
    ''' <returns>処理結果</returns>
    ''' <remarks></remarks>
    Friend Function getTsuisekiNo(ByVal accessor As DataAccess, ByVal TsuisekiNoShikibetsuCD As String, ByVal KamotsuShohinCD As String _
    , ByVal PaymentType As TsuisekiNoPaymentType, ByVal requireCnt As Integer, ByVal isOnline As Boolean, ByVal info As TsuisekiNoInfo, ByVal Conveni As Boolean, ByVal AfterTsuisekiWaku As Boolean _
                                  , ByRef tsuisekiNoList As List(Of String), ByVal KyokumadoAri As Boolean, ByVal KyokumadoNasi As Boolean) As Boolean

        ' tsuisekiNoList accumulates across the recursive calls below, so numbers taken from
        ' earlier ranges are kept while the method fetches only the remainder.
        If tsuisekiNoList Is Nothing Then Throw New ArgumentNullException("tsuisekiNoListにNullは設定できません。")
        ' A request for zero or fewer numbers succeeds at once and leaves the list untouched.
        If requireCnt <= 0 Then Return True
        Dim ret As Boolean = True
        Dim ShohinCD As String = KamotsuShohinCD
        ' The checks run in order and the later ones win: KyokumadoNasi overrides KyokumadoAri,
        ' which overrides Conveni. For example, with Conveni and KyokumadoAri both True, the code
        ' used is "302". The recursive calls pass the original KamotsuShohinCD, so the override is
        ' applied again.
        If Conveni Then
            ShohinCD = "301"
        End If
        If KyokumadoAri Then
            ShohinCD = "302"
        End If
        If KyokumadoNasi Then
            ShohinCD = "303"
        End If

        ' When the login line row has LINE_information_kbn "0", the product code is remapped
        ' through code list "84" (CONSTANT01), and it is kept when no code row exists.
        ' executeTsuisekiNoOverlapCheck repeats this mapping so that both methods resolve the same
        ' range key.
        If LabelPrintService.m_usrLinMst_login IsNot Nothing AndAlso Utility.Core.ReplaceNullValueAsString(LabelPrintService.m_usrLinMst_login.Item("LINE_information_kbn"), "").Trim() = "0" Then
            Dim codeMst As System.Data.DataRow = Entity.SettingMaster.FindByPrimaryKey("84", ShohinCD)
            If codeMst IsNot Nothing Then
                ShohinCD = Utility.Core.ReplaceNullValueAsString(codeMst("CONSTANT01"), "").Trim()
            End If
        End If

        ' The recursive retries pass True for AfterTsuisekiWaku, so the ranges read after a
        ' new-range request can differ from those read on the first call.
        Dim tuisekiNoTable As DataTable = EntT070TsuisekiNo.selectTsuisekiNoWaku(accessor, TsuisekiNoShikibetsuCD, ShohinCD, AfterTsuisekiWaku)
        Dim requireTsuisekiWaku As Boolean = True
        If AfterTsuisekiWaku Then
            If Conveni Then
                requireTsuisekiWaku = False
            End If
        End If
        Dim hasTsuisekiWaku As Boolean = False
        ' Only hasTsuisekiWaku lets numbers be handed out. The NotPayment and
        ' ExistsWaku-without-count cases return True with the list unchanged, so callers must
        ' check the list length as well as the result.
        Select Case PaymentType
            ' With no range rows, an offline call fails. An online call requests a new range and
            ' retries with AfterTsuisekiWaku True. A request that returns False fails, and a
            ' rejected request throws from executeTsuisekiNoNewReq.
            Case TsuisekiNoPaymentType.Necessary
                '枠の指定が必要な場合
                If tuisekiNoTable.Rows.Count > 0 Then
                    hasTsuisekiWaku = True
                Else
                    If isOnline = False Then
                        ret = False
                        '2011/06/14 ADD START -------------------
                    ElseIf executeTsuisekiNoNewReq("", TsuisekiNoShikibetsuCD, ShohinCD) Then
                        ret = getTsuisekiNo(accessor, TsuisekiNoShikibetsuCD, KamotsuShohinCD, PaymentType, requireCnt, isOnline, info, Conveni, True, tsuisekiNoList, KyokumadoAri, KyokumadoNasi)
                        '2011/06/14 ADD END --------------------
                    Else
                        ret = False
                    End If
                End If
            ' Applies only when the member range table shows a positive count. When no range rows
            ' exist online, a new range is requested and the rows are read again; the request's
            ' own result is ignored and the second read decides.
            Case TsuisekiNoPaymentType.ExistsWaku
                '枠の指定がある場合
                If IsExistsNumberCount(TsuisekiNoShikibetsuCD, ShohinCD) Then
                    If tuisekiNoTable.Rows.Count <= 0 Then
                        '2011/06/14 ADD START -----------------------------------
                        If isOnline Then
                            'オンラインの場合枠取得リクエスト発行
                            executeTsuisekiNoNewReq("", TsuisekiNoShikibetsuCD, ShohinCD)
                            tuisekiNoTable = EntT070TsuisekiNo.selectTsuisekiNoWaku(accessor, TsuisekiNoShikibetsuCD, ShohinCD, AfterTsuisekiWaku)
                        End If
                        '2011/06/14 ADD END -------------------------------------
                    End If

                    If tuisekiNoTable.Rows.Count > 0 Then
                        hasTsuisekiWaku = True
                    Else
                        hasTsuisekiWaku = False
                        ' No range is available even after the request, yet the call still counts
                        ' as a success with no numbers added.
                        ret = True
                    End If
                Else
                    ret = True
                    hasTsuisekiWaku = False
                End If
            Case TsuisekiNoPaymentType.NotPayment
                '枠の指定が必要ない場合
                hasTsuisekiWaku = False
                ret = True
            ' Any other payment type fails, so the list is cleared below.
            Case Else
                '上記以外のケースの場合
                hasTsuisekiWaku = False
                ret = False
        End Select

        If hasTsuisekiWaku Then
            For Each tsuiseki As DataRow In tuisekiNoTable.Rows
                ' count is the number of values left in this range, counting the current one. For
                ' example, now=100 and end=104 gives 5. TsuisekiNoFrom is parsed but does not
                ' affect the result.
                Dim now As Decimal = Decimal.Parse(tsuiseki("tsuiseki_no_now").ToString, NumberStyles.Number)
                Dim start As Decimal = Decimal.Parse(tsuiseki("TsuisekiNoFrom").ToString, NumberStyles.Number)
                Dim [end] As Decimal = Decimal.Parse(tsuiseki("TsuisekiNoTo").ToString, NumberStyles.Number)
                Dim count As Decimal = ([end] - now) + Decimal.One
                Dim index As Integer = 0
                ' Numbers are handed out as now, now+1, and so on. Each one gets a check digit
                ' through AddDigit according to info.DigitKind, while keta11Value keeps the number
                ' without that digit.
                Dim value As Decimal = now + index
                Dim keta11Value As String = value.ToString
                value = AddDigit(value, info.DigitKind)
                Dim bango As String = value.ToString
                ' listCount is captured before the loop, so the loop adds only what is still
                ' missing after earlier ranges.
                Dim listCount As Integer = tsuisekiNoList.Count

                ' The loop stops when the request is met or the range is used up. For example,
                ' requireCnt=5 with 2 already listed, and a range of now=100, end=101: the loop
                ' adds 100 and 101 (with check digits), index ends at 2, and keta11Value becomes
                ' "102".
                While index < (requireCnt - listCount) AndAlso index < count
                    '追跡No格納リストに追跡番号を追加
                    tsuisekiNoList.Add(bango)
                    index += 1
                    value = now + index
                    keta11Value = value.ToString
                    value = AddDigit(value, info.DigitKind)  '20150901 ADD チェックデジットの追加
                    bango = value.ToString
                End While
                Dim getymd As String = tsuiseki("get_ymd").ToString
                Dim updateField As New Dictionary(Of String, Object)
                ' The stored current number becomes the first value not handed out, so the next
                ' call continues from it. A range that is used up is stored as end+1, and a range
                ' whose loop never ran keeps its value.
                updateField.Add("tsuiseki_no_now", keta11Value)

                ' The row is updated by identification code, the resolved ShohinCD and that
                ' range's get_ymd. This happens for each range before the check for whether enough
                ' numbers were collected.
                T070TsuisekiNo.UpdatePrimaryKey(TsuisekiNoShikibetsuCD, ShohinCD, getymd, updateField)
                If tsuisekiNoList.Count >= requireCnt Then Exit For
            Next
            ' Still short after every range: offline fails, while online requests a new range and
            ' calls itself with the partly filled list, so only the shortfall is fetched.
            If ret Then
                '2011/07/08 ADD START ----------------------------
                If tsuisekiNoList.Count < requireCnt Then
                    '2011/07/08 ADD END ----------------------------
                    If isOnline = False Then
                        ret = False
                        '2011/06/14 ADD START -------------------
                    ElseIf executeTsuisekiNoNewReq("", TsuisekiNoShikibetsuCD, ShohinCD) Then
                        ret = getTsuisekiNo(accessor, TsuisekiNoShikibetsuCD, KamotsuShohinCD, PaymentType, requireCnt, isOnline, info, Conveni, True, tsuisekiNoList, KyokumadoAri, KyokumadoNasi)
                        '2011/06/14 ADD END --------------------
                    Else
                        ret = False
                    End If
                    '2011/07/08 ADD START ----------------
                Else
                    ret = True
                End If
                '2011/07/08 ADD END ----------------
            End If
        End If

        ' On failure the list is emptied, so callers never receive a partial set.
        If ret = False Then
            tsuisekiNoList.Clear()
        End If

        Return ret

    End Function

    ''' <summary>
    ''' 追跡NWK枠数のカウント
    ''' </summary>
    ''' <param name="tsuisekiNoShikibetsuCD"></param>
    ''' <param name="kamotsuShohinCD"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function IsExistsNumberCount(ByVal tsuisekiNoShikibetsuCD As String, ByVal kamotsuShohinCD As String) As Boolean

        ' True only when the first member range row has a positive tsuiseki_no_kosu. A null count
        ' maps to -1, and a missing table or an empty table gives False.
        Dim hasNumberCount As Boolean = False

        Dim tsuisekiNoWaku As DataTable = Entity.T070MemberTuisekiNoWaku.SelectRecord(tsuisekiNoShikibetsuCD, kamotsuShohinCD)
        If tsuisekiNoWaku IsNot Nothing AndAlso tsuisekiNoWaku.Rows.Count > 0 Then
            Dim count As Integer = Utility.Core.ReplaceNullValueAsInteger(tsuisekiNoWaku.Rows(0)("tsuiseki_no_kosu"), -1)
            If count > 0 Then
                hasNumberCount = True
            End If
        End If

        Return hasNumberCount

    End Function

    ''' <summary>
    ''' 追跡No新規要求処理を行う
    ''' </summary>
    ''' <param name="UserGetReqWaku"></param>
    ''' <param name="TsuisekiNoShikibetsuCD">追跡No識別コード</param>
    ''' <param name="KamotsuShohinCD">荷物商品コード</param>
    ''' <returns>処理結果</returns>
    ''' <remarks></remarks>
    Friend Shared Function executeTsuisekiNoNewReq(ByVal UserGetReqWaku As String, ByVal TsuisekiNoShikibetsuCD As String, ByVal KamotsuShohinCD As String) As Boolean
        ' Shared across instances. The first request after a reset does not wait, and every later
        ' one sleeps 1001 ms before calling the center. The flag becomes False only after a
        ' successful reply, so a failed first request leaves the next one unpaused as well.
        Dim result As Boolean = False

        '2011/06/14 ADD START --------------------------------------------
        '利用者指定枠要求
        '初回のみ待機しないようにする
        If (Not InitTsuisekiNoNewFlg) Then
            '初回以外は要求前に待機する
            Threading.Thread.Sleep(1001)
        End If
        '2011/06/14 ADD END ----------------------------------------------

        '追跡No新規要求パラメタ設定
        Dim KamotsuRequestDatatable As DataTable
        Dim KamotsuRequestParameter As DataRow
        Dim TsuisekiNoNewReqClient As TsuisekiNoNewReq

        ' The center call takes a one-row table holding the identification code and product code.
        KamotsuRequestDatatable = createTsuisekiNoNewReqTable()
        KamotsuRequestParameter = KamotsuRequestDatatable.NewRow()
        KamotsuRequestParameter("TsuisekiNoShikibetsuCD") = TsuisekiNoShikibetsuCD
        KamotsuRequestParameter("KamotsuShohinCD") = KamotsuShohinCD
        KamotsuRequestDatatable.Rows.Add(KamotsuRequestParameter)
        TsuisekiNoNewReqClient = New TsuisekiNoNewReq()

        '追跡No新規要求
        Dim ret_KamotsuInfoTable As DataTable = Nothing
        Dim ret_ResultCD As String = String.Empty
        Dim ret_HashTable As New Hashtable

        ' A False return from KamotsuRequest gives False without an exception. A True return whose
        ' ReturnCD is missing or not "0000" throws with the ErrorInfo text, so callers in
        ' getTsuisekiNo see an exception rather than False.
        If TsuisekiNoNewReqClient.KamotsuRequest(KamotsuRequestDatatable, ret_KamotsuInfoTable, ret_ResultCD, ret_HashTable) Then
            If (ret_HashTable.Contains("ReturnCD") AndAlso ret_HashTable("ReturnCD").ToString.Equals("0000")) Then
                result = True
                '2011/06/14 ADD START --------------------------------------------
                '初回実行フラグ
                InitTsuisekiNoNewFlg = False
                '2011/06/14 ADD END ----------------------------------------------
            Else
                'エラー発生時必要以上にエラーダイアログが表示されるのを抑制する
                Throw New Exception(ret_HashTable("ErrorInfo").ToString)
            End If
        End If
        Return result
    End Function

    ''' <summary>
    '''追跡No新規要求パラメータテーブル作成処理。
    ''' </summary>
    ''' <returns>処理結果</returns>
    ''' <remarks></remarks>
    Private Shared Function createTsuisekiNoNewReqTable() As DataTable
        ' No type is given for the columns, so both default to String.
        Dim table As DataTable
        table = New DataTable
        table.Columns.Add("TsuisekiNoShikibetsuCD")
        table.Columns.Add("KamotsuShohinCD")
        table.AcceptChanges()
        Return table
    End Function

    ''' <summary>
    ''' 追跡重複チェック処理
    ''' </summary>
    ''' <param name="tsuisekiNoSet"> 追跡No格納リスト</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function executeTsuisekiNoOverlapCheck(ByVal tsuisekiNoSet As Dictionary(Of String, DataRow), ByVal Conveni As Boolean, ByVal KyokumadoAri As Boolean, ByVal KyokumadoNasi As Boolean) As Boolean

        ' Each dictionary key is a full tracking number including its check digit, and its value
        ' is the parcel row it belongs to. One request row is built per key with the login user ID
        ' and the parcel's classification fields and print_no. An empty dictionary sends a request
        ' with no rows.
        Dim result As Boolean = False

        Dim tsuisekiNoOverlapCheckReqTable As DataTable = createTsuisekiNoOverlapCheckReqTable()

        For Each key As String In tsuisekiNoSet.Keys
            Dim requestRow As DataRow = tsuisekiNoOverlapCheckReqTable.NewRow()
            Dim parcelRow As DataRow = tsuisekiNoSet(key)
            requestRow("UserID") = Configuration.SystemContext.LoginUserID
            requestRow("TsuisekiNo") = key
            requestRow("yubin_sbt") = parcelRow("yubin_sbt")    '郵便種別
            requestRow("horei_sbt") = parcelRow("horei_sbt")       '法令種別
            requestRow("motochaku_sbt") = parcelRow("motochaku_sbt")       '元着種別
            requestRow("daibiki_sbt") = parcelRow("daibiki_sbt")       '代引種別
            requestRow("kakitome_security_sbt") = parcelRow("kakitome_security_sbt")       '書留・セキュリティ種別
            requestRow("print_no") = parcelRow("print_no")      '2012/9/6ADD
            tsuisekiNoOverlapCheckReqTable.Rows.Add(requestRow)
        Next
        tsuisekiNoOverlapCheckReqTable.AcceptChanges()

        Dim tsuisekiNoOverlapCheckReq As New TsuisekiNoOverlapCheckReq
        Dim retOverlapCheckTable As DataTable = Nothing
        Dim retOverlapCheckResultCD As String = String.Empty
        Dim retOverlapCheckHashTable As New Hashtable

        '追跡NO重複チェックES起動
        If tsuisekiNoOverlapCheckReq.Request(tsuisekiNoOverlapCheckReqTable, retOverlapCheckTable, retOverlapCheckResultCD, retOverlapCheckHashTable) Then
            If (retOverlapCheckHashTable.Contains("ReturnCD") AndAlso retOverlapCheckHashTable("ReturnCD").ToString.Equals("0000")) Then
                ' Any result of '9' stops the whole check with an exception carrying the ShosaiCD
                ' of the first such row.
                Dim resultRows As DataRow() = retOverlapCheckTable.Select("TsuisekiNoChohukuResult = '9'", String.Empty)
                If (resultRows.Length > 0) Then
                    'エラー発生
                    Dim ErrorShohsaCD As String = Utility.Core.ReplaceNullValueAsString(resultRows(0)("ShosaiCD"), String.Empty)
                    Throw New Exception("OverlapErr:" & ErrorShohsaCD)

                Else
                    ' Only results '1' and '4' keep a number usable; every other number has its
                    ' stored range entry deleted below.
                    resultRows = retOverlapCheckTable.Select("TsuisekiNoChohukuResult <> '1' and TsuisekiNoChohukuResult <> '4'", String.Empty)
                    '追跡重複状況区分が"1","4"以外の追跡Noの場合
                    For Each dr As DataRow In resultRows
                        Dim readTsuisekiNo As String = DBHelper.GetString(dr("TsuisekiNo"))
                        ' The center returns numbers with the check digit, while the range table
                        ' holds them without it. For example, "123456789012" becomes "12345678901"
                        ' for the delete, and the full value is used for the dictionary lookup.
                        Dim TsuisekiNo As String = readTsuisekiNo.Substring(0, readTsuisekiNo.Length - 1) '追跡NOからチェックデジットを削除する

                        'convertKamotsuInfo2TsuisekiNoKey関数を利用する
                        Try
                            Dim parcelRow As DataRow = tsuisekiNoSet(readTsuisekiNo)

                            Dim shikibetsucd As String = ""
                            Dim shohinCD As String = ""
                            ' The range key is derived again from the parcel row, using the same
                            ' product code overrides and login remapping as getTsuisekiNo, so the
                            ' delete targets the table key the number was taken from. A parcel
                            ' with no master match is skipped.
                            If convertKamotsuInfo2TsuisekiNoKey(parcelRow, shikibetsucd, shohinCD) Then
                                Dim newShohinCD As String = shohinCD
                                If Conveni Then
                                    newShohinCD = "301"
                                End If
                                If KyokumadoAri Then
                                    newShohinCD = "302"
                                End If
                                If KyokumadoNasi Then
                                    newShohinCD = "303"
                                End If

                                If LabelPrintService.m_usrLinMst_login IsNot Nothing AndAlso Utility.Core.ReplaceNullValueAsString(LabelPrintService.m_usrLinMst_login.Item("LINE_information_kbn"), "").Trim() = "0" Then
                                    Dim codeMst As System.Data.DataRow = Entity.SettingMaster.FindByPrimaryKey("84", newShohinCD)
                                    If codeMst IsNot Nothing Then
                                        newShohinCD = Utility.Core.ReplaceNullValueAsString(codeMst("CONSTANT01"), "").Trim()
                                    End If
                                End If
                                '枠が使えない場合、追跡NO格納用テーブルから追跡NOを削除する
                                EntT070TsuisekiNo.DeleteTsuisekiNoWaku(accessor, shikibetsucd, newShohinCD, TsuisekiNo)
                            End If
                        Catch ex As ApplicationException
                            ' An ApplicationException is logged without a dialog and then
                            ' rethrown, so the loop stops at the first such failure.
                            WriteErrLog.WriteErrLog(ex, False)
                            Throw ex
                        End Try
                    Next

                    ' True only when no number needed deleting, so False tells the caller that
                    ' some numbers were rejected and removed.
                    result = (resultRows.Length = 0)

                End If
            Else
                ' Built from ErrorInfo whenever ReturnCD is not "0000", whether it is logged and
                ' passed over or thrown.
                Dim ex As New Exception(retOverlapCheckHashTable("ErrorInfo").ToString())

                'RemovePost通番の再採番/一時中断機能-----------START

                'キー重複が発生した場合は、
                'エラー内容を記録し、処理を終了せず続行する

                If (retOverlapCheckHashTable("ReturnCD").ToString().Equals("-6") AndAlso retOverlapCheckHashTable("ErrorInfo").ToString().IndexOf("4201") <> -1) Then
                    WriteErrLog.WriteErrLog(ex, False)
                    Return True
                Else
                    Throw ex
                End If

                'RemovePost通番の再採番/一時中断機能-----------END

            End If
        End If
        ' Reached with False when the Request call itself returns False, and no exception is
        ' raised in that case.
        Return result
    End Function

    ''' <summary>
    ''' 追跡重複チェック用データテーブルの作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function createTsuisekiNoOverlapCheckReqTable() As DataTable
        ' The column names must match those filled from each parcel row in
        ' executeTsuisekiNoOverlapCheck, and all of them are typed String.
        Dim table As DataTable
        table = New DataTable
        table.Columns.Add("UserID", GetType(String))
        table.Columns.Add("TsuisekiNo", GetType(String))
        table.Columns.Add("yubin_sbt", GetType(String))       '郵便種別
        table.Columns.Add("horei_sbt", GetType(String))       '法令種別
        table.Columns.Add("motochaku_sbt", GetType(String))      '元着種別
        table.Columns.Add("daibiki_sbt", GetType(String))      '代引種別
        table.Columns.Add("kakitome_security_sbt", GetType(String))       '書留・セキュリティ種別
        table.Columns.Add("print_no", GetType(String))      '2012/9/6ADD
        table.AcceptChanges()
        Return table
    End Function
    'tuisekiNo------------------------END
#Region "印字ワークの制御"

#Region "印字ワークテーブル初期化処理"

    ''' <summary>
    ''' 印字ワークテーブルクリア
    ''' </summary>
    ''' <param name="accessor"></param>
    ''' <remarks></remarks>
    Public Sub DeletePrintWorkData(ByVal accessor As DataAccess)

        ' Uses the DataAccess passed in by the caller, not the instance's accessor field.
        EntT070WrkTblPriIvc.DeletePrintWorkData(accessor)

    End Sub
#End Region

#End Region

End Class
