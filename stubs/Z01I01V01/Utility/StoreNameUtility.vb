' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.StoreNameUtility (outside framework): post-office
' names, the terminal's accepting / posting office (T070UketsuketenStg) and the delivering office of a zip.
Imports Byd.Connection

Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class StoreNameUtility

        ''' <summary>
        ''' The accepting office set for the member's PC and user (a row for every user, login_user_id
        ''' '', when the user has none): its name and code, and the posting office's name in the last
        ''' argument. False when none is set.
        ''' </summary>
        Public Shared Function SelectDefaultUketsuketenName(comMemberId As String, comPcId As String, loginUserId As String, lngUserId As String, ByRef uketsuketenName As String, ByRef uketsuketenCode As String, ByRef sashidashiKyokuName As String) As Boolean
            Dim rows As DataTable = Query("select s.uketsuke_kyoku_cd, u.kyoku_nm as uketsuke_kyoku_nm, p.kyoku_nm as sashidashi_kyoku_nm" &
                " from (T070UketsuketenStg s left join T070YubinKyokuMst u on u.kyoku_cd = s.uketsuke_kyoku_cd)" &
                " left join T070YubinKyokuMst p on p.kyoku_cd = s.sashidashi_kyoku_cd" &
                " where s.com_member_id = :member and s.com_pc_id = :pc and s.login_user_id in (:user, '') order by s.login_user_id desc",
                "member", comMemberId, "pc", comPcId, "user", lngUserId)
            If rows.Rows.Count = 0 Then Return False
            uketsuketenCode = rows.Rows(0)("uketsuke_kyoku_cd").ToString
            uketsuketenName = rows.Rows(0)("uketsuke_kyoku_nm").ToString
            sashidashiKyokuName = rows.Rows(0)("sashidashi_kyoku_nm").ToString
            Return True
        End Function

        ''' <summary>The office whose zip range holds the zip (digits only); empty when none does.</summary>
        Public Shared Function SelectHaitatsutenName(zipCode As String) As String
            Dim zip As String = New String((If(zipCode, String.Empty)).Where(Function(c) c >= "0"c AndAlso c <= "9"c).ToArray)
            If zip.Length <> 7 Then Return String.Empty
            Dim rows As DataTable = Query("select kyoku_nm from T070YubinKyokuMst where zip_from <= :zip and zip_to >= :zip order by zip_from desc", "zip", zip)
            Return If(rows.Rows.Count = 0, String.Empty, rows.Rows(0)("kyoku_nm").ToString)
        End Function

        Private Shared Function Query(sql As String, ParamArray nameValues As String()) As DataTable
            Dim table As New DataTable
            Using q As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sql)
                For i As Integer = 0 To nameValues.Length - 1 Step 2
                    q.SetString(nameValues(i), nameValues(i + 1))
                Next
                q.Fill(table)
            End Using
            Return table
        End Function

    End Class

End Namespace
