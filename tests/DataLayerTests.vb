Imports System.IO
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.DpcPlanTransaction
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

''' <summary>The data layer through the project's own entities, each test on a fresh database made from the shipped
''' schema and its master data (member M0001, PC 01, group G01, user U0001).</summary>
Public Class DataLayerTests
    Inherits FreshDatabase

    ''' <summary>Header rows of kanri_no K1, meisai 1 and 2, in all three tables (the row's own tracking number).</summary>
    Private Shared Sub AddHeaders()
        ' Each pass writes one detail number into all three header tables under the same
        ' seven-column key, so the merged read in Headers pairs them row by row; meisai 1 and 2
        ' give two rows under K1.
        For Each meisai In {1, 2}
            ' The key fills member, PC, group, user, kanri_no, meisai_no and meisai_eda_no in that
            ' order, with meisai_eda_no always 0; for example, meisai 2 gives 'M0001', '01',
            ' 'G01', 'U0001', 'K1', 2, 0.
            Dim key = String.Format("'M0001', '01', 'G01', 'U0001', 'K1', {0}, 0", meisai)
            ' The tracking number is T plus the detail number (T1, T2), so the asserts can tell
            ' the rows apart; print_no 1100001 is the report code that the print-work test reads
            ' back as comprint_no.
            Execute("insert into T070DpcPlnTrxHer_1 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no, tsuiseki_no, todoke_kokyaku1_nm, print_no, input_kbn) values (" & key & ", 'T" & meisai & "', '郵便 太郎', '1100001', '0')")
            ' yuso_kosu_eda_no takes the detail number as text, so the merge test reads 1 and 2
            ' from this table.
            Execute("insert into T070DpcPlnTrxHer_2 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no, yuso_kosu_eda_no, yuso_kosu, sou_kosu, yubin_sbt, size_kbn, kakitome_security_sbt) values (" & key & ", '" & meisai & "', 1, 2, '0', '060', '0')")
            ' Every row starts with del_kbn '0' and the same link-send date, the value that
            ' ClearRenkeiSoshin is checked to clear or keep.
            Execute("insert into T070DpcPlnTrxHer_3 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no, del_kbn, saki_renkeisoshin_ymd) values (" & key & ", '0', '2024/05/01 09:00:00')")
        Next
    End Sub

    Private Shared Function Headers() As DataTable
        Dim data As DataTable = Nothing
        ' SelectTransactionData fills data through its ByRef argument and reports success as a
        ' Boolean; asserting True here makes a caller fail at once when the K1 rows are missing.
        Assert.True(EntT070DpcPlnTrxHer.SelectTransactionData(data, "T070DpcPlnTrxHer_1.kanri_no = 'K1'"))
        Return data
    End Function

    <Fact>
    Public Sub SelectTsuisekiNoWaku_FindsTheLiveRange_AndSkipsExhaustedOrExpiredOnes()
        ' Copies each seed range row with a second range whose current number already lies past
        ' its end (100 on a 00 to 99 range), so it has nothing left to hand out.
        Execute("insert into T070TsuisekiNo select com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, '20000000000', '20000000099', '20000000100', '', '', '', '', '20230101000000', '1', '0' from T070TsuisekiNo")
        ' The get_ymd filter picks the seed row alone, not the copy made just above, and adds a
        ' third range carrying the past date 20000101 with its current number still at its start.
        Execute("insert into T070TsuisekiNo select com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, '30000000000', '30000000099', '30000000000', '20000101', '', '', '', '20220101000000', '1', '0' from T070TsuisekiNo where get_ymd = '20240101000000'")
        Dim ranges = EntT070TsuisekiNo.selectTsuisekiNoWaku(DataAccess.GetInstance(), "01", "101", False)
        ' Of the three ranges, only the seed one (from 10000000000) comes back, so both the
        ' used-up range and the dated range are left out.
        Assert.Equal({"10000000000"}, ranges.AsEnumerable().Select(Function(r) r("TsuisekiNoFrom").ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub DeleteTsuisekiNoWaku_ExhaustsTheRangeHoldingTheNumber()
        ' Deleting by a number inside the seed range leaves no live range for that PC and code,
        ' and it sets the member range table's remaining count to zero.
        EntT070TsuisekiNo.DeleteTsuisekiNoWaku(DataAccess.GetInstance(), "01", "101", "10000000005")
        Assert.Equal(0, EntT070TsuisekiNo.selectTsuisekiNoWaku(DataAccess.GetInstance(), "01", "101", False).Rows.Count)
        Assert.Equal(0D, DBHelper.GetDecimal(T070MemberTuisekiNoWaku.SelectRecord("01", "101").Rows(0)("ZAN_MAISU")))
    End Sub

    <Fact>
    Public Sub SelectTransactionData_MergesTheThreeHeaderTablesRowByRow()
        AddHeaders()
        Dim data = Headers()
        ' Each merged row joins columns from all three tables: tsuiseki_no from table 1,
        ' yuso_kosu_eda_no from table 2 and del_kbn from table 3, so meisai 1 reads T1|1|0.
        Assert.Equal({"T1|1|0", "T2|2|0"}, data.AsEnumerable().OrderBy(Function(r) r("meisai_no")).
                     Select(Function(r) String.Join("|", r("tsuiseki_no"), r("yuso_kosu_eda_no"), r("del_kbn"))).ToArray())
    End Sub

    <Fact>
    Public Sub SelectTransactionData_IsFalseWhenATableHasNoMatchingRow()
        AddHeaders()
        Dim data As DataTable = Nothing
        ' No table-3 row has del_kbn '1', so the call reports False but still leaves data as an
        ' empty table rather than Nothing, as the row count shows.
        Assert.False(EntT070DpcPlnTrxHer.SelectTransactionData(data, "T070DpcPlnTrxHer_3.del_kbn = '1'"))
        Assert.Equal(0, data.Rows.Count)
    End Sub

    <Fact>
    Public Sub UpdateTransactionHeader1And3_WriteTheRowOfTheKeyOnly()
        AddHeaders()
        ' Each update returns the number of rows written, which is 1 here because kanri_no
        ' together with meisai_no picks out a single row.
        Assert.Equal(1, EntT070DpcPlnTrxHer.UpdateTransactionHeader1(DataAccess.GetInstance(), "K1", 2, "20240601", "100000000017", "100000000017"))
        ' The ValueSet names the column to set and its value; the date goes in as a Date.
        Assert.Equal(1, EntT070DpcPlnTrxHer.UpdateTransactionHeader3(DataAccess.GetInstance(), "K1", 2, New ValueSet(Of String, Object)("okuriprint_ymd", New Date(2024, 6, 1, 10, 20, 30))))
        Dim rows = Headers().AsEnumerable().OrderBy(Function(r) r("meisai_no")).ToArray()
        ' Meisai 1 keeps T1 and null dates, which shows that both updates touched meisai 2 only.
        Assert.Equal({"T1", "", ""}, {rows(0)("tsuiseki_no"), rows(0)("hassou_ymd").ToString(), rows(0)("okuriprint_ymd").ToString()})
        ' The Date written above reads back as the text 2024/06/01 10:20:30, and hassou_ymd reads
        ' back as the string given.
        Assert.Equal({"100000000017", "20240601", "2024/06/01 10:20:30"}, {rows(1)("tsuiseki_no"), rows(1)("hassou_ymd"), rows(1)("okuriprint_ymd")})
    End Sub

    <Fact>
    Public Sub UpdateTransactionHeader3_WithNothingToSet_ReturnsZero()
        AddHeaders()
        ' With no ValueSet there is no column to set, so the call writes nothing and returns 0.
        Assert.Equal(0, EntT070DpcPlnTrxHer.UpdateTransactionHeader3(DataAccess.GetInstance(), "K1", 1))
    End Sub

    <Fact>
    Public Sub ClearRenkeiSoshin_ClearsTheLinkDateOfEachGivenRow()
        AddHeaders()
        Dim data = Headers()
        ' The row is removed from the in-memory table only; the database still holds both rows.
        data.Rows.Remove(data.Select("meisai_no = 2")(0))
        ' ClearRenkeiSoshin works from the rows it is handed, so meisai 1 loses its link-send date
        ' while meisai 2, dropped above, keeps 2024/05/01 09:00:00.
        EntT070DpcPlnTrxHer.ClearRenkeiSoshin(data)
        Assert.Equal({"", "2024/05/01 09:00:00"}, Headers().AsEnumerable().OrderBy(Function(r) r("meisai_no")).Select(Function(r) r("saki_renkeisoshin_ymd").ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub PrintWork_RowsWrittenFromTheHeader_AreReadBackAndDeletedPerMachine()
        AddHeaders()
        ' This detail row for meisai 1 supplies the product name and count that the work row reads
        ' back below.
        Execute("insert into T070DpcPlnTrxBDw (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, shohin_cd, shohin_nm, shohin_suryo, shohin_tanka, shohin_kingaku, tax_rate_kbn) values ('M0001', '01', 'G01', 'U0001', 'K1', 1, 'A01', '菓子', 2, 500, 1000, '8')")
        Dim header = Headers().Select("meisai_no = 1")(0)
        ' SequenceNo 7 becomes the work row's seq_no, which is why both seq_no_min and seq_no_max
        ' read back as 7.
        Dim container As New PrintWorkContainer With {.Header = header, .SequenceNo = 7, .ComPrintEdaNo = 0, .LocalSettingData = SettingMaster.GetCodeList("48"),
            .Detail = EntT070DpcPlnTrxBDw.SelectDetailData(DataAccess.GetInstance(), "K1", 1).Rows(0)}
        EntT070WrkTblPriIvc.Insert2PrintWork(DataAccess.GetInstance(), container)
        ' A row under another machine id checks that the key read and the delete keep to this
        ' machine's rows.
        Execute("insert into T070WrkTblPriIvc (machine_id, seq_no, kanri_no) values ('OTHER', 7, 'K9')")

        Dim keys = EntT070WrkTblPriIvc.SelectPrintKeyData()
        ' comprint_no comes from the header's print_no, 1100001.
        Assert.Equal({"K1", "1100001", "7", "7"}, {keys.Rows(0)("kanri_no"), keys.Rows(0)("comprint_no"), keys.Rows(0)("seq_no_min").ToString(), keys.Rows(0)("seq_no_max").ToString()})
        Dim row = EntT070WrkTblPriIvc.SelectPrintData(7, 7).Rows(0)
        ' The tracking number and receiver name come from the header, and the product name and
        ' count come from the detail row.
        Assert.Equal({"T1", "郵便 太郎", "菓子", "2", "ご依頼主"}, {row("tracking_no"), row("receiver_nm_1"), row("shohin_nm"), row("shohin_cnt").ToString(), row("leteral1")})

        ' The delete empties this machine's rows, while the OTHER row stays in the table, as the
        ' count of 1 below shows.
        EntT070WrkTblPriIvc.DeletePrintWorkData(DataAccess.GetInstance())
        Assert.Equal(0, EntT070WrkTblPriIvc.SelectPrintData(0, 99).Rows.Count)
        Dim others As New DataTable
        Using query = DataAccess.GetInstance().CreatePreparedQuery("select * from T070WrkTblPriIvc")
            Assert.Equal(1, query.Fill(others))
        End Using
    End Sub

    <Theory>
    <InlineData("G01", "1100570", "12")>
    <InlineData(" ", "1100570", Nothing)>
    <InlineData("G01", "1100999", Nothing)>
    Public Sub PrintLabelConfig_IsTheRowOfTheLoginUserAndReport(group As String, comprintNo As String, length As String)
        ' The login group is set in the shared context before the read, because the config row is
        ' chosen by group as well as by report code.
        SystemContext.LoginGroupID = group
        Dim config = PrintLabelConfigEntity.SelectData(comprintNo)
        ' A blank group or an unknown report code matches no row, so FirstOrDefault yields
        ' Nothing.
        Assert.Equal(length, config.AsEnumerable().Select(Function(r) r("yobi3_kbn").ToString()).FirstOrDefault())
    End Sub

    <Fact>
    Public Sub SelectPrinterSettingData_GivesThePrinterAndTrayOfTheReportAndBranch()
        ' Copies report 1100783002's setting to branch 1 with printer LabelPrinter2, so each
        ' branch returns its own printer.
        Execute("insert into T070MstPrintrStg select com_member_id, com_pc_id, login_group_id, login_user_id, machine_id, comprint_no, 1, 'LabelPrinter2', '0', 'Tray1', 0, 0, ins_ymd, upd_ymd from T070MstPrintrStg where comprint_no = '1100783002'")
        Assert.Equal({"LabelPrinter2"}, EntT070MstPrintrStg.SelectPrinterSettingData("1100783002", "1").AsEnumerable().Select(Function(r) r("printer_nm").ToString()).ToArray())
        Dim setting = EntT070MstPrintrStg.SelectPrinterSettingData("1100783002", "0").Rows(0)
        ' Branch 0 keeps the seeded printer, whose tray code 1 is named Tray2.
        Assert.Equal({"LabelPrinter1", "1", "Tray2"}, {setting("printer_nm"), setting("tray_cd"), setting("tray_nm")})
        Assert.Contains(T070MstPrintrStg.GetPrinterList().AsEnumerable(), Function(r) r("printer_nm").Equals("LabelPrinter1") AndAlso r("tray_cd").Equals("1") AndAlso r("tray_nm").Equals("Tray2"))
    End Sub

    <Theory>
    <InlineData(0, 0)>
    <InlineData(1, -1)>
    Public Sub SelectComPrintEdaNo_IsTheLatestDefinitionOfTheCopy(copyNo As Integer, expected As Integer)
        ' Copy 0 has a definition and gives branch 0; copy 1 has none and gives -1.
        Assert.Equal(expected, EntT070SepDefLdgShtMstHer.SelectComPrintEdaNo(DataAccess.GetInstance(), "1100001", copyNo))
    End Sub

End Class
