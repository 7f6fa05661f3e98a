'=====================================================================
' Stand-in for the DataDynamics ActiveReports engine (report layout, report run and the
' preview control), written from its callers in src/ (rptSITZ, modMT0327.fncPrint, frmView).
' The layout is an XML file of our own format embedded in the report's assembly; positions
' and sizes are in millimetres. Printing to a device is not offered: the run lays out the
' pages into Document.Pages and the Viewer draws them.
'=====================================================================
Imports System.Collections.Generic
Imports System.Data
Imports System.Globalization
Imports System.Linq
Imports System.Xml

Namespace DataDynamics.ActiveReports

    Public Enum NewPage
        None = 0
        Before = 1
        After = 2
    End Enum

    Public Enum RepeatStyle
        None = 0
        All = 3
        OnPageIncludeNoDetail = 4
    End Enum

    Public Enum GroupKeepTogether
        None = 0
        All = 2
    End Enum

    Public Enum SummaryRunning
        None = 0
        Group = 1
    End Enum

    Public Enum SummaryType
        None = 0
        SubTotal = 2
        PageCount = 4
    End Enum

    '=====================================================================
    ' Controls of a section
    '=====================================================================
    Public Class ARControl
        Public Property Name As String = ""
        Public Property Visible As Boolean = True
        Friend msngX, msngY, msngW, msngH As Single
        Friend msngSize As Single = 9
        Friend mblnBold As Boolean
        Friend mintAlign As Integer          '0 左 1 中央 2 右
    End Class

    Public Class Label
        Inherits ARControl
        Public Property Text As String = ""
    End Class

    Public Class TextBox
        Inherits ARControl
        Private mobjValue As Object
        Public Property Text As String = ""
        Public Property OutputFormat As String = ""
        ''' <summary>
        ''' CanGrow is kept but never read by the layout in this stub. Text is drawn on one line and
        ''' clipped to the control's fixed height. In ActiveReports, a text box with CanGrow set
        ''' grows taller to fit its text.
        ''' </summary>
        Public Property CanGrow As Boolean = True
        Public Property DataField As String = ""
        Public Property SummaryGroup As String = ""
        Public Property SummaryRunning As SummaryRunning
        Public Property SummaryType As SummaryType

        ''' <summary>値をセットすると OutputFormat で書式化した文字列が Text になる</summary>
        Public Property Value As Object
            Get
                Return mobjValue
            End Get
            Set(ByVal value As Object)
                mobjValue = value
                If value Is Nothing OrElse IsDBNull(value) Then
                    Text = ""
                ElseIf OutputFormat <> "" AndAlso TypeOf value Is IFormattable Then
                    Text = CType(value, IFormattable).ToString(OutputFormat, Nothing)
                Else
                    Text = value.ToString
                End If
            End Set
        End Property
    End Class

    Public Class Line
        Inherits ARControl
    End Class

    Public Class Shape
        Inherits ARControl
    End Class

    '=====================================================================
    ' Sections
    '=====================================================================
    Public Class Section
        Public Property Name As String = ""
        Public Property NewPage As NewPage
        Friend msngHeight As Single
        Private mlstControls As New List(Of ARControl)
        Public Event Format As EventHandler
        Public Event BeforePrint As EventHandler
        Public Event AfterPrint As EventHandler

        Public ReadOnly Property Controls As List(Of ARControl)
            Get
                Return mlstControls
            End Get
        End Property

        Friend Sub subFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
        Friend Sub subBeforePrint()
            RaiseEvent BeforePrint(Me, EventArgs.Empty)
        End Sub
        Friend Sub subAfterPrint()
            RaiseEvent AfterPrint(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ReportHeader
        Inherits Section
    End Class
    Public Class ReportFooter
        Inherits Section
    End Class
    Public Class PageHeader
        Inherits Section
    End Class
    Public Class PageFooter
        Inherits Section
    End Class
    Public Class Detail
        Inherits Section
    End Class
    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class GroupHeader
        Inherits Section
        Public Property DataField As String = ""
        ''' <summary>
        ''' GroupKeepTogether and KeepTogether are stored but never read by the layout in this stub,
        ''' so a group or a section may break across pages wherever the space runs out. In
        ''' ActiveReports, these settings try to keep the group, or the section, on one page.
        ''' </summary>
        Public Property GroupKeepTogether As GroupKeepTogether
        Public Property KeepTogether As Boolean
        Public Property RepeatStyle As RepeatStyle
    End Class

    '=====================================================================
    ' Laid-out pages
    '=====================================================================
    ''' <summary>ページ上の1要素 (種別 T 文字 / L 線 / S 枠、位置は用紙左上からの mm)</summary>
    Public Class PageItem
        Public mstrKind As String
        Public msngX, msngY, msngW, msngH, msngSize As Single
        Public mstrText As String
        Public mblnBold As Boolean
        Public mintAlign As Integer
    End Class

    Public Class Page
        Public msngWidth, msngHeight As Single
        Public mlstItems As New List(Of PageItem)
    End Class

    Public Class Printer
        Public Property Landscape As Boolean
    End Class

    ''' <summary>
    ''' In this stub the document only holds the laid-out pages and the printer's orientation, and
    ''' it offers no printing or saving. In ActiveReports, the document can also be printed and
    ''' saved.
    ''' </summary>
    Public Class Document
        Private mobjPrinter As New Printer
        Private mlstPages As New List(Of Page)
        Public ReadOnly Property Printer As Printer
            Get
                Return mobjPrinter
            End Get
        End Property
        Public ReadOnly Property Pages As List(Of Page)
            Get
                Return mlstPages
            End Get
        End Property
    End Class

    '=====================================================================
    ' Report engine
    '=====================================================================
    Public Class ActiveReport
        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean
        End Class

        Public Event DataInitialize As EventHandler
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)
        Public Property DataSource As Object

        Private mlstSections As New List(Of Section)
        Private mobjDocument As New Document
        Private msngPaperW As Single = 210, msngPaperH As Single = 297, msngMargin As Single = 10

        ' 実行中の状態
        Private mlstGH As New List(Of GroupHeader)
        Private mlstGF As New List(Of GroupFooter)
        Private mintInst() As Integer               'グループの何件目か
        Private mintStart() As Integer              'グループの開始ページ
        Private mblnOpen() As Boolean               'グループのヘッダを出しフッタをまだ出していない
        Private mdicPages As Dictionary(Of String, Integer)     '前回の組版でのグループのページ数
        Private mdicNewPages As Dictionary(Of String, Integer)
        Private mdicSum As New Dictionary(Of TextBox, Decimal)
        Private mlstPages As List(Of Page)
        Private mobjPage As Page
        Private msngY As Single
        Private mblnBody As Boolean                 '明細・フッタを置いたページか
        Private mblnBreak As Boolean                '次のセクションの前で改ページ
        Private mlstTrail As New List(Of Object())  '本文の後に置いたグループヘッダ (グループ番号, 要素, 上端)

        Public ReadOnly Property Document As Document
            Get
                Return mobjDocument
            End Get
        End Property

        Public ReadOnly Property Sections(ByVal strName As String) As Section
            Get
                Return mlstSections.Find(Function(s) s.Name = strName)
            End Get
        End Property

        ''' <summary>埋め込みリソースのレイアウトを読み込みセクションとコントロールを作る</summary>
        Public Sub LoadLayout(ByVal objType As Type, ByVal strResource As String)
            ' The layout is read from this stub's own XML, with sizes in millimetres, and not from
            ' an ActiveReports RPX layout. An unknown element name makes GetType return Nothing,
            ' so CreateInstance fails.
            Dim xml As New XmlDocument
            Using st As IO.Stream = objType.Assembly.GetManifestResourceStream(strResource)
                xml.Load(st)
            End Using
            msngPaperW = fncNum(xml.DocumentElement, "PaperWidth", 210)
            msngPaperH = fncNum(xml.DocumentElement, "PaperHeight", 297)
            msngMargin = fncNum(xml.DocumentElement, "Margin", 10)
            For Each xs As XmlElement In xml.DocumentElement.ChildNodes.OfType(Of XmlElement)()
                Dim sec As Section = CType(Activator.CreateInstance(GetType(Section).Assembly.GetType("DataDynamics.ActiveReports." & xs.Name)), Section)
                sec.Name = xs.GetAttribute("Name")
                sec.msngHeight = fncNum(xs, "Height", 0)
                For Each xc As XmlElement In xs.ChildNodes.OfType(Of XmlElement)()
                    Dim ctl As ARControl = CType(Activator.CreateInstance(GetType(Section).Assembly.GetType("DataDynamics.ActiveReports." & xc.Name)), ARControl)
                    ctl.Name = xc.GetAttribute("Name")
                    ctl.msngX = fncNum(xc, "X", 0) : ctl.msngY = fncNum(xc, "Y", 0)
                    ctl.msngW = fncNum(xc, "W", 0) : ctl.msngH = fncNum(xc, "H", 0)
                    ctl.msngSize = fncNum(xc, "Size", 9)
                    ctl.mblnBold = (xc.GetAttribute("Bold") = "1")
                    ctl.mintAlign = CInt(fncNum(xc, "Align", 0))
                    If TypeOf ctl Is Label Then CType(ctl, Label).Text = xc.GetAttribute("Text")
                    If TypeOf ctl Is TextBox Then
                        With CType(ctl, TextBox)
                            .Text = xc.GetAttribute("Text")
                            .DataField = xc.GetAttribute("DataField")
                            .OutputFormat = xc.GetAttribute("OutputFormat")
                            .SummaryGroup = xc.GetAttribute("SummaryGroup")
                            .SummaryType = CType(fncNum(xc, "SummaryType", 0), SummaryType)
                            .SummaryRunning = CType(fncNum(xc, "SummaryRunning", 0), SummaryRunning)
                        End With
                    End If
                    sec.Controls.Add(ctl)
                Next
                mlstSections.Add(sec)
            Next
        End Sub

        Private Shared Function fncNum(ByVal el As XmlElement, ByVal strAttr As String, ByVal sngDef As Single) As Single
            If Not el.HasAttribute(strAttr) Then Return sngDef
            Return Single.Parse(el.GetAttribute(strAttr), CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' データソースの行を組版して Document.Pages を作る。グループのページ数 (PageCount の
        ''' 非累計) は1回目の組版で数え、2回目の組版で表示する。
        ''' </summary>
        Public Sub Run()
            mlstGH = mlstSections.OfType(Of GroupHeader)().ToList
            mlstGF = mlstSections.OfType(Of GroupFooter)().Reverse.ToList      'ヘッダと同じ並び
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            mdicPages = Nothing
            subPass()
            mdicPages = mdicNewPages
            subPass()
            mobjDocument.Pages.Clear()
            mobjDocument.Pages.AddRange(mlstPages)
        End Sub

        Private Sub subPass()
            Dim dtb As DataTable = CType(DataSource, DataTable)
            Dim rowPrev As DataRow = Nothing
            Dim intLevel As Integer
            ReDim mintInst(mlstGH.Count - 1)
            ReDim mintStart(mlstGH.Count - 1)
            ReDim mblnOpen(mlstGH.Count - 1)
            mdicNewPages = New Dictionary(Of String, Integer)
            mlstPages = New List(Of Page)
            mobjPage = Nothing
            mblnBreak = False
            mlstTrail.Clear()

            subPlace(Sect(Of ReportHeader)(), Nothing, -1)
            For Each row As DataRow In dtb.Rows
                Dim e As New FetchEventArgs
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit For
                '変わった一番外のグループから下を閉じて開き直す
                intLevel = 0
                If rowPrev IsNot Nothing Then
                    intLevel = mlstGH.Count
                    For g As Integer = 0 To mlstGH.Count - 1
                        If Not row(mlstGH(g).DataField).Equals(rowPrev(mlstGH(g).DataField)) Then intLevel = g : Exit For
                    Next
                    subCloseGroups(intLevel, rowPrev)
                End If
                For g As Integer = intLevel To mlstGH.Count - 1
                    mintInst(g) += 1
                    For Each tb As TextBox In mdicSum.Keys.ToList
                        If tb.SummaryGroup = mlstGH(g).Name Then mdicSum(tb) = 0
                    Next
                    mblnOpen(g) = True
                    subPlace(mlstGH(g), row, g)
                Next
                '集計
                For Each tb As TextBox In mlstSections.SelectMany(Function(s) s.Controls).OfType(Of TextBox)()
                    If tb.SummaryType = SummaryType.SubTotal Then
                        If Not mdicSum.ContainsKey(tb) Then mdicSum(tb) = 0
                        mdicSum(tb) += CDec(row(tb.DataField))
                    End If
                Next
                subPlace(Sect(Of Detail)(), row, -1)
                rowPrev = row
            Next
            If rowPrev IsNot Nothing Then subCloseGroups(0, rowPrev)
            subPlace(Sect(Of ReportFooter)(), rowPrev, -1)
            subEndPage(rowPrev)
            mdicNewPages("") = mlstPages.Count
        End Sub

        Private Function Sect(Of T As Section)() As Section
            Return mlstSections.OfType(Of T)().FirstOrDefault
        End Function

        Private Sub subCloseGroups(ByVal intLevel As Integer, ByVal row As DataRow)
            For g As Integer = mlstGH.Count - 1 To intLevel Step -1
                subPlace(mlstGF(g), row, -1)
                mblnOpen(g) = False
                mdicNewPages(mlstGH(g).Name & ":" & mintInst(g)) = mlstPages.Count - mintStart(g)
            Next
        End Sub

        ''' <summary>セクションを1つ置く (データ→Format→改ページ判定→集計→BeforePrint→描画→AfterPrint)</summary>
        Private Sub subPlace(ByVal sec As Section, ByVal row As DataRow, ByVal intGroup As Integer)
            If sec Is Nothing Then Return
            subBind(sec, row)
            sec.subFormat()
            If sec.msngHeight > 0 Then
                If mobjPage Is Nothing OrElse mblnBreak _
                   OrElse (sec.NewPage = NewPage.Before AndAlso mblnBody) _
                   OrElse msngY + sec.msngHeight > fncBottom() Then
                    subNewPage(row, If(intGroup >= 0, intGroup, mlstGH.Count), TypeOf sec Is GroupFooter)
                End If
            End If
            If intGroup >= 0 Then mintStart(intGroup) = Math.Max(0, mlstPages.Count - 1)
            subSummary(sec)
            sec.subBeforePrint()
            Dim sngTop As Single = msngY
            Dim lst As List(Of PageItem) = fncDraw(sec)
            sec.subAfterPrint()
            If sec.msngHeight > 0 Then
                If intGroup >= 0 Then
                    mlstTrail.Add(New Object() {intGroup, lst, sngTop})
                Else
                    mlstTrail.Clear()
                    If Not TypeOf sec Is ReportHeader Then mblnBody = True
                End If
            End If
            If sec.NewPage = NewPage.After Then mblnBreak = True
        End Sub

        Private Function fncBottom() As Single
            Dim pf As Section = Sect(Of PageFooter)()
            Return mobjPage.msngHeight - msngMargin - If(pf Is Nothing, 0, pf.msngHeight)
        End Function

        ''' <summary>
        ''' 改ページ。ページヘッダの後に開いているグループ (intUpTo より外側) のヘッダを、
        ''' 本文のないまま前頁の末尾に残ったものは移し、ほかは RepeatStyle に従って繰り返す (Format・BeforePrint・AfterPrint も起きる)。
        ''' </summary>
        Private Sub subNewPage(ByVal row As DataRow, ByVal intUpTo As Integer, ByVal blnFooter As Boolean)
            Dim dicMove As New Dictionary(Of Integer, Object())
            If mobjPage IsNot Nothing Then
                For Each o As Object() In mlstTrail
                    dicMove(CInt(o(0))) = o
                    For Each it As PageItem In CType(o(1), List(Of PageItem))
                        mobjPage.mlstItems.Remove(it)
                    Next
                Next
                subEndPage(row)
            End If
            mlstTrail.Clear()
            mobjPage = New Page
            If mobjDocument.Printer.Landscape Then
                mobjPage.msngWidth = msngPaperH : mobjPage.msngHeight = msngPaperW
            Else
                mobjPage.msngWidth = msngPaperW : mobjPage.msngHeight = msngPaperH
            End If
            mlstPages.Add(mobjPage)
            msngY = msngMargin
            mblnBody = False
            mblnBreak = False
            Dim ph As Section = Sect(Of PageHeader)()
            If ph IsNot Nothing Then
                subBind(ph, row)
                ph.subFormat()
                subSummary(ph)
                ph.subBeforePrint()
                fncDraw(ph)
                ph.subAfterPrint()
            End If
            For g As Integer = 0 To intUpTo - 1
                If dicMove.ContainsKey(g) Then
                    Dim sngShift As Single = msngY - CSng(dicMove(g)(2))
                    For Each it As PageItem In CType(dicMove(g)(1), List(Of PageItem))
                        it.msngY += sngShift
                        mobjPage.mlstItems.Add(it)
                    Next
                    mlstTrail.Add(New Object() {g, dicMove(g)(1), msngY})
                    msngY += mlstGH(g).msngHeight
                    mintStart(g) = mlstPages.Count - 1
                ElseIf mblnOpen(g) AndAlso (mlstGH(g).RepeatStyle = RepeatStyle.OnPageIncludeNoDetail _
                       OrElse (mlstGH(g).RepeatStyle = RepeatStyle.All AndAlso Not blnFooter)) Then
                    subBind(mlstGH(g), row)
                    mlstGH(g).subFormat()
                    subSummary(mlstGH(g))
                    mlstGH(g).subBeforePrint()
                    fncDraw(mlstGH(g))
                    mlstGH(g).subAfterPrint()
                End If
            Next
        End Sub

        Private Sub subEndPage(ByVal row As DataRow)
            Dim pf As Section = Sect(Of PageFooter)()
            If mobjPage Is Nothing OrElse pf Is Nothing Then Return
            msngY = mobjPage.msngHeight - msngMargin - pf.msngHeight
            subBind(pf, row)
            pf.subFormat()
            subSummary(pf)
            pf.subBeforePrint()
            fncDraw(pf)
            pf.subAfterPrint()
        End Sub

        ''' <summary>DataField を持つテキストボックスに行の値を入れる</summary>
        Private Sub subBind(ByVal sec As Section, ByVal row As DataRow)
            If row Is Nothing Then Return
            For Each tb As TextBox In sec.Controls.OfType(Of TextBox)()
                If tb.DataField <> "" AndAlso tb.SummaryType = SummaryType.None Then tb.Value = row(tb.DataField)
            Next
        End Sub

        ''' <summary>集計テキストボックス (小計・ページ数) の値を入れる</summary>
        Private Sub subSummary(ByVal sec As Section)
            For Each tb As TextBox In sec.Controls.OfType(Of TextBox)()
                Select Case tb.SummaryType
                    Case SummaryType.SubTotal
                        tb.Value = If(mdicSum.ContainsKey(tb), mdicSum(tb), 0D)
                    Case SummaryType.PageCount
                        '累計はグループ(無ければレポート)内の現在ページ、非累計は前回の組版で数えた総ページ
                        Dim g As Integer = mlstGH.FindIndex(Function(h) h.Name = tb.SummaryGroup)
                        Dim intPage As Integer = mlstPages.Count - If(g < 0, 0, mintStart(g))
                        Dim strKey As String = If(g < 0, "", mlstGH(g).Name & ":" & mintInst(g))
                        If tb.SummaryRunning = SummaryRunning.None AndAlso mdicPages IsNot Nothing Then intPage = mdicPages(strKey)
                        tb.Value = intPage
                End Select
            Next
        End Sub

        ''' <summary>セクションの見えるコントロールを現在位置に描き、高さ分進む</summary>
        Private Function fncDraw(ByVal sec As Section) As List(Of PageItem)
            Dim lst As New List(Of PageItem)
            If sec.msngHeight <= 0 OrElse mobjPage Is Nothing Then Return lst
            For Each ctl As ARControl In sec.Controls
                If Not ctl.Visible Then Continue For
                Dim it As New PageItem With {.msngX = msngMargin + ctl.msngX, .msngY = msngY + ctl.msngY,
                    .msngW = ctl.msngW, .msngH = ctl.msngH, .msngSize = ctl.msngSize, .mblnBold = ctl.mblnBold,
                    .mintAlign = ctl.mintAlign, .mstrKind = "T"}
                If TypeOf ctl Is Label Then it.mstrText = CType(ctl, Label).Text
                If TypeOf ctl Is TextBox Then it.mstrText = CType(ctl, TextBox).Text
                If TypeOf ctl Is Line Then it.mstrKind = "L"
                If TypeOf ctl Is Shape Then it.mstrKind = "S"
                lst.Add(it)
            Next
            mobjPage.mlstItems.AddRange(lst)
            msngY += sec.msngHeight
            Return lst
        End Function
    End Class

    '=====================================================================
    ' Preview control: draws Document.Pages one under another
    '=====================================================================
    Public Class Viewer
        Inherits System.Windows.Forms.UserControl
        ''' <summary>
        ''' This stub uses a fixed scale with no zoom. The ActiveReports viewer lets the zoom be
        ''' changed.
        ''' </summary>
        Private Const C_PX As Single = 3.2F       '1mm あたりの画素
        Private Const C_GAP As Integer = 16
        Private mobjDocument As Document

        Public Sub New()
            AutoScroll = True
            DoubleBuffered = True
            BackColor = System.Drawing.Color.DimGray
        End Sub

        Public Property Document As Document
            Get
                Return mobjDocument
            End Get
            Set(ByVal value As Document)
                mobjDocument = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            If mobjDocument Is Nothing Then Return
            Dim g As System.Drawing.Graphics = e.Graphics
            Dim intY As Integer = C_GAP, intW As Integer = 0
            For Each pg As Page In mobjDocument.Pages
                Dim ox As Single = C_GAP + AutoScrollPosition.X, oy As Single = intY + AutoScrollPosition.Y
                g.FillRectangle(System.Drawing.Brushes.White, ox, oy, pg.msngWidth * C_PX, pg.msngHeight * C_PX)
                For Each it As PageItem In pg.mlstItems
                    Dim x As Single = ox + it.msngX * C_PX, y As Single = oy + it.msngY * C_PX
                    Select Case it.mstrKind
                        Case "L"
                            g.DrawLine(System.Drawing.Pens.Black, x, y, x + it.msngW * C_PX, y + it.msngH * C_PX)
                        Case "S"
                            g.DrawRectangle(System.Drawing.Pens.Black, x, y, it.msngW * C_PX, it.msngH * C_PX)
                        Case Else
                            ' Every text is drawn in MS Gothic in this stub, because its controls
                            ' carry only a point size and a bold flag. The size is converted from
                            ' points to millimetres by 0.3528 and then to pixels. In
                            ' ActiveReports, each control is drawn in its own Font.
                            Using f As New System.Drawing.Font("MS Gothic", it.msngSize * 0.3528F * C_PX,
                                   If(it.mblnBold, System.Drawing.FontStyle.Bold, System.Drawing.FontStyle.Regular), System.Drawing.GraphicsUnit.Pixel),
                                  sf As New System.Drawing.StringFormat(System.Drawing.StringFormatFlags.NoWrap)
                                sf.Alignment = CType(it.mintAlign, System.Drawing.StringAlignment)
                                sf.LineAlignment = System.Drawing.StringAlignment.Center
                                g.DrawString(it.mstrText, f, System.Drawing.Brushes.Black, New System.Drawing.RectangleF(x, y, it.msngW * C_PX, it.msngH * C_PX), sf)
                            End Using
                    End Select
                Next
                intY += CInt(pg.msngHeight * C_PX) + C_GAP
                intW = Math.Max(intW, CInt(pg.msngWidth * C_PX) + C_GAP * 2)
            Next
            Dim sz As New System.Drawing.Size(intW, intY)
            If AutoScrollMinSize <> sz Then AutoScrollMinSize = sz
        End Sub
    End Class

End Namespace
