' Runs the database steps of label printing: reading a detail row, filling the print work table,
' stamping the transaction header after printing, and reading print keys, work rows and report,
' label and printer definitions. Most methods wrap one entity call, log any exception through
' WriteErrLog, return success as a Boolean and hand back the result through a ByRef argument.
' selectPrintWorkData keeps a block of work rows in _PrintWorkData, bounded by
' _PrintWorkDataSeqMin and _PrintWorkDataSeqMax, so that consecutive keys can be served without a
' new query. selectPrintWorkDataInit must run before a key loop to force the first load, and
' selectPrintWorkDataClear frees the cached table afterwards. Methods taking a DataAccess work on
' the caller's accessor and open no transaction here.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports Byd.Connection


Partial Public Class ItemLabelPrintProcessor

#Region "パラメータ定義"

    '使用するアクセサ

    ''APS定義ファイル残存チェックエラー

#End Region

#Region "クエリ"

    ''' <summary>
    ''' 明細情報取得
    ''' </summary>
    ''' <param name="accessor">DBアクセスオブジェクト</param>
    ''' <param name="kanriNo">管理No. </param>
    ''' <param name="meisaiNo">明細No. </param>
    ''' <param name="data">明細情報</param>
    ''' <returns> true：成功、false：失敗 </returns>
    ''' <remarks>トランザクション制御を行っていないため、呼び出し元でトランザクション制御してください。</remarks>
    Public Function SelectDetailData(ByVal accessor As DataAccess, ByVal kanriNo As String, _
                                     ByVal meisaiNo As String, ByRef data As DataTable) As Boolean

        ' Reads the detail rows for the management and detail numbers; a Nothing result is passed
        ' through unchanged and makes the method return False.
        Dim dt As System.Data.DataTable = EntT070DpcPlnTrxBDw.SelectDetailData(accessor, kanriNo, meisaiNo)
        If Not dt Is Nothing Then
            ' With no matching rows, one row is built from the login context and the two keys, so
            ' callers always receive at least one row to read from.
            If dt.Rows.Count <= 0 Then
                Dim row As DataRow = dt.NewRow
                row("com_member_id") = Z01I01V01.Configuration.SystemContext.ComMemberID
                row("com_pc_id") = Z01I01V01.Configuration.SystemContext.ComPcID
                row("login_group_id") = Z01I01V01.Configuration.SystemContext.LoginGroupID
                row("login_user_id") = Z01I01V01.Configuration.SystemContext.LoginUserID
                row("kanri_no") = kanriNo
                row("meisai_no") = meisaiNo

                dt.Rows.Add(row)
                ' AcceptChanges sets the added row to Unchanged, so it looks like fetched data
                ' rather than a pending insert.
                dt.AcceptChanges()
            End If
        End If

        ' data is Nothing exactly when the method returns False; an empty query result still
        ' counts as success because of the added row.
        data = dt

        Return Not dt Is Nothing

    End Function

#End Region

#Region "ワークテーブル作成"

    ''' <summary>
    ''' 印刷ワークデータ作成
    ''' </summary>
    ''' <param name="accessor">DBアクセスオブジェクト</param>
    ''' <param name="container">コンテナクラス</param>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    Public Function Insert2PrintWork(ByVal accessor As DataAccess, ByVal container As PrintWorkContainer) As Boolean
        ' The result starts as True and is set to False only when the entity call throws; the
        ' exception is logged, not rethrown.
        Insert2PrintWork = True
        Try
            EntT070WrkTblPriIvc.Insert2PrintWork(accessor, container)

        Catch ex As Exception
            Insert2PrintWork = False    'ここでのエラーはシステムエラー扱い
            WriteErrLog.WriteErrLog(ex)

        End Try

    End Function

    ''' <summary>
    ''' ワークテーブルデータ作成（プレビュー用）
    ''' </summary>
    ''' <param name="tmpMachineID">機器キー</param>
    ''' <param name="comPrintNo">帳票種類コード</param>
    ''' <param name="comPrintEdaNo">帳票枝番</param>
    ''' <returns>true：成功、false：失敗</returns>
    ''' <remarks></remarks>
    Public Function Insert2PrintWorkPreview(ByVal tmpMachineID As String, ByVal comPrintNo As String, ByVal comPrintEdaNo As String) As Boolean

        Insert2PrintWorkPreview = True
        Try
            EntT070WrkTblPriIvc.Insert2PrintWorkPreview(tmpMachineID, comPrintNo, comPrintEdaNo)

        Catch ex As Exception
            Insert2PrintWorkPreview = False    'ここでのエラーはシステムエラー扱い
            WriteErrLog.WriteErrLog(ex, False)
        End Try

    End Function


#End Region

#Region "更新"
    ''' <summary>
    ''' 送り状発行件数管理更新
    ''' </summary>
    ''' <param name="accessor"></param>
    ''' <param name="printYmd"></param>
    ''' <param name="headerrow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdatePrintInfo2TranHeader(ByVal accessor As DataAccess, _
                                         ByVal printYmd As DateTime, _
                                         ByVal headerrow As DataRow) As Boolean
        ' The result starts as True and is cleared when either header update touches no rows. Both
        ' updates always run, so a False result can still leave the first update applied.
        UpdatePrintInfo2TranHeader = True
        '個別項目
        Dim kanriNo As String = SqlUtility.GetValue(Of String)(headerrow, "kanri_no")
        Dim meisaiNo As Integer = SqlUtility.GetValue(Of Integer)(headerrow, "meisai_no")
        ' The eight-digit year-month-day string goes only to UpdateTransactionHeader1; the column
        ' pairs below take printYmd as a DateTime.
        Dim okuriPrintYmd As String = printYmd.ToString("yyyyMMdd")
        Dim tsuisekiNo As String = SqlUtility.GetValue(Of String)(headerrow, "tsuiseki_no")
        Dim daihyoTsuisekiNo As String = SqlUtility.GetValue(Of String)(headerrow, "daihyo_tsuiseki_no")
        Dim cvsHanbestuCode As String

        ' Collects column-name and value pairs for UpdateTransactionHeader3, and which pairs get
        ' in depends on the header row and on login and error state.
        Dim paramVars As New List(Of ValueSet(Of String, Object))
        paramVars.Add(New ValueSet(Of String, Object)("okuriprint_ymd", printYmd))

        '送り状発行件数管理
        Dim yuben_sbt As String = SqlUtility.GetValue(Of String)(headerrow, "yubin_sbt")
        ' The weight is read as a string and converted with CInt, so an empty or non-numeric value
        ' throws here and nothing in this method catches it.
        Dim shohin_jyuryo_amn As Integer = CInt(SqlUtility.GetValue(Of String)(headerrow, "shohin_jyuryo_amn"))

        ' For example, weight 2500 marks field_yobi03 for kind "1", "3" or "8", but weight 3500
        ' marks it only for "3" and "8", and any other kind never adds the column.
        If yuben_sbt = "1" Then '陸事・・・送り状1以外は10KG以下とする
            ' field_yobi03 is set to "1" only for weights 1001 to 3000 here and 1001 to 4000 below.
            ' Otherwise the column is left out of the update.
            If shohin_jyuryo_amn > 1000 AndAlso shohin_jyuryo_amn < 3001 Then
                paramVars.Add(New ValueSet(Of String, Object)("field_yobi03", "1"))   ' 10キロ越え、30キロ以内
            End If
        ElseIf yuben_sbt = "3" Or yuben_sbt = "8" Then 'レタパかもめー
            If shohin_jyuryo_amn > 1000 AndAlso shohin_jyuryo_amn < 4001 Then
                paramVars.Add(New ValueSet(Of String, Object)("field_yobi03", "1"))   ' 10キロ越え、40キロ以内
            End If
        End If

        Dim ComMemberRow As DataRow
        ' The current member row decides whether the two creation-date columns get the far-future
        ' value; a null flag reads as an empty string, not "0", so no value is added.
        ComMemberRow = T070MemberDic.GetCurrentComMemberInfo()
        'QRCode出力（入力補助）ラジオボタン「しない」
        If Core.ReplaceNullValueAsString(ComMemberRow.Item("QRCodePriChrUtlPbyFlg"), String.Empty).Equals("0") Then
            paramVars.Add(New ValueSet(Of String, Object)("yoyakumake_ymd", "9999/12/31 23:59:59"))
            paramVars.Add(New ValueSet(Of String, Object)("oguchifdmake_ymd", "9999/12/31 23:59:59"))
        End If

        ' A null tracking number compares equal to String.Empty in VB, so both null and empty skip
        ' the tracking-number date.
        If tsuisekiNo <> String.Empty Then 'パックパス追跡番号の都度発行対応
            paramVars.Add(New ValueSet(Of String, Object)("tsuiseki_no_ymd", printYmd))
        End If

        '共通リストボックスデータ連動
        paramVars.Add(New ValueSet(Of String, Object)("label_yuukou_ymd", SqlUtility.GetValue(Of String)(headerrow, "label_yuukou_ymd")))
        ' These header-row values are copied as read, null or empty included, with no check.
        paramVars.Add(New ValueSet(Of String, Object)("kanyusya_nm", SqlUtility.GetValue(Of String)(headerrow, "kanyusya_nm")))
        paramVars.Add(New ValueSet(Of String, Object)("furikae_account", SqlUtility.GetValue(Of String)(headerrow, "furikae_account")))
        paramVars.Add(New ValueSet(Of String, Object)("sogo_account", SqlUtility.GetValue(Of String)(headerrow, "sogo_account")))
        paramVars.Add(New ValueSet(Of String, Object)("shiharai_kbn", SqlUtility.GetValue(Of String)(headerrow, "shiharai_kbn")))

        '重量証明書
        Dim juryosyo_id As String = SqlUtility.GetValue(Of String)(headerrow, "juryosyo_id")
        ' The weight certificate columns are written as a pair, and only when the header row has a
        ' certificate ID.
        If Not String.IsNullOrEmpty(juryosyo_id) Then
            paramVars.Add(New ValueSet(Of String, Object)("juryosyoprint_ymd", printYmd))
            paramVars.Add(New ValueSet(Of String, Object)("juryosyo_id", juryosyo_id))
        End If

        ' input_hojo_kbn becomes "2" only when m_IfError is set and the postal kind is "0"; every
        ' other case writes "0".
        If Not m_IfError Then
            paramVars.Add(New ValueSet(Of String, Object)("input_hojo_kbn", "0"))
        Else
            If yuben_sbt = "0" Then '入力補助
                paramVars.Add(New ValueSet(Of String, Object)("input_hojo_kbn", "2"))
            Else
                paramVars.Add(New ValueSet(Of String, Object)("input_hojo_kbn", "0"))
            End If
        End If

        ' cvs_hanbetsu_cd goes into the update only when the row's value is null or empty, and
        ' then as "0"; a non-empty code is not part of the update.
        cvsHanbestuCode = SqlUtility.GetValue(Of String)(headerrow, "cvs_hanbetsu_cd")
        If String.IsNullOrEmpty(cvsHanbestuCode) Then
            cvsHanbestuCode = "0"
            paramVars.Add(New ValueSet(Of String, Object)("cvs_hanbetsu_cd", cvsHanbestuCode))
        End If

        '売捌系項目
        Dim target1 As ValueSet(Of String, Object)
        Dim target2 As ValueSet(Of String, Object)
        Dim target3 As ValueSet(Of String, Object)

        target1 = New ValueSet(Of String, Object)("lin_shop_cop_cd", SqlUtility.GetValue(Of String)(headerrow, "lin_shop_cop_cd"))
        target2 = New ValueSet(Of String, Object)("syuka_iraisaki_tensho_cd", SqlUtility.GetValue(Of String)(headerrow, "syuka_iraisaki_tensho_cd"))
        target3 = New ValueSet(Of String, Object)("lin_shop_nm", SqlUtility.GetValue(Of String)(headerrow, "lin_shop_nm"))

        ' The first update gets the keys, the formatted print date and both tracking numbers; zero
        ' or fewer affected rows counts as failure.
        Dim res As Integer = EntT070DpcPlnTrxHer.UpdateTransactionHeader1(accessor, kanriNo, meisaiNo, okuriPrintYmd, tsuisekiNo, daihyoTsuisekiNo)
        If res <= 0 Then
            '更新対象がないのでエラー
            UpdatePrintInfo2TranHeader = False
        End If

        '印刷情報更新
        Dim updCount As Integer = EntT070DpcPlnTrxHer.UpdateTransactionHeader3(accessor, kanriNo, meisaiNo, paramVars.ToArray)
        ' The second update applies the collected pairs to the same keys, and zero affected rows
        ' again counts as failure.
        If updCount <= 0 Then
            '更新対象がないのでエラー
            UpdatePrintInfo2TranHeader = False
        End If

    End Function

    ''' <summary>
    ''' 送り状発行件数管理更新
    ''' </summary>
    ''' <param name="accessor"></param>
    ''' <param name="printYmd"></param>
    ''' <param name="headerrow"></param>
    ''' <returns></returns>
    ''' <remarks>トランザクション制御は行いません。処理実行時は呼び出し元でトランザクション制御してください。</remarks>
    Public Function UpdatePrintInfo2TranHeaderT(ByVal accessor As DataAccess, _
                                         ByVal printYmd As DateTime, _
                                         ByVal headerrow As DataRow) As Boolean
        ' Same two-step header update as UpdatePrintInfo2TranHeader but without a print date. Only
        ' the tracking-number date, the account and payment fields and input_hojo_kbn "0" are
        ' written, with no weight, QR, label, certificate or store-code columns.
        UpdatePrintInfo2TranHeaderT = True
        '個別項目
        Dim kanriNo As String = SqlUtility.GetValue(Of String)(headerrow, "kanri_no")
        Dim meisaiNo As Integer = SqlUtility.GetValue(Of Integer)(headerrow, "meisai_no")
        Dim tsuisekiNo As String = SqlUtility.GetValue(Of String)(headerrow, "tsuiseki_no")
        Dim daihyoTsuisekiNo As String = SqlUtility.GetValue(Of String)(headerrow, "daihyo_tsuiseki_no")

        Dim paramVars As New List(Of ValueSet(Of String, Object))

        If tsuisekiNo <> String.Empty Then 'パックパス追跡番号の都度発行対応
            paramVars.Add(New ValueSet(Of String, Object)("tsuiseki_no_ymd", printYmd))
        End If

        '共通リストボックスデータ連動
        paramVars.Add(New ValueSet(Of String, Object)("kanyusya_nm", SqlUtility.GetValue(Of String)(headerrow, "kanyusya_nm")))
        paramVars.Add(New ValueSet(Of String, Object)("furikae_account", SqlUtility.GetValue(Of String)(headerrow, "furikae_account")))
        paramVars.Add(New ValueSet(Of String, Object)("sogo_account", SqlUtility.GetValue(Of String)(headerrow, "sogo_account")))
        paramVars.Add(New ValueSet(Of String, Object)("shiharai_kbn", SqlUtility.GetValue(Of String)(headerrow, "shiharai_kbn")))
        paramVars.Add(New ValueSet(Of String, Object)("input_hojo_kbn", "0"))

        ' String.Empty stands in for the print date handed to the first update.
        Dim res As Integer = EntT070DpcPlnTrxHer.UpdateTransactionHeader1(accessor, kanriNo, meisaiNo, String.Empty, tsuisekiNo, daihyoTsuisekiNo)
        If res <= 0 Then
            '更新対象がないのでエラー
            UpdatePrintInfo2TranHeaderT = False
        End If

        '印刷情報更新
        Dim updCount As Integer = EntT070DpcPlnTrxHer.UpdateTransactionHeader3(accessor, kanriNo, meisaiNo, paramVars.ToArray)
        If updCount <= 0 Then
            '更新対象がないのでエラー
            UpdatePrintInfo2TranHeaderT = False
        End If

    End Function

#End Region

#Region "共通関数"

    ''' <summary>
    ''' 印刷キーデータを選択する
    ''' </summary>
    ''' <param name="data">結果取得用データテーブル</param>
    ''' <returns>されたか。</returns>
    Friend Function selectPrintKeyData(ByRef data As DataTable) As Boolean
        ' Returns False only when the query throws; the key rows then stay Nothing.
        Dim ret As Boolean = True   'API戻り値

        Dim retTmpData As DataTable = Nothing   'データテーブル

        Try
            'クエリー実行
            retTmpData = EntT070WrkTblPriIvc.SelectPrintKeyData()
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex)
            ret = False
        End Try

        ' The keys are re-ordered by seq_no_min ascending through a DataView copy. That order lets
        ' the cache in selectPrintWorkData move forward block by block.
        If Not retTmpData Is Nothing Then

            'ソート
            Dim sortData As DataView = _
            New DataView(retTmpData, String.Empty, "seq_no_min", DataViewRowState.OriginalRows)

            retTmpData = sortData.ToTable
        End If
        'API戻り値格納
        data = retTmpData

        Return ret
    End Function

    ''' <summary>
    ''' 印刷ワークデータ出力用データ取得初期処理
    ''' </summary>
    Friend Sub selectPrintWorkDataInit()

        '読込み基準シーケンスNo.クリア
        _PrintWorkDataSeqMin = -1

    End Sub

    ''' <summary>
    ''' 印刷ワークデータテーブルクリア処理
    ''' </summary>
    Friend Sub selectPrintWorkDataClear()

        '読込みデータテーブル削除
        If Not _PrintWorkData Is Nothing Then
            ' The sequence range is not reset here, so selectPrintWorkDataInit is still needed
            ' before the next selectPrintWorkData call to force a reload.
            _PrintWorkData.Clear()
            _PrintWorkData.Dispose()
            _PrintWorkData = Nothing
        End If

    End Sub

    ''' <summary>
    ''' 印刷ワークデータを選択する
    ''' </summary>
    ''' <param name="keydatarow">印刷キーデータセット</param>
    ''' <param name="data">結果取得用データテーブル</param>
    ''' <returns>されたか。</returns>
    Friend Function selectPrintWorkData(ByVal keydatarow As DataRow, _
                                 ByRef data As DataTable) As Boolean
        Dim ret As Boolean = True   'API戻り値

        Dim retTmpData As DataTable = Nothing   'データテーブル

        Try
            Dim seqStart As Integer '今回印刷分開始順序番号
            Dim seqEnd As Integer   '今回印刷分終了順序番号
            seqStart = _
            Core.ReplaceNullValueAsInteger(keydatarow("seq_no_min"), 0)
            seqEnd = _
            Core.ReplaceNullValueAsInteger(keydatarow("seq_no_max"), 0)

            ' Reloads when the range was reset to -1 or when the cached block ends before this
            ' key's last sequence number. If cPrintWorkDataMax were 100, a key spanning 5 to 20
            ' loads 5 to 104; later keys ending at or below 104 reuse that table, and one ending
            ' at 130 reloads from its own seq_no_min.
            If _PrintWorkDataSeqMin = -1 OrElse _
            _PrintWorkDataSeqMax < seqEnd Then
                'キーブレーク時、又は未取得データ存在時
                '読込みデータテーブル削除
                If Not _PrintWorkData Is Nothing Then
                    _PrintWorkData.Clear()
                    _PrintWorkData.Dispose()
                    _PrintWorkData = Nothing
                End If

                '今回取得開始順序番号格納
                _PrintWorkDataSeqMin = seqStart
                '今回取得終了順序番号設定
                _PrintWorkDataSeqMax = _PrintWorkDataSeqMin + _
                 cPrintWorkDataMax - 1
                ' Widens the block to the key's seq_no_max so that one key's rows are never split
                ' across two loads.
                If _PrintWorkDataSeqMax < seqEnd Then
                    _PrintWorkDataSeqMax = seqEnd
                End If

                'クエリー実行
                _PrintWorkData = EntT070WrkTblPriIvc.SelectPrintData(_PrintWorkDataSeqMin, _PrintWorkDataSeqMax)

            End If

            Dim kanriNo As String   'キーブレーク用管理番号
            Dim shuyakuNo As String '印刷物作成用種別番号
            ' Null keys become empty strings, so the filter then matches only rows whose values
            ' are empty.
            kanriNo = Core.ReplaceNullValueAsString(keydatarow("kanri_no"), String.Empty)
            shuyakuNo = Core.ReplaceNullValueAsString(keydatarow("shuyaku_no"), String.Empty)

            'データ抽出
            Dim targetData As DataView = _
            New DataView(_PrintWorkData, "kanri_no = '" & kanriNo.Replace("'", "''") & _
                        "' and shuyaku_no = '" & shuyakuNo.Replace("'", "''") & "'", _
                        "seq_no", DataViewRowState.CurrentRows)
            ' Rows for this management and summary number are filtered with single quotes doubled
            ' for the RowFilter literal and sorted by seq_no. ToTable copies them into a new
            ' table, so the result outlives a later Clear of the cache.
            retTmpData = targetData.ToTable

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex)
            ret = False
        End Try

        'API戻り値格納
        data = retTmpData

        Return ret
    End Function

    ''' <summary>
    ''' 帳票様式定義情報を取得する
    ''' </summary>
    ''' <param name="comPrintNo">帳票種類コード</param>
    ''' <param name="data">結果取得用データテーブル</param>
    ''' <returns>されたか。</returns>
    ''' <remarks></remarks>
    Friend Function selectReportDefineData(ByVal comPrintNo As String, _
                                    ByRef data As DataTable) As Boolean
        ' The result starts as False and is set to True only after the lookup and the rename
        ' succeed. A Nothing lookup result throws on the TableName assignment and ends as False.
        Dim ret As Boolean = False   'API戻り値

        Dim retTmpData As DataTable = Nothing   'データテーブル

        Try
            'クエリー実行
            retTmpData = DefaultLedgerSheetMaster.FindByPrimaryKey(comPrintNo)
            retTmpData.TableName = "T070DefLdgShtMst"
            ret = True
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex)
            ret = False
        End Try

        'API戻り値格納
        data = retTmpData

        Return ret
    End Function

    ''' <summary>
    ''' ラベル設定データを取得する
    ''' </summary>
    ''' <param name="comPrintNo">帳票種類コード</param>
    ''' <param name="data">結果取得用データテーブル</param>
    ''' <returns>されたか。</returns>
    Friend Function selectLabelSettingData(ByVal comPrintNo As String, _
                                    ByRef data As DataTable) As Boolean
        Dim ret As Boolean = True   'API戻り値

        Dim retTmpData As DataTable = Nothing   'データテーブル

        Try
            'クエリー実行
            retTmpData = PrintLabelConfigEntity.SelectData(comPrintNo)
            ' A Nothing result from SelectData throws on the rename, which is caught and turns the
            ' result to False. A successful result carries a fixed table name.
            retTmpData.TableName = "T070PrtLblCnfMst"
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex)
            ret = False
        End Try

        'API戻り値格納
        data = retTmpData

        Return ret
    End Function


    ''' <summary>
    ''' プリンタ設定データを取得する
    ''' </summary>
    ''' <param name="comPrintNo">帳票種類コード</param>
    ''' <param name="comPrintEdaNo">帳票枝番</param>
    ''' <param name="data">結果取得用データテーブル</param>
    ''' <returns>されたか。</returns>
    Friend Function selectPrinterSettingData(ByVal comPrintNo As String, _
                                             ByVal comPrintEdaNo As Integer, _
                                             ByRef data As DataTable) As Boolean
        ' The branch number is passed as a string through CStr; the result stays True unless the
        ' query throws.
        Dim ret As Boolean = True   'API戻り値

        Dim retTmpData As DataTable = Nothing   'データテーブル

        Try
            'クエリー実行
            retTmpData = EntT070MstPrintrStg.SelectPrinterSettingData(comPrintNo, CStr(comPrintEdaNo))
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex)
            ret = False
        End Try

        'API戻り値格納
        data = retTmpData

        Return ret
    End Function

    ''' <summary>
    ''' 帳票様式設定ヘッダー部情報を取得する
    ''' </summary>
    ''' <param name="comPrintNo">帳票種類コード</param>
    ''' <param name="comPrintEdaNo">帳票枝番</param>
    ''' <param name="data">結果取得用データテーブル</param>
    ''' <returns>されたか。</returns>
    ''' <remarks></remarks>
    Friend Function selectReportDefineHeaderData(ByVal comPrintNo As String, _
                                          ByVal comPrintEdaNo As Integer, _
                                          ByRef data As DataTable) As Boolean
        ' Returns False only when the query throws; data is then Nothing.
        Dim ret As Boolean = True   'API戻り値

        Dim retTmpData As DataTable = Nothing   'データテーブル

        Try
            'クエリー実行
            retTmpData = EntT070SepDefLdgShtMstHer.SelectReportDefineHeaderData(comPrintNo, CStr(comPrintEdaNo))

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex)
            ret = False
        End Try
        'API戻り値格納
        data = retTmpData


        Return ret
    End Function

    ''' <summary>
    ''' 出力プリンタ設定情報を取得する
    ''' </summary>
    ''' <param name="comPrintNo">帳票種類コード</param>
    ''' <param name="comPrintEdaNo">帳票枝番</param>
    ''' <returns>プリンタ設定情報</returns>
    ''' <remarks></remarks>
    Friend Function getReportPrinterSetting(ByVal comPrintNo As String, _
                                            ByVal comPrintEdaNo As Integer, _
                                            ByRef setting As ReportPrinterSetting) As Boolean
        ' Builds the printer setting from the first detail row only, and any later rows are
        ' ignored. With no rows, a failed read or an exception, the method returns False and
        ' setting is Nothing.
        Dim result As Boolean = True
        Dim appSetting As ReportPrinterSetting = Nothing
        Dim printerDefine As DataTable = Nothing

        Try
            '帳票様式設定明細取得
            result = selectReportDefineDetailData(comPrintNo, comPrintEdaNo, printerDefine)

            ' If the detail query returned Nothing without throwing, reading Rows throws, and the
            ' Catch below turns the result into False.
            If result AndAlso printerDefine.Rows.Count > 0 Then
                appSetting = New ReportPrinterSetting

                Dim decValue As Decimal = Decimal.Zero

                appSetting.PrinterName = printerDefine.Rows(0)("printer_nm").ToString
                appSetting.TrayName = printerDefine.Rows(0)("tray_nm").ToString
                ' Tray code and margins are set only when the text parses as Decimal, otherwise
                ' keeping the new object's defaults. Decimal.ToInt32 drops the fraction, so a tray
                ' code of 3.7 becomes 3.
                If TryParse(Of Decimal)(printerDefine.Rows(0)("tray_cd").ToString, decValue) Then
                    appSetting.TrayCode = Decimal.ToInt32(decValue)
                End If

                If TryParse(Of Decimal)(printerDefine.Rows(0)("margin_top").ToString, decValue) Then
                    appSetting.MarginTop = decValue
                End If

                If TryParse(Of Decimal)(printerDefine.Rows(0)("margin_left").ToString, decValue) Then
                    appSetting.MarginLeft = decValue
                End If
            Else
                result = False
            End If
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex)
            result = False
        Finally
            ' The detail table is disposed in every case because only its copied values are kept.
            If Not printerDefine Is Nothing Then
                printerDefine.Dispose()
                printerDefine = Nothing
            End If
        End Try

        setting = appSetting
        Return result
    End Function

    ''' <summary>
    ''' 帳票様式設定明細情報を取得する
    ''' </summary>
    ''' <param name="comPrintNo">帳票種類コード</param>
    ''' <param name="comPrintEdaNo">帳票枝番</param>
    ''' <param name="data"> 
    ''' 帳票様式設定明細情報が返されます。
    ''' </param>
    ''' <returns>されたか。</returns>
    Friend Function selectReportDefineDetailData(ByVal comPrintNo As String, _
                                          ByVal comPrintEdaNo As Integer, _
                                          ByRef data As DataTable) As Boolean
        ' Returns False only when the query throws; an empty table is still a success.
        Dim ret As Boolean = True   'API戻り値

        Dim retTmpData As System.Data.DataTable = Nothing   'データテーブル

        Try
            'クエリー実行
            retTmpData = EntT070SepDefLdgShtMstBDw.SelectReportDefineDetailData(comPrintNo, CStr(comPrintEdaNo))
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex)
            ret = False
        End Try
        'API戻り値格納
        data = retTmpData

        Return ret
    End Function

    ''' <summary>
    ''' 印刷データを作成する
    ''' </summary>
    ''' <param name="data">判別データセット</param>
    ''' <returns>作成されたか。</returns>
    Friend Function createPrintData(ByVal data As DataSet) As Boolean

        Return False
    End Function


#End Region

End Class
