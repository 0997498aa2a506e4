' Stands in for jp.pelrora.LabelPrintClient.CenterInterface.TsuisekiNoNewReq (outside center): grants a
' new tracking-number range and delivers it into T070TsuisekiNo for this member and PC.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Global.jp.pelrora.LabelPrintClient.CenterInterface

    Public Class TsuisekiNoNewReq

        ''' <summary>
        ''' For each request row (TsuisekiNoShikibetsuCD, KamotsuShohinCD) grants CenterRangeSize
        ''' numbers starting after the last range the center granted and the last range already in
        ''' T070TsuisekiNo (for any member), past any number it approved by hand entry; records the grant
        ''' in the center store and inserts the range into T070TsuisekiNo. The reply is in resultHash:
        ''' ReturnCD "0000", or "0101" with ErrorInfo for a blank code. kamotsuInfoTable lists the ranges.
        ''' </summary>
        Public Function KamotsuRequest(requestTable As DataTable, ByRef kamotsuInfoTable As DataTable, ByRef resultCD As String, ByRef resultHash As Hashtable) As Boolean
            kamotsuInfoTable = New DataTable
            For Each name As String In {"TsuisekiNoShikibetsuCD", "KamotsuShohinCD", "TsuisekiNoFrom", "TsuisekiNoTo"}
                kamotsuInfoTable.Columns.Add(name)
            Next
            resultCD = "0000"
            For Each request As DataRow In requestTable.Rows
                Dim shikibetsuCD As String = Convert.ToString(request("TsuisekiNoShikibetsuCD")).Trim
                Dim shohinCD As String = Convert.ToString(request("KamotsuShohinCD")).Trim
                If shikibetsuCD = String.Empty OrElse shohinCD = String.Empty Then
                    resultCD = "0101"
                    resultHash("ErrorInfo") = "追跡No識別コードまたは荷物商品コードがありません。"
                    Exit For
                End If
                Dim size As Integer = Math.Max(1, SystemContext.SysInfo.CenterRangeSize)
                Dim now As Date = Date.Now
                Dim delivered As Long = LastDelivered()
                Dim first As Long = CenterStore.Run(
                    Function(connection)
                        Dim lastGranted As Object = CenterStore.Execute(connection, "select max(no_to) from center_grant")
                        Dim start As Long = Math.Max(delivered + 1, If(IsDBNull(lastGranted), CenterStore.FirstNumber, Convert.ToInt64(lastGranted) + 1))
                        ' Numbers approved outside any grant (entered by hand) are not granted again.
                        Dim seen As Object = CenterStore.Execute(connection, "select max(base_no) from center_seen where base_no between @p0 and @p1", start, start + size - 1)
                        While Not IsDBNull(seen)
                            start = Convert.ToInt64(seen) + 1
                            seen = CenterStore.Execute(connection, "select max(base_no) from center_seen where base_no between @p0 and @p1", start, start + size - 1)
                        End While
                        CenterStore.Execute(connection, "insert into center_grant values (@p0, @p1, @p2, @p3, @p4, @p5, @p6)",
                            SystemContext.ComMemberID, SystemContext.ComPcID, shikibetsuCD, shohinCD, start, start + size - 1, now.ToString("yyyyMMddHHmmss"))
                        Return start
                    End Function)
                Deliver(shikibetsuCD, shohinCD, first, first + size - 1, now)
                kamotsuInfoTable.Rows.Add(shikibetsuCD, shohinCD, first.ToString, (first + size - 1).ToString)
            Next
            resultHash("ReturnCD") = resultCD
            Return True
        End Function

        ''' <summary>The last number of the ranges already in T070TsuisekiNo (for any member), which count as handed out.</summary>
        Private Shared Function LastDelivered() As Long
            Dim table As New DataTable
            Using query As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery("select max(val(TsuisekiNoTo)) as last_no from T070TsuisekiNo")
                query.Fill(table)
            End Using
            Return If(IsDBNull(table.Rows(0)("last_no")), 0L, Convert.ToInt64(table.Rows(0)("last_no")))
        End Function

        ''' <summary>Writes the granted range into the client's T070TsuisekiNo, where the caller looks for it.</summary>
        Private Shared Sub Deliver(shikibetsuCD As String, shohinCD As String, first As Long, last As Long, now As Date)
            Dim sql As String = "insert into T070TsuisekiNo (com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, TsuisekiNoFrom, TsuisekiNoTo, tsuiseki_no_now," &
                " conp_ymd, keikoku_ymd, get_ymd, canter_send_flg, canter_delete_flg, RcdAplSttYmd, RcdAplTmtYmd)" &
                " values (:member, :pc, :shikibetsu, :shohin, :first, :last, :first, '', '', :get_ymd, '1', '0', :start_ymd, '')"
            Using query As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sql)
                query.SetString("member", SystemContext.ComMemberID)
                query.SetString("pc", SystemContext.ComPcID)
                query.SetString("shikibetsu", shikibetsuCD)
                query.SetString("shohin", shohinCD)
                query.SetString("first", first.ToString)
                query.SetString("last", last.ToString)
                query.SetString("get_ymd", now.ToString("yyyyMMddHHmmssfff"))
                query.SetString("start_ymd", now.ToString("yyyyMMdd"))
                query.ExecuteNoQuery()
            End Using
        End Sub

    End Class

End Namespace
