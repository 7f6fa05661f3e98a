'=====================================================================
' cntHaedPanel.cntHeadPanel : 画面ヘッダーパネル
'   mcntHP_NAME : 0 画面タイトル / 1 システム名 / 2 バージョン / 3,4 店舗 ラベル・値
'                 5,6 端末 ラベル・値 / 7,8 担当者 ラベル・コード / 9 担当者名
' cntHaedPanel86.cntHeadPanel86 : 同じパネルの別名(設定画面用)
'=====================================================================
Namespace Global.cntHaedPanel

    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>
        ''' Changing these strings has no visible effect until mcntHP_Disp copies them to the
        ''' labels.
        ''' </summary>
        Public mcntHP_NAME(9) As String                     '表示文字列
        Private mlblName(9) As Label

        Public Sub New()
            Dim intI As Integer
            For intI = 0 To 9
                mlblName(intI) = New Label With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft}
                Controls.Add(mlblName(intI))
            Next
            ' The title uses the panel's own font family at 18 point bold. Every other label keeps
            ' the panel font.
            mlblName(0).Font = New Font(Font.FontFamily, 18, FontStyle.Bold)
            mlblName(0).TextAlign = ContentAlignment.MiddleCenter
            mlblName(2).TextAlign = ContentAlignment.MiddleRight
            mcntHP_Init()
        End Sub

        ''' <summary>表示文字列を空白にして表示</summary>
        Public Sub mcntHP_Init()
            Dim intI As Integer
            For intI = 0 To 9
                mcntHP_NAME(intI) = ""
            Next
            mcntHP_Disp()
        End Sub

        ''' <summary>mcntHP_NAME を表示</summary>
        Public Sub mcntHP_Disp()
            Dim intI As Integer
            For intI = 0 To 9
                mlblName(intI).Text = mcntHP_NAME(intI)
            Next
        End Sub

        ''' <summary>
        ''' 配置はパネル自身の ClientSize から(画面の AutoScale が子まで拡大した後も)。
        ''' 下段 3〜9 は右寄せ: 画面が左下に重ねるプリンター・処理区分ラベルに隠れない
        ''' </summary>
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            Dim intW As Integer = ClientSize.Width
            Dim intH As Integer = ClientSize.Height
            ' Row height comes from the panel font, so the layout follows scaling of the font.
            Dim intRow As Integer = FontHeight + 6
            Dim intI As Integer
            MyBase.OnLayout(e)
            If mlblName(9) Is Nothing Then Exit Sub                '作成途中(Controls.Add)の配置は飛ばす
            mlblName(1).SetBounds(4, 2, intW \ 2 - 4, intRow)
            mlblName(2).SetBounds(intW \ 2, 2, intW \ 2 - 4, intRow)
            ' The title fills the space left between the top row and the bottom row.
            mlblName(0).SetBounds(4, intRow + 2, intW - 8, intH - 2 * intRow - 4)
            For intI = 3 To 9                                   '3〜8 は幅 80、9 は幅 160
                ' The offset 644 is 6*80+160+4, so label 9 ends 4 pixels from the right edge. For
                ' example, a width of 1000 puts label 3 at x=356 and label 9 at x=836.
                mlblName(intI).SetBounds(intW - 644 + (intI - 3) * 80, intH - intRow - 2, If(intI = 9, 160, 78), intRow)
            Next
        End Sub

    End Class

End Namespace

Namespace Global.cntHaedPanel86

    Public Class cntHeadPanel86
        Inherits Global.cntHaedPanel.cntHeadPanel
    End Class

End Namespace
