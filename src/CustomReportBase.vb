' Builds a label report from an rpx layout file, loaded and prepared during construction by
' InitializeReport. InitializeReport hooks the first detail section and every group header and
' footer, clears bound text, and picks out the background picture and the controls named
' "yoyakuLabel…". When the report starts, and not in preview, ReportStartAction shifts every
' control except the background picture by MarginTop and MarginLeft. At each page start,
' PageStartAction shows the collected labels according to the "yoyaku_sign" field.
' DetailFormatAction uses SkipLabels to leave leading label positions empty.
Imports System
Imports System.Xml
Imports System.IO
Imports System.Drawing
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports System.Globalization


Public Class CustomReportBase
    Inherits ActiveReport

    ''' <summary>
    ''' Delegates with preview off, so the background picture is hidden and the margin shift applies
    ''' at report start.
    ''' </summary>
    Public Sub New(ByVal rpxpath As String)
        Me.New(rpxpath, False) 'IsPreviewのデフォルトはFalseとする

    End Sub
    ''' <summary>
    ''' The order matters: the label list and _ShowBackgroundImage must be set before
    ''' InitializeReport reads them. Because InitializeReport is overridable and called here, a
    ''' derived override runs before the derived constructor's own body.
    ''' </summary>
    Public Sub New(ByVal rpxpath As String, ByVal IsPreview As Boolean)
        _DesignerFilePath = rpxpath 'デザイナファイルパス
        _ShowBackgroundImage = IsPreview '背景イメージの表示
        _BackgroundImage = Nothing '背景画像を初期化
        YoyakuLabelList = New List(Of ARControl)

        AddHandler Me.PageStart, AddressOf PageStartAction


        Me.IsPreview = IsPreview
        AddHandler Me.ReportStart, AddressOf ReportStartAction
        InitializeReport()

    End Sub

#Region "ReportFormイベント"

    ''' <summary>
    ''' Overrides that skip this base call lose the layout load and all the event wiring.
    ''' </summary>
    Protected Overridable Sub InitializeReport()

        'rpxファイルからレイアウト情報を読み込む
        Using fs As New FileStream(_DesignerFilePath, FileMode.Open, FileAccess.Read, FileShare.None)
            ' FileShare.None means the open fails if another handle already has the rpx file open,
            ' and blocks others while the layout loads.
            Using xtr As New XmlTextReader(fs)
                Me.LoadLayout(xtr)
            End Using
        End Using

        '詳細行イベント追加
        Dim detailSection As Detail = Nothing
        'dtl has only one detail
        Dim detailCollection As IEnumerable(Of Detail) = GetDetails()
        ' Only the first Detail section gets the format handler and has its controls scanned; a
        ' layout with no Detail gets neither.
        If detailCollection.Count > 0 Then
            detailSection = detailCollection(0)
            AddHandler detailSection.Format, AddressOf DetailFormatAction
        End If

        'グループヘッダーイベント追加
        For Each head As GroupHeader In GetHeaders()
            AddHandler head.Format, AddressOf GroupHeaderFormatAction
        Next
        'フッターグループイベント追加
        For Each foot As GroupFooter In GetFooters()
            AddHandler foot.Format, AddressOf GroupFooterFormatAction
        Next

        '余拍ラベルコントロールのイベント追加 イベント内で余拍Labelの表示判定
        If Not detailSection Is Nothing Then
            ' Each control goes through two independent checks: the name check collects it as a
            ' label, and the type check may then clear its text or treat it as the background.
            For Each detailControl As ARControl In detailSection.Controls
                '余拍ラベルリストにいれる
                If detailControl.Name.StartsWith("yoyakuLabel") Then
                    YoyakuLabelList.Add(detailControl)
                End If

                ' A Tag of "0" exempts the control from the type handling below, so a bound
                ' TextBox or Label keeps its designed text and a Picture is not taken as the
                ' background.
                If Not detailControl.Tag Is Nothing AndAlso _
                   detailControl.Tag.ToString().Equals("0") Then
                    'DoNothing
                ElseIf TypeOf (detailControl) Is DataDynamics.ActiveReports.TextBox Then
                    Dim target As DataDynamics.ActiveReports.TextBox = DirectCast(detailControl, DataDynamics.ActiveReports.TextBox)
                    ' Only controls with a non-blank DataField are cleared, so fixed captions stay
                    ' and bound ones start empty until data fills them.
                    If Not (ItemLabelPrintProcessor.IsNullOrWhiteSpace(target.DataField)) Then
                        target.Text = String.Empty
                    End If
                ElseIf TypeOf (detailControl) Is DataDynamics.ActiveReports.Label Then
                    Dim target As DataDynamics.ActiveReports.Label = DirectCast(detailControl, DataDynamics.ActiveReports.Label)
                    If Not (ItemLabelPrintProcessor.IsNullOrWhiteSpace(target.DataField)) Then
                        target.Text = String.Empty
                    End If
                ElseIf TypeOf (detailControl) Is DataDynamics.ActiveReports.Picture Then

                    '背景画像
                    Dim target As DataDynamics.ActiveReports.Picture = DirectCast(detailControl, DataDynamics.ActiveReports.Picture)
                    '通常時には非表示にしておく
                    target.Visible = _ShowBackgroundImage
                    ' If the detail holds several untagged pictures, each overwrites this field,
                    ' so the last one in Controls order becomes the background image.
                    _BackgroundImage = target

                End If

            Next
        End If
    End Sub

    Private Sub ReportStartAction(ByVal sender As Object, ByVal e As EventArgs)
        '背景イメージ以外のラベルをずらす処理を行う。
        'プレビュー時以外のみ
        If Me.IsPreview = False Then
            ' Every section is walked, not just the detail. Nothing moves at all when no
            ' background picture was found, because the first condition then fails for every
            ' control.
            For Each section1 As Section In Me.Sections
                For Each cs As ARControl In section1.Controls
                    If Not (_BackgroundImage Is Nothing) AndAlso Not (_BackgroundImage.Equals(cs)) Then
                        ' MarginTop and MarginLeft are added to the layout's own positions. For
                        ' example, Top 0.5 with MarginTop 0.2 becomes 0.7, in the report's layout
                        ' units.
                        cs.Top = cs.Top + Me.MarginTop
                        cs.Left = cs.Left + Me.MarginLeft
                    End If
                Next
            Next
        End If

    End Sub

    Private Sub PageStartAction(ByVal sender As Object, ByVal e As System.EventArgs)
        '余拍ラベルの表示判定処理
        If Me.YoyakuLabelList.Count > 0 Then
            For Each yoyakuLabel In YoyakuLabelList
                ' Each label is hidden first, so it stays hidden when the field is absent, holds
                ' Nothing, or fails conversion.
                yoyakuLabel.Visible = False '一旦非表示
                If Me.Fields.Contains("yoyaku_sign") Then
                    If Not Me.Fields("yoyaku_sign").Value Is Nothing Then
                        Dim yoyakuSign As Boolean
                        Try
                            ' Conversion follows CBool, so a field value of 0 hides the label and
                            ' any other number shows it; a value CBool rejects lands in the Catch
                            ' and leaves the label hidden.
                            yoyakuSign = CBool(Me.Fields("yoyaku_sign").Value)
                            yoyakuLabel.Visible = yoyakuSign
                        Catch ex As Exception
                            '変換に失敗した場合 非表示とする
                        End Try
                    End If
                End If


            Next
        End If

    End Sub

    Protected Overridable Sub DetailFormatAction(ByVal sender As Object, ByVal e As System.EventArgs)
        '最後尾空飛ばし
        If Me.SkipLabels > 0 Then
            ' Counts down once per detail format. With SkipLabels = 3, the first three formats
            ' take this path, each leaving its label position blank without using up a record.
            Me.SkipLabels -= 1
            'Visibleプロパティの変更は、PageStart以外では反映されないので、1pageテンプレートを利用してPageStart以外で行う場合は、
            'LayoutActionプロパティを使用する (参考 http://www.datadynamics.us/activereports-how-can-the-visibility-of-sections-be-changed-in-runtime.html)
            Me.LayoutAction = DataDynamics.ActiveReports.LayoutAction.MoveLayout
        End If
    End Sub

    ''' <summary>
    ''' Empty hook, attached to every group header, for derived reports to override.
    ''' </summary>
    Protected Overridable Sub GroupHeaderFormatAction(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Empty hook, attached to every group footer, for derived reports to override.
    ''' </summary>
    Protected Overridable Sub GroupFooterFormatAction(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Public Function GetDetails() As IEnumerable(Of Detail)
        ' The query is lazy, so it reflects Sections at the moment it is enumerated rather than
        ' when it was created.
        Return From item In Me.Sections.Cast(Of Object)() _
               Where TypeOf (item) Is Detail _
               Select DirectCast(item, Detail)
    End Function

    Public Function GetHeaders() As IEnumerable(Of GroupHeader)
        Return From item In Me.Sections.Cast(Of Object)() _
               Where TypeOf (item) Is GroupHeader _
               Select DirectCast(item, GroupHeader)
    End Function

    Public Function GetFooters() As IEnumerable(Of GroupFooter)
        Return From item In Me.Sections.Cast(Of Object)() _
               Where TypeOf (item) Is GroupFooter _
               Select DirectCast(item, GroupFooter)
    End Function

    Public Function FindObject(ByVal objectName As String) As ARControl

        Dim ctl As ARControl = Nothing

        ' Exit For leaves only the inner loop, so a same-named control in a later section replaces
        ' an earlier match. The result is the last section's match, or Nothing if no control has
        ' that name.
        For Each sec As DataDynamics.ActiveReports.Section In Me.Sections
            For Each c As ARControl In sec.Controls
                If Not String.IsNullOrEmpty(c.Name) Then
                    If c.Name.Equals(objectName) Then
                        ctl = c
                        Exit For
                    End If
                End If
            Next
        Next

        Return ctl
    End Function

    ''' <summary>
    ''' 設定マスタの色情報の取得
    ''' </summary>
    ''' <remarks>指定されたコードの色を返す</remarks>
    Protected Shared Function GetLocalSettingColor(ByVal codeNo As String) As Color
        Dim alpha As Integer = 0
        Dim red As Integer = 0
        Dim green As Integer = 0
        Dim blue As Integer = 0


        ' With no matching row, all four components stay 0 and the result is fully transparent
        ' black.
        Dim settingRow As DataRow = SettingMaster.FindByPrimaryKey("61", codeNo)

        If Not settingRow Is Nothing Then
            alpha = GetColorValue(settingRow("CONSTANT01").ToString().Trim())
            red = GetColorValue(settingRow("CONSTANT02").ToString().Trim())
            green = GetColorValue(settingRow("CONSTANT03").ToString().Trim())
            blue = GetColorValue(settingRow("CONSTANT04").ToString().Trim())
        End If

        ' The CONSTANT01 to CONSTANT04 columns map to alpha, red, green and blue, each already
        ' clamped to 0 to 255 by GetColorValue.
        Return Color.FromArgb(alpha, red, green, blue)
    End Function

    Private Shared Function GetColorValue(ByVal value As String) As Integer
        Dim retValue As Integer = 0
        Dim setValue As Integer = 0

        ' The text is parsed with the current culture and NumberStyles.Number, then clamped. For
        ' example, "300" gives 255, "-5" gives 0, and unparsable text gives 0.
        If Not Integer.TryParse(value, NumberStyles.Number, CultureInfo.CurrentCulture, setValue) Then
            retValue = 0
        Else
            If setValue < 0 Then
                retValue = 0
            ElseIf setValue > 255 Then
                retValue = 255
            Else
                retValue = setValue
            End If
        End If

        Return retValue
    End Function

#End Region

#Region "プロパティ"

    ''' <summary>
    ''' rpxデザインファイルパス
    ''' </summary>
    Public Property DesignerFilePath() As String
        Get
            Return _DesignerFilePath
        End Get
        Protected Set(ByVal Value As String)
            _DesignerFilePath = Value
        End Set
    End Property
    Private _DesignerFilePath As String

    ''' <summary>
    ''' 背景イメージの表示
    ''' </summary>
    Public Property ShowBackgroundImage() As Boolean
        Get
            Return _ShowBackgroundImage
        End Get
        Set(ByVal Value As Boolean)
            ' The setter also pushes the value onto the background picture, if one was found, so
            ' visibility can change after construction.
            _ShowBackgroundImage = Value
            If Not _BackgroundImage Is Nothing Then
                _BackgroundImage.Visible = _ShowBackgroundImage
            End If
        End Set
    End Property
    Private _ShowBackgroundImage As Boolean

    ''' <summary>
    ''' 余拍ラベルコントロールのリスト
    ''' </summary>
    Public Property YoyakuLabelList() As List(Of ARControl)
        Get
            ' The list is filled once in InitializeReport and read at every page start; callers
            ' get the same list instance.
            Return _YoyakuLabelList
        End Get
        Private Set(ByVal Value As List(Of ARControl))
            _YoyakuLabelList = Value
        End Set
    End Property
    Private _YoyakuLabelList As List(Of ARControl)

    ''' <summary>
    ''' プレビューモードかどうか
    ''' </summary>
    Public Property IsPreview() As Boolean
    ''' <summary>
    ''' 左マージン
    ''' </summary>
    Public Property MarginLeft() As Single
    ''' <summary>
    ''' 上マージン
    ''' </summary>
    Public Property MarginTop() As Single

    ''' <summary>
    ''' 背景画像
    ''' </summary>
    Public ReadOnly Property BackgroundImage() As DataDynamics.ActiveReports.Picture
        Get
            Return _BackgroundImage
        End Get
    End Property
    ''' <summary>
    ''' Nothing when the detail section has no untagged Picture, which also disables the margin
    ''' shift in ReportStartAction.
    ''' </summary>
    Private _BackgroundImage As DataDynamics.ActiveReports.Picture

    ''' <summary>
    ''' 空飛ばし数
    ''' </summary>
    Public Property SkipLabels() As Integer

#End Region

End Class
