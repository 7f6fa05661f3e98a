'=====================================================================
' 印刷プレビュー画面 (modMT0327.fncPrint から既定のインスタンス frmView で使う)
' 印刷 → DialogResult.Yes、閉じる → DialogResult.No で閉じる
'=====================================================================
Public Class frmView
    Inherits System.Windows.Forms.Form

    Friend Viewer1 As New DataDynamics.ActiveReports.Viewer
    Private btnPrint As New Button
    Private btnClose As New Button

    Public Sub New()
        Dim pnl As New Panel With {.Dock = DockStyle.Bottom, .Height = 44}
        Me.Text = "印刷プレビュー"
        Me.Size = New Size(1024, 740)
        Me.StartPosition = FormStartPosition.CenterScreen
        btnPrint.Text = "印刷"
        ' When the form is shown with ShowDialog, clicking this button closes it and returns Yes;
        ' btnClose returns No.
        btnPrint.DialogResult = DialogResult.Yes
        btnPrint.SetBounds(8, 8, 100, 28)
        btnClose.Text = "閉じる"
        btnClose.DialogResult = DialogResult.No
        btnClose.SetBounds(116, 8, 100, 28)
        pnl.Controls.AddRange(New Control() {btnPrint, btnClose})
        Viewer1.Dock = DockStyle.Fill
        ' Viewer1 is added before the panel, so the bottom panel is docked first and the viewer
        ' fills only the space above it.
        Me.Controls.Add(Viewer1)
        Me.Controls.Add(pnl)
        ' Pressing Esc acts like clicking btnClose, so the dialog also returns No.
        Me.CancelButton = btnClose
    End Sub
End Class
