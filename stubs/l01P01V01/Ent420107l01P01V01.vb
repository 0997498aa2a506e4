' Stands in for jp.pelrora.LabelPrintClient.l01P01V01.Ent420107l01P01V01 (outside receipt module): prints the
' receipt list (差出票, 420107I01R07) and the delivery-time-slot copy (配達時間帯指定郵便控, 420107I01R14).
Imports System.Xml
Imports Byd.Connection
Imports DataDynamics.ActiveReports
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Global.jp.pelrora.LabelPrintClient.l01P01V01

    Public Class Ent420107l01P01V01

        ''' <summary>
        ''' One line per key row: line number, receipt ID and tracking number (from tsuisekiNoTable), and
        ''' the receiver and registered-mail kind of the member's plan row; in the order of sortTable
        ''' (column, asc/desc).
        ''' </summary>
        Public Shared Sub Print420107I01R07(juryoshoID As String, keyTable As DataTable, sortTable As DataTable, tsuisekiNoTable As DataTable)
            Dim lines As New DataTable
            For Each name As String In {"juryosyo_id", "kanri_no", "tsuiseki_no", "todoke_kokyaku1_nm", "todoke_kokyaku_adr1", "kakitome_security_sbt"}
                lines.Columns.Add(name)
            Next
            For Each key As DataRow In keyTable.Rows
                Dim kanriNo As String = key("kanri_no").ToString
                Dim plan As New DataTable
                Using query As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(
                    "select h1.todoke_kokyaku1_nm, h1.todoke_kokyaku_adr1, h2.kakitome_security_sbt from T070DpcPlnTrxHer_1 h1" &
                    " inner join T070DpcPlnTrxHer_2 h2 on h2.com_member_id = h1.com_member_id and h2.com_pc_id = h1.com_pc_id" &
                    " and h2.login_group_id = h1.login_group_id and h2.login_user_id = h1.login_user_id and h2.kanri_no = h1.kanri_no" &
                    " and h2.meisai_no = h1.meisai_no and h2.meisai_eda_no = h1.meisai_eda_no" &
                    " where h1.com_member_id = :member and h1.com_pc_id = :pc and h1.kanri_no = :kanri order by h1.meisai_no, h1.meisai_eda_no")
                    query.SetString("member", SystemContext.ComMemberID)
                    query.SetString("pc", SystemContext.ComPcID)
                    query.SetString("kanri", kanriNo)
                    query.Fill(plan)
                End Using
                Dim numbers As DataRow() = tsuisekiNoTable.Select("kanri_no = '" & kanriNo.Replace("'", "''") & "'")
                ' Each line shows its own row's receipt ID; the argument stands for a row that has none.
                Dim lineId As String = If(numbers.Length > 0, numbers(0)("juryosyo_id").ToString, String.Empty)
                lines.Rows.Add(If(lineId = String.Empty, juryoshoID, lineId), kanriNo, If(numbers.Length > 0, numbers(0)("tsuiseki_no").ToString, key("tsuiseki_no").ToString),
                               If(plan.Rows.Count > 0, plan.Rows(0)(0), Nothing), If(plan.Rows.Count > 0, plan.Rows(0)(1), Nothing), If(plan.Rows.Count > 0, plan.Rows(0)(2), Nothing))
            Next
            Dim view As New DataView(lines) With {.Sort = String.Join(", ", sortTable.Rows.Cast(Of DataRow)().Select(Function(r) r("column").ToString & " " & r("sort").ToString))}
            PrintReport("420107I01R07", Numbered(view.ToTable))
        End Sub

        ''' <summary>One slip line per row: the ID, the consignment, its tracking number and barcode value.</summary>
        Public Shared Sub Print420107I01R14(haiSiteiHikaeId As String, table As DataTable)
            Dim lines As DataTable = table.Copy
            lines.Columns.Add("juryosyo_id")
            For Each row As DataRow In lines.Rows
                row("juryosyo_id") = haiSiteiHikaeId
            Next
            PrintReport("420107I01R14", Numbered(lines))
        End Sub

        Private Shared Function Numbered(lines As DataTable) As DataTable
            lines.Columns.Add("no", GetType(Integer))
            For i As Integer = 0 To lines.Rows.Count - 1
                lines.Rows(i)("no") = i + 1
            Next
            Return lines
        End Function

        ''' <summary>Runs the shipped layout printform\l01P01V01\&lt;report&gt;.rpx over the lines and prints it on the default printer.</summary>
        Private Shared Sub PrintReport(reportId As String, lines As DataTable)
            Dim report As New ActiveReport
            Using reader As XmlReader = XmlReader.Create(SystemContext.GetPath("printform\l01P01V01\" & reportId & ".rpx"))
                report.LoadLayout(reader)
            End Using
            report.DataSource = lines
            report.Run()
            ' The module is given no printer: it prints to the first one of the settings, the default.
            report.Document.Printer.PrinterName = SystemContext.SysInfo.Printers(0).Name
            report.Document.Print(False, False, False)
        End Sub

        ''' <summary>The member's next number for the report (T070JuryosyoNo), as the member ID and 8 digits.</summary>
        Friend Shared Function NextId(comMemberID As String, reportId As String) As String
            Dim accessor As DataAccess = DataAccess.GetInstance()
            For Each sql As String In {"insert or ignore into T070JuryosyoNo values (:member, :report, 0)",
                                       "update T070JuryosyoNo set last_no = last_no + 1 where com_member_id = :member and report_id = :report"}
                Using query As PreparedQuery = accessor.CreatePreparedQuery(sql)
                    query.SetString("member", comMemberID)
                    query.SetString("report", reportId)
                    query.ExecuteNoQuery()
                End Using
            Next
            Dim result As New DataTable
            Using query As PreparedQuery = accessor.CreatePreparedQuery("select last_no from T070JuryosyoNo where com_member_id = :member and report_id = :report")
                query.SetString("member", comMemberID)
                query.SetString("report", reportId)
                query.Fill(result)
            End Using
            Return comMemberID & Convert.ToInt64(result.Rows(0)(0)).ToString("00000000")
        End Function

    End Class

End Namespace
