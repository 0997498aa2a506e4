' Stands in for jp.pelrora.LabelPrintClient.Z02I01V01.CenterServiceAction (outside center): the center-linkage
' actions. In-process the source members' plan rows already lie in the shared database, so receiving the
' destination linkage only finds the rows sent to this member that their source has deleted.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Global.jp.pelrora.LabelPrintClient.Z02I01V01

    Public Class CenterServiceAction

        ''' <summary>True after a linkage receive that found unprinted rows for this member deleted at their source.</summary>
        Public Shared DeleteExist As Boolean

        Public Class ExecuteFlg
            Public SYUKKASAKI_RENKEI_RECV As Boolean
        End Class

        ''' <summary>Runs the flagged actions; False with the reason in resultMessage when one fails.</summary>
        Public Shared Function ExecuteCenterLinkageAction(flags As ExecuteFlg, loginUserId As String, arg3 As String, ByRef resultMessage As String) As Boolean
            If Not flags.SYUKKASAKI_RENKEI_RECV Then Return True
            Try
                Dim sql As String = "select count(*) as cnt from T070DpcPlnTrxHer_1 h1 inner join T070DpcPlnTrxHer_3 h3" &
                    " on h3.com_member_id = h1.com_member_id and h3.com_pc_id = h1.com_pc_id and h3.login_group_id = h1.login_group_id" &
                    " and h3.login_user_id = h1.login_user_id and h3.kanri_no = h1.kanri_no and h3.meisai_no = h1.meisai_no and h3.meisai_eda_no = h1.meisai_eda_no" &
                    " where h1.saki_com_member_id = :member and h3.del_kbn = '1' and (h3.okuriprint_ymd is null or h3.okuriprint_ymd = '')"
                Dim result As New DataTable
                Using query As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sql)
                    query.SetString("member", SystemContext.ComMemberID)
                    query.Fill(result)
                End Using
                DeleteExist = Convert.ToInt64(result.Rows(0)("cnt")) > 0
                Return True
            Catch ex As Exception
                resultMessage = "出荷先連携の受信に失敗しました。" & ex.Message
                Return False
            End Try
        End Function

    End Class

End Namespace
