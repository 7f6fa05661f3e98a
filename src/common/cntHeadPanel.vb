'=====================================================================
' cntHaedPanel.cntHeadPanel : 画面ヘッダーパネル
'   mcntHP_NAME : 0 画面タイトル / 1 システム名 / 2 バージョン / 3,4 店舗 ラベル・値
'                 5,6 端末 ラベル・値 / 7,8 担当者 ラベル・コード / 9 担当者名
' cntHaedPanel86.cntHeadPanel86 : 同じパネルの別名(設定画面用)
'=====================================================================
Namespace Global.cntHaedPanel

    Public Class cntHeadPanel
        Inherits UserControl

        Public mcntHP_NAME(9) As String                     '表示文字列
        Private mlblName(9) As Label

        Public Sub New()
            Dim intI As Integer
            For intI = 0 To 9
                mlblName(intI) = New Label With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft}
                Controls.Add(mlblName(intI))
            Next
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

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            Dim intX() As Integer = {4, 84, 164, 244, 324, 404, 484}   '3〜9 の位置
            Dim intI As Integer
            MyBase.OnResize(e)
            mlblName(1).SetBounds(4, 2, Width \ 2 - 4, 20)
            mlblName(2).SetBounds(Width \ 2, 2, Width \ 2 - 4, 20)
            mlblName(0).SetBounds(4, 24, Width - 8, Height - 48)
            For intI = 3 To 9
                mlblName(intI).SetBounds(intX(intI - 3), Height - 22, If(intI = 9, Width - 488, 78), 20)
            Next
        End Sub

    End Class

End Namespace

Namespace Global.cntHaedPanel86

    Public Class cntHeadPanel86
        Inherits Global.cntHaedPanel.cntHeadPanel
    End Class

End Namespace
