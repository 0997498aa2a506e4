' Stands in for jp.pelrora.LabelPrintClient.CenterInterface.TsuisekiNoOverlapCheckReq (outside center):
' tells for each proposed tracking number whether it is usable or already issued, from the center store.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Global.jp.pelrora.LabelPrintClient.CenterInterface

    Public Class TsuisekiNoOverlapCheckReq

        ''' <summary>
        ''' One result row per request row (TsuisekiNo, TsuisekiNoChohukuResult, ShosaiCD):
        ''' "9"/"E001" not a number; "2"/"2001" approved before for another user or other parcel
        ''' attributes; "3"/"3001" inside a range granted to another member or PC; "1" inside this
        ''' terminal's range; "4" in no granted range (e.g. entered by hand). Numbers given "1" or
        ''' "4" are recorded as used. The number without its last character (the check digit) is
        ''' the one compared with the ranges. ReturnCD is "0000".
        ''' </summary>
        Public Function Request(requestTable As DataTable, ByRef resultTable As DataTable, ByRef resultCD As String, ByRef resultHash As Hashtable) As Boolean
            Dim results As New DataTable
            results.Columns.Add("TsuisekiNo")
            results.Columns.Add("TsuisekiNoChohukuResult")
            results.Columns.Add("ShosaiCD")
            CenterStore.Run(
                Function(connection)
                    For Each row As DataRow In requestTable.Rows
                        Dim number As String = Convert.ToString(row("TsuisekiNo")).Trim
                        Dim attributes As String = String.Join("|", {"yubin_sbt", "horei_sbt", "motochaku_sbt", "daibiki_sbt", "kakitome_security_sbt", "print_no"}.Select(Function(c) Convert.ToString(row(c)).Trim))
                        Dim userID As String = Convert.ToString(row("UserID"))
                        Dim result As String = "9", detail As String = "E001"
                        If number.Length > 1 AndAlso number.Length < 19 AndAlso number.All(Function(c) c >= "0"c AndAlso c <= "9"c) Then
                            Dim baseNo As Long = Long.Parse(number.Substring(0, number.Length - 1))
                            Dim seenCount As Long = CLng(CenterStore.Execute(connection, "select count(*) from center_seen where tsuiseki_no = @p0 and (user_id <> @p1 or attributes <> @p2)", number, userID, attributes))
                            Dim owner As Object = CenterStore.Execute(connection, "select member_id || '|' || pc_id from center_grant where no_from <= @p0 and no_to >= @p0", baseNo)
                            If seenCount > 0 Then
                                result = "2" : detail = "2001"
                            ElseIf owner IsNot Nothing AndAlso Not owner.Equals(SystemContext.ComMemberID & "|" & SystemContext.ComPcID) Then
                                result = "3" : detail = "3001"
                            Else
                                result = If(owner Is Nothing, "4", "1") : detail = String.Empty
                                CenterStore.Execute(connection, "insert or ignore into center_seen values (@p0, @p1, @p2, @p3, @p4)", number, baseNo, userID, attributes, Date.Now.ToString("yyyyMMddHHmmss"))
                            End If
                        End If
                        results.Rows.Add(number, result, detail)
                    Next
                    Return results.Rows.Count
                End Function)
            resultTable = results
            resultCD = "0000"
            resultHash("ReturnCD") = resultCD
            Return True
        End Function

    End Class

End Namespace
