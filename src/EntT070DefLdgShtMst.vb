' Reads print_cnt and pos_select for one comprint_no from T070DefLdgShtMst through a single shared
' function. It builds the SQL text, obtains its own accessor from DataAccess.GetInstance and fills
' a new DataTable.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports System.Text
Imports Byd.Connection


Friend Class EntT070DefLdgShtMst
    Inherits Z01I01V01.Entity.DefaultLedgerSheetMaster


    ''' <summary>テーブル名</summary>
    Public Const TABLE_NAME = "T070DefLdgShtMst"

    Public Shared Function GetPrintCnt(ByVal comPrintNo As String) As DataTable

        Dim accessor As DataAccess = Nothing
        Dim tbl As DataTable = Nothing

        Dim sql As StringBuilder = New StringBuilder

        'データの抽出sql
        sql.Append("select ")
        sql.Append("  print_cnt")
        sql.Append(", pos_select")
        sql.Append(" from ")
        sql.Append(TABLE_NAME & " ")
        sql.Append("where ")
        ' The print number goes through SqlHelper.GetSqlCharForString and is concatenated straight
        ' into the SQL text, since no parameters are bound.
        sql.Append("comprint_no = " & SqlHelper.GetSqlCharForString(comPrintNo))
        'アクセスオブジェクト生成
        accessor = DataAccess.GetInstance
        'SQL文発行
        Using Query As PreparedQuery = accessor.CreatePreparedQuery(sql.ToString)
            Try
                Dim dt As DataTable = New DataTable
                Query.Fill(dt)
                tbl = dt
            Finally
                Query.Dispose()
            End Try
        End Using

        ' When this line is reached, tbl always holds the table that was filled, because a failure
        ' in Fill propagates before the return.
        Return tbl

    End Function

End Class
