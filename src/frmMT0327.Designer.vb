Partial Public Class frmMT0327
#Region "Windows フォーム デザイナで生成されたコード "

    Inherits System.Windows.Forms.Form

    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents lbl処理区分 As System.Windows.Forms.Label
    Friend WithEvents pnlKey As System.Windows.Forms.Panel
    Friend WithEvents lblTenpoCD As System.Windows.Forms.Label
    Friend WithEvents lblTenpoNM As System.Windows.Forms.Label
    Friend WithEvents lblTantoCD As System.Windows.Forms.Label
    Friend WithEvents lblSiireCD As System.Windows.Forms.Label
    Friend WithEvents lblTantoNM As System.Windows.Forms.Label
    Friend WithEvents lblSiireNM As System.Windows.Forms.Label
    Friend WithEvents lblDDate As System.Windows.Forms.Label
    Friend WithEvents lblSDate As System.Windows.Forms.Label
    Friend WithEvents lblBiko As System.Windows.Forms.Label
    Friend WithEvents txtBiko As NnsTextBox.NnsTextBox
    Friend WithEvents lblDenp As System.Windows.Forms.Label
    Friend WithEvents txtSDate As NnsTextBox.NnsTextBox
    Friend WithEvents txtDenp As NnsTextBox.NnsTextBox
    Friend WithEvents txtDDate As NnsTextBox.NnsTextBox
    Friend WithEvents lblSOUGAKU As System.Windows.Forms.Label
    Friend WithEvents txtTenpo As NnsTextBox.NnsTextBox
    Friend WithEvents txtTanto As NnsTextBox.NnsTextBox
    Friend WithEvents chkPrint As System.Windows.Forms.CheckBox
    Friend WithEvents mrsMEISAI As GrapeCity.Win.ElTabelle.MultiRowSheet
    Friend WithEvents lblKOSU As System.Windows.Forms.Label
    Friend WithEvents lblDKEI As System.Windows.Forms.Label
    Friend WithEvents lblUKEI As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents lblTAX As System.Windows.Forms.Label
    Friend WithEvents txtTAX As NnsTextBox.NnsTextBox
    Friend WithEvents pnlTAIL As System.Windows.Forms.Panel
    Friend WithEvents lblTkosu As System.Windows.Forms.Label
    Friend WithEvents lblTUkei As System.Windows.Forms.Label
    Friend WithEvents lblTDkei As System.Windows.Forms.Label
    Friend WithEvents cboTenpo As System.Windows.Forms.ComboBox
    Friend WithEvents cboTanto As System.Windows.Forms.ComboBox
    Friend WithEvents cboSiire As System.Windows.Forms.ComboBox
    Friend WithEvents txtGoukei As NnsTextBox.NnsTextBox
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents lblPrnTitle As System.Windows.Forms.Label
    Friend WithEvents txtH_Denp As NnsTextBox.NnsTextBox
    Friend WithEvents lblH_Denp As System.Windows.Forms.Label
#End Region
End Class
