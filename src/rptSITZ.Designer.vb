Partial Public Class rptSITZ
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region " ActiveReports Designer で生成されたコード "

    Public Sub New()
        MyBase.New()
        'この呼び出しは、ActiveReports デザイナで必要です。
        InitializeReport()

    End Sub

#End Region

    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents GroupHeader1 As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GroupHeader2 As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GroupHeader3 As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GroupHeader4 As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GroupHeader5 As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents GroupFooter5 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GroupFooter4 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GroupFooter3 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GroupFooter2 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtTitle As DataDynamics.ActiveReports.TextBox
    Private txtKUBN As DataDynamics.ActiveReports.TextBox
    Private txtSIIRE_NM As DataDynamics.ActiveReports.TextBox
    Private Label11 As DataDynamics.ActiveReports.Label
    Private Line17 As DataDynamics.ActiveReports.Line
    Private txtCompany As DataDynamics.ActiveReports.TextBox
    Private Line8 As DataDynamics.ActiveReports.Line
    Private Label21 As DataDynamics.ActiveReports.Label
    Private Shape As DataDynamics.ActiveReports.Shape
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private Shape6 As DataDynamics.ActiveReports.Shape
    Private Line2 As DataDynamics.ActiveReports.Line
    Private Label20 As DataDynamics.ActiveReports.Label
    Private Label2 As DataDynamics.ActiveReports.Label
    Private lblH6 As DataDynamics.ActiveReports.Label
    Private lblH5 As DataDynamics.ActiveReports.Label
    Private Shape3 As DataDynamics.ActiveReports.Shape
    Private Shape7 As DataDynamics.ActiveReports.Shape
    Private Shape4 As DataDynamics.ActiveReports.Shape
    Private txtTENPO_NM As DataDynamics.ActiveReports.TextBox
    Private txtTANTO As DataDynamics.ActiveReports.TextBox
    Private txtDDATE As DataDynamics.ActiveReports.TextBox
    Private txtTENPO As DataDynamics.ActiveReports.TextBox
    Private txtDENP As DataDynamics.ActiveReports.TextBox
    Private Label As DataDynamics.ActiveReports.Label
    Private Line As DataDynamics.ActiveReports.Line
    Private txtTANTO_NM As DataDynamics.ActiveReports.TextBox
    Private Line3 As DataDynamics.ActiveReports.Line
    Private Line4 As DataDynamics.ActiveReports.Line
    Private Label10 As DataDynamics.ActiveReports.Label
    Private txtPageTotal As DataDynamics.ActiveReports.TextBox
    Private txtPageNum As DataDynamics.ActiveReports.TextBox
    Private lblHifun As DataDynamics.ActiveReports.Label
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label13 As DataDynamics.ActiveReports.Label
    Private Label12 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label14 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Label15 As DataDynamics.ActiveReports.Label
    Private Label16 As DataDynamics.ActiveReports.Label
    Private Label17 As DataDynamics.ActiveReports.Label
    Private Label18 As DataDynamics.ActiveReports.Label
    Private Label19 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Line18 As DataDynamics.ActiveReports.Line
    Private Line19 As DataDynamics.ActiveReports.Line
    Private Line20 As DataDynamics.ActiveReports.Line
    Private Line21 As DataDynamics.ActiveReports.Line
    Private Line22 As DataDynamics.ActiveReports.Line
    Private Line23 As DataDynamics.ActiveReports.Line
    Private Line24 As DataDynamics.ActiveReports.Line
    Private Line25 As DataDynamics.ActiveReports.Line
    Private Line26 As DataDynamics.ActiveReports.Line
    Private Line27 As DataDynamics.ActiveReports.Line
    Private Line28 As DataDynamics.ActiveReports.Line
    Private Line29 As DataDynamics.ActiveReports.Line
    Private Line30 As DataDynamics.ActiveReports.Line
    Private Line31 As DataDynamics.ActiveReports.Line
    Private Line34 As DataDynamics.ActiveReports.Line
    Private txtHDENP As DataDynamics.ActiveReports.TextBox
    Private Line35 As DataDynamics.ActiveReports.Line
    Private Line36 As DataDynamics.ActiveReports.Line
    Private Line37 As DataDynamics.ActiveReports.Line
    Private txtH_DKINN As DataDynamics.ActiveReports.TextBox
    Private txtSIZE_NM As DataDynamics.ActiveReports.TextBox
    Private txtCOLOR_NM As DataDynamics.ActiveReports.TextBox
    Private txtBUMON_NM As DataDynamics.ActiveReports.TextBox
    Private txtUKEIN As DataDynamics.ActiveReports.TextBox
    Private txtJAN_NM As DataDynamics.ActiveReports.TextBox
    Private txtLINE As DataDynamics.ActiveReports.TextBox
    Private txtHINBAN As DataDynamics.ActiveReports.TextBox
    Private txtDKINN As DataDynamics.ActiveReports.TextBox
    Private txtJAN As DataDynamics.ActiveReports.TextBox
    Private txtKOSU As DataDynamics.ActiveReports.TextBox
    Private Line64 As DataDynamics.ActiveReports.Line
    Private Line65 As DataDynamics.ActiveReports.Line
    Private Line66 As DataDynamics.ActiveReports.Line
    Private Line67 As DataDynamics.ActiveReports.Line
    Private Line69 As DataDynamics.ActiveReports.Line
    Private Line70 As DataDynamics.ActiveReports.Line
    Private Line71 As DataDynamics.ActiveReports.Line
    Private Line72 As DataDynamics.ActiveReports.Line
    Private Line73 As DataDynamics.ActiveReports.Line
    Private Line74 As DataDynamics.ActiveReports.Line
    Private Line75 As DataDynamics.ActiveReports.Line
    Private Line76 As DataDynamics.ActiveReports.Line
    Private txtDKEIN As DataDynamics.ActiveReports.TextBox
    Private txtUKINN As DataDynamics.ActiveReports.TextBox
    Private Line16 As DataDynamics.ActiveReports.Line
    Private Line32 As DataDynamics.ActiveReports.Line
    Private Line33 As DataDynamics.ActiveReports.Line
    Private txtH_DKEIN As DataDynamics.ActiveReports.TextBox
    Private txtHGYO As DataDynamics.ActiveReports.TextBox
    Private Line5 As DataDynamics.ActiveReports.Line
    Private Label7 As DataDynamics.ActiveReports.Label
    Private Label8 As DataDynamics.ActiveReports.Label
    Private Label9 As DataDynamics.ActiveReports.Label
    Private txtTKOSU As DataDynamics.ActiveReports.TextBox
    Private Line6 As DataDynamics.ActiveReports.Line
    Private Line7 As DataDynamics.ActiveReports.Line
    Private Line9 As DataDynamics.ActiveReports.Line
    Private Line10 As DataDynamics.ActiveReports.Line
    Private Line11 As DataDynamics.ActiveReports.Line
    Private Line12 As DataDynamics.ActiveReports.Line
    Private Line13 As DataDynamics.ActiveReports.Line
    Private Line14 As DataDynamics.ActiveReports.Line
    Private Line15 As DataDynamics.ActiveReports.Line
    Private txtTDKEI As DataDynamics.ActiveReports.TextBox
    Private txtTUKEI As DataDynamics.ActiveReports.TextBox
    Private Label22 As DataDynamics.ActiveReports.Label
    Private Line38 As DataDynamics.ActiveReports.Line
    Private Line40 As DataDynamics.ActiveReports.Line
    Private txtSumH_DKEIN As DataDynamics.ActiveReports.TextBox
    Private Label23 As DataDynamics.ActiveReports.Label
    Private txtDiffDKEIN As DataDynamics.ActiveReports.TextBox
End Class
