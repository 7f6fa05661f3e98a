' Holds the designer-managed part of the form: it disposes the components container, declares the
' form's labels and text boxes, and keeps module-level state such as function-key flags, a control
' array for empty-input checks, screen-definition XML data and action and focus flags. The fields
' are only declared here, so they hold VB defaults (False, 0, Nothing) until other code assigns
' them.
Imports GrapeCity.Win.ElTabelle
Imports System.ComponentModel
Imports System.Data.OracleClient
Imports System.Xml
Imports FrmPassWard

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMT0327
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when no container-owned components were added, and disposing is
        ' False during finalization, when managed objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblPanel As System.Windows.Forms.Label
    Friend WithEvents txtSiire As NnsTextBox.NnsTextBox
    Friend WithEvents txtDummy As System.Windows.Forms.TextBox
    Friend WithEvents lblUNSOU As System.Windows.Forms.Label
    Friend WithEvents txtUnsou As NnsTextBox.NnsTextBox
    Friend WithEvents lblRatio As System.Windows.Forms.Label
    Friend WithEvents txtRatio As NnsTextBox.NnsTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

#Region "定数"
    Private Const C_FILE_MyXML As String = "\INI\MT0327_赤黒入力.xml"

    ''' <summary>
    ''' VB array bounds are inclusive, so this holds C_MAX_Fkey + 1 flags, indexes 0 through
    ''' C_MAX_Fkey.
    ''' </summary>
    Private mblnFkeyUse(C_MAX_Fkey) As Boolean          'F11,F12用
    Private mblnChk_Cancel As Boolean                   '登録/更新時 警告メッセージ用フラグ
    Private mblnERR_On As Boolean                       '登録/更新時 警告メッセージ用フラグ

    Private mblnFlgUpKey As Boolean                     '登録/更新画面から入力された場合にTrue
    ''' <summary>
    ''' Likewise sized C_MAX_項目 + 1; unassigned slots stay Nothing.
    ''' </summary>
    Private mctrlKey(C_MAX_項目) As Control             '未入力チェック用のコントロール配列

    Private mXml画面定義 As XmlData

    '総合計額
    Private mint総合計額 As Integer

    '店コード、日付変更時のコンボボックス再表示をキャンセルさせる
    Private mIniCnnState As ConnectionState

    '印刷用 判定
    '---------------ADD START 20100910 ASP対応
    Private mblnModeASP As Boolean
    '---------------ADD FINISH

    Private mstrNextFocus As String                 'NexFocusプロパティで設定されたコントロール名を格納する

    'マルチロウシート関連
    Private mblnFlgMrsNG As Boolean                         'MrsへのKEYジャンプフラグ
    Dim mdecOldTax As Decimal
    Private mblnAction実行 As Boolean                   'アクション実行中のチェックフラグ

    Private mintMouseX As Integer

#End Region

End Class
