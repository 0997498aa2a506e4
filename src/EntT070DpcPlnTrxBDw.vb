' Fetches the product detail rows that belong to one management number from T070DpcPlnTrxBDw for
' printing. SelectDetailData takes a DataAccess supplied by the caller, gets its SQL text from the
' private SelectDetailDataSql, fills a new DataTable and returns it. The caller therefore owns the
' connection that the query runs on.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports System.Text
Imports Byd.Connection


Public Class EntT070DpcPlnTrxBDw
    Inherits Z01I01V01.Entity.T070DpcPlnTrxBDw

#Region "明細データ取得（印刷処理）"

    ''' <summary>
    ''' データの取得
    ''' </summary>
    ''' <param name="accessor">DBアクセスオブジェクト</param>
    ''' <param name="kanriNo">管理番号</param>
    ''' <param name="meisaiNo">明細番号</param>
    ''' <returns>詳細情報</returns>
    ''' <remarks></remarks>
    Public Shared Function SelectDetailData( _
                                            ByVal accessor As DataAccess _
                                            , ByVal kanriNo As String _
                                            , ByVal meisaiNo As String _
                                            ) As DataTable

        '結果を受ける
        Dim resultTbl As New DataTable

        'データの抽出sql
        Dim sql As String = SelectDetailDataSql(kanriNo, meisaiNo)

        'SQL文発行
        Using Query As PreparedQuery = accessor.CreatePreparedQuery(sql)
            Try
                ' Rows are loaded straight into resultTbl, which was created before the query, so
                ' the returned table is the same object that Fill populated.
                Query.Fill(resultTbl)
            Catch ex As Exception
                Throw ex
            Finally
                ' Close runs whether or not Fill succeeded, and the Using block then disposes the
                ' query.
                Query.Close()
            End Try
        End Using

        Return resultTbl

    End Function

#End Region

#Region "ＳＱＬ作成"

    ''' <summary>
    ''' 商品データ取得SQL
    ''' </summary>
    ''' <param name="kanriNo">管理番号</param>
    ''' <param name="meisaiNo">明細番号</param>
    ''' <returns>SQL</returns>
    Private Shared Function SelectDetailDataSql( _
                                                    ByVal kanriNo As String _
                                                    , ByVal meisaiNo As String _
                                                    ) As String

        ' The select lists about thirty columns: identifiers, the product code, name, quantity,
        ' weight, unit price and amount, ten remark fields, registration and update data, and the
        ' tax rate class.
        Dim sql As StringBuilder = New StringBuilder
        'データの抽出sql()
        sql.Append("select ")
        sql.Append("  td.com_member_id")
        sql.Append(", td.com_pc_id")
        sql.Append(", td.login_group_id")
        sql.Append(", td.login_user_id")
        sql.Append(", td.kanri_no")
        sql.Append(", td.meisai_no")
        sql.Append(", td.syuyaku_kanri_no")
        sql.Append(", td.shohin_cd")
        sql.Append(", td.shohin_nm")
        sql.Append(", td.shohin_suryo")
        sql.Append(", td.shohin_jyuryo")
        sql.Append(", td.shohin_tanka")
        sql.Append(", td.shohin_kingaku")
        sql.Append(", td.shohin_biko01")
        sql.Append(", td.shohin_biko02")
        sql.Append(", td.shohin_biko03")
        sql.Append(", td.shohin_biko04")
        sql.Append(", td.shohin_biko05")
        sql.Append(", td.shohin_biko06")
        sql.Append(", td.shohin_biko07")
        sql.Append(", td.shohin_biko08")
        sql.Append(", td.shohin_biko09")
        sql.Append(", td.shohin_biko10")
        sql.Append(", td.torikomi_syori_kbn")
        sql.Append(", td.toroku_ymd")
        sql.Append(", td.koshin_ymd")
        sql.Append(", td.koshin_login_group_id")
        sql.Append(", td.koshin_login_user_id")
        sql.Append(", td.tax_rate_kbn")
        sql.Append(" from ")
        sql.Append("T070DpcPlnTrxBDw td ")
        sql.Append(" where ")
        ' Only kanriNo filters the rows; it is quoted by SqlHelper.GetSqlCharForString and
        ' inlined, while meisaiNo does not appear in the SQL.
        sql.Append("  td.kanri_no = " & SqlHelper.GetSqlCharForString(kanriNo))
        sql.Append(" order by ")
        ' Rows come back ordered by meisai_no, so a management number with details 1, 2 and 3
        ' yields three rows in that order.
        sql.Append("  td.meisai_no")
        Return sql.ToString()
    End Function
#End Region

End Class
