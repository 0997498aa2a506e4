' Stands in for DataDynamics.ActiveReports.ActiveReport (outside framework): a section report loaded from
' an rpx layout, run over a DataTable into drawn pages of label positions (Document).
Imports System.Globalization
Imports System.IO
Imports System.Xml
Imports DocumentPage = DataDynamics.ActiveReports.Document.Page

Namespace Global.DataDynamics.ActiveReports

    Public Class ActiveReport
        Inherits System.ComponentModel.Component

        Friend Shared ReadOnly DefaultFont As New Font("ＭＳ ゴシック", 10.0F)
        Private Const AllActions As LayoutAction = LayoutAction.PrintSection Or LayoutAction.MoveLayout Or LayoutAction.NextRecord

        ''' <summary>
        ''' Only ReportStart and PageStart are raised in this stub. Other ActiveReports report
        ''' events, such as ReportEnd, PageEnd, FetchData and NoData, never fire here.
        ''' </summary>
        Public Event ReportStart As EventHandler
        Public Event PageStart As EventHandler
        Public ReadOnly Property Sections As New SectionCollection()
        Public ReadOnly Property Fields As New FieldCollection()
        Public ReadOnly Property Document As New Global.DataDynamics.ActiveReports.Document.Document()
        Public Property DataSource As Object
        Public Property LayoutAction As LayoutAction = AllActions

        ' Page in inches (A4 unless the layout says otherwise).
        Private _paperWidth As Single = 8.27F, _paperHeight As Single = 11.69F
        Private _marginLeft, _marginTop, _marginRight, _marginBottom, _printWidth As Single

        Public Shared Function CmToInch(cm As Single) As Single
            Return cm / 2.54F
        End Function

        ''' <summary>Reads an rpx layout (twips): sections, their controls, page settings.</summary>
        Public Sub LoadLayout(reader As XmlReader)
            Dim xml As New XmlDocument()
            xml.Load(reader)
            Dim root As XmlElement = xml.DocumentElement
            Sections.List.Clear()
            _printWidth = Inches(root, "PrintWidth", 0)
            Dim ps As XmlElement = TryCast(root.SelectSingleNode("PageSettings"), XmlElement)
            If ps IsNot Nothing Then
                _paperWidth = Inches(ps, "PaperWidth", _paperWidth) : _paperHeight = Inches(ps, "PaperHeight", _paperHeight)
                _marginLeft = Inches(ps, "LeftMargin", 0) : _marginTop = Inches(ps, "TopMargin", 0)
                _marginRight = Inches(ps, "RightMargin", 0) : _marginBottom = Inches(ps, "BottomMargin", 0)
            End If
            For Each se As XmlElement In root.SelectNodes("Sections/Section")
                Dim sec As Section
                Select Case se.GetAttribute("Type")
                    Case "Detail"
                        sec = New Detail() With {.ColumnCount = Math.Max(1, CInt("0" & se.GetAttribute("ColumnCount"))),
                                                 .AcrossDown = se.GetAttribute("ColumnDirection") = "AcrossDown"}
                    Case "GroupHeader" : sec = New GroupHeader()
                    Case "GroupFooter" : sec = New GroupFooter()
                    Case Else : sec = New Section()
                End Select
                sec.Name = se.GetAttribute("Name")
                sec.Height = Inches(se, "Height", 0)
                For Each ce As XmlElement In se.SelectNodes("Control")
                    sec.Controls.Add(ReadControl(ce))
                Next
                Sections.List.Add(sec)
            Next
        End Sub

        Private Shared Function Inches(e As XmlElement, name As String, fallback As Single) As Single
            If Not e.HasAttribute(name) Then Return fallback
            Return Single.Parse(e.GetAttribute(name), CultureInfo.InvariantCulture) / 1440.0F
        End Function

        Private Shared Function ReadControl(ce As XmlElement) As ARControl
            Dim c As ARControl
            Select Case ce.GetAttribute("Type")
                Case "AR.Field" : c = New TextBox() With {.Text = ce.GetAttribute("Text")}
                Case "AR.Label" : c = New Label() With {.Text = ce.GetAttribute("Caption")}
                Case "AR.Shape" : c = New Shape()
                Case "AR.Image"
                    c = New Picture()
                    Dim hex As String = ce.InnerText.Trim()
                    If hex.Length > 0 Then
                        Dim bytes As Byte() = Enumerable.Range(0, hex.Length \ 2).Select(Function(i) Convert.ToByte(hex.Substring(i * 2, 2), 16)).ToArray()
                        Using ms As New MemoryStream(bytes), img As Image = Image.FromStream(ms)
                            c.Img = New Bitmap(img)
                        End Using
                    End If
                Case Else : c = New ARControl()
            End Select
            c.Name = ce.GetAttribute("Name")
            c.DataField = ce.GetAttribute("DataField")
            If ce.HasAttribute("Tag") Then c.Tag = ce.GetAttribute("Tag")
            c.OutputFormat = ce.GetAttribute("OutputFormat")
            c.Left = Inches(ce, "Left", 0) : c.Top = Inches(ce, "Top", 0)
            c.Width = Inches(ce, "Width", 0) : c.Height = Inches(ce, "Height", 0)
            c.Visible = ce.GetAttribute("Visible") <> "0"
            If ce.HasAttribute("LineColor") Then c.Outline = ColorTranslator.FromHtml(ce.GetAttribute("LineColor"))
            ApplyStyle(c, ce.GetAttribute("Style"))
            Return c
        End Function

        ''' <summary>The CSS-like Style of a control: font-family, font-size (pt), font-weight, text-align, vertical-align, color, background-color.</summary>
        Private Shared Sub ApplyStyle(c As ARControl, style As String)
            If String.IsNullOrWhiteSpace(style) Then Return
            Dim family As String = DefaultFont.Name, size As Single = 10.0F, fs As FontStyle = FontStyle.Regular
            For Each part As String In style.Split(";"c)
                Dim kv As String() = part.Split(":"c)
                If kv.Length <> 2 Then Continue For
                Dim v As String = kv(1).Trim()
                Select Case kv(0).Trim().ToLowerInvariant()
                    Case "font-family" : family = v
                    Case "font-size" : size = Single.Parse(v.Replace("pt", ""), CultureInfo.InvariantCulture)
                    Case "font-weight" : If v = "bold" Then fs = FontStyle.Bold
                    Case "text-align" : c.TextAlign = CType(Array.IndexOf({"left", "right", "center", "justify"}, v), TextAlignment)
                    Case "vertical-align" : c.VAlign = CType(Array.IndexOf({"top", "middle", "bottom"}, v), VerticalTextAlignment)
                    Case "color" : c.TextColor = ColorTranslator.FromHtml(v)
                    Case "background-color" : c.Fill = ColorTranslator.FromHtml(v)
                End Select
            Next
            c.TextFont = New Font(family, size, fs)
        End Sub

        ''' <summary>
        ''' Lays the DataSource records out at the first Detail's label positions, as many to a page as
        ''' the page and detail sizes allow. Per record: LayoutAction back to all three, bound text set,
        ''' Detail.Format, then (PrintSection) Detail.BeforePrint and a copy of the visible controls onto
        ''' the page, (MoveLayout) the next position, (NextRecord) the next record.
        ''' </summary>
        Public Sub Run()
            Document.Pages.Clear()
            RaiseEvent ReportStart(Me, EventArgs.Empty)
            ' Each group header raises Format only once, before any record, and its controls are
            ' never drawn. ActiveReports prints group headers and formats them again at each group
            ' break.
            For Each h As GroupHeader In Sections.List.OfType(Of GroupHeader)()
                h.OnFormat()
            Next
            ' Only the first Detail is laid out. Page, report and other sections are read from the
            ' layout but never drawn, unlike in ActiveReports, which prints them.
            Dim detail As Detail = Sections.List.OfType(Of Detail)().FirstOrDefault()
            ' A DataSource that is not a DataTable, such as a DataSet or DataView, yields no pages
            ' in this stub, though ActiveReports reads those too.
            Dim table As DataTable = TryCast(DataSource, DataTable)
            If detail IsNot Nothing AndAlso table IsNot Nothing Then
                Dim cols As Integer = detail.ColumnCount
                Dim colWidth As Single = If(_printWidth > 0, _printWidth, _paperWidth - _marginLeft - _marginRight) / cols
                Dim rows As Integer = 1
                If detail.Height > 0 Then rows = Math.Max(1, CInt(Math.Floor((_paperHeight - _marginTop - _marginBottom) / detail.Height + 0.001)))
                Dim page As DocumentPage = Nothing
                Dim pos As Integer = 0, index As Integer = 0
                While index < table.Rows.Count
                    Fields.Load(table.Rows(index))
                    If page Is Nothing OrElse pos = rows * cols Then
                        page = New DocumentPage(_paperWidth, _paperHeight)
                        Document.Pages.Add(page)
                        pos = 0
                        RaiseEvent PageStart(Me, EventArgs.Empty)
                    End If
                    LayoutAction = AllActions
                    Bind(detail)
                    detail.OnFormat()
                    If (LayoutAction And LayoutAction.PrintSection) <> 0 Then
                        detail.OnBeforePrint()
                        Dim col As Integer = If(detail.AcrossDown, pos Mod cols, pos \ rows)
                        Dim row As Integer = If(detail.AcrossDown, pos \ cols, pos Mod rows)
                        For Each c As ARControl In detail.Controls
                            If c.Visible Then page.Controls.Add(c.Snapshot(_marginLeft + col * colWidth, _marginTop + row * detail.Height))
                        Next
                    End If
                    If (LayoutAction And LayoutAction.MoveLayout) <> 0 Then pos += 1
                    If (LayoutAction And LayoutAction.NextRecord) <> 0 Then index += 1
                End While
            End If
            ' Group footers likewise only raise Format, once after the last record, and their
            ' controls never reach a page, though ActiveReports prints them.
            For Each f As GroupFooter In Sections.List.OfType(Of GroupFooter)()
                f.OnFormat()
            Next
        End Sub

        ''' <summary>Sets the text of TextBox and Label controls whose DataField is a field; others keep their text.</summary>
        Private Sub Bind(detail As Detail)
            For Each c As ARControl In detail.Controls
                If String.IsNullOrEmpty(c.DataField) OrElse Not Fields.Contains(c.DataField) Then Continue For
                Dim v As Object = Fields(c.DataField).Value
                Dim text As String = If(String.IsNullOrEmpty(c.OutputFormat), Convert.ToString(v), String.Format("{0:" & c.OutputFormat & "}", v))
                If TypeOf c Is TextBox Then DirectCast(c, TextBox).Text = text
                If TypeOf c Is Label Then DirectCast(c, Label).Text = text
            Next
        End Sub

    End Class

End Namespace
