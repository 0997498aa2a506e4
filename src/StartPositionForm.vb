' Shows a modal choice of how many labels to skip, offering positions up to the print count, and
' returns the chosen count. GetSkipLabels fills the list, opens the dialog and returns the field
' that the OK click handler may overwrite.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility.Core

Public Class StartPositionForm : Inherits Z01I01V01.Forms.BaseSubForm

#Region "変数"
    ''' <summary>印刷枚数</summary>
    Private m_PrintCnt As Integer
    ''' <summary>スキップラベル数</summary>
    Private m_SkipLabels As Integer

#End Region

#Region "抽象メソッド(BaseFormで宣言)の実装"

    Protected Overrides Sub Initialize()
        MyBase.Initialize()
    End Sub

    Protected Overrides Sub InitializeForm()
        ' Overrides Subを変更しないようお願いいたします

        MyBase.InitializeForm()
    End Sub

#End Region

#Region "初期化処理(任意で処理構築)"

    ''' <summary>
    ''' 印刷枚数とスキップ数を指定
    ''' </summary>
    Public Function GetSkipLabels(ByVal argPrintCount As Integer, _
                                  ByVal argSkipLabels As Integer) As Integer
        m_PrintCnt = argPrintCount
        m_SkipLabels = argSkipLabels

        Dim items As New Z01I01V01.Controls.DropDownItems
        ' Keys start at zero and the shown text at one, so a print count of 3 gives keys 0, 1 and
        ' 2 shown as 1, 2 and 3; a count of zero adds no items.
        For i As Integer = 0 To m_PrintCnt - 1
            Dim key As String = i.ToString
            Dim value As String = (i + 1).ToString
            items.Add(key, value)
        Next

        cmbSkipLabels.SetItems(items)
        cmbSkipLabels.SelectedValue = m_SkipLabels.ToString

        ' Any result other than OK restores the caller's value, discarding what the OK handler
        ' stored.
        If Me.ShowDialog() <> DialogResult.OK Then
            m_SkipLabels = argSkipLabels
        End If

        Return m_SkipLabels
    End Function

#End Region

#Region "イベント処理"

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' The selected key is the skip count itself, with 0 passed as the fallback value.
        m_SkipLabels = ReplaceNullValueAsInteger(cmbSkipLabels.SelectedValue, 0)
    End Sub
#End Region


End Class
