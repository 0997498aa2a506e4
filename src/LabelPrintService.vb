Imports System.Globalization
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Biz
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Forms
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.l01P01V01

Public Class LabelPrintService

    ''' <summary>
    ''' Worker that performs the data operations of this class; it is built in the constructor from
    ''' the given accessor. printStart copies m_RePrint into it before any work, and
    ''' updateTransactionPrintData copies m_IfError into it before updating headers.
    ''' </summary>
    Private fncModule As ItemLabelPrintProcessor

    '最初のラベルの使用済み面数開始位置
    Private ReadOnly _printStartCnt As Integer

    ''' <summary>
    ''' 差出票の印刷改頁を実施する対象の郵便物種別リスト
    ''' </summary>
    Friend Shared ReadOnly _PrintBreakYubinSyubetsuArray As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = New List(Of String)(New String() {"1", "2", "3", "4", "5"}).AsReadOnly()

    ''' <summary>
    ''' 印刷結果
    ''' </summary>
    Public retResult As String

    ''' <summary>
    ''' When True, the duplicate check on tsuiseki_no is switched off both in printStart and in the
    ''' setTsuisekiNo overload, even where env_kbn is "0". It is also copied into fncModule by
    ''' updateTransactionPrintData.
    ''' </summary>
    Public m_IfError As Boolean = False

    ''' <summary>
    ''' 再印刷フラグ
    ''' </summary>
    Public m_RePrint As Boolean = False

    ''' <summary>
    ''' 代引き送金区分
    ''' </summary>
    Public Shared m_daibikiSokinKubun As String

    ''' <summary>
    ''' Set from the printStart argument on every call. After the last batch, a value of "1" is one
    ''' of the conditions for offering the extra 控 printout.
    ''' </summary>
    Private Shared m_tsuisekiNoPayingType As String

    Public Shared RePrint_Hukusya As Boolean = False

    Public Shared HukusuMaisu As Integer
    Public Shared HukusuControl As String

    ''' <summary>
    ''' プリンタ選択された印刷者名
    ''' </summary>
    Public m_PrinterNm As String = String.Empty

    ''' <summary>
    ''' printStart saves the printer and tray selection before its loop and restores it on every
    ''' pass. printProcess empties these three fields when it finishes, so without the restore only
    ''' the first batch would use the selected printer.
    ''' </summary>
    Public m_TrayCd As String = String.Empty

    Public m_TrayNm As String = String.Empty

    ''' <summary>
    ''' 最初のページで飛ばすラベル面数
    ''' </summary>
    Public m_SkipLabels As Integer = 0
    ''' <summary>
    ''' 出荷先のユーザか（他協会への出荷があるユーザの場合、追跡番号は不要にする）
    ''' </summary>
    Public m_SyukaSakiUser As Boolean = False
    ''' <summary>
    ''' Batch-size divisor. printStart rounds cPrintDataMax up to a multiple of this value so that
    ''' each batch ends on a whole group.
    ''' </summary>
    Public m_PrintCnt As Integer = 1
    ''' <summary>
    ''' Base number of source rows taken in one pass of printStart's loop before rounding up to a
    ''' multiple of m_PrintCnt.
    ''' </summary>
    Const cPrintDataMax As Integer = 500

    ''' <summary>
    ''' Shared and created lazily by GetBiz32Data; printStart sets it back to Nothing so each run
    ''' starts with a fresh instance.
    ''' </summary>
    Private Shared BizEx As BizCommonEx = Nothing

    ''' <summary>
    ''' printStart calls SetMessage on this form without first checking for Nothing, so the caller
    ''' must assign it before calling printStart.
    ''' </summary>
    Public m_argWaitingForm As WaitingForm
    ''' <summary>
    ''' Accumulates one copy of each label row that receives a juryosyo_id. printProcess creates it
    ''' by cloning the print table on the first phase of a run and adds rows to it.
    ''' updateTransactionPrintData reads it to copy each juryosyo_id back onto the transaction rows
    ''' by kanri_no.
    ''' </summary>
    Private juryoshodata As DataTable = Nothing
    ''' <summary>
    ''' Passed to fncModule.printout on every flush. When TestPrint finds it set after a preview, it
    ''' shows the report in the viewer and then disposes it.
    ''' </summary>
    Public _report As CustomReportBase = Nothing
    ''' <summary>
    ''' True when the input has more rows than one batch. In that case the progress text shows a
    ''' 5%-step percentage instead of the fixed 20/40/90% messages.
    ''' </summary>
    Private OverDataFlg As Boolean = False
    ''' <summary>
    ''' Maps each juryosho key to its generated juryosyo_id. It is recreated in printStart and kept
    ''' across all batches of one run, so rows with the same key in different batches share one ID.
    ''' </summary>
    Private htJuryoshoID As Hashtable = Nothing

    ''' <summary>
    ''' User line master rows loaded by printStart and TestPrint. printProcess filters them by
    ''' login_user_id to fill the hassomoto fields.
    ''' </summary>
    Private m_UsrLinMst As DataTable = Nothing 'LINE情報ユーザ情報マスタ

    ''' <summary>
    ''' These three flags are chosen exclusively by printStart from cvs_hanbetsu_cd. They are passed
    ''' unchanged to every tsuiseki_no overlap check and to getTsuisekiNo.
    ''' </summary>
    Private m_Conveni As Boolean = False '参照するコンビニ送り先の項目を設定するか
    Private m_KyokumadoAri As Boolean = False '郵便局校舎課２１の項目を設定するか
    Private m_KyokumadoNasi As Boolean = False '郵便局校舎課2の項目を設定するか
    ''' <summary>
    ''' Reset to False at the start of printStart. printProcess only ever sets it to True, so once
    ''' one row's label config turns it on, every later row in the same run is treated as ittai.
    ''' </summary>
    Public Shared m_Ittai As Boolean = False 'ピッキング区分・一体請求区分"1"があるか

    Public Shared m_Ittai_TenOverMeisaiFlg As Boolean = False '１０名目以降の印刷をしているか

    Public Shared m_Ittai_mt As Boolean = False

    ''' <summary>
    ''' Set to "1" only when the login user's branchshop_kbn is "1" and a branch customer row
    ''' exists; otherwise it ends up "0" or whatever value was read. printProcess copies it into
    ''' every print row and fills the branch fields only when it is "1".
    ''' </summary>
    Private m_branchshop As String
    ''' <summary>
    ''' Branch customer details cached by printStart or TestPrint. They are empty strings when the
    ''' database value is null, and printProcess copies them into each row when m_branchshop is "1".
    ''' </summary>
    Private kokyaku_adr1 As String
    Private kokyaku_adr2 As String
    Private kokyaku_adr3 As String
    Private kokyaku1_nm As String
    Private kokyaku2_nm As String
    Private kokyaku_tel As String
    Private kokyaku_zip As String

    ''' <summary>
    ''' Login user's master row, reloaded by every printStart. setTsuisekiNo reads its
    ''' LINE_information_kbn to decide whether KamotsuShohinCD is remapped through the setting
    ''' master.
    ''' </summary>
    Public Shared m_usrLinMst_login As DataRow

    Public Sub New(ByVal accessor As DataAccess)
        ' Uses a print start count of 1, so each printout collects exactly print_cnt rows.
        Me.New(accessor, 1)
    End Sub

    Public Sub New(ByVal accessor As DataAccess, ByVal printStartCnt As Integer)
        ' The count is checked before the accessor. A call with a count of 0 and a Nothing
        ' accessor therefore raises ArgumentException, not ArgumentNullException.
        If printStartCnt <= 0 Then
            Throw New ArgumentException
        Else
            If accessor Is Nothing Then
                Throw New ArgumentNullException
            End If
            fncModule = New ItemLabelPrintProcessor(accessor)
            _printStartCnt = printStartCnt
            m_SkipLabels = 0
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理を行う
    ''' </summary>
    ''' <param name="data">伝票情報一覧</param>
    ''' <param name="tsuisekiNoPayingType">印刷処理区分</param>
    ''' <param name="info">追跡番号関連情報</param>
    ''' <param name="isPreview">プレビュー処理であればTrue</param>
    ''' <remarks></remarks>
    Public Sub printStart(ByVal data As DataTable,
    ByVal tsuisekiNoPayingType As String,
    ByVal info As TsuisekiNoInfo,
    ByVal isPreview As Boolean,
    ByVal PrintCustomerBarcode As Boolean)

        ' Splits the rows into batches of about cPrintDataMax. For each batch it assigns
        ' tsuiseki_no, writes the print work rows, prints them, and records the print in the
        ' transaction headers. Any failure shows a message and returns, while batches already
        ' printed stay committed. The label configuration, conveni/kyokumado flags and branch data
        ' all come from the first row of data, so data must hold at least one row.
        fncModule.RePrint = m_RePrint
        retResult = String.Empty

        m_tsuisekiNoPayingType = tsuisekiNoPayingType

        '2016/06/01作成SQSTKM58 出荷元支局名
        m_UsrLinMst = T070UsrLinMst.GetUserLinMstData()
        ' Loaded on every run because it is shared, and setTsuisekiNo reads it later in this same
        ' run.
        m_usrLinMst_login = T070UsrLinMst.FindByPrimaryKey()

        ' Cleared on every run because the instance and the shared ittai flags can be reused
        ' between calls.
        m_Conveni = False
        m_KyokumadoAri = False
        m_KyokumadoNasi = False

        m_Ittai = False
        m_Ittai_mt = False

        Dim strPrtNo As String
        Dim strConveniUketoriKbn As String
        Dim UsknrAllRows As DataRow()
        Dim branch_kokyaku As String
        Dim dtKokyaku As DataTable

        strPrtNo = Core.ReplaceNullValueAsString(data.Rows(0)("print_no"), String.Empty)

        strConveniUketoriKbn = Core.ReplaceNullValueAsString(data.Rows(0)("cvs_hanbetsu_cd"), "0")

        ' Takes the first master row for the login user. If the user has no row, indexing element
        ' 0 throws before any printing starts.
        UsknrAllRows = m_UsrLinMst.Select("login_user_id = '" & SystemContext.LoginUserID & "'")
        branch_kokyaku = UsknrAllRows(0).Item("branch_kokyaku_key_cd").ToString.Trim '支局名称を取得

        m_branchshop = UsknrAllRows(0).Item("branchshop_kbn").ToString.Trim

        ' For branch users, the first customer row's address, names, telephone and zip are cached
        ' for printProcess. With no customer row, m_branchshop drops to "0" and those fields are
        ' not printed.
        If m_branchshop = "1" Then
            dtKokyaku = T070CliMst.GetKokyakuData(branch_kokyaku, "1", Nothing)
            If dtKokyaku.Rows.Count > 0 Then
                kokyaku_adr1 = Core.ReplaceNullValueAsString(dtKokyaku.Rows(0)("kokyaku_adr1"), "")
                kokyaku_adr2 = Core.ReplaceNullValueAsString(dtKokyaku.Rows(0)("kokyaku_adr2"), "")
                kokyaku_adr3 = Core.ReplaceNullValueAsString(dtKokyaku.Rows(0)("kokyaku_adr3"), "")

                kokyaku1_nm = Core.ReplaceNullValueAsString(dtKokyaku.Rows(0)("kokyaku1_nm"), "")
                kokyaku2_nm = Core.ReplaceNullValueAsString(dtKokyaku.Rows(0)("kokyaku2_nm"), "")
                kokyaku_tel = Core.ReplaceNullValueAsString(dtKokyaku.Rows(0)("kokyaku_tel"), "")

                kokyaku_zip = Core.ReplaceNullValueAsString(dtKokyaku.Rows(0)("kokyaku_zip"), "")
            Else
                '該当データなし→エラー
                m_branchshop = "0"
            End If
        End If

        ' The label configuration of the first row's print_no decides the flags for the whole run.
        ' Only when its convenience_uketori_kbn is "1" does cvs_hanbetsu_cd choose a flag: "1"/"2"
        ' choose m_Conveni, "3" chooses m_KyokumadoAri, "4"/"5" choose m_KyokumadoNasi, and a null
        ' code becomes "0", which chooses none.
        Dim TempDtLblCnfMst As DataTable = PrintLabelConfigEntity.SelectData(strPrtNo)

        If TempDtLblCnfMst.Rows.Count > 0 Then

            Dim uketori_kbn As String = Core.ReplaceNullValueAsString(TempDtLblCnfMst.Rows(0)("convenience_uketori_kbn"), String.Empty)

            If uketori_kbn.Equals("1") AndAlso (strConveniUketoriKbn = "1" Or strConveniUketoriKbn = "2") Then
                m_Conveni = True
            End If

            If uketori_kbn.Equals("1") AndAlso strConveniUketoriKbn = "3" Then
                m_KyokumadoAri = True
            End If

            If uketori_kbn.Equals("1") AndAlso (strConveniUketoriKbn = "4" Or strConveniUketoriKbn = "5") Then
                m_KyokumadoNasi = True
            End If

            ' フェーズ３ No.3-53
            Dim strPickingKbn As String = Core.ReplaceNullValueAsString(TempDtLblCnfMst.Rows(0)("ittai_picking_kbn"), String.Empty)
            Dim strPaidKbn As String = Core.ReplaceNullValueAsString(TempDtLblCnfMst.Rows(0)("ittai_paid_kbn"), String.Empty)

            ' Either ittai kbn equal to "1" marks the run as ittai, but only ittai_paid_kbn also
            ' sets m_Ittai_mt.
            If strPickingKbn.Equals("1") Or strPaidKbn.Equals("1") Then
                m_Ittai = True

            End If

            If strPaidKbn.Equals("1") Then
                m_Ittai_mt = True
            End If

        End If

        ' Forces GetBiz32Data to build a new BizCommonEx for this run.
        BizEx = Nothing
        If isPreview Then
            m_argWaitingForm.SetMessage("プレビュー処理実行中．．．")
        Else
            m_argWaitingForm.SetMessage("印刷処理実行中．．．")
        End If
        Dim ErrorMsg As String = String.Empty
        Dim UpdAllData As New Hashtable
        Dim printLblCount As Integer = 1
        ' Rounds the batch size up to a multiple of m_PrintCnt. For example, with m_PrintCnt 3,
        ' 500 Mod 3 is 2, so each batch holds 500 + 3 - 2 = 501 rows. With m_PrintCnt 1 it stays
        ' at 500.
        Dim PrintDataCnt As Integer = cPrintDataMax
        If cPrintDataMax Mod m_PrintCnt > 0 Then
            PrintDataCnt = cPrintDataMax + m_PrintCnt - (cPrintDataMax Mod m_PrintCnt)
        End If
        Dim dataOffSet As Integer = 0
        Dim bPrintLoop As Boolean = True
        ' pData and newData share the column layout of data. pData is a full copy that is cleared
        ' and refilled with each batch slice, except in preview, where it keeps every row. newData
        ' holds the rows carried into the next batch.
        Dim pData As DataTable = data.Copy
        ' Number of rows pulled past the batch end to complete a multi-piece parcel. The next pass
        ' takes that many fewer new rows, so the total stays at one batch.
        Dim carryOverCount As Integer = 0
        Dim newData As DataTable = data.Clone
        Dim newPrintDataTbl As DataTable = Nothing
        Dim bFirst As Boolean = True
        Dim bHaisiteiHikae As Boolean = False
        Dim bHaisitei As Boolean = False
        Dim TmpPrinterNm As String = m_PrinterNm
        Dim TmpTrayCd As String = m_TrayCd
        Dim TmpTrayNm As String = m_TrayNm
        OverDataFlg = False
        htJuryoshoID = New Hashtable

        If data.Rows.Count > PrintDataCnt Then
            OverDataFlg = True
        End If

        ' Preview makes exactly one pass over the full copy. Printing makes one pass per slice
        ' until the slice reaches the last row or an error sets bPrintLoop to False.
        Do While bPrintLoop

            m_PrinterNm = TmpPrinterNm
            m_TrayCd = TmpTrayCd
            m_TrayNm = TmpTrayNm
            If isPreview Then
                m_argWaitingForm.SetMessage("プレビュー処理実行中．．．")
            Else
                Dim msgStr As String = "印刷処理実行中．．．"
                If OverDataFlg Then
                    ' Progress in 5% steps: Int(offset / total * 20) * 5. For example, after 500
                    ' of 1,000 rows it shows 0.5 * 20 = 10, times 5 = 50%. After 520 rows it still
                    ' shows 50%.
                    Dim percent As Integer = CInt(Int(dataOffSet / data.Rows.Count * 20) * 5)
                    msgStr = msgStr & percent.ToString.PadLeft(3) & "%"
                End If
                m_argWaitingForm.SetMessage(msgStr)
            End If
            If isPreview Then
                bPrintLoop = False
            Else
                pData.Clear()
                newData.Clear()
                ' The end of the slice leaves room for rows carried from the previous pass and, on
                ' the first page, for the skipped label positions. For example, at offset 0 with
                ' batch 500, no carry and 3 skipped labels, rows 0 to 496 are taken.
                Dim iEndPos As Integer = dataOffSet + (PrintDataCnt - carryOverCount) - m_SkipLabels
                If iEndPos > data.Rows.Count Then
                    iEndPos = data.Rows.Count
                End If
                carryOverCount = 0
                ' When rows remain after the slice, its last row is checked. If that row is piece
                ' yuso_kosu_eda_no of a yuso_kosu > 1 parcel, the remaining pieces are appended.
                ' For example, kosu 3 and eda 1 add 2 rows. The "0" prefix makes an empty value
                ' parse as 0. A slice that reaches the end makes this the final pass.
                If iEndPos < data.Rows.Count Then
                    Dim yusoKosu As Integer
                    Dim yusoKosuEdaNo As Integer
                    yusoKosu = Integer.Parse("0" & Core.ReplaceNullValueAsString(data.Rows(iEndPos - 1).Item("yuso_kosu"), String.Empty))
                    yusoKosuEdaNo = Integer.Parse("0" & Core.ReplaceNullValueAsString(data.Rows(iEndPos - 1).Item("yuso_kosu_eda_no"), String.Empty))
                    If yusoKosu > 1 Then
                        If yusoKosuEdaNo < yusoKosu Then
                            carryOverCount = yusoKosu - yusoKosuEdaNo
                            iEndPos += carryOverCount
                        End If
                    End If
                Else
                    bPrintLoop = False
                End If

                For index As Integer = dataOffSet To iEndPos - 1
                    pData.Rows.Add(data.Rows(index).ItemArray)
                    ' Only the appended pieces, meaning the last carryOverCount indices, are
                    ' copied into newData. For example, an end of 499 with a carry of 2 puts rows
                    ' 497 and 498 there.
                    If index > iEndPos - 1 - carryOverCount Then
                        newData.Rows.Add(data.Rows(index).ItemArray)
                    End If
                Next
                dataOffSet = iEndPos
            End If
            Dim itemCntData As DataTable = Nothing

            ' Builds itemCntData from the slice; tsuiseki_no assignment and printing work on that
            ' table, not on pData.
            If Not SetItemCnt(pData, itemCntData) Then
                MessageBox.Show("集約データ・複数個口データの処理に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            If isPreview Then
                For Each row As DataRow In itemCntData.Rows
                    ' Preview fills every tsuiseki_no with X characters of the configured length,
                    ' so no real numbers are taken.
                    row.Item("tsuiseki_no") = String.Empty.PadRight(CType(info.TsuisekiNoLength, Integer), "X"c)
                Next
                itemCntData.AcceptChanges()
            Else
                ' Type "2" computes numbers locally from the start number held in info, unless the
                ' labels are pre-printed, in which case nothing is assigned. Every other type
                ' obtains numbers through setTsuisekiNo.
                If tsuisekiNoPayingType.Equals("2") Then
                    If Not info.PrePrinted Then
                        ' The last character of the start number is dropped before counting. Each
                        ' row then gets AddDigit of the running counter, zero-padded to
                        ' TsuisekiNoLength. An unparsable start gives -1.
                        Dim baseTsuisekiNo As Long = Core.ReplaceNullValueAsLong(info.StartTsuisekiNo.Substring(0, info.StartTsuisekiNo.Length - 1), -1)
                        Dim endTsuisekiNo As Long = Long.MaxValue
                        If info.IsPaperEndCheck Then
                            endTsuisekiNo = Core.ReplaceNullValueAsLong(info.EndTsuisekiNo.Substring(0, info.EndTsuisekiNo.Length - 1), Long.MaxValue)
                        End If
                        Dim rowIndex As Integer = 0
                        Dim tsuisekiNoHash As New Dictionary(Of String, DataRow)
                        Dim work As Decimal = CType(baseTsuisekiNo, Decimal)
                        For Each row As DataRow In itemCntData.Rows
                            Dim tsuisekiNoDGT As Decimal = ItemLabelPrintProcessor.AddDigit(work, info.DigitKind)
                            row.Item("tsuiseki_no") = tsuisekiNoDGT.ToString.PadLeft(CType(info.TsuisekiNoLength, Integer), "0"c)
                            tsuisekiNoHash.Add(row.Item("tsuiseki_no").ToString, row)
                            ' With IsPaperEndCheck, reaching the end number switches the counter
                            ' to NewStartTsuisekiNo and removes the limit. For example, start 100,
                            ' end 101 and new start 500 give the rows 100, 101, 500 and 501.
                            If info.IsPaperEndCheck AndAlso work >= endTsuisekiNo Then
                                work = Core.ReplaceNullValueAsLong(info.NewStartTsuisekiNo.Substring(0, info.NewStartTsuisekiNo.Length - 1), -1)
                                endTsuisekiNo = Long.MaxValue
                            Else
                                work = work + 1
                            End If
                            If rowIndex >= itemCntData.Rows.Count Then
                                Exit For
                            Else
                                rowIndex += 1
                            End If
                        Next
                        itemCntData.AcceptChanges()

                        Dim overlapErrMessage As String = String.Empty
                        Dim isOverlapErr As Boolean = False
                        Try
                            Dim isScanTsuisekiNo As Boolean = False

                            ' The overlap check runs only when the member's env_kbn is "0" and
                            ' m_IfError is False. A check result of False, or any exception, stops
                            ' the run with a message.
                            Dim miasterData As DataRow = T070MemberDic.GetCurrentComMemberInfo()
                            If miasterData IsNot Nothing Then
                                isScanTsuisekiNo = miasterData("env_kbn").ToString.Equals("0")
                            End If

                            If m_IfError Then
                                isScanTsuisekiNo = False
                            End If

                            If isScanTsuisekiNo AndAlso Not fncModule.executeTsuisekiNoOverlapCheck(tsuisekiNoHash, m_Conveni, m_KyokumadoAri, m_KyokumadoNasi) Then
                                isOverlapErr = True
                                overlapErrMessage = "追跡番号の重複チェックでエラーが発生しました。"
                            End If
                        Catch ex As Exception
                            isOverlapErr = True
                            overlapErrMessage = ex.Message
                            WriteErrLog.WriteErrLog(ex, False)
                        End Try
                        If isOverlapErr Then
                            MessageBox.Show(overlapErrMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return
                        End If
                    End If
                Else
                    Dim errorTodokeKokyakuName As String = String.Empty

                    ' On failure the text returned by setTsuisekiNo picks the message. It is
                    ' appended in brackets by default, replaced when it starts with
                    ' "TsuisekiNoExistOverlap" (thrown by the overload), and mapped to message
                    ' E0742019058 when it starts with "OverlapErr:".
                    If Not setTsuisekiNo(itemCntData, info, errorTodokeKokyakuName) Then
                        Dim StrMsg As String = "追跡番号の取得に失敗しました。"
                        If Not String.IsNullOrEmpty(errorTodokeKokyakuName) Then
                            StrMsg = StrMsg & vbCrLf & "[" & errorTodokeKokyakuName & "]"
                        End If
                        If errorTodokeKokyakuName.IndexOf("TsuisekiNoExistOverlap") = 0 Then
                            StrMsg = "追跡番号の重複チェックでエラーが発生しました。"
                        End If
                        If errorTodokeKokyakuName.IndexOf("OverlapErr:") = 0 Then
                            StrMsg = MessageManger.GetMessage("E0742019058")
                        End If
                        MessageBox.Show(StrMsg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return
                    End If
                End If
            End If
            ' Runs after numbering and only for real, non-pre-printed output. It reports the
            ' failing tsuiseki_no through message E0742019051.
            If Not isPreview AndAlso Not info.PrePrinted Then
                Dim errorTsuisekiNo As String = String.Empty
                If Not SetDaihyoTsuisekiNo(itemCntData, errorTsuisekiNo) Then
                    ErrorMsg = MessageManger.GetMessage("E0742019051", errorTsuisekiNo)
                    MessageBox.Show(ErrorMsg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Return
                End If
            End If
            ' Rows carried from the previous pass are appended before this pass's carry is
            ' extracted. Reversing the two blocks would overwrite newPrintDataTbl and lose the
            ' earlier rows.
            If newPrintDataTbl IsNot Nothing Then
                For index As Integer = 0 To newPrintDataTbl.Rows.Count - 1
                    itemCntData.Rows.Add(newPrintDataTbl.Rows(index).ItemArray)
                Next
                itemCntData.AcceptChanges()
                newPrintDataTbl = Nothing
            End If
            ' For each carried row, the first itemCntData row with the same kanri_no is moved into
            ' newPrintDataTbl. It has already been numbered, and it is printed with the next
            ' batch.
            If carryOverCount > 0 Then
                newPrintDataTbl = itemCntData.Clone
                For Each row As DataRow In newData.Rows
                    Dim kanri_no As String = Core.ReplaceNullValueAsString(row.Item("kanri_no"), String.Empty)
                    Dim filterRow As DataRow() = itemCntData.Select("kanri_no = '" & kanri_no & "'")
                    If filterRow.Length > 0 Then
                        newPrintDataTbl.Rows.Add(filterRow(0).ItemArray)
                        itemCntData.Rows.Remove(filterRow(0))
                    End If
                Next
                newPrintDataTbl.AcceptChanges()
                itemCntData.AcceptChanges()
            End If
            If Not OverDataFlg AndAlso Not isPreview Then
                m_argWaitingForm.SetMessage("印刷処理実行中．．． 20%")
            End If

            ' 2012.10.12 フェーズ1要望No_19 CSV出力対応 DPC用固定ﾃﾞｰﾀ追加 Start
            If Not itemCntData.Columns.Contains("label_yuukou_ymd") Then
                itemCntData.Columns.Add("label_yuukou_ymd", GetType(String))
                itemCntData.AcceptChanges()
            End If

            Dim yukokigenYmd As DateTime? = Nothing
            Dim yukokigen_add_days As DataRow = SettingMaster.FindByPrimaryKey("47", "1")
            If yukokigen_add_days IsNot Nothing Then
                Dim addDays As Integer = Core.ReplaceNullValueAsInteger(yukokigen_add_days("CONSTANT01"), 0)
                yukokigenYmd = DateTime.Now.AddDays(addDays)
            End If

            For Each row As DataRow In itemCntData.Rows
                If yukokigenYmd.HasValue Then
                    row.Item("label_yuukou_ymd") = yukokigenYmd.Value.ToString("yyyyMMdd")
                Else
                    row.Item("label_yuukou_ymd") = String.Empty
                End If
            Next

            itemCntData.AcceptChanges()

            ' 2012.10.12 フェーズ1要望No_19 CSV出力対応 DPC用固定ﾃﾞｰﾀ追加 End
            If Not Insert2PrintWork(itemCntData, info) Then
                MessageBox.Show("印刷用データの作成に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' 差出票の印字有無を判定
            If Not isPreview Then

                Dim printBreak As Boolean = False
                For Each row As DataRow In itemCntData.Rows

                    ' フェーズ３ No.3-53
                    Dim daibiki_kbn As String
                    Dim yubin_sbt As String
                    Dim kakitome_security_sbt As String

                    yubin_sbt = row.Item("yubin_sbt").ToString.Trim()
                    daibiki_kbn = row.Item("daibiki_sbt").ToString()
                    kakitome_security_sbt = row.Item("kakitome_security_sbt").ToString()

                    If _PrintBreakYubinSyubetsuArray.Any(Function(value) value.Equals(yubin_sbt)) AndAlso
                    daibiki_kbn = "0" AndAlso
                    Not kakitome_security_sbt = "0" Then
                        printBreak = True
                        Exit For
                    End If
                Next

                If Not bHaisiteiHikae AndAlso printBreak Then
                    bHaisiteiHikae = True
                    Dim msg As String = MessageManger.GetMessage("I0742010025", "差出票")
                    Dim result As DialogResult = MessageBox.Show(msg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    If result = DialogResult.Yes Then
                        bHaisitei = True
                    End If
                End If
            End If
            If Not OverDataFlg AndAlso Not isPreview Then
                m_argWaitingForm.SetMessage("印刷処理実行中．．． 40%")
            End If


            ' Phase 0 means a single pass (first and last), 1 the first of several, 2 a middle
            ' pass and 3 the last. printProcess resets juryoshodata on 0 or 1 and may print the
            ' juryosho only on 0 or 3.
            Dim printPhase As Integer = 0
            If Not bPrintLoop AndAlso bFirst Then
            Else
                If Not bPrintLoop Then
                    printPhase = 3
                ElseIf bFirst Then
                    printPhase = 1
                Else
                    printPhase = 2
                End If
            End If
            fncModule.TrnData = itemCntData
            ' print receives Not isPreview as isPrint, and printProcess inverts it back into its
            ' own isPreview.
            If print(Not isPreview, Nothing, True, info.TsuisekiNoFormat, CType(info.TsuisekiNoLength, Integer), bHaisitei, PrintCustomerBarcode, printPhase) Then
                ' Skipped label positions apply only to the first printed sheet of the run.
                m_SkipLabels = 0
                bFirst = False
                If Not isPreview Then
                    ' Both branches record the batch in the transaction headers. UpdAllData is
                    ' rebuilt each pass, so it holds only the current batch's table.
                    If info.PrePrinted Then
                        UpdAllData = New Hashtable
                        UpdAllData.Add(1, itemCntData)
                        printLblCount += 1
                        If Not OverDataFlg AndAlso Not isPreview Then
                            m_argWaitingForm.SetMessage("印刷処理実行中．．． 90%")
                        End If
                        ' The completion message appears only after the final pass updates
                        ' successfully. An update failure shows E0742019013 and stops further
                        ' batches.
                        If updateTransactionPrintData(UpdAllData, bPrintLoop) Then
                            If Not bPrintLoop Then
                                Dim msg As String = MessageManger.GetMessage("I0742010205", "印刷処理")
                                MessageBox.Show(msg, "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        Else
                            ErrorMsg = MessageManger.GetMessage("E0742019013")
                            MessageBox.Show(ErrorMsg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            bPrintLoop = False
                        End If
                    Else
                        UpdAllData = New Hashtable
                        UpdAllData.Add(1, itemCntData)
                        printLblCount += 1
                        If Not OverDataFlg AndAlso Not isPreview Then
                            m_argWaitingForm.SetMessage("印刷処理実行中．．． 90%")
                        End If
                        If updateTransactionPrintData(UpdAllData, bPrintLoop) Then
                            If Not bPrintLoop Then

                                Dim bPrintConfirm As Boolean = True

                                ' After the last non-pre-printed batch, a first row with yubin_sbt
                                ' "7" or "8" and a paying type of "1" triggers the 控 printout. The
                                ' user is asked until they answer Yes, and later tables print
                                ' without asking.
                                For i As Integer = 0 To UpdAllData.Count - 1

                                    Dim tempTable As DataTable
                                    Dim yubinSbt As String

                                    tempTable = DirectCast(UpdAllData.Values.Cast(Of Object)().ElementAtOrDefault(i), DataTable)

                                    yubinSbt = tempTable.Rows(0)("yubin_sbt").ToString.Trim()

                                    If Not isPreview AndAlso
                                        (yubinSbt = "7" Or yubinSbt = "8") AndAlso
                                        m_tsuisekiNoPayingType = "1" Then
                                        If bPrintConfirm Then
                                            Dim msg As String = MessageManger.GetMessage("I0742010025", "配達時間帯指定郵便控")
                                            Dim result As DialogResult = MessageBox.Show(msg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                                            If result = DialogResult.Yes Then
                                                ItemLabelPrintProcessor.PrintHaiSiteiHikae(tempTable)
                                                bPrintConfirm = False
                                            End If
                                        Else
                                            ItemLabelPrintProcessor.PrintHaiSiteiHikae(tempTable)
                                        End If
                                    End If

                                Next

                                ' "IF" is returned only when the final non-pre-printed batch has
                                ' both printed and updated.
                                retResult = "IF"

                            End If

                        Else
                            ErrorMsg = MessageManger.GetMessage("E0742019013")
                            MessageBox.Show(ErrorMsg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            bPrintLoop = False
                        End If
                    End If
                End If

            Else
                ' print returns False when no print keys were found or a printProcess step failed,
                ' and the run then stops.
                ErrorMsg = MessageManger.GetMessage("E0742019013")
                MessageBox.Show(ErrorMsg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bPrintLoop = False
            End If

            If Not bPrintLoop Then
                Exit Do
            End If
            m_SkipLabels = 0
            bFirst = False


        Loop
    End Sub

    ' 2012.12.05 フェーズ1要望No_94 送り状印刷使用済み面数指定機能 Start
    Friend Function SetDaihyoTsuisekiNo(
        ByVal src As DataTable,
        ByRef errorTodokeKokyakuName As String) As Boolean
        ' Delegates to fncModule. On failure the ByRef text receives the failing tsuiseki_no that
        ' printStart puts into its message.
        Return fncModule.SetDaihyoTsuisekiNo(src, errorTodokeKokyakuName)
    End Function

    ''' <summary>
    ''' Delegates to fncModule, which builds dest from src. A False result makes printStart stop
    ''' before any numbering.
    ''' </summary>
    Friend Function SetItemCnt(ByVal src As DataTable,
        ByRef dest As DataTable) As Boolean
        Return fncModule.SetItemCnt(src, dest)
    End Function

    ''' <summary>
    ''' 印刷用データ作成処理
    ''' </summary>
    ''' <param name="data">印刷用データ</param>
    ''' <param name="info">追跡番号関連情報</param>
    ''' <returns>成否</returns>
    ''' <remarks></remarks>

    Public Function Insert2PrintWork(ByVal data As DataTable _
                                     , ByVal info As TsuisekiNoInfo
    ) As Boolean
        ' Rebuilds the print work table from data inside one transaction. Headers are taken in
        ' seq_no order, with nulls first as -1. One work row is written per detail row, numbered
        ' by a counter running across all headers. Any failed insert or exception rolls back the
        ' whole batch.
        Dim HakkoData As DataTable

        Dim bRet As Boolean = True

        Dim Accesser As DataAccess = Nothing

        Try

            Accesser = DataAccess.GetInstance

            HakkoData = T070PodStg.GetPodStgList() '接続先ユーザーID/PCIDの発行者名情報群

            '既存のデータがあれば削除
            fncModule.DeletePrintWorkData(Accesser)

            Accesser.BeginTransaction()

            Dim printSeq As Integer = 1 ' 通し番号

            ' 2013.01.17 フェーズ1要望No_98 振替口座印字機能 Start
            ' 差額用のデータを作成
            Dim hasakiprice As Decimal = 0
            ' The amount from setting key "53"/"1" is added to each row's tsuiseki_no to build
            ' FukuroTsuisekiNo. A missing or unparsable value counts as 0.
            Dim hasakiData As DataRow = SettingMaster.FindByPrimaryKey("53", "1")
            If hasakiData IsNot Nothing Then
                If Not Decimal.TryParse(hasakiData("CONSTANT01").ToString(), NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture, hasakiprice) Then
                    hasakiprice = 0
                End If

            End If

            ' Both tables cache lookups for the length of the batch: report_type_nm by print_no,
            ' and the pattern code by the joined nine-code key. Failed lookups are not cached and
            ' are retried for the next row.
            Dim htReportTypeNm As New Hashtable
            Dim before_print_no As String = String.Empty
            Dim before_eda_no As Integer = 0

            Dim localSettingData As DataTable = SettingMaster.GetCodeList("48")
            Dim lngUserId As String = SqlHelper.ConvertSqlDataToLng()
            Dim PtnInputCode As String = String.Empty
            Dim pCodMst As New Hashtable

            Dim Wkcom_member As String
            Dim Wkcom_pc As String
            Dim Wklogin_user As String
            Dim Ukt_kyk_nm As String
            Dim Ukt_kyk_cd As String
            Dim Sks_kyk_cd As String

            Wkcom_member = SystemContext.ComMemberID
            Wkcom_pc = SystemContext.ComPcID
            Wklogin_user = SystemContext.LoginUserID
            Ukt_kyk_nm = String.Empty
            Ukt_kyk_cd = String.Empty
            Sks_kyk_cd = String.Empty

            ' PtnInputCode, the Sks_kyk_cd found for this member, PC and user, later becomes
            ' UketsuketenName. It stays empty when the lookup fails.
            If StoreNameUtility.SelectDefaultUketsuketenName(Wkcom_member,
                                              Wkcom_pc,
                                              Wklogin_user,
                                              lngUserId,
                                              Ukt_kyk_nm,
                                              Ukt_kyk_cd,
                                              Sks_kyk_cd) Then
                PtnInputCode = Sks_kyk_cd
            End If

            Dim printFue As Boolean
            For Each printData As DataRow In data.AsEnumerable().OrderBy(Function(row) Core.ReplaceNullValueAsInteger(row("seq_no"), -1))
                printFue = False

                ' For 出荷先 users, rows that carry a saki_com_member_id skip the payment account
                ' fill.
                If m_SyukaSakiUser AndAlso
                    Not Core.ReplaceNullValueAsString(
                        printData("saki_com_member_id"), String.Empty).Trim().Equals(String.Empty) Then

                    printFue = True

                End If

                ' Only the first publisher row is used. Method "2" or "3" takes the
                ' furikae_account fields, "4" takes the sogo fields, and "0" or "1" leave them
                ' empty, which blanks kanyusya_nm. The shared m_daibikiSokinKubun keeps the last
                ' method seen.
                If Not printFue AndAlso HakkoData IsNot Nothing AndAlso HakkoData.Rows.Count > 0 Then
                    Dim daibikiRow As DataRow
                    daibikiRow = HakkoData.Rows(0)
                    Dim daibikiMethod As String = Core.ReplaceNullValueAsString(daibikiRow("daibiki_sokin_kbn"), String.Empty)
                    If Not ItemLabelPrintProcessor.IsNullOrWhiteSpace(daibikiMethod) Then
                        m_daibikiSokinKubun = daibikiMethod.Trim()
                        Dim kanyusya_nm As String = String.Empty
                        Dim furikae_account1 As String = String.Empty
                        Dim furikae_account2 As String = String.Empty
                        Dim furikae_account3 As String = String.Empty
                        Select Case daibikiMethod.Trim()
                            Case "0" ' 郵便振替
                            Case "1" ' 郵便振替（送り主）
                            Case "2", "3"
                                '振替口座
                                kanyusya_nm = daibikiRow.Item("kanyusya_nm").ToString
                                furikae_account1 = Core.ReplaceNullValueAsString(daibikiRow("furikae_account1"), String.Empty)
                                furikae_account2 = Core.ReplaceNullValueAsString(daibikiRow("furikae_account2"), String.Empty)
                                furikae_account3 = Core.ReplaceNullValueAsString(daibikiRow("furikae_account3"), String.Empty)
                            Case "4"
                                '総合振込
                                kanyusya_nm = daibikiRow.Item("kanyusya_nm").ToString
                                furikae_account1 = Core.ReplaceNullValueAsString(daibikiRow("sogo_account1"), String.Empty)
                                furikae_account2 = Core.ReplaceNullValueAsString(daibikiRow("sogo_account2"), String.Empty)
                                furikae_account3 = Core.ReplaceNullValueAsString(daibikiRow("sogo_account3"), String.Empty)
                        End Select

                        printData("kanyusya_nm") = kanyusya_nm
                        If Not ItemLabelPrintProcessor.IsNullOrWhiteSpace(furikae_account1) AndAlso Not ItemLabelPrintProcessor.IsNullOrWhiteSpace(furikae_account3) Then
                            ' Parts are left-aligned into widths 5, 1 and 8. For example "00120",
                            ' "3" and "45678" give "00120345678   ". Both columns get the same
                            ' text, and only when the first and third parts are non-blank.
                            printData("furikae_account") = String.Format("{0,-5}{1,-1}{2,-8}", furikae_account1, furikae_account2, furikae_account3)
                            printData("sogo_account") = String.Format("{0,-5}{1,-1}{2,-8}", furikae_account1, furikae_account2, furikae_account3)
                        End If
                    End If
                    printData.AcceptChanges()
                End If

                Dim kanri_no As String = printData("kanri_no").ToString
                Dim meisai_no As String = printData("meisai_no").ToString

                '明細データ取得
                Dim DetailTable As DataTable = Nothing

                ' A header without detail data is skipped with no work rows and no failure.
                If fncModule.SelectDetailData(Accesser, kanri_no, meisai_no, DetailTable) Then
                    '帳票定義情報の取得
                    Dim comprint_no_pre As String = printData("print_no").ToString()

                    ' 2015/07/21 チケット #2762
                    '      正しい枝番号を設定する
                    Dim comprint_eda_no_pre As Integer = 0
                    Dim comprint_eda_no As Integer = before_eda_no

                    ' The eda number is looked up again only when print_no changes. The part after
                    ' '#' is passed as the starting eda, so "A01#2" passes 2 and a print_no
                    ' without '#' passes 0.
                    If Not comprint_no_pre.Equals(before_print_no) Then

                        If comprint_no_pre.Split("#"c).Length > 1 Then
                            comprint_eda_no_pre = Integer.Parse(comprint_no_pre.Split("#"c)(1))
                        End If

                        comprint_eda_no = EntT070SepDefLdgShtMstHer.SelectComPrintEdaNo(Accesser, comprint_no_pre, comprint_eda_no_pre)

                    End If

                    Dim report_type_nm As String = String.Empty
                    If htReportTypeNm(comprint_no_pre) Is Nothing Then
                        Dim tempDtOrg As DataTable = DefaultLedgerSheetMaster.FindByPrimaryKey(comprint_no_pre)
                        If tempDtOrg.Rows.Count > 0 Then
                            report_type_nm = Core.ReplaceNullValueAsString(tempDtOrg(0).Item("report_type_nm"), String.Empty)
                            htReportTypeNm.Add(comprint_no_pre, report_type_nm)
                        End If
                    Else
                        report_type_nm = Core.ReplaceNullValueAsString(htReportTypeNm(comprint_no_pre), String.Empty)
                    End If

                    Dim EntCode As String = String.Empty
                    Dim BesCode As String = String.Empty
                    Dim Dep001Code As String = String.Empty
                    Dim Dep002Code As String = String.Empty
                    Dim kamotsuShohinCode As String = String.Empty
                    Dim LabelPrintShohinCode As String = String.Empty
                    Dim LblPrtMemberPytMtdCod As String = String.Empty
                    Dim LbrCorCod As String = String.Empty
                    Dim LbrOBsCod As String = String.Empty
                    Dim syuka_input_pattern_cd As String = String.Empty
                    ' When GetBiz32Data succeeds, the nine codes joined with "|" key the cache of
                    ' PckPkgIptPtnCod. shiharai_kbn is overwritten with the payment code. On
                    ' failure all codes, and therefore the pattern code, stay empty.
                    If GetBiz32Data(printData, EntCode,
                                    BesCode, Dep001Code,
                                    Dep002Code, kamotsuShohinCode,
                                    LabelPrintShohinCode,
                                    LblPrtMemberPytMtdCod,
                                    LbrCorCod,
                                    LbrOBsCod) Then
                        Dim PtnInput As String = EntCode & "|" &
                                                    BesCode & "|" &
                                                    Dep001Code & "|" &
                                                    Dep002Code & "|" &
                                                    kamotsuShohinCode & "|" &
                                                    LabelPrintShohinCode & "|" &
                                                    LblPrtMemberPytMtdCod & "|" &
                                                    LbrCorCod & "|" &
                                                    LbrOBsCod
                        If pCodMst(PtnInput) Is Nothing Then
                            Dim tempDtOrg As DataTable = T030CliPreGrantPoMst.SelectRecordData(
                                                        EntCode,
                                                        BesCode,
                                                        Dep001Code,
                                                        Dep002Code,
                                                        "00",
                                                        LbrCorCod,
                                                        LbrOBsCod
                                                        )
                            If tempDtOrg IsNot Nothing AndAlso
                                tempDtOrg.Rows.Count > 0 Then
                                '取得できている場合
                                syuka_input_pattern_cd = tempDtOrg.Rows(0).Item("PckPkgIptPtnCod").ToString()
                                pCodMst.Add(PtnInput, syuka_input_pattern_cd)


                            End If
                        Else
                            syuka_input_pattern_cd = Core.ReplaceNullValueAsString(
                                                             pCodMst(PtnInput), String.Empty)
                        End If
                        printData("shiharai_kbn") = LblPrtMemberPytMtdCod
                        printData.AcceptChanges()
                    End If

                    ' 2014/12/02 現在 お届け先郵便番号　=> 配達点　名称　取得（関数）
                    Dim haitatsuten As String

                    haitatsuten = StoreNameUtility.SelectHaitatsutenName(SqlUtility.GetValue(Of String)(printData, "todoke_kokyaku_zip"))

                    Dim UketsuketenName As String


                    '受付店名称は出力先から取得（発行者名情報）
                    Dim StrSaki As String
                    Dim StrMoto As String
                    Dim syukaRenkeiKbn As String

                    StrMoto = Core.ReplaceNullValueAsString(printData("moto_commember_id"), String.Empty)
                    StrSaki = Core.ReplaceNullValueAsString(printData("saki_com_member_id"), String.Empty)
                    syukaRenkeiKbn = Core.ReplaceNullValueAsString(printData("syuka_renkei_kbn"), String.Empty)


                    UketsuketenName = String.Empty
                    ' UketsuketenName gets PtnInputCode when saki is empty or is this member, or
                    ' when moto is this member and saki is another. Both cases require
                    ' syuka_renkei_kbn other than "1"/"2". With an empty saki and renkei "1"/"2"
                    ' it gets lin_shop_nm, and in any other case it stays empty.
                    If (String.IsNullOrEmpty(StrSaki) OrElse
                        StrSaki.Equals(SystemContext.ComMemberID)) AndAlso
                        Not (syukaRenkeiKbn.Equals("1") OrElse syukaRenkeiKbn.Equals("2")) Then

                        '正常データ
                        UketsuketenName = PtnInputCode

                    ElseIf StrMoto.Equals(SystemContext.ComMemberID) AndAlso
                        Not StrSaki.Equals(SystemContext.ComMemberID) AndAlso
                        Not (syukaRenkeiKbn.Equals("1") OrElse syukaRenkeiKbn.Equals("2")) Then
                        '他協会データ他協会から取り込んで印刷するのはエラー
                        '印刷は可能だが追跡番号発行はＮＧ、取込データの場合は追跡番号を発行しない
                        UketsuketenName = PtnInputCode
                    ElseIf String.IsNullOrEmpty(StrSaki) Then
                        '出荷データを取り込んだ場合で、出荷先が未入力の場合
                        If syukaRenkeiKbn.Equals("1") OrElse syukaRenkeiKbn.Equals("2") Then
                            UketsuketenName = Core.ReplaceNullValueAsString(printData("lin_shop_nm"), String.Empty)
                        End If

                    End If

                    Dim tsuisekiNo_next As String = String.Empty
                    Dim Wk_tsiseki_no As String = printData("tsuiseki_no").ToString.Trim
                    Dim Wk_tsiseki_no_int As Decimal = Nothing
                    ' The last character is dropped, the hasaki amount is added, and AddDigit is
                    ' applied before zero-padding. For example, with an amount of 1,
                    ' "123456789015" is counted as 12345678902. Without a parsable value the
                    ' original text is used as is.
                    If Not String.IsNullOrEmpty(Wk_tsiseki_no) AndAlso Decimal.TryParse(Wk_tsiseki_no.Substring(0, Wk_tsiseki_no.Length - 1), NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture, Wk_tsiseki_no_int) Then
                        Dim wk As Decimal = Wk_tsiseki_no_int + hasakiprice
                        ' 2012.10.11 フェーズ1要望No_11 追跡番号連番作成機能 Start
                        wk = ItemLabelPrintProcessor.AddDigit(wk, info.DigitKind)
                        tsuisekiNo_next = wk.ToString.PadLeft(CType(info.TsuisekiNoLength, Integer), "0"c)
                        ' 2012.10.11 フェーズ1要望No_11 追跡番号連番作成機能 End

                    Else
                        tsuisekiNo_next = Wk_tsiseki_no
                    End If

                    ' Every detail row shares the header row and the derived codes, and receives
                    ' the next running sequence number. printSeq therefore sets the order of the
                    ' whole batch across headers.
                    For Each printData_dtl As DataRow In DetailTable.Rows
                        Dim printW As New PrintWorkContainer
                        '表 + 裏start
                        printW.Header = printData
                        printW.Detail = printData_dtl
                        '表 + 裏End
                        printW.SequenceNo = printSeq
                        printW.ComPrintEdaNo = comprint_eda_no

                        printW.ReportTypeNm = report_type_nm

                        printW.ClientData = Nothing
                        printW.ReceiverData = Nothing

                        printW.EntCode = EntCode
                        printW.BesCode = BesCode
                        printW.Dep001Code = Dep001Code
                        printW.Dep002Code = Dep002Code
                        printW.KamotsuShohinCode = kamotsuShohinCode
                        printW.LabelPrintShohinCode = LabelPrintShohinCode
                        printW.PaymentType = LblPrtMemberPytMtdCod
                        printW.syuka_input_pattern_cd = syuka_input_pattern_cd

                        printW.LocalSettingData = localSettingData

                        printW.HaitatsutenName = haitatsuten

                        printW.UketsuketenName = UketsuketenName

                        printW.FukuroTsuisekiNo = tsuisekiNo_next

                        If Not fncModule.Insert2PrintWork(Accesser, printW) Then
                            bRet = False
                            Exit For
                        End If

                        printSeq += 1

                    Next

                End If
                If Not bRet Then
                    Exit For
                End If
            Next

        Catch ex As Exception

            bRet = False
            WriteErrLog.WriteErrLog(ex)

        Finally

            ' Committed only when every insert succeeded and no exception occurred; otherwise the
            ' whole batch is rolled back.
            If Not Accesser Is Nothing Then
                If bRet Then
                    Accesser.Commit()
                Else
                    Accesser.Rollback()
                End If
            End If

        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Picks the BizCommonEx lookup by input_kbn: "1" to "4" standard, "5" syukka, and "7" with
    ''' syuka_renkei_kbn "1" or "2". Any other combination returns False. Locals start from the
    ''' passed values, so on False every ByRef argument keeps its input. On True the codes come from
    ''' the first TempDt row and from pTsukGaiNo.
    ''' </summary>
    Private Shared Function GetBiz32Data(ByVal headerrow As DataRow,
                                         ByRef EntCod As String,
                                         ByRef BesCod As String,
                                         ByRef Dep001Cod As String,
                                         ByRef Dep002Cod As String,
                                         ByRef kamotsuShohinCode As String,
                                         ByRef LabelPrintShohinCode As String,
                                         ByRef LblPrtMemberPytMtdCod As String,
                                         ByRef LbrCorCod As String,
                                         ByRef LbrOBsCod As String
                                         ) As Boolean


        Dim Ent_EntCod As String = EntCod
        Dim Ent_BesCod As String = BesCod
        Dim Ent_Dep001Cod As String = Dep001Cod
        Dim Ent_Dep002Cod As String = Dep002Cod
        Dim Ent_kamotsuShohinCode As String = kamotsuShohinCode
        Dim Ent_LabelPrintShohinCode As String = LabelPrintShohinCode
        Dim Ent_LblPrtMemberPytMtdCod As String = LblPrtMemberPytMtdCod
        Dim Ent_LbrCorCod As String = LbrCorCod
        Dim Ent_LbrOBsCod As String = LbrOBsCod

        Dim oTranInfo As DeliveryPlanTransaction.T070DpcPlnTrxData
        ' 引数設定
        ' ヘッダ情報
        oTranInfo = DeliveryPlanTransaction.CreateTransactionStructure(headerrow)


        Dim bRet As Boolean = False

        '2016/05/09 [SQSTKM58作成]LINE代理店対応 START

        Dim pTsukGaiNo As DataRow = Nothing '郵便物等管理番号
        Dim TempDt As DataTable = Nothing     'T070DpcPlnTrxの値

        Dim pDfaPrtIds As String

        pDfaPrtIds = String.Empty

        ' Shared between calls and created lazily; printStart clears it so each run builds a new
        ' one.
        If BizEx Is Nothing Then
            BizEx = New BizCommonEx()
        End If

        ' 郵便物等管理番号取得
        Select Case oTranInfo.Head.input_kbn

            Case "1", "2", "3", "4"
                bRet = BizEx.GetDaibikiKbnStandard(
                     oTranInfo,
                     pTsukGaiNo,
                     TempDt,
                     pDfaPrtIds,
                     BizCommonEx.GETKIND.IsSelect)

            Case "5"

                bRet = BizEx.GetDaibikiKbnSyukka(
                      oTranInfo,
                      pTsukGaiNo,
                      TempDt,
                      pDfaPrtIds,
                      BizCommonEx.GETKIND.IsSelect)

            ' フェーズ３ No.3-53
            Case "7"

                Dim tempDtDef As DataTable = New DataTable


                Select Case oTranInfo.Head.syuka_renkei_kbn

                    Case "1"

                        bRet = BizEx.GetDaibikiKbnShitenCyokusetsu(
                                        oTranInfo,
                                        pTsukGaiNo,
                                        TempDt,
                                        tempDtDef,
                                        pDfaPrtIds,
                                        BizCommonEx.GETKIND.IsSelect)

                    Case "2"

                        Dim TempDtNullable As New DataTable

                        bRet = BizEx.GetDaibikiKbnZenkoku(
                                        oTranInfo,
                                        pTsukGaiNo,
                                        TempDt,
                                        tempDtDef,
                                        TempDtNullable,
                                        pDfaPrtIds,
                                        BizCommonEx.GETKIND.IsSelect)

                End Select

        End Select

        If bRet Then
            Ent_EntCod = TempDt.Rows(0)("fpd_ent_cod").ToString
            Ent_BesCod = TempDt.Rows(0)("fpd_bes_cod").ToString
            Ent_Dep001Cod = TempDt.Rows(0)("fpd_dep001_cod").ToString
            Ent_Dep002Cod = TempDt.Rows(0)("fpd_dep002_cod").ToString
            Ent_kamotsuShohinCode = pTsukGaiNo("kamotsu_shohin_cd").ToString
            Ent_LabelPrintShohinCode = pTsukGaiNo("label_print_shohin_cd").ToString
            Ent_LblPrtMemberPytMtdCod = TempDt.Rows(0)("fpd_LblPrtMemberPytMtdCod").ToString
            Ent_LbrCorCod = TempDt.Rows(0)("fd_LbrCorCod").ToString
            Ent_LbrOBsCod = TempDt.Rows(0)("fd_LbrOBsCod").ToString

        End If

        EntCod = Ent_EntCod
        BesCod = Ent_BesCod
        Dep001Cod = Ent_Dep001Cod
        Dep002Cod = Ent_Dep002Cod
        kamotsuShohinCode = Ent_kamotsuShohinCode
        LabelPrintShohinCode = Ent_LabelPrintShohinCode
        LblPrtMemberPytMtdCod = Ent_LblPrtMemberPytMtdCod
        LbrCorCod = Ent_LbrCorCod
        LbrOBsCod = Ent_LbrOBsCod

        Return bRet

    End Function

    ''' <summary>
    ''' 追跡番号設定（通常処理）
    ''' </summary>
    ''' <param name="data"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Public Function setTsuisekiNo(ByVal data As DataTable, ByVal info As TsuisekiNoInfo, ByRef errorMessage As String) As Boolean
        ' Derives a shikibetsu/kamotsu/payment key for every row, warns when stock is low, then
        ' numbers each distinct key through the overload, one key at a time. The two helper
        ' columns are added without checking, so a table that already has them makes DataTable
        ' throw. The first row whose key cannot be derived ends the run with False.
        Dim isResult As Boolean = True

        Dim fncMdl As New ItemLabelPrintProcessor(DataAccess.GetInstance)
        Dim keys As New List(Of ValueSet(Of String, String, TsuisekiNoPaymentType))
        Dim allInfo As New List(Of TsuisekiNoKeyInfo)

        data.Columns.Add("TsuisekiNoShikibetsuCD")
        data.Columns.Add("KamotsuShohinCD")
        data.AcceptChanges()

        For Each row As DataRow In data.Rows
            Dim tsuisekiNoShikibetsuCD As String = String.Empty
            Dim kamotsuShohinCD As String = String.Empty
            If fncMdl.convertKamotsuInfo2TsuisekiNoKey(row, tsuisekiNoShikibetsuCD, kamotsuShohinCD) Then
                Dim kanriNo As String = Core.ReplaceNullValueAsString(row("kanri_no"), String.Empty)
                Dim info2tsuisekiNoKey As New TsuisekiNoKeyInfo
                info2tsuisekiNoKey.KamotsuShohinCode = kamotsuShohinCD
                info2tsuisekiNoKey.TsuisekiNoShikibetsuCode = tsuisekiNoShikibetsuCD
                info2tsuisekiNoKey.KanriNo = kanriNo
                info2tsuisekiNoKey.PaymentType = ItemLabelPrintProcessor.GetTsuisekiNoPaymentType(row)
                allInfo.Add(info2tsuisekiNoKey)

                row("TsuisekiNoShikibetsuCD") = tsuisekiNoShikibetsuCD
                row("KamotsuShohinCD") = kamotsuShohinCD
                ' Keys are kept unique by all three parts, so rows differing only in payment type
                ' are numbered in separate groups.
                If Not keys.Any(Function(item) item.Item1 = tsuisekiNoShikibetsuCD AndAlso
                                           item.Item2 = kamotsuShohinCD AndAlso
                                           item.Item3 = info2tsuisekiNoKey.PaymentType) Then
                    keys.Add(New ValueSet(Of String, String, TsuisekiNoPaymentType) With {
                             .Item1 = tsuisekiNoShikibetsuCD,
                             .Item2 = kamotsuShohinCD,
                             .Item3 = info2tsuisekiNoKey.PaymentType})

                End If
            Else
                isResult = False
                Exit For
            End If
        Next
        data.AcceptChanges()
        If isResult Then
            ' 追跡番号取得未使用率の確認処理
            Dim isScanTsuisekiNo As Boolean = False

            Dim miasterData As DataRow = T070MemberDic.GetCurrentComMemberInfo()
            If miasterData IsNot Nothing Then
                isScanTsuisekiNo = miasterData("env_kbn").ToString.Equals("0")
            End If

            Dim codMst As DataRow
            Dim nonTsurekiUsedRateThreshold As Decimal
            Dim tuisekiNoWaku As DataTable
            ' Outside the scan environment, the first key group whose ZAN_MAISU / tsuiseki_no_kosu
            ' * 100 falls below the threshold raises one warning. For example, 50 of 1,000 gives
            ' 5%, below a threshold of 10. The exception only jumps to the warning, and numbering
            ' still continues.
            If Not isScanTsuisekiNo Then
                tuisekiNoWaku = T070MemberTuisekiNoWaku.GetTuisekiNoData()

                nonTsurekiUsedRateThreshold = 0
                codMst = CodeMaster.FindByPrimaryKey("追跡番号取得未使用率閾値", "1")

                If codMst IsNot Nothing Then
                    nonTsurekiUsedRateThreshold = DBHelper.GetDecimal(codMst("syscode_nm"))
                End If

                Try
                    For Each key As ValueSet(Of String, String, TsuisekiNoPaymentType) In keys

                        Dim tuisekiNoShikibetsuCD As String = key.Item1
                        Dim KamotsuShhinCD As String = key.Item2
                        ' For LINE_information_kbn "0" users, setting key "84" maps the kamotsu
                        ' code before the stock rows are searched.
                        If m_usrLinMst_login IsNot Nothing AndAlso
                            Core.ReplaceNullValueAsString(m_usrLinMst_login("LINE_information_kbn"), "").Trim() = "0" Then
                            Dim masData As DataRow = SettingMaster.FindByPrimaryKey("84", KamotsuShhinCD)
                            If masData IsNot Nothing Then
                                KamotsuShhinCD = Core.ReplaceNullValueAsString(masData("CONSTANT01"), "").Trim()
                            End If
                        End If
                        Dim rows As DataRow() = tuisekiNoWaku.Select("TsuisekiNoShikibetsuCD = '" & tuisekiNoShikibetsuCD & "' and KamotsuShohinCD = '" & KamotsuShhinCD & "'")
                        For Each row As DataRow In rows
                            If DBHelper.GetDecimal(row.Item("tsuiseki_no_kosu")) > 0 AndAlso DBHelper.GetDecimal(row.Item("ZAN_MAISU")) / DBHelper.GetDecimal(row.Item("tsuiseki_no_kosu")) * 100 < nonTsurekiUsedRateThreshold Then
                                Throw New Exception(MessageManger.GetMessage("I0742010043"))
                            End If
                        Next
                    Next
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                End Try

            End If


            For Each key As ValueSet(Of String, String, TsuisekiNoPaymentType) In keys
                Dim shikibetsuCD As String = key.Item1
                Dim kamotsuCD As String = key.Item2
                Dim payType As TsuisekiNoPaymentType = key.Item3

                ' Each group's kanri_no values are sorted, and the overload takes only those rows.
                ' A failure in one key stops the remaining keys, while earlier keys keep their
                ' committed numbers.
                Dim kanriNoList As IEnumerable(Of String) = allInfo.Where(Function(item) item.TsuisekiNoShikibetsuCode = shikibetsuCD _
                                                                                      AndAlso item.KamotsuShohinCode = kamotsuCD _
                                                                                      AndAlso item.PaymentType = payType _
                                                                                      ).OrderBy(Function(item) item.KanriNo).Select(Function(item) item.KanriNo).ToList()

                isResult = Me.setTsuisekiNo(data, info, shikibetsuCD, kamotsuCD, payType, kanriNoList, errorMessage)

                If Not isResult Then
                    Exit For
                Else
                    data.AcceptChanges()
                End If
            Next
        End If
        Return isResult
    End Function

    ''' <summary>
    ''' 追跡番号設定（企業宛＋複数個口の連番処理）
    ''' </summary>
    ''' <param name="data">印刷データ情報</param>
    ''' <param name="TsuisekiNoShikibetsuCD">追跡番号識別コード</param>
    ''' <param name="KamotsuShohinCD">個別荷物品コード</param>
    ''' <param name="PaymentType">請求種別</param>
    ''' <param name="kanriNoList">管理番号List</param>
    ''' <param name="errorMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function setTsuisekiNo(ByVal data As DataTable _
                 , ByVal info As TsuisekiNoInfo _
                 , ByVal TsuisekiNoShikibetsuCD As String _
                 , ByVal KamotsuShohinCD As String _
                 , ByVal PaymentType As TsuisekiNoPaymentType _
                 , ByVal kanriNoList As IEnumerable(Of String) _
                 , ByRef errorMessage As String _
             ) As Boolean

        ' Assigns newly obtained tsuiseki_no to this group's rows that still lack one. In the scan
        ' environment, every number in the table is checked for overlap, and on overlap a new set
        ' is obtained. The loop allows at most four attempts, committing each failed set, before
        ' giving up with False. errorMessage receives any exception text.
        Dim isResult As Boolean = False
        Dim tsuisekiNoList As New List(Of String) '企業宛＋複数個口の際に追跡番号管理情報テーブル更新で使用
        Dim errMessage As String = errorMessage
        Dim loopCount = 0
        Dim Accesser As DataAccess = Nothing

        Try
            Accesser = DataAccess.GetInstance()

            Dim fncMdl As New ItemLabelPrintProcessor(Accesser)
            Dim isScanTsuisekiNo As Boolean = False
            Dim miasterData As DataRow = T070MemberDic.GetCurrentComMemberInfo()
            If miasterData IsNot Nothing Then
                isScanTsuisekiNo = miasterData("env_kbn").ToString.Equals("0")
            End If
            If m_IfError Then
                isScanTsuisekiNo = False
            End If

            Dim tsuisekiHash As Dictionary(Of String, DataRow)
            Do
                Accesser.BeginTransaction()
                ' Only empty tsuiseki_no rows of this shikibetsu and kamotsu code are picked,
                ' further limited to the kanri_no list.
                Dim rows As DataRow() = data.Select("(tsuiseki_no is null or (tsuiseki_no is not null and trim(tsuiseki_no) = '')) and TsuisekiNoShikibetsuCD = '" & TsuisekiNoShikibetsuCD & "' and KamotsuShohinCD = '" & KamotsuShohinCD & "'") _
                    .Where(Function(row) kanriNoList.Contains(Core.ReplaceNullValueAsString(row("kanri_no"), String.Empty))).ToArray()
                Dim rowCount = rows.Length

                ' 追跡番号を採番
                If Not fncMdl.getTsuisekiNo(
                    Accesser _
                    , TsuisekiNoShikibetsuCD _
                    , KamotsuShohinCD _
                    , PaymentType _
                    , rowCount _
                    , isScanTsuisekiNo _
                    , info _
                    , m_Conveni _
                    , False _
                    , tsuisekiNoList _
                    , m_KyokumadoAri _
                    , m_KyokumadoNasi _
                ) Then
                    ' Exit Try skips isResult = True, so the Finally block rolls back and False is
                    ' returned.
                    Exit Try
                End If
                tsuisekiHash = New Dictionary(Of String, DataRow)
                ' Numbers are paired with rows by position. If fewer numbers come back than rows,
                ' only that many rows are paired and the mismatch is logged. A duplicated number
                ' stops the pairing at that point.
                If tsuisekiNoList.Count > 0 Then
                    Dim lowestCount As Integer = rowCount
                    If tsuisekiNoList.Count < rows.Length Then
                        WriteTraceLog.WriteTraceLog("【インデックス不一致】", "tsuisekiNoList:" & tsuisekiNoList.Count.ToString & ",itemrows:" & rows.Length.ToString)
                        lowestCount = tsuisekiNoList.Count
                    End If
                    For index = 0 To lowestCount - 1
                        Try
                            tsuisekiHash.Add(tsuisekiNoList(index), rows(index))
                        Catch ex As Exception
                            WriteErrLog.WriteErrLog(ex, False)
                            Exit For
                        End Try
                    Next
                End If

                Dim existingTsuisekiNoCount As Integer = data.AsEnumerable().Count(Function(currow As DataRow) _
                            Not Core.IsNullOrWhiteSpace(currow("tsuiseki_no").ToString()))

                ' Without the scan check, or with no numbers at all, the first set is accepted.
                If existingTsuisekiNoCount + tsuisekiHash.Count <= 0 OrElse Not isScanTsuisekiNo Then
                    Exit Do
                End If

                ' 追跡番号の重複チェック
                Dim checkHash As New Dictionary(Of String, DataRow)
                For Each row As KeyValuePair(Of String, DataRow) In tsuisekiHash
                    checkHash.Add(row.Key, row.Value)
                Next

                For Each row As DataRow In data.AsEnumerable().Where(Function(currow As DataRow) _
                                                           Not Core.IsNullOrWhiteSpace(currow("tsuiseki_no").ToString()))

                    Dim tsuisekiNoCheck = row("tsuiseki_no").ToString()
                    checkHash.Add(tsuisekiNoCheck, row)

                Next

                ' A True check accepts the set. Otherwise the set is committed, and retrying
                ' starts with a new transaction and a cleared list. loopCount 0 to 3 allows four
                ' attempts.
                If fncMdl.executeTsuisekiNoOverlapCheck(checkHash, m_Conveni, m_KyokumadoAri, m_KyokumadoNasi) Then
                    Exit Do
                End If
                Accesser.Commit()

                ' When no new number was paired but rows already carry numbers, the failure is
                ' reported through this text, which printStart recognises by its prefix.
                If tsuisekiHash.Count = 0 AndAlso existingTsuisekiNoCount > 0 Then
                    Throw New Exception("TsuisekiNoExistOverlap")
                End If

                tsuisekiNoList.Clear()

                If loopCount >= 3 Then
                    Exit Try
                End If
                loopCount = loopCount + 1

            Loop

            ' Rows are written only after the loop, from the last accepted set, all with the same
            ' timestamp.
            Dim updateDate As DateTime = DateTime.Now
            For Each tsuisekiNo As String In tsuisekiHash.Keys
                Dim _row As DataRow = tsuisekiHash(tsuisekiNo)
                _row("tsuiseki_no") = tsuisekiNo.Trim
                _row("tsuiseki_no_ymd") = updateDate
            Next

            isResult = True

        Catch ex As Exception
            errMessage = ex.Message
            WriteErrLog.WriteErrLog(ex, False)
        Finally
            If Not Accesser Is Nothing Then
                If isResult Then
                    Accesser.Commit()
                Else
                    Accesser.Rollback()
                End If
            End If
        End Try

        errorMessage = errMessage

        Return isResult
    End Function

    ''' <summary>
    ''' Records the print on each transaction header in one transaction and stops at the first
    ''' failure. A re-print returns True without updating. The juryosyo_id collected by printProcess
    ''' is copied onto each row by kanri_no first, so this must run after print.
    ''' </summary>
    Public Function updateTransactionPrintData(ByVal htPrintData As Hashtable, ByVal flg As Boolean) As Boolean
        Dim bRet As Boolean = True
        fncModule.m_IfError = m_IfError
        If m_RePrint Then
            Return True
        End If
        Dim Accesser As DataAccess = Nothing
        Try
            Accesser = DataAccess.GetInstance()
            Accesser.BeginTransaction()
            Dim currentDate As DateTime = DateTime.Now
            Dim prtDt As DataTable
            For i As Integer = 0 To htPrintData.Count - 1
                prtDt = CType(htPrintData.Values.Cast(Of Object)().ElementAtOrDefault(i), DataTable)

                For j As Integer = 0 To prtDt.Rows.Count - 1


                    Dim printData As DataRow
                    Dim bStatus As Boolean
                    printData = prtDt.Rows(j)

                    If Not IsDBNull(juryoshodata) AndAlso juryoshodata.Rows.Count > 0 Then
                        Dim kanri_no As String = Core.ReplaceNullValueAsString(printData("kanri_no"), String.Empty)
                        Dim juryoshorows As DataRow() = juryoshodata.Select("kanri_no = '" & kanri_no & "'")
                        If juryoshorows.Length > 0 Then
                            printData("juryosyo_id") = Core.ReplaceNullValueAsString(juryoshorows(0)("juryosyo_id"), String.Empty)
                        End If
                    End If

                    bStatus = fncModule.UpdatePrintInfo2TranHeader(Accesser, currentDate, printData)

                    If Not bStatus Then
                        bRet = False
                        Exit For
                    End If
                Next
            Next

        Catch ex As Exception

            bRet = False
            WriteErrLog.WriteErrLog(ex)

        Finally

            If Not Accesser Is Nothing Then
                If bRet Then
                    Accesser.Commit()
                Else
                    Accesser.Rollback()
                End If
            End If

        End Try

        Return bRet

    End Function

    ''' <summary>
    ''' Fills the payment account fields from the first publisher row in the same way as
    ''' Insert2PrintWork, then updates each row's header through UpdatePrintInfo2TranHeaderT.
    ''' Everything runs in one transaction that is rolled back on the first failure.
    ''' </summary>
    Public Function updateTransactionPrintDataT(ByVal data As DataTable) As Boolean
        Dim bRet As Boolean = True

        Dim Accesser As DataAccess = Nothing


        Try

            Accesser = DataAccess.GetInstance()
            Accesser.BeginTransaction()

            Dim HakkoData As DataTable = T070PodStg.GetPodStgList() '接続先ユーザーID/PCIDの発行者名情報
            Dim currentDate As DateTime = DateTime.Now

            For Each row As DataRow In data.Rows
                Dim bStatus As Boolean

                If Not HakkoData Is Nothing AndAlso HakkoData.Rows.Count > 0 Then
                    ' 2015/07/28　チケット#3118
                    ' 代引き用郵便局データがO件の場合抜けたValue値が混じる
                    Dim rowMethod As DataRow = HakkoData.Rows(0)
                    Dim daibikiMethod As String = Core.ReplaceNullValueAsString(rowMethod("daibiki_sokin_kbn"), String.Empty)
                    If Not ItemLabelPrintProcessor.IsNullOrWhiteSpace(daibikiMethod) Then
                        Dim kanyusya_nm As String = String.Empty
                        Dim furikae_account1 As String = String.Empty
                        Dim furikae_account2 As String = String.Empty
                        Dim furikae_account3 As String = String.Empty
                        Select Case daibikiMethod.Trim()
                            Case "0" ' 郵便振替
                            Case "1" ' 郵便振替（送り主）
                            Case "2", "3"
                                '振替口座
                                kanyusya_nm = rowMethod.Item("kanyusya_nm").ToString
                                furikae_account1 = Core.ReplaceNullValueAsString(rowMethod("furikae_account1"), String.Empty)
                                furikae_account2 = Core.ReplaceNullValueAsString(rowMethod("furikae_account2"), String.Empty)
                                furikae_account3 = Core.ReplaceNullValueAsString(rowMethod("furikae_account3"), String.Empty)
                            Case "4"
                                '総合振込
                                kanyusya_nm = rowMethod.Item("kanyusya_nm").ToString
                                furikae_account1 = Core.ReplaceNullValueAsString(rowMethod("sogo_account1"), String.Empty)
                                furikae_account2 = Core.ReplaceNullValueAsString(rowMethod("sogo_account2"), String.Empty)
                                furikae_account3 = Core.ReplaceNullValueAsString(rowMethod("sogo_account3"), String.Empty)
                        End Select

                        row("kanyusya_nm") = kanyusya_nm
                        If Not ItemLabelPrintProcessor.IsNullOrWhiteSpace(furikae_account1) AndAlso Not ItemLabelPrintProcessor.IsNullOrWhiteSpace(furikae_account3) Then
                            row("furikae_account") = String.Format("{0,-5}{1,-1}{2,-8}", furikae_account1, furikae_account2, furikae_account3)
                            row("sogo_account") = String.Format("{0,-5}{1,-1}{2,-8}", furikae_account1, furikae_account2, furikae_account3)
                        End If
                        row.AcceptChanges()
                    End If
                End If
                bStatus = fncModule.UpdatePrintInfo2TranHeaderT(Accesser, currentDate, row)

                If Not bStatus Then
                    bRet = False
                    Exit For
                End If
            Next

        Catch ex As Exception

            bRet = False
            WriteErrLog.WriteErrLog(ex)

        Finally

            If Not Accesser Is Nothing Then
                If bRet Then
                    Accesser.Commit()
                Else
                    Accesser.Rollback()
                End If
            End If

        End Try

        Return bRet

    End Function

    Public Function print(ByVal isPrint As Boolean, ByVal setting As ReportPrinterSetting, ByVal isRealTime As Boolean) As Boolean
        ' Uses format "20", length 20, no juryosho, no customer barcode and phase 0, which counts
        ' as both first and last page.
        Return print(isPrint, setting, isRealTime, "20", 20, False, False, 0)
    End Function

    ''' <summary>
    ''' Reads the print keys written by Insert2PrintWork and prints them. No keys give False without
    ''' printing, and the key table is disposed afterwards either way.
    ''' </summary>
    Public Function print(ByVal isPrint As Boolean, ByVal setting As ReportPrinterSetting, ByVal isRealTime As Boolean, ByVal tsuisekiNoFormat As String, ByVal tsuisekiNoLength As Integer, ByVal printJuryosho As Boolean, ByVal printCustomerBarcode As Boolean, ByVal printPhase As Integer) As Boolean
        Dim bRet As Boolean = False

        Dim PrintData As DataTable = Nothing

        bRet = initializeProcess(PrintData)

        ' 印刷対象のデータがあれば印刷処理を実行
        If bRet Then
            bRet = printProcess(PrintData, setting, Not isPrint, tsuisekiNoFormat, tsuisekiNoLength, printJuryosho, printCustomerBarcode, printPhase)
        End If

        If Not PrintData Is Nothing Then
            PrintData.Clear()
            PrintData.Dispose()
            PrintData = Nothing
        End If

        Return bRet

    End Function

    ''' <summary>
    ''' テスト印字処理
    ''' </summary>
    ''' <param name="tmpMachineID"></param>
    ''' <param name="comPrintNo"></param>
    ''' <param name="comPrintEdaNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TestPrint(ByVal tmpMachineID As String, ByVal comPrintNo As String, ByVal comPrintEdaNo As String) As Boolean

        ' Builds preview work rows for one print_no and eda and shows them in the viewer. The
        ' tsuiseki_no format and length come from yobi2_kbn and yobi3_kbn, with the default length
        ' 20. yobi3_kbn must parse as an integer, because this Parse runs outside any Try.
        Dim Accesser As DataAccess

        Dim bRet As Boolean = True

        Dim tsuisekiNoFormat As String = String.Empty

        Dim tsuisekiNoLength As Integer = 20

        Dim labelConfig As DataTable = PrintLabelConfigEntity.SelectData(comPrintNo)
        If Not labelConfig Is Nothing AndAlso labelConfig.Rows.Count > 0 Then
            tsuisekiNoFormat = labelConfig.Rows(0)("yobi2_kbn").ToString()
            tsuisekiNoLength = Integer.Parse(labelConfig.Rows(0)("yobi3_kbn").ToString(), NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
        End If

        m_UsrLinMst = T070UsrLinMst.GetUserLinMstData()

        Dim UsknrAllRows As DataRow()
        Dim branch_kokyaku As String

        UsknrAllRows = m_UsrLinMst.Select("login_user_id = '" & SystemContext.LoginUserID & "'")

        branch_kokyaku = UsknrAllRows(0).Item("branch_kokyaku_key_cd").ToString.Trim '支局名称を取得
        m_branchshop = UsknrAllRows(0).Item("branchshop_kbn").ToString.Trim

        If m_branchshop = "1" Then

            Dim dtKokyaku As DataTable = T070CliMst.GetKokyakuData(branch_kokyaku, "1", Nothing)
            If dtKokyaku.Rows.Count > 0 Then
                kokyaku_adr1 = Core.ReplaceNullValueAsString(dtKokyaku.Rows(0)("kokyaku_adr1"), "")
                kokyaku_adr2 = Core.ReplaceNullValueAsString(dtKokyaku.Rows(0)("kokyaku_adr2"), "")
                kokyaku_adr3 = Core.ReplaceNullValueAsString(dtKokyaku.Rows(0)("kokyaku_adr3"), "")

                kokyaku1_nm = Core.ReplaceNullValueAsString(dtKokyaku.Rows(0)("kokyaku1_nm"), "")
                kokyaku2_nm = Core.ReplaceNullValueAsString(dtKokyaku.Rows(0)("kokyaku2_nm"), "")
                kokyaku_tel = Core.ReplaceNullValueAsString(dtKokyaku.Rows(0)("kokyaku_tel"), "")

                kokyaku_zip = Core.ReplaceNullValueAsString(dtKokyaku.Rows(0)("kokyaku_zip"), "")
            Else
                '該当データなし→エラー
                m_branchshop = "0"
            End If
        End If

        Accesser = Nothing

        Try

            ' A separate DataAccess is used only for deleting old work rows, and it is committed
            ' or rolled back and disposed before printing starts.
            Accesser = ConnectionUtility.GetDataAccessAlone()
            fncModule.DeletePrintWorkData(Accesser)
            bRet = fncModule.Insert2PrintWorkPreview(tmpMachineID, comPrintNo, comPrintEdaNo)

        Catch ex As Exception

            bRet = False
            WriteErrLog.WriteErrLog(ex, False)

        Finally

            If Not Accesser Is Nothing Then
                If bRet Then
                    Accesser.Commit()
                Else
                    Accesser.Rollback()
                End If

                Accesser.Dispose()
                Accesser = Nothing
            End If

        End Try

        If bRet Then
            ' プレビュー印刷処理
            Try
                ' Runs as a single-phase preview with the customer barcode on; printer setting
                ' errors get their own message.
                bRet = print(False, Nothing, False, tsuisekiNoFormat, tsuisekiNoLength, False, True, 0)

                If bRet AndAlso _report IsNot Nothing Then
                    PrintPreviewForm.ShowViewer(_report)
                    _report.Document.Dispose()
                    _report.DataSource = Nothing
                    _report.Dispose()
                    _report = Nothing
                    GC.Collect()
                End If
            Catch pe As PrinterSettingException
                WriteErrLog.WriteErrLog(pe, False)
                MessageBox.Show(pe.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Catch ex As Exception
                Dim msg As String = MessageManger.GetMessage("E0742019013")
                MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                WriteErrLog.WriteErrLog(ex, False)
            End Try
        Else
            ' 印刷用データ作成失敗
            ' エラーメッセージ出力
            MessageBox.Show("印刷用データの作成に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Returns True only when the key query succeeds and finds at least one row; keydata is set
    ''' even when it returns False.
    ''' </summary>
    Friend Function initializeProcess(ByRef keydata As DataTable) As Boolean
        Dim bRet As Boolean = False

        Dim PrintKeyData As DataTable = Nothing

        ' 印刷キー情報の取得（印刷キー情報取得処理）
        If fncModule.selectPrintKeyData(PrintKeyData) Then
            If PrintKeyData.Rows.Count > 0 Then
                bRet = True
            End If
        End If
        keydata = PrintKeyData
        Return bRet
    End Function

    ''' <summary>
    ''' Walks the print keys in order. Rows are collected into printTable until the row count
    ''' reaches printDataCnt minus skipped labels, the keys run out, or comprint_no changes; each
    ''' case sends the collected rows to printout. A change of comprint_no also reloads all report
    ''' and printer definitions. Rows with daibiki_sbt "0" get juryosyo IDs when printJuryosho is
    ''' on. Exceptions are logged and rethrown.
    ''' </summary>
    Friend Function printProcess(ByVal keydata As DataTable,
                                 ByVal setting As ReportPrinterSetting,
                                 ByVal isPreview As Boolean,
                                 ByVal tsuisekiNoFormat As String,
                                 ByVal tsuisekiNoLength As Integer,
                                 ByVal printJuryosho As Boolean,
                                 ByVal printCustomerBarcode As Boolean,
                                 ByVal printPhase As Integer) As Boolean
        Dim bRet As Boolean = True

        Try
            Dim reportData As DataSet = Nothing
            Dim printTable As DataTable = Nothing

            Dim printDataCnt As Integer = 0

            Dim printData As DataRow = Nothing
            Dim preData As DataRow = Nothing

            ' Derived from printStart's phase: 0 or 1 clears juryoshodata, and 0 or 3 allow the
            ' final juryosho printout.
            Dim isFirst As Boolean = printPhase = 0 Or printPhase = 1
            Dim isLastPage As Boolean = printPhase = 0 Or printPhase = 3

            ' 初期化
            If isFirst Then
                juryoshodata = Nothing
            End If

            Dim prtJuryoshoID As String = String.Empty

            '2016/06/08SQSTKM60 LINE連携対応 START
            fncModule.selectPrintWorkDataInit()

            '2016/06/08SQSTKM60 LINE連携対応 END

            Dim bPrintBreak As Boolean = False
            Dim reportCode As String = String.Empty

            Dim beforeReportCode As String = String.Empty

            ' 印刷キーの数だけ回す
            For i As Integer = 0 To keydata.Rows.Count - 1
                Dim key As DataRow = keydata.Rows(i)
                Dim kanriNo As String = Core.ReplaceNullValueAsString(key("kanri_no"), String.Empty)

                ' 印刷対象のデータ群取得
                Dim tempDtOrg As DataTable = Nothing

                '印刷対象データの取得
                If Not fncModule.selectPrintWorkData(keydata.Rows(i), tempDtOrg) Then
                    bRet = False
                    Exit For
                End If
                preData = printData
                printData = tempDtOrg.Rows(0)
                Dim confirmPageBreak As Boolean = False
                If printJuryosho Then
                    confirmPageBreak = ItemLabelPrintProcessor.IsPrintBreak(printData, preData)   ' 改頁処理判定
                    Dim yubinSbt As String = printData("yubin_sbt").ToString().Trim()
                    ' Any row with yubin_sbt "1" to "5" in this pass, while printJuryosho is on,
                    ' enables the juryosho printout on the last page.
                    If _PrintBreakYubinSyubetsuArray.Any(Function(value) value.Equals(yubinSbt)) Then
                        bPrintBreak = True
                    End If
                End If

                Dim comPrintEdaNo As String
                Dim comPrintNo As String

                comPrintNo = key("comprint_no").ToString
                comPrintEdaNo = key("comprint_eda_no").ToString

                reportCode = comPrintNo
                '帳票定義変わる場合

                If Not beforeReportCode.Equals(reportCode) Then

                    'データがある場合

                    If Not reportData Is Nothing AndAlso
                       Not printTable Is Nothing AndAlso
                       printTable.Rows.Count > 0 Then

                        ' Before the rows of the old report are printed, each one receives the
                        ' juryosyo_id recorded for its kanri_no.
                        If Not String.IsNullOrEmpty(prtJuryoshoID) Then
                            If Not juryoshodata Is Nothing Then
                                For Each juryosyo As DataRow In juryoshodata.Rows
                                    Dim jyt_temp_kanri_no As String = Core.ReplaceNullValueAsString(juryosyo("kanri_no"), String.Empty)
                                    Dim jyt_temp_juryosyo_id As String = Core.ReplaceNullValueAsString(juryosyo("juryosyo_id"), String.Empty)
                                    Dim kanriNoRows As DataRow() = printTable.Select("kanri_no = '" & jyt_temp_kanri_no & "'")
                                    For Each kanriNoRow As DataRow In kanriNoRows
                                        kanriNoRow("juryosyo_id") = jyt_temp_juryosyo_id
                                    Next
                                Next
                            End If
                            printTable.AcceptChanges()
                        End If


                        ' 帳票の出力処理実行
                        fncModule.printout(reportData, printTable, isPreview, m_SkipLabels, _report)
                        ' Skipped positions are used by the first printout only.
                        m_SkipLabels = 0
                        printTable.Clear()
                        printTable.AcceptChanges()
                    End If

                    If Not beforeReportCode.Equals(reportCode) Then

                        If Not reportData Is Nothing Then
                            reportData.Dispose()
                        End If
                        reportData = Nothing

                        If printTable IsNot Nothing Then
                            printTable.Dispose()
                        End If
                        printTable = Nothing

                        ' 帳票定義の取得
                        Dim reportDefineData As DataTable = Nothing

                        If Not fncModule.selectReportDefineData(comPrintNo, reportDefineData) Then
                            bRet = False
                            Exit For
                        End If

                        ' Preview uses -1, so the threshold test never passes and rows are printed
                        ' only on a report change or at the last key. If the report definition is
                        ' empty, the previous value is kept.
                        If isPreview Then

                            printDataCnt = -1

                        Else

                            If Not reportDefineData Is Nothing AndAlso reportDefineData.Rows.Count > 0 Then

                                Dim printCnt As Integer = 0
                                If Integer.TryParse(reportDefineData.Rows(0)("print_cnt").ToString(), NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture, printCnt) Then
                                    printDataCnt = _printStartCnt * printCnt
                                Else
                                    printDataCnt = _printStartCnt
                                End If

                            End If

                        End If

                        ' ラベル設定の取得
                        Dim labelSettingData As DataTable = Nothing

                        If Not fncModule.selectLabelSettingData(comPrintNo, labelSettingData) Then
                            bRet = False
                            Exit For
                        End If

                        ' プリンタ設定の取得
                        Dim printerSettingData As DataTable = Nothing

                        If Not fncModule.selectPrinterSettingData(comPrintNo, CInt(comPrintEdaNo), printerSettingData) Then
                            bRet = False
                            Exit For
                        End If

                        ' プリンタ選択された印刷者名をプリンタ設定に上書き
                        If Not m_PrinterNm.Equals(String.Empty) AndAlso printerSettingData IsNot Nothing Then
                            If printerSettingData.Rows.Count = 0 Then
                                Dim newRows As DataRow = printerSettingData.NewRow

                                newRows("com_member_id") = SystemContext.ComMemberID
                                newRows("com_pc_id") = SystemContext.ComPcID
                                newRows("login_group_id") = SystemContext.LoginGroupID
                                newRows("login_user_id") = SystemContext.LoginUserID
                                newRows("comprint_no") = comPrintNo
                                newRows("comprint_eda_no") = comPrintEdaNo
                                newRows("yohaku_top") = 0
                                newRows("yohaku_left") = 0
                                printerSettingData.Rows.Add(newRows)
                            End If
                            If Not Core.ReplaceNullValueAsString(printerSettingData.Rows(0)("printer_nm"), String.Empty).Equals(m_PrinterNm) _
                                Or Not Core.ReplaceNullValueAsString(printerSettingData.Rows(0)("tray_cd"), String.Empty).Trim().Equals(m_TrayCd) Then
                                printerSettingData.Rows(0)("yohaku_top") = 0
                                printerSettingData.Rows(0)("yohaku_left") = 0
                            End If
                            printerSettingData.Rows(0)("printer_nm") = m_PrinterNm
                            printerSettingData.Rows(0)("tray_cd") = m_TrayCd
                            printerSettingData.Rows(0)("tray_nm") = m_TrayNm
                            printerSettingData.AcceptChanges()
                        End If

                        ' 帳票定義ヘッダーの取得
                        Dim reportDefineHeaderData As DataTable = Nothing

                        If Not fncModule.selectReportDefineHeaderData(comPrintNo, CInt(comPrintEdaNo), reportDefineHeaderData) Then
                            bRet = False
                            Exit For
                        End If

                        ' 帳票定義詳細の取得
                        Dim reportDefineDetailData As DataTable = Nothing

                        If Not fncModule.selectReportDefineDetailData(comPrintNo, CInt(comPrintEdaNo), reportDefineDetailData) Then
                            bRet = False
                            Exit For
                        End If

                        ' 取得したデータを帳票格納用データセットに設定
                        reportData = New DataSet()

                        ' The five definition tables are stored in one DataSet. createPrintTable
                        ' and the later setters read them from it, for example T070PrtLblCnfMst.
                        reportData.Tables.Add(reportDefineData)
                        reportData.Tables.Add(labelSettingData)
                        reportData.Tables.Add(printerSettingData)
                        reportData.Tables.Add(reportDefineHeaderData)
                        reportData.Tables.Add(reportDefineDetailData)
                        reportData.AcceptChanges()

                        ' 印刷用データの作成
                        printTable = ItemLabelPrintProcessor.createPrintTable(reportData)


                        ' Created once per run, from the column layout of the first report's print
                        ' table.
                        If juryoshodata Is Nothing Then
                            juryoshodata = printTable.Clone()
                        End If

                    End If

                End If
                Dim printRow As DataRow = printTable.NewRow()
                Dim workRow As DataRow = tempDtOrg.Rows(0)

                fncModule.setPrintDataToPrintTable(reportData, workRow, printRow, tsuisekiNoFormat, tsuisekiNoLength, isPreview, printCustomerBarcode)

                'フェーズ3_59 支局・内管区（お得意先）連携機能対応 追加・変更 START

                printRow("hassomoto1") = String.Empty '出力元住所１を初期化(データがなかったときに前のレコードの住所が出力されるため）
                printRow("hassomoto2") = String.Empty '出力元住所２を初期化

                '2016/03/23追加 マスタ連携対応に伴う変更
                Dim labelConfigTable As DataTable
                labelConfigTable = reportData.Tables("T070PrtLblCnfMst")

                '入力した人（印刷をする人）の情報を取得する
                If labelConfigTable.Rows.Count > 0 AndAlso
                    Core.ReplaceNullValueAsString(labelConfigTable.Rows(0).Item("convenience_uketori_kbn"), String.Empty).Equals("1") Then

                    Dim strUsrLinID As String = Core.ReplaceNullValueAsString(workRow("login_user_id"), String.Empty).Trim
                    Dim UserAllRows As DataRow()

                    UserAllRows = m_UsrLinMst.Select("login_user_id = '" & strUsrLinID & "'")

                    If UserAllRows.Length > 0 Then
                        printRow("hassomoto1") = UserAllRows(0).Item("hassomoto1")
                        printRow("hassomoto2") = UserAllRows(0).Item("hassomoto2")

                        '2016/04/05追加 7563対応

                        If Core.ReplaceNullValueAsString(UserAllRows(0).Item("goirai_same_flg"), String.Empty).Equals("1") _
                            Then

                            printRow("hassomoto1") = "ご依頼主と同一"
                            printRow("hassomoto2") = String.Empty
                        End If

                    End If

                End If

                ' Branch fields are cleared on every row so that values from an earlier row cannot
                ' leak through. Then, for branch users, the zip digits are spread one per column:
                ' "123-4567" becomes "1234567", giving zip_1 "1" up to zip_7 "7".
                printRow("branch_kokyaku_adr_1") = String.Empty
                printRow("branch_kokyaku_adr_2") = String.Empty
                printRow("branch_kokyaku_adr_3") = String.Empty

                printRow("branch_kokyaku_nm_1") = String.Empty
                printRow("branch_kokyaku_nm_2") = String.Empty
                printRow("branch_kokyaku_tel") = String.Empty

                printRow("branchshop_kbn") = m_branchshop

                For i2 As Integer = 1 To 7
                    printRow("branch_kokyaku_zip_" & i2.ToString) = String.Empty
                Next

                If m_branchshop = "1" Then
                    printRow("branch_kokyaku_adr_1") = kokyaku_adr1
                    printRow("branch_kokyaku_adr_2") = kokyaku_adr2
                    printRow("branch_kokyaku_adr_3") = kokyaku_adr3

                    printRow("branch_kokyaku_nm_1") = kokyaku1_nm
                    printRow("branch_kokyaku_nm_2") = kokyaku2_nm
                    printRow("branch_kokyaku_tel") = kokyaku_tel

                    Dim zipTmp As String = kokyaku_zip.Replace("-", "")
                    If zipTmp.Length > 0 Then
                        For j As Integer = 0 To zipTmp.Length - 1
                            printRow("branch_kokyaku_zip_" & (j + 1).ToString()) = zipTmp.Substring(j, 1)
                        Next
                    End If
                End If

                'フェーズ3_59 支局・内管区（お得意先）連携機能対応 追加・変更 END
                printTable.Rows.Add(printRow)
                printTable.AcceptChanges()

                fncModule.setPrintShohinDataToPrintTable(reportData, tempDtOrg, printRow)

                fncModule.Free_Clear(reportData, printRow)

                ' 画像に文字の印字処理
                fncModule.setCustomizeData2PrintTable(reportData, kanriNo, printRow)

                ' Each row's own print_no can switch on the shared ittai flags for the rest of the
                ' run.
                Dim lblReportCode As String = Core.ReplaceNullValueAsString(workRow("comprint_no"), String.Empty)
                Dim printLblData As DataTable = PrintLabelConfigEntity.SelectData(lblReportCode)
                If printLblData.Rows.Count > 0 Then
                    Dim ittaiPickingKBN As String = Core.ReplaceNullValueAsString(printLblData.Rows(0).Item("ittai_picking_kbn"), String.Empty)
                    Dim ittaiPaidKBN As String = Core.ReplaceNullValueAsString(printLblData.Rows(0).Item("ittai_paid_kbn"), String.Empty)

                    If ittaiPickingKBN.Equals("1") Or ittaiPaidKBN.Equals("1") Then
                        m_Ittai = True

                    End If

                    If ittaiPaidKBN.Equals("1") Then
                        m_Ittai_mt = True

                    End If
                End If

                ' フェーズ３ No.3-53
                If m_Ittai Then
                    printRow("ittai_okurijoprint_flg") = "1"

                    Dim tenOverMeisaiCount As Integer = 0

                    ' One extra copy is added for each full 10 detail rows after the first. For
                    ' example, 25 rows give 24 \ 10 = 2 copies, each added only when
                    ' item_cnt_bunshi is below 2 and marked with ittai_okurijoprint_flg "0".
                    tenOverMeisaiCount = (tempDtOrg.Rows.Count - 1) \ 10

                    For intenoverloop As Integer = 0 To tenOverMeisaiCount - 1

                        Dim newRow As DataRow = printTable.NewRow()

                        newRow.ItemArray = printRow.ItemArray


                        If newRow("item_cnt_bunshi") < 2 Then

                            printTable.Rows.Add(newRow)

                            newRow("ittai_okurijoprint_flg") = "0"

                            m_Ittai_TenOverMeisaiFlg = True
                        End If

                    Next
                End If

                printTable.AcceptChanges()

                ' Rows sharing a juryosho key get the same juryosyo_id for the whole run. A new ID
                ' is drawn only for an unseen key, and the row is copied into juryoshodata.
                If printJuryosho AndAlso
                    printRow.Item("daibiki_sbt").ToString().Trim().Equals("0") Then
                    Dim juryoshokey As String = ItemLabelPrintProcessor.GetJuryoshoKey(printData)

                    If htJuryoshoID(juryoshokey) Is Nothing Then
                        prtJuryoshoID = Ent420107I01R07.GetJURYOSYO_ID(SystemContext.ComMemberID)
                        htJuryoshoID.Add(juryoshokey, prtJuryoshoID)
                    Else
                        prtJuryoshoID = Core.ReplaceNullValueAsString(htJuryoshoID(juryoshokey), String.Empty)
                    End If

                    printRow("juryosyo_id") = prtJuryoshoID
                    juryoshodata.Rows.Add(printRow.ItemArray)
                    juryoshodata.AcceptChanges()
                End If

                ' Prints when the last key leaves rows pending, or when the rows reach
                ' printDataCnt minus skipped labels. For example, 24 minus 3 prints after 21 rows.
                If i = (keydata.Rows.Count - 1) AndAlso printTable.Rows.Count > 0 OrElse
                    ((printDataCnt - m_SkipLabels) > 0 AndAlso (printDataCnt - m_SkipLabels) <= printTable.Rows.Count) Then
                    If Not String.IsNullOrEmpty(prtJuryoshoID) Then
                        For Each juryosyo As DataRow In juryoshodata.Rows
                            Dim jyt_temp_kanri_no As String = Core.ReplaceNullValueAsString(juryosyo("kanri_no"), String.Empty)
                            Dim jyt_temp_juryosyo_id As String = Core.ReplaceNullValueAsString(juryosyo("juryosyo_id"), String.Empty)
                            Dim kanriNoRows As DataRow() = printTable.Select("kanri_no = '" & jyt_temp_kanri_no & "'")
                            For Each kanriNoRow As DataRow In kanriNoRows
                                kanriNoRow("juryosyo_id") = jyt_temp_juryosyo_id
                            Next
                        Next
                    End If
                    printTable.AcceptChanges()

                    ' 帳票の出力処理実行
                    fncModule.printout(reportData, printTable, isPreview, m_SkipLabels, _report)
                    m_SkipLabels = 0

                    ' 2012.11.12 フェーズ1要望No_82 差出票の出力 Start
                    If isLastPage And bPrintBreak AndAlso Not isPreview AndAlso
                        i = keydata.Rows.Count - 1 AndAlso Not juryoshodata Is Nothing AndAlso
                        juryoshodata.Rows.Count > 0 Then
                        ItemLabelPrintProcessor.PrintJuryosho(prtJuryoshoID, juryoshodata)
                    End If
                    ' 2012.11.12 フェーズ1要望No_82 差出票の出力 End
                    printTable.Rows.Clear()
                    printTable.AcceptChanges()
                End If
                beforeReportCode = reportCode
            Next

            fncModule.selectPrintWorkDataClear()

            ' The printer selection is cleared after each call, which is why printStart restores
            ' it before every batch.
            m_PrinterNm = String.Empty
            m_TrayCd = String.Empty
            m_TrayNm = String.Empty
        Catch ex As Exception
            bRet = False
            WriteErrLog.WriteErrLog(ex, False)
            ' The exception goes to the caller after logging; printStart does not catch it, while
            ' TestPrint shows an error message.
            Throw ex

        End Try

        Return bRet

    End Function

End Class
