Option Strict On
Option Explicit On

Partial Public Class ItemLabelPrintProcessor

#Region "最上段ループ用"

    ''' <summary>
    ''' 入力データテーブルに指定された数 x 列を定義します。
    ''' </summary>
    ''' <param name="dt">入力データテーブル</param>
    ''' <param name="columnname">入力列名</param>
    ''' <param name="divideCount">分割数</param>
    ''' <remarks></remarks>
    Private Shared Sub createDivideDataColumn(ByVal dt As DataTable, ByVal columnname As String, ByVal divideCount As Integer)
        ' Defaults the column type to String.
        createDivideDataColumn(dt, columnname, divideCount, GetType(String))
    End Sub

    ''' <summary>
    ''' 入力データテーブルに指定された数 x 列を定義します。
    ''' </summary>
    ''' <param name="dt">入力データテーブル</param>
    ''' <param name="columnname">入力列名</param>
    ''' <param name="divideCount">分割数</param>
    ''' <param name="columnType">列データ型</param>
    ''' <remarks></remarks>
    Private Shared Sub createDivideDataColumn(ByVal dt As DataTable, ByVal columnname As String, ByVal divideCount As Integer, ByVal columnType As Type)
        Dim loopcount As Integer = 0
        ' Runs divideCount times, so zero or a negative count adds no columns.
        Do While loopcount <= divideCount - 1
            ' Suffix is 1-based: "Qty" with 3 gives Qty_1, Qty_2, Qty_3.
            Dim afterColumnName As String = String.Format("{0}_{1}", columnname, loopcount + 1)
            ' Columns.Add throws on an existing name, so repeating a base name fails and keeps the
            ' columns already added.
            dt.Columns.Add(afterColumnName, columnType)
            loopcount += 1
        Loop
    End Sub

    ''' <summary>
    ''' 入力データテーブルに指定された数 x 列を定義します。
    ''' </summary>
    ''' <param name="dt">入力データテーブル</param>
    ''' <param name="columnname">入力列名</param>
    ''' <param name="divideCount">分割数</param>
    ''' <param name="columnType">列データ型</param>
    ''' <remarks></remarks>
    Private Shared Sub createDivideDataColumn_Ittai(ByVal dt As DataTable, ByVal columnname As String, ByVal divideCount As Integer, ByVal columnType As Type)
        Dim loopcount As Integer = 0
        Do While loopcount <= divideCount - 1
            ' No separator here: "Qty" with 3 gives Qty1, Qty2, Qty3.
            Dim afterColumnName As String = String.Format("{0}{1}", columnname, loopcount + 1)
            dt.Columns.Add(afterColumnName, columnType)
            loopcount += 1
        Loop
    End Sub

#End Region

End Class
