' Stand-in for DataDynamics.ActiveReports (a report renderer): layout from the rpx, sections, fields, pages,
' printing, viewer and PDF export through PDFsharp.
Imports System.Drawing.Printing
Imports System.Xml
Imports ARDoc = DataDynamics.ActiveReports.Document
Imports ARTool = DataDynamics.ActiveReports.Toolbar
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts

Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None = 0
        Group = 1
        All = 2
    End Enum
    Public Enum SummaryType
        None = 0
        SubTotal = 1
        GrandTotal = 2
        PageCount = 3
    End Enum

    Public MustInherit Class ARControl
        Public Property Name As String = ""
        Public Property Text As String = ""
        Public Property Visible As Boolean = True
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property DataField As String = ""
        Public Property Alignment As String = "Left"      ' Left / Center / Right
        Public Property FontSize As Single = 9
        Public Property Bold As Boolean
    End Class
    Public Class TextBox
        Inherits ARControl
        Public Property OutputFormat As String = ""
        Public Property SummaryType As SummaryType
        Public Property SummaryRunning As SummaryRunning
        Public Property SummaryGroup As String = ""
    End Class
    Public Class Label
        Inherits ARControl
    End Class
    Public Class Line
        Inherits ARControl
        Public Property X2 As Single
        Public Property Y2 As Single
    End Class

    Public Class Section
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
        Public Property Name As String = ""
        Public Property Visible As Boolean = True
        Public Property BackColor As Color
        Public Property Height As Single
        Public ReadOnly Controls As New List(Of ARControl)
        Friend Sub psbFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class
    Public Class ReportHeader
        Inherits Section
    End Class
    Public Class PageHeader
        Inherits Section
    End Class
    Public Class GroupHeader
        Inherits Section
        Public Property DataField As String = ""
        Public Property RepeatOnPage As Boolean         '改ページ後にも再出力
    End Class
    Public Class Detail
        Inherits Section
    End Class
    Public Class GroupFooter
        Inherits Section
    End Class
    Public Class PageFooter
        Inherits Section
    End Class
    Public Class ReportFooter
        Inherits Section
    End Class

    Public Class SectionCollection
        Inherits List(Of Section)
        Default Public Overloads ReadOnly Property Item(ByVal strName As String) As Section
            Get
                Return Me.Find(Function(s) s.Name = strName)
            End Get
        End Property
    End Class

    Public Class Field
        Public Property Name As String = ""
        Public Property Value As Object
    End Class
    Public Class FieldCollection
        Inherits List(Of Field)
        Public Overloads Sub Add(ByVal strName As String)
            Add(New Field With {.Name = strName})
        End Sub
        Default Public Overloads ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Return Me.Find(Function(f) f.Name = strName)
            End Get
        End Property
    End Class

    Public Class ActiveReport
        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean = True
        End Class
        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)
        Public ReadOnly Sections As New SectionCollection
        Public ReadOnly Fields As New FieldCollection
        Public Property DataSource As Object
        Public ReadOnly Document As New Document.Document

        '用紙 A4 横 (inch)
        Private Const mcsngMargin As Single = 0.4F
        Private mrowCur As DataRow
        Private mdblY As Single
        Private mdicSum As New Dictionary(Of TextBox, Decimal)
        Private mlstTotalPage As New List(Of KeyValuePair(Of ARDoc.PageItem, TextBox))
        Private mlstActive As New List(Of GroupHeader)

        ' Layout (own plain XML): <Report><Section Type Name Height [DataField RepeatOnPage]>
        '   <TextBox|Label|Line Name Left Top Width Height Text DataField OutputFormat Alignment FontSize Bold Visible
        '    SummaryType SummaryRunning SummaryGroup X2 Y2/> ... </Section> ... </Report>, sizes in inches.
        Public Sub LoadLayout(ByVal typ As Type, ByVal strResource As String)
            Dim xmlDoc As New XmlDocument
            Using stm As IO.Stream = typ.Assembly.GetManifestResourceStream(strResource)
                xmlDoc.Load(stm)
            End Using
            Sections.Clear()
            For Each xmlSec As XmlElement In xmlDoc.DocumentElement.SelectNodes("Section")
                Dim sec As Section
                Select Case xmlSec.GetAttribute("Type")
                    Case "ReportHeader" : sec = New ReportHeader
                    Case "PageHeader" : sec = New PageHeader
                    Case "GroupHeader"
                        sec = New GroupHeader With {.DataField = xmlSec.GetAttribute("DataField"),
                                                    .RepeatOnPage = fncAttr(xmlSec, "RepeatOnPage", "False")}
                    Case "Detail" : sec = New Detail
                    Case "GroupFooter" : sec = New GroupFooter
                    Case "PageFooter" : sec = New PageFooter
                    Case Else : sec = New ReportFooter
                End Select
                sec.Name = xmlSec.GetAttribute("Name")
                sec.Height = Val(fncAttr(xmlSec, "Height", "0"))
                sec.Visible = fncAttr(xmlSec, "Visible", "True")
                For Each xmlCtl As XmlElement In xmlSec.ChildNodes.OfType(Of XmlElement)()
                    Dim ctl As ARControl
                    Select Case xmlCtl.Name
                        Case "TextBox"
                            ctl = New TextBox With {
                                .OutputFormat = xmlCtl.GetAttribute("OutputFormat"),
                                .SummaryType = [Enum].Parse(GetType(SummaryType), fncAttr(xmlCtl, "SummaryType", "None")),
                                .SummaryRunning = [Enum].Parse(GetType(SummaryRunning), fncAttr(xmlCtl, "SummaryRunning", "None")),
                                .SummaryGroup = xmlCtl.GetAttribute("SummaryGroup")}
                        Case "Label" : ctl = New Label
                        Case Else
                            ctl = New Line With {.X2 = Val(fncAttr(xmlCtl, "X2", "0")), .Y2 = Val(fncAttr(xmlCtl, "Y2", "0"))}
                    End Select
                    With ctl
                        .Name = xmlCtl.GetAttribute("Name")
                        .Left = Val(fncAttr(xmlCtl, "Left", "0"))
                        .Top = Val(fncAttr(xmlCtl, "Top", "0"))
                        .Width = Val(fncAttr(xmlCtl, "Width", "0"))
                        .Height = Val(fncAttr(xmlCtl, "Height", "0"))
                        .Text = xmlCtl.GetAttribute("Text")
                        .DataField = xmlCtl.GetAttribute("DataField")
                        .Alignment = fncAttr(xmlCtl, "Alignment", "Left")
                        .FontSize = Val(fncAttr(xmlCtl, "FontSize", "9"))
                        .Bold = fncAttr(xmlCtl, "Bold", "False")
                        .Visible = fncAttr(xmlCtl, "Visible", "True")
                    End With
                    sec.Controls.Add(ctl)
                Next
                Sections.Add(sec)
            Next
        End Sub

        Private Function fncAttr(ByVal xml As XmlElement, ByVal strName As String, ByVal strDefault As String) As String
            Return If(xml.HasAttribute(strName), xml.GetAttribute(strName), strDefault)
        End Function

        Public Sub Run()
            Run(False)
        End Sub

        ' Page numbers (TextBox with SummaryType PageCount):
        '   SummaryRunning All          → the current page number (txtPage; txtTotalPage when gintIniTotalPage = 1)
        '   SummaryRunning None / Group → the total page count (txtTotalPage normally)
        Public Sub Run(ByVal blnSyncDocument As Boolean)
            Document.Pages.Clear()
            mdicSum.Clear()
            mlstTotalPage.Clear()
            mlstActive.Clear()
            mrowCur = Nothing

            RaiseEvent DataInitialize(Me, EventArgs.Empty)

            Dim lstGH As List(Of GroupHeader) = Sections.OfType(Of GroupHeader).ToList
            Dim lstGF As List(Of GroupFooter) = Sections.OfType(Of GroupFooter).ToList
            Dim strKey(lstGH.Count) As String
            Dim intRec As Integer = -1

            subNewPage(True)
            Do
                Dim e As New FetchEventArgs
                RaiseEvent FetchData(Me, e)
                ' EOF starts True, so the loop continues only while a FetchData handler sets it to
                ' False. A DataTable in DataSource just supplies the row for each fetch and is not
                ' walked on its own. The library, by contrast, reads a bound data source to its
                ' end without needing that handler.
                If e.EOF Then Exit Do
                intRec += 1
                Dim rowNew As DataRow = Nothing
                If TypeOf DataSource Is DataTable AndAlso intRec < DirectCast(DataSource, DataTable).Rows.Count Then
                    rowNew = DirectCast(DataSource, DataTable).Rows(intRec)
                End If
                ' 一番外側で値の変わったグループ
                Dim intBrk As Integer = -1
                For k As Integer = 0 To lstGH.Count - 1
                    Dim strNew As String = Convert.ToString(fncValue(lstGH(k).DataField, rowNew))
                    If intBrk < 0 AndAlso (intRec = 0 OrElse strNew <> strKey(k)) Then intBrk = k
                    strKey(k) = strNew
                Next
                If intBrk >= 0 AndAlso intRec > 0 Then subGroupFooters(lstGF, lstGH.Count, intBrk)
                mrowCur = rowNew
                If intBrk >= 0 Then
                    For k As Integer = intBrk To lstGH.Count - 1
                        For Each ctl As TextBox In mdicSum.Keys.ToList
                            If ctl.SummaryType = SummaryType.SubTotal AndAlso ctl.SummaryGroup = lstGH(k).Name Then mdicSum(ctl) = 0
                        Next
                        If mlstActive.Count > k Then mlstActive.RemoveRange(k, mlstActive.Count - k)
                        subSection(lstGH(k))
                        mlstActive.Add(lstGH(k))
                    Next
                End If
                subSum()
                subSection(Sections.OfType(Of Detail).FirstOrDefault)
            Loop
            If intRec >= 0 Then subGroupFooters(lstGF, lstGH.Count, 0)
            subSection(Sections.OfType(Of ReportFooter).FirstOrDefault)
            subEndPage()

            For Each kv In mlstTotalPage
                kv.Key.Text = fncFormat(Document.Pages.Count, kv.Value.OutputFormat)
            Next
            Document.psbPagesChanged()
        End Sub

        ' グループフッター: 内側から intLevel まで (フッターはファイル上 内側→外側の順)
        Private Sub subGroupFooters(ByVal lstGF As List(Of GroupFooter), ByVal intGH As Integer, ByVal intLevel As Integer)
            For k As Integer = intGH - 1 To intLevel Step -1
                Dim intF As Integer = intGH - 1 - k
                If intF < lstGF.Count Then subSection(lstGF(intF))
            Next
        End Sub

        Private Sub subSum()
            For Each sec As Section In Sections
                For Each ctl As TextBox In sec.Controls.OfType(Of TextBox)()
                    If (ctl.SummaryType = SummaryType.SubTotal OrElse ctl.SummaryType = SummaryType.GrandTotal) AndAlso ctl.DataField <> "" Then
                        Dim obj As Object = fncValue(ctl.DataField, mrowCur)
                        Dim dec As Decimal = 0
                        mdicSum.TryGetValue(ctl, dec)
                        If IsNumeric(obj) Then dec += CDec(obj)
                        mdicSum(ctl) = dec
                    End If
                Next
            Next
        End Sub

        ' データソースの列を先に、次に Fields
        Private Function fncValue(ByVal strField As String, ByVal row As DataRow) As Object
            If strField = "" Then Return Nothing
            If row IsNot Nothing AndAlso row.Table.Columns.Contains(strField) Then Return row(strField)
            Dim fld As Field = Fields(strField)
            Return If(fld Is Nothing, Nothing, fld.Value)
        End Function

        Private Function fncFormat(ByVal obj As Object, ByVal strFormat As String) As String
            If obj Is Nothing OrElse IsDBNull(obj) Then Return ""
            If strFormat <> "" AndAlso TypeOf obj Is IFormattable Then Return DirectCast(obj, IFormattable).ToString(strFormat, Nothing)
            Return Convert.ToString(obj)
        End Function

        ' 値の設定 → Format イベント → 表示なら True
        Private Function fncPrepare(ByVal sec As Section) As Boolean
            If sec Is Nothing Then Return False
            For Each ctl As ARControl In sec.Controls
                Dim txt As TextBox = TryCast(ctl, TextBox)
                If txt IsNot Nothing AndAlso (txt.SummaryType = SummaryType.SubTotal OrElse txt.SummaryType = SummaryType.GrandTotal) Then
                    Dim dec As Decimal = 0
                    mdicSum.TryGetValue(txt, dec)
                    txt.Text = fncFormat(dec, txt.OutputFormat)
                ElseIf ctl.DataField <> "" AndAlso Not TypeOf ctl Is Line Then
                    Dim col As Boolean = mrowCur IsNot Nothing AndAlso mrowCur.Table.Columns.Contains(ctl.DataField)
                    If col OrElse Fields(ctl.DataField) IsNot Nothing Then
                        ctl.Text = fncFormat(fncValue(ctl.DataField, mrowCur), If(txt Is Nothing, "", txt.OutputFormat))
                    End If
                End If
            Next
            sec.psbFormat()
            Return sec.Visible
        End Function

        Private Sub subSection(ByVal sec As Section)
            If Not fncPrepare(sec) Then Exit Sub
            If mdblY + sec.Height > fncBottom() + 0.0001 Then
                subEndPage()
                subNewPage(False)
            End If
            subLayout(sec)
        End Sub

        Private Function fncBottom() As Single
            Dim pf As PageFooter = Sections.OfType(Of PageFooter).FirstOrDefault
            Return ARDoc.Page.Height - mcsngMargin - If(pf IsNot Nothing AndAlso pf.Visible, pf.Height, 0)
        End Function

        Private Sub subNewPage(ByVal blnFirst As Boolean)
            Document.Pages.Add(New ARDoc.Page)
            mdblY = mcsngMargin
            If blnFirst AndAlso fncPrepare(Sections.OfType(Of ReportHeader).FirstOrDefault) Then subLayout(Sections.OfType(Of ReportHeader).First)
            If fncPrepare(Sections.OfType(Of PageHeader).FirstOrDefault) Then subLayout(Sections.OfType(Of PageHeader).First)
            If Not blnFirst Then
                For Each gh As GroupHeader In mlstActive
                    If gh.RepeatOnPage AndAlso gh.Visible Then subLayout(gh)
                Next
            End If
        End Sub

        Private Sub subEndPage()
            Dim pf As PageFooter = Sections.OfType(Of PageFooter).FirstOrDefault
            If fncPrepare(pf) Then
                mdblY = ARDoc.Page.Height - mcsngMargin - pf.Height
                subLayout(pf)
            End If
        End Sub

        ' セクションを現在位置に配置
        Private Sub subLayout(ByVal sec As Section)
            Dim pg As ARDoc.Page = Document.Pages(Document.Pages.Count - 1)
            Dim sngX As Single = mcsngMargin
            If Not sec.BackColor.IsEmpty Then
                pg.Items.Add(New ARDoc.PageItem With {.Kind = ARDoc.PageItemKind.Rect, .Color = sec.BackColor,
                             .X = sngX, .Y = mdblY, .W = ARDoc.Page.Width - mcsngMargin * 2, .H = sec.Height})
            End If
            For Each ctl As ARControl In sec.Controls
                If Not ctl.Visible Then Continue For
                If TypeOf ctl Is Line Then
                    Dim lin As Line = DirectCast(ctl, Line)
                    pg.Items.Add(New ARDoc.PageItem With {.Kind = ARDoc.PageItemKind.Line,
                                 .X = sngX + lin.Left, .Y = mdblY + lin.Top, .X2 = sngX + lin.X2, .Y2 = mdblY + lin.Y2})
                    Continue For
                End If
                Dim itm As New ARDoc.PageItem With {.Kind = ARDoc.PageItemKind.Text, .Text = ctl.Text,
                    .X = sngX + ctl.Left, .Y = mdblY + ctl.Top, .W = ctl.Width, .H = ctl.Height,
                    .FontSize = ctl.FontSize, .Bold = ctl.Bold,
                    .Alignment = If(ctl.Alignment = "Right", StringAlignment.Far, If(ctl.Alignment = "Center", StringAlignment.Center, StringAlignment.Near))}
                Dim txt As TextBox = TryCast(ctl, TextBox)
                If txt IsNot Nothing AndAlso txt.SummaryType = SummaryType.PageCount Then
                    If txt.SummaryRunning = SummaryRunning.All Then
                        txt.Text = fncFormat(Document.Pages.Count, txt.OutputFormat)
                        itm.Text = txt.Text
                    Else
                        mlstTotalPage.Add(New KeyValuePair(Of ARDoc.PageItem, TextBox)(itm, txt))
                    End If
                End If
                pg.Items.Add(itm)
            Next
            mdblY += sec.Height
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.DataSources
End Namespace

Namespace DataDynamics.ActiveReports.Document
    Public Class Printer
        Inherits PrintDocument
        Friend mobjDocument As Document
        Private mintPage As Integer
        Private mintLast As Integer
        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property
        Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
            ' Printing is forced to landscape whatever the printer's settings say. In the library,
            ' orientation follows the report's page settings.
            DefaultPageSettings.Landscape = True
            mintPage = 0
            mintLast = mobjDocument.Pages.Count - 1
            If PrinterSettings.PrintRange = PrintRange.SomePages Then
                mintPage = Math.Max(PrinterSettings.FromPage, 1) - 1
                mintLast = Math.Min(PrinterSettings.ToPage, mobjDocument.Pages.Count) - 1
            End If
            If mintPage > mintLast Then e.Cancel = True
            MyBase.OnBeginPrint(e)
        End Sub
        Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
            e.Graphics.PageUnit = GraphicsUnit.Point
            e.Graphics.Transform = New Drawing2D.Matrix(0.1F, 0, 0, 0.1F, 0, 0)    '1/720 inch で描く (文字幅の丸めを抑える)
            mobjDocument.Pages(mintPage).psbDraw(e.Graphics, 720)
            mintPage += 1
            e.HasMorePages = mintPage <= mintLast
            MyBase.OnPrintPage(e)
        End Sub
    End Class

    Public Enum PageItemKind
        Text = 0
        Line = 1
        Rect = 2
    End Enum
    ' 描画要素 (inch)。Line は (X,Y)-(X2,Y2)
    Public Class PageItem
        Public Kind As PageItemKind
        Public X, Y, W, H, X2, Y2 As Single
        Public Text As String = ""
        Public FontSize As Single = 9
        Public Bold As Boolean
        Public Alignment As StringAlignment
        Public Color As Color = Color.Black
    End Class

    Public Class Page
        Public Const Width As Single = 11.69F
        Public Const Height As Single = 8.27F
        Public Const FontName As String = "IPAGothic"      'ＭＳ ゴシック等は全て IPAGothic で描く
        Public ReadOnly Items As New List(Of PageItem)

        ' g の単位で 1 inch = sngUnit。Mono は Point 指定の Font を 96 dpi で換算するため、Font は Pixel (= g の単位) で作る
        Friend Sub psbDraw(ByVal g As Graphics, ByVal sngUnit As Single)
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            For Each itm As PageItem In Items
                Select Case itm.Kind
                    Case PageItemKind.Rect
                        Using br As New SolidBrush(itm.Color)
                            g.FillRectangle(br, itm.X * sngUnit, itm.Y * sngUnit, itm.W * sngUnit, itm.H * sngUnit)
                        End Using
                    Case PageItemKind.Line
                        Using pn As New Pen(Color.Black, Math.Max(1, sngUnit / 96))
                            g.DrawLine(pn, itm.X * sngUnit, itm.Y * sngUnit, itm.X2 * sngUnit, itm.Y2 * sngUnit)
                        End Using
                    Case Else
                        Using fnt As New Font(FontName, itm.FontSize * sngUnit / 72, If(itm.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel),
                              sf As New StringFormat(StringFormatFlags.NoWrap) With {.Alignment = itm.Alignment, .LineAlignment = StringAlignment.Center}
                            g.DrawString(itm.Text, fnt, Brushes.Black, New RectangleF(itm.X * sngUnit, itm.Y * sngUnit, itm.W * sngUnit, itm.H * sngUnit), sf)
                        End Using
                End Select
            Next
        End Sub
    End Class

    Public Class Document
        Public Event PagesChanged As EventHandler
        Public ReadOnly Pages As New List(Of Page)
        Public ReadOnly Printer As New Printer
        Public Sub New()
            Printer.mobjDocument = Me
        End Sub
        Friend Sub psbPagesChanged()
            RaiseEvent PagesChanged(Me, EventArgs.Empty)
        End Sub
        ' 印刷ダイアログは System.Windows.Forms.PrintDialog.ShowDialog (Cancel なら印刷しない)。状態表示・スレッドは無視
        Public Sub Print(ByVal blnShowPrintDialog As Boolean, ByVal blnShowStatusDialog As Boolean, ByVal blnUsePrintingThread As Boolean)
            If blnShowPrintDialog Then
                Using dlg As New PrintDialog
                    dlg.Document = Printer
                    dlg.AllowSomePages = True
                    If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                End Using
            End If
            Printer.Print()
        End Sub
    End Class
End Namespace

Namespace DataDynamics.ActiveReports.Toolbar
    Public Enum ButtonStyle
        Icon = 0
        Text = 1
        TextAndIcon = 2
    End Enum
    Public Class Tool
        Public Property Id As Integer
        Public Property Caption As String = ""
        Public Property ToolTip As String = ""
    End Class
    Public Class Button
        Inherits Tool
        Public Property ImageIndex As Integer
        Public Property ButtonStyle As ButtonStyle
    End Class
    Public Class Separator
        Inherits Tool
    End Class
    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public ReadOnly Tool As Tool
        Public Sub New(ByVal objTool As Tool)
            Tool = objTool
        End Sub
    End Class
    ' 変更のたびにビューアーのツールバーを作り直す
    Public Class ToolCollection
        Inherits System.Collections.ObjectModel.Collection(Of Tool)
        Friend Event Changed()
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Tool)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed()
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            RaiseEvent Changed()
        End Sub
        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As Tool)
            MyBase.SetItem(index, item)
            RaiseEvent Changed()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent Changed()
        End Sub
    End Class
    Public Class ToolbarBar
        Friend Event Changed()
        Private mfnt As Font
        Public Property Font As Font
            Get
                Return mfnt
            End Get
            Set(value As Font)
                mfnt = value
                RaiseEvent Changed()
            End Set
        End Property
        Public ReadOnly Tools As New ToolCollection
        Public Sub New()
            AddHandler Tools.Changed, Sub() RaiseEvent Changed()
        End Sub
    End Class
End Namespace

Namespace DataDynamics.ActiveReports.Viewer
    Public Enum ViewType
        Normal = 0
        Continuous = 1
        Multipage = 2
    End Enum
    Public Class ReportViewerSettings
        Friend Event Changed()
        Private mintPage As Integer
        Private msngZoom As Single = 1
        ''' <summary>
        ''' MultiplePageCols, MultiplePageRows and ViewType are stored but nothing here reads them,
        ''' so the viewer always shows a single page. The library's viewer also offers continuous
        ''' and multi-page layouts.
        ''' </summary>
        Public Property MultiplePageCols As Integer
        Public Property MultiplePageRows As Integer
        Public Property ViewType As ViewType
        ' 表示中のページ (0 始まり)
        Public Property CurrentPage As Integer
            Get
                Return mintPage
            End Get
            Set(value As Integer)
                mintPage = value
                RaiseEvent Changed()
            End Set
        End Property
        Public Property Zoom As Single
            Get
                Return msngZoom
            End Get
            Set(value As Single)
                msngZoom = value
                RaiseEvent Changed()
            End Set
        End Property
    End Class
    Public Class TableOfContentsSettings
        Public Property Text As String = ""
        Public Property Width As Integer
    End Class

    ' 1 ページ表示のビューアー。上にツールバー、下にスクロールできるページ
    Public Class Viewer
        Inherits UserControl
        Public Event ToolClick(ByVal sender As Object, ByVal e As ARTool.ToolClickEventArgs)
        Public ReadOnly ReportViewer As New ReportViewerSettings
        Public ReadOnly TableOfContents As New TableOfContentsSettings
        Public ReadOnly Toolbar As New ARTool.ToolbarBar

        '既定ツールの Id
        Private Const mcint印刷 As Integer = 2
        Private Const mcint縮小 As Integer = 8
        Private Const mcint拡大 As Integer = 9
        Private Const mcint先頭 As Integer = 15
        Private Const mcint前 As Integer = 16
        Private Const mcint次 As Integer = 17
        Private Const mcint最終 As Integer = 18

        Private ReadOnly mlstDefault As New List(Of ARTool.Tool)
        Private WithEvents mobjDocument As ARDoc.Document
        Private ReadOnly mtlsBar As New ToolStrip
        Private ReadOnly mlblPage As New ToolStripLabel
        Private ReadOnly mpnlView As New Panel
        Private WithEvents mpicPage As New PageCanvas
        Private WithEvents mtmrFocus As New Timer With {.Interval = 300}

        Private Class PageCanvas
            Inherits Control
            Public Sub New()
                SetStyle(ControlStyles.Selectable Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
                BackColor = Color.White
            End Sub
        End Class

        Public Sub New()
            Dim strCaption() As String = {"目次", "", "印刷...", "", "コピー", "", "検索", "", "縮小", "拡大", "",
                "1ページ", "複数ページ", "連続", "", "先頭ページ", "前ページ", "次ページ", "最終ページ", "", "戻る", "進む"}
            For i As Integer = 0 To strCaption.Length - 1
                If strCaption(i) = "" Then
                    mlstDefault.Add(New ARTool.Separator With {.Id = i})
                Else
                    mlstDefault.Add(New ARTool.Button With {.Id = i, .Caption = strCaption(i), .ToolTip = strCaption(i)})
                End If
                Toolbar.Tools.Add(mlstDefault(i))
            Next
            mpnlView.Dock = DockStyle.Fill
            mpnlView.AutoScroll = True
            mpnlView.BackColor = Color.DimGray
            mpicPage.Location = New Point(10, 10)
            mpnlView.Controls.Add(mpicPage)
            mtlsBar.Dock = DockStyle.Top
            Controls.Add(mpnlView)
            Controls.Add(mtlsBar)
            subBuildBar()
            AddHandler Toolbar.Changed, AddressOf subBuildBar
            AddHandler ReportViewer.Changed, AddressOf subRefresh
            ' 別スレッドからの Invoke に備えてハンドルを作っておく
            Dim hwnd As IntPtr = Handle
        End Sub

        Public Property Document As ARDoc.Document
            Get
                Return mobjDocument
            End Get
            Set(value As ARDoc.Document)
                mobjDocument = value
                ReportViewer.CurrentPage = 0
            End Set
        End Property

        Private Sub mobjDocument_PagesChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mobjDocument.PagesChanged
            If InvokeRequired Then
                BeginInvoke(New MethodInvoker(Sub() ReportViewer.CurrentPage = 0))
            Else
                ReportViewer.CurrentPage = 0
            End If
        End Sub

        ' ツールバーを Tools から作り直す (クリックで ToolClick、Tag に Tool)
        Private Sub subBuildBar()
            mtlsBar.Items.Clear()
            If Toolbar.Font IsNot Nothing Then mtlsBar.Font = New Font(ARDoc.Page.FontName, Toolbar.Font.Size, Toolbar.Font.Style)
            For Each tol As ARTool.Tool In Toolbar.Tools
                If TypeOf tol Is ARTool.Separator Then
                    mtlsBar.Items.Add(New ToolStripSeparator With {.Tag = tol})
                Else
                    Dim btn As New ToolStripButton(tol.Caption) With {.Tag = tol, .ToolTipText = tol.ToolTip, .DisplayStyle = ToolStripItemDisplayStyle.Text}
                    Dim tolClick As ARTool.Tool = tol
                    AddHandler btn.Click, Sub() subToolClick(tolClick)
                    mtlsBar.Items.Add(btn)
                End If
            Next
            mtlsBar.Items.Add(New ToolStripSeparator)
            mtlsBar.Items.Add(mlblPage)
            subRefresh()
        End Sub

        Private Sub subToolClick(ByVal tol As ARTool.Tool)
            ' Only print, zoom and page movement act here. Table of contents, copy, find,
            ' multi-page, continuous, back and forward just raise ToolClick, whereas the library's
            ' viewer carries out those actions itself.
            If mlstDefault.Contains(tol) Then
                Select Case tol.Id
                    Case mcint印刷 : If mobjDocument IsNot Nothing Then mobjDocument.Print(True, True, True)
                    Case mcint縮小 : ReportViewer.Zoom = Math.Max(0.25F, ReportViewer.Zoom / 1.25F)
                    Case mcint拡大 : ReportViewer.Zoom = Math.Min(4.0F, ReportViewer.Zoom * 1.25F)
                    Case mcint先頭 : subMovePage(-9999)
                    Case mcint前 : subMovePage(-1)
                    Case mcint次 : subMovePage(1)
                    Case mcint最終 : subMovePage(9999)
                End Select
            End If
            RaiseEvent ToolClick(Me, New ARTool.ToolClickEventArgs(tol))
        End Sub

        Private Sub subMovePage(ByVal intStep As Integer)
            If mobjDocument Is Nothing OrElse mobjDocument.Pages.Count = 0 Then Exit Sub
            ReportViewer.CurrentPage = Math.Max(0, Math.Min(mobjDocument.Pages.Count - 1, ReportViewer.CurrentPage + intStep))
        End Sub

        Private Sub subRefresh()
            Dim intCount As Integer = If(mobjDocument Is Nothing, 0, mobjDocument.Pages.Count)
            Dim sngUnit As Single = 96 * ReportViewer.Zoom
            mpicPage.Visible = intCount > 0
            mpicPage.Size = New Size(CInt(ARDoc.Page.Width * sngUnit), CInt(ARDoc.Page.Height * sngUnit))
            mlblPage.Text = If(intCount = 0, "", (Math.Min(ReportViewer.CurrentPage, intCount - 1) + 1) & " / " & intCount)
            mpicPage.Invalidate()
        End Sub

        Private Sub mpicPage_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles mpicPage.Paint
            If mobjDocument Is Nothing OrElse mobjDocument.Pages.Count = 0 Then Exit Sub
            Dim intPage As Integer = Math.Max(0, Math.Min(ReportViewer.CurrentPage, mobjDocument.Pages.Count - 1))
            e.Graphics.PageUnit = GraphicsUnit.Pixel
            mobjDocument.Pages(intPage).psbDraw(e.Graphics, 96 * ReportViewer.Zoom)
        End Sub

        Private Sub mpicPage_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mpicPage.MouseDown
            mpicPage.Focus()
        End Sub

        ' 印刷ダイアログ等が閉じたらフォーカスを戻す (Mono + ウィンドウマネージャーなしでは戻らないため)
        Private Sub subLostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles mpicPage.LostFocus, Me.LostFocus
            If Not ContainsFocus Then mtmrFocus.Start()
        End Sub
        Private Sub mtmrFocus_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmrFocus.Tick
            Dim frm As Form = FindForm()
            Dim lstForm As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList
            If frm Is Nothing OrElse Not frm.Visible OrElse ContainsFocus Then
                mtmrFocus.Stop()
            ElseIf lstForm.Last Is frm Then
                mtmrFocus.Stop()
                Focus()
            End If
        End Sub

        ' ビューアー内のどこにフォーカスがあってもキーは KeyDown へ
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            OnKeyDown(New KeyEventArgs(keyData))
            Return True
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.PageDown Then subMovePage(1)
            If e.KeyCode = Keys.PageUp Then subMovePage(-1)
            MyBase.OnKeyDown(e)
        End Sub
    End Class
End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf
    <Flags>
    Public Enum PdfPermissions
        None = 0
        AllowPrint = 4
        AllowModifyContents = 8
        AllowCopy = 16
        AllowModifyAnnotations = 32
        AllowFillIn = 256
        AllowAccessibleReaders = 512
        AllowAssembly = 1024
    End Enum
    Public Class PdfSecurity
        Public Property Permissions As PdfPermissions
    End Class

    ' どのフォント名にも IPAゴシック を返す
    Friend Class IPAFontResolver
        Implements IFontResolver
        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo("IPAGothic", bold, italic)
        End Function
        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return IO.File.ReadAllBytes("/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf")
        End Function
    End Class

    Public Class PdfExport
        Inherits System.ComponentModel.Component
        Public ReadOnly Security As New PdfSecurity
        Private Shared mblnFont As Boolean

        ''' <summary>
        ''' Security.Permissions is never read, so the PDF is saved without any permission
        ''' restrictions. The library's PdfExport applies the permissions set in Security to the
        ''' exported file.
        ''' </summary>
        Public Sub Export(ByVal objDocument As ARDoc.Document, ByVal strFile As String)
            If Not mblnFont Then
                GlobalFontSettings.FontResolver = New IPAFontResolver
                mblnFont = True
            End If
            Using pdf As New PdfSharp.Pdf.PdfDocument
                For Each pg As ARDoc.Page In objDocument.Pages
                    Dim pdfPage As PdfSharp.Pdf.PdfPage = pdf.AddPage()
                    pdfPage.Width = XUnit.FromInch(ARDoc.Page.Width)
                    pdfPage.Height = XUnit.FromInch(ARDoc.Page.Height)
                    Using xg As XGraphics = XGraphics.FromPdfPage(pdfPage)
                        For Each itm As ARDoc.PageItem In pg.Items
                            Select Case itm.Kind
                                Case ARDoc.PageItemKind.Rect
                                    xg.DrawRectangle(New XSolidBrush(XColor.FromArgb(itm.Color.ToArgb)), itm.X * 72, itm.Y * 72, itm.W * 72, itm.H * 72)
                                Case ARDoc.PageItemKind.Line
                                    xg.DrawLine(New XPen(XColors.Black, 0.75), itm.X * 72, itm.Y * 72, itm.X2 * 72, itm.Y2 * 72)
                                Case Else
                                    If itm.Text = "" Then Continue For
                                    Dim fnt As New XFont(ARDoc.Page.FontName, itm.FontSize,
                                                         If(itm.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular),
                                                         New XPdfFontOptions(PdfSharp.Pdf.PdfFontEncoding.Unicode))
                                    Dim fmt As New XStringFormat With {.LineAlignment = XLineAlignment.Center,
                                        .Alignment = If(itm.Alignment = StringAlignment.Far, XStringAlignment.Far, If(itm.Alignment = StringAlignment.Center, XStringAlignment.Center, XStringAlignment.Near))}
                                    xg.DrawString(itm.Text, fnt, XBrushes.Black, New XRect(itm.X * 72, itm.Y * 72, itm.W * 72, itm.H * 72), fmt)
                            End Select
                        Next
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub
    End Class
End Namespace
