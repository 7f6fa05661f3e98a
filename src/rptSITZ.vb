''' <summary>
''' Builds a slip report in ActiveReports and fills in its per-page layout details while it renders.
''' InitializeReport loads the layout resource and binds each named section and control to a field.
''' The DataInitialize handler then sets five nested groupings (KUBN, TENPO, SIIRE_NM, DDATE, DENP),
''' the page-count summaries and the number formats. During rendering, two counters shared by the
''' Detail and slip (GroupHeader5/GroupFooter5) handlers number the lines of each slip and force a
''' page break after every twelfth line on a page. The slip header hides page numbering for one-page
''' slips, and the slip footer prints the difference between two totals.
''' </summary>
Public Class rptSITZ
    ''' <summary>
    ''' Number of detail rows printed so far on the current page of the current slip. Detail_Format
    ''' raises it and sets it back to 0 at the twelfth row, and GroupHeader5_AfterPrint also sets it
    ''' back to 0.
    ''' </summary>
    Private mintLineCnt As Integer = 0
    ''' <summary>
    ''' Running line number within the current slip, shown in txtLINE. Unlike mintLineCnt, it keeps
    ''' counting across the page breaks inside a slip and is cleared only at the slip footer.
    ''' </summary>
    Private mintLineGyo As Integer = 0
    Private mdtbHenpin As New DataTable   '返品用

    ''' <summary>
    ''' Binds the report's fields to the loaded layout. The event handlers below use these fields,
    ''' so this has to run before the report is run.
    ''' </summary>
    Public Sub InitializeReport()
        ' The layout is read as a resource found through this type, so the resource name must
        ' match the embedded .rpx file.
        LoadLayout(Me.GetType, "MT0327.rptSITZ.rpx")
        ' Sections are looked up by name, so each name here must exist in the layout. An unknown
        ' name would leave the field unset or fail the lookup.
        Me.ReportHeader = Me.Sections("ReportHeader")

        Me.PageHeader = Me.Sections("PageHeader")

        Me.GroupHeader1 = Me.Sections("GroupHeader1")

        Me.GroupHeader2 = Me.Sections("GroupHeader2")

        Me.GroupHeader3 = Me.Sections("GroupHeader3")

        Me.GroupHeader4 = Me.Sections("GroupHeader4")

        Me.GroupHeader5 = Me.Sections("GroupHeader5")

        Me.Detail = Me.Sections("Detail")

        Me.GroupFooter5 = Me.Sections("GroupFooter5")

        Me.GroupFooter4 = Me.Sections("GroupFooter4")

        Me.GroupFooter3 = Me.Sections("GroupFooter3")

        Me.GroupFooter2 = Me.Sections("GroupFooter2")

        Me.GroupFooter1 = Me.Sections("GroupFooter1")

        Me.PageFooter = Me.Sections("PageFooter")

        Me.ReportFooter = Me.Sections("ReportFooter")

        ' Controls are taken by position in each section's Controls list, not by name. The indexes
        ' must follow the control order in the .rpx file. If controls are added or reordered in
        ' the layout, these lines bind the wrong control or throw InvalidCastException when the
        ' types differ.
        Me.lblDATE = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.Label)

        Me.txtTitle = CType(Me.GroupHeader1.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtKUBN = CType(Me.GroupHeader1.Controls(1), DataDynamics.ActiveReports.TextBox)

        ' GroupHeader2 gets no control bindings here. Its only use in this class is as the TENPO
        ' grouping set up in DataInitialize.
        Me.txtSIIRE_NM = CType(Me.GroupHeader3.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label11 = CType(Me.GroupHeader3.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Line17 = CType(Me.GroupHeader3.Controls(2), DataDynamics.ActiveReports.Line)
        Me.txtCompany = CType(Me.GroupHeader3.Controls(3), DataDynamics.ActiveReports.TextBox)

        Me.Line8 = CType(Me.GroupHeader4.Controls(0), DataDynamics.ActiveReports.Line)

        Me.Label21 = CType(Me.GroupHeader5.Controls(0), DataDynamics.ActiveReports.Label)
        Me.Shape = CType(Me.GroupHeader5.Controls(1), DataDynamics.ActiveReports.Shape)
        Me.lblH4 = CType(Me.GroupHeader5.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Shape6 = CType(Me.GroupHeader5.Controls(3), DataDynamics.ActiveReports.Shape)
        Me.Line2 = CType(Me.GroupHeader5.Controls(4), DataDynamics.ActiveReports.Line)
        Me.Label20 = CType(Me.GroupHeader5.Controls(5), DataDynamics.ActiveReports.Label)
        Me.Label2 = CType(Me.GroupHeader5.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GroupHeader5.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblH5 = CType(Me.GroupHeader5.Controls(8), DataDynamics.ActiveReports.Label)
        Me.Shape3 = CType(Me.GroupHeader5.Controls(9), DataDynamics.ActiveReports.Shape)
        Me.Shape7 = CType(Me.GroupHeader5.Controls(10), DataDynamics.ActiveReports.Shape)
        Me.Shape4 = CType(Me.GroupHeader5.Controls(11), DataDynamics.ActiveReports.Shape)
        Me.txtTENPO_NM = CType(Me.GroupHeader5.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtTANTO = CType(Me.GroupHeader5.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtDDATE = CType(Me.GroupHeader5.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO = CType(Me.GroupHeader5.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txtDENP = CType(Me.GroupHeader5.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.Label = CType(Me.GroupHeader5.Controls(17), DataDynamics.ActiveReports.Label)
        Me.Line = CType(Me.GroupHeader5.Controls(18), DataDynamics.ActiveReports.Line)
        Me.txtTANTO_NM = CType(Me.GroupHeader5.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.Line3 = CType(Me.GroupHeader5.Controls(20), DataDynamics.ActiveReports.Line)
        Me.Line4 = CType(Me.GroupHeader5.Controls(21), DataDynamics.ActiveReports.Line)
        Me.Label10 = CType(Me.GroupHeader5.Controls(22), DataDynamics.ActiveReports.Label)
        ' txtPageTotal and txtPageNum get their summary settings in DataInitialize and their
        ' visibility in GroupHeader5_BeforePrint.
        Me.txtPageTotal = CType(Me.GroupHeader5.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.txtPageNum = CType(Me.GroupHeader5.Controls(24), DataDynamics.ActiveReports.TextBox)
        Me.lblHifun = CType(Me.GroupHeader5.Controls(25), DataDynamics.ActiveReports.Label)
        Me.Label1 = CType(Me.GroupHeader5.Controls(26), DataDynamics.ActiveReports.Label)
        Me.Label13 = CType(Me.GroupHeader5.Controls(27), DataDynamics.ActiveReports.Label)
        Me.Label12 = CType(Me.GroupHeader5.Controls(28), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.GroupHeader5.Controls(29), DataDynamics.ActiveReports.Label)
        Me.Label14 = CType(Me.GroupHeader5.Controls(30), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.GroupHeader5.Controls(31), DataDynamics.ActiveReports.Label)
        Me.Label5 = CType(Me.GroupHeader5.Controls(32), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.GroupHeader5.Controls(33), DataDynamics.ActiveReports.Label)
        Me.Label15 = CType(Me.GroupHeader5.Controls(34), DataDynamics.ActiveReports.Label)
        Me.Label16 = CType(Me.GroupHeader5.Controls(35), DataDynamics.ActiveReports.Label)
        Me.Label17 = CType(Me.GroupHeader5.Controls(36), DataDynamics.ActiveReports.Label)
        Me.Label18 = CType(Me.GroupHeader5.Controls(37), DataDynamics.ActiveReports.Label)
        Me.Label19 = CType(Me.GroupHeader5.Controls(38), DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.GroupHeader5.Controls(39), DataDynamics.ActiveReports.Line)
        Me.Line18 = CType(Me.GroupHeader5.Controls(40), DataDynamics.ActiveReports.Line)
        Me.Line19 = CType(Me.GroupHeader5.Controls(41), DataDynamics.ActiveReports.Line)
        Me.Line20 = CType(Me.GroupHeader5.Controls(42), DataDynamics.ActiveReports.Line)
        Me.Line21 = CType(Me.GroupHeader5.Controls(43), DataDynamics.ActiveReports.Line)
        Me.Line22 = CType(Me.GroupHeader5.Controls(44), DataDynamics.ActiveReports.Line)
        Me.Line23 = CType(Me.GroupHeader5.Controls(45), DataDynamics.ActiveReports.Line)
        Me.Line24 = CType(Me.GroupHeader5.Controls(46), DataDynamics.ActiveReports.Line)
        Me.Line25 = CType(Me.GroupHeader5.Controls(47), DataDynamics.ActiveReports.Line)
        Me.Line26 = CType(Me.GroupHeader5.Controls(48), DataDynamics.ActiveReports.Line)
        Me.Line27 = CType(Me.GroupHeader5.Controls(49), DataDynamics.ActiveReports.Line)
        Me.Line28 = CType(Me.GroupHeader5.Controls(50), DataDynamics.ActiveReports.Line)
        Me.Line29 = CType(Me.GroupHeader5.Controls(51), DataDynamics.ActiveReports.Line)
        Me.Line30 = CType(Me.GroupHeader5.Controls(52), DataDynamics.ActiveReports.Line)
        Me.Line31 = CType(Me.GroupHeader5.Controls(53), DataDynamics.ActiveReports.Line)
        Me.Line34 = CType(Me.GroupHeader5.Controls(54), DataDynamics.ActiveReports.Line)
        Me.txtHDENP = CType(Me.GroupHeader5.Controls(55), DataDynamics.ActiveReports.TextBox)
        Me.Line35 = CType(Me.GroupHeader5.Controls(56), DataDynamics.ActiveReports.Line)
        Me.Line36 = CType(Me.GroupHeader5.Controls(57), DataDynamics.ActiveReports.Line)
        Me.Line37 = CType(Me.GroupHeader5.Controls(58), DataDynamics.ActiveReports.Line)

        ' Detail row controls. txtLINE, txtKOSU, txtDKINN, txtH_DKINN, txtH_DKEIN and the CanGrow
        ' settings are adjusted later by the handlers.
        Me.txtH_DKINN = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtSIZE_NM = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtCOLOR_NM = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtBUMON_NM = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEIN = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtJAN_NM = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtLINE = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtHINBAN = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtDKINN = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtJAN = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.Line64 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Line)
        Me.Line65 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Line)
        Me.Line66 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.Line)
        Me.Line67 = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.Line)
        Me.Line69 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.Line)
        Me.Line70 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.Line)
        Me.Line71 = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.Line)
        Me.Line72 = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.Line)
        Me.Line73 = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.Line)
        Me.Line74 = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.Line)
        Me.Line75 = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.Line)
        Me.Line76 = CType(Me.Detail.Controls(22), DataDynamics.ActiveReports.Line)
        Me.txtDKEIN = CType(Me.Detail.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.txtUKINN = CType(Me.Detail.Controls(24), DataDynamics.ActiveReports.TextBox)
        Me.Line16 = CType(Me.Detail.Controls(25), DataDynamics.ActiveReports.Line)
        Me.Line32 = CType(Me.Detail.Controls(26), DataDynamics.ActiveReports.Line)
        Me.Line33 = CType(Me.Detail.Controls(27), DataDynamics.ActiveReports.Line)
        Me.txtH_DKEIN = CType(Me.Detail.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtHGYO = CType(Me.Detail.Controls(29), DataDynamics.ActiveReports.TextBox)

        Me.Line5 = CType(Me.GroupFooter5.Controls(0), DataDynamics.ActiveReports.Line)
        Me.Label7 = CType(Me.GroupFooter5.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label8 = CType(Me.GroupFooter5.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label9 = CType(Me.GroupFooter5.Controls(3), DataDynamics.ActiveReports.Label)
        ' txtTKOSU gets the same optional two-decimal format as txtKOSU.
        Me.txtTKOSU = CType(Me.GroupFooter5.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.Line6 = CType(Me.GroupFooter5.Controls(5), DataDynamics.ActiveReports.Line)
        Me.Line7 = CType(Me.GroupFooter5.Controls(6), DataDynamics.ActiveReports.Line)
        Me.Line9 = CType(Me.GroupFooter5.Controls(7), DataDynamics.ActiveReports.Line)
        Me.Line10 = CType(Me.GroupFooter5.Controls(8), DataDynamics.ActiveReports.Line)
        Me.Line11 = CType(Me.GroupFooter5.Controls(9), DataDynamics.ActiveReports.Line)
        Me.Line12 = CType(Me.GroupFooter5.Controls(10), DataDynamics.ActiveReports.Line)
        Me.Line13 = CType(Me.GroupFooter5.Controls(11), DataDynamics.ActiveReports.Line)
        Me.Line14 = CType(Me.GroupFooter5.Controls(12), DataDynamics.ActiveReports.Line)
        Me.Line15 = CType(Me.GroupFooter5.Controls(13), DataDynamics.ActiveReports.Line)
        ' txtTDKEI and txtSumH_DKEIN are the two totals that GroupFooter5_BeforePrint subtracts.
        ' txtDiffDKEIN receives the result.
        Me.txtTDKEI = CType(Me.GroupFooter5.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtTUKEI = CType(Me.GroupFooter5.Controls(15), DataDynamics.ActiveReports.TextBox)

        Me.Label22 = CType(Me.GroupFooter5.Controls(16), DataDynamics.ActiveReports.Label)
        Me.Line38 = CType(Me.GroupFooter5.Controls(17), DataDynamics.ActiveReports.Line)
        Me.Line40 = CType(Me.GroupFooter5.Controls(18), DataDynamics.ActiveReports.Line)
        Me.txtSumH_DKEIN = CType(Me.GroupFooter5.Controls(19), DataDynamics.ActiveReports.TextBox)

        Me.Label23 = CType(Me.GroupFooter5.Controls(20), DataDynamics.ActiveReports.Label)
        Me.txtDiffDKEIN = CType(Me.GroupFooter5.Controls(21), DataDynamics.ActiveReports.TextBox)

    End Sub
    ''' <summary>
    ''' Sets up grouping and formatting once before data is read. Groups break whenever their
    ''' DataField value changes, so the data must come sorted by KUBN, TENPO, SIIRE_NM, DDATE, then
    ''' DENP. Otherwise the same key would open several groups.
    ''' </summary>
    Private Sub rptSITZ_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize
        With GroupHeader1
            .DataField = "KUBN"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            ' RepeatStyle.All reprints this header on every page the group spans, so the outer
            ' keys stay visible on continuation pages.
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.All
        End With
        With GroupHeader2
            .DataField = "TENPO"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.All
        End With
        With GroupHeader3
            .DataField = "SIIRE_NM"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.All
        End With
        With GroupHeader4
            .DataField = "DDATE"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            ' The date header repeats on each page of its group, including pages that carry no
            ' detail rows.
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPageIncludeNoDetail
        End With
        ' GroupHeader5 is the slip level. NewPage.Before starts every slip on a fresh page, and
        ' the repeat style reprints the header on each continuation page. Each of those prints
        ' fires GroupHeader5_AfterPrint, which resets the per-page row count.
        With GroupHeader5
            .DataField = "DENP"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = False
            .NewPage = DataDynamics.ActiveReports.NewPage.Before
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPageIncludeNoDetail
        End With
        ' PageCount with a group-scoped running summary gives the current page number within the
        ' slip. For a slip spread over 3 pages it shows 1, 2, 3.
        With txtPageNum
            .SummaryGroup = "GroupHeader5"
            .SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.Group
            .SummaryType = DataDynamics.ActiveReports.SummaryType.PageCount
        End With
        ' PageCount with no running summary gives the slip's total page count, which is 3 in that
        ' same example. GroupHeader5_BeforePrint reads this value to decide whether page numbers
        ' appear at all.
        With txtPageTotal
            .SummaryGroup = "GroupHeader5"
            .SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.None
            .SummaryType = DataDynamics.ActiveReports.SummaryType.PageCount
        End With
        '印字日時
        lblDATE.Text = Format(Now(), "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        '小数桁の書式
        If gbln数量小数桁 Then
            ' Two decimals are shown only when the global quantity flag is set. Otherwise the
            ' formats from the layout stay in effect.
            txtKOSU.OutputFormat = "###,##0.00"
            txtTKOSU.OutputFormat = "###,##0.00"
        End If

        ' Applies the two-decimal format to the unit cost columns and to txtH_DKEIN when the
        ' global cost flag is set.
        If gbln原価小数桁 Then
            txtDKINN.OutputFormat = "###,##0.00"
            txtH_DKINN.OutputFormat = "###,##0.00"
            txtH_DKEIN.OutputFormat = "###,##0.00"
        End If

        'カラーKEYの追加
        txtCOLOR_NM.CanGrow = False

        '行を伸ばさない
        txtSIZE_NM.CanGrow = False
        ' With CanGrow off, text that is too long is cut off rather than making the row taller, so
        ' every detail row keeps the height given in the layout.
        txtBUMON_NM.CanGrow = False
        txtHINBAN.CanGrow = False

        '会社名
        txtCompany.Text = gstrCompany

        '差額の表示はクリアする
        txtDiffDKEIN.Text = ""
    End Sub

    Private Sub rptSITZ_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
    End Sub

    Private Sub GroupHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader1.Format
    End Sub

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        Me.mintLineCnt += 1
        Me.mintLineGyo += 1

        Me.txtLINE.Value = Me.mintLineGyo
        ' NewPage belongs to the Detail section, which is reused for every row. It has to be set
        ' back to None on each row that is not the twelfth. Otherwise the After value would stay
        ' and every later row would start a new page.
        If Me.mintLineCnt < 12 Then
            Me.Detail.NewPage = DataDynamics.ActiveReports.NewPage.None
        Else
            Me.Detail.NewPage = DataDynamics.ActiveReports.NewPage.After
            Me.mintLineCnt = 0
        End If
    End Sub

    ''' <summary>
    ''' Runs after the slip header prints, also when it repeats on a continuation page, so the
    ''' per-page count starts again from zero on each page of a slip (DENP).
    ''' </summary>
    Private Sub GroupHeader5_AfterPrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader5.AfterPrint
        Me.mintLineCnt = 0
    End Sub

    ''' <summary>
    ''' Runs once at the end of each slip, so line numbering starts again from 1 for the next slip.
    ''' </summary>
    Private Sub GroupFooter5_AfterPrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter5.AfterPrint
        Me.mintLineGyo = 0
    End Sub

    ''' <summary>
    ''' Runs each time the slip header prints, including on continuation pages. The slip's page
    ''' total decides whether the page number and lblHifun appear. A 1-page slip shows neither,
    ''' while a 3-page slip shows both. txtPageTotal itself stays hidden in both branches.
    ''' </summary>
    Private Sub GroupHeader5_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader5.BeforePrint
        ' CType to Integer needs the summary to have produced numeric text. A blank or non-numeric
        ' value would raise InvalidCastException here.
        If CType(Me.txtPageTotal.Text, Integer) < 2 Then
            Me.txtPageTotal.Visible = False
            Me.txtPageNum.Visible = False
            Me.lblHifun.Visible = False
        Else
            Me.txtPageTotal.Visible = False
            Me.txtPageNum.Visible = True
            Me.lblHifun.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Runs once per slip footer and prints txtTDKEI minus txtSumH_DKEIN, converted with
    ''' fncCheck_CInt. The result is formatted with thousands separators and no decimals. For
    ''' example, values of 12500 and 2000 print "10,500", and 2000 minus 3500 prints "-1,500".
    ''' DataInitialize clears this text first, so it holds only what this handler writes.
    ''' </summary>
    Private Sub GroupFooter5_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter5.BeforePrint
        txtDiffDKEIN.Text = (fncCheck_CInt(txtTDKEI.Text) - fncCheck_CInt(txtSumH_DKEIN.Text)).ToString("#,##0")
    End Sub

    Private Sub PageHeader_Format(sender As Object, e As EventArgs) Handles PageHeader.Format

    End Sub
End Class
