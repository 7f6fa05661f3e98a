'===============================================================================
' Stand-in for GrapeCity ElTabelle (GrapeCity.Win.ElTabelle): the MultiRowSheet grid
' control with its template, editors, key actions and events. Written from its callers in
' src/ (frmMT0327.*), not from the vendor's API.
' One multi-row record (MRow) per slip line. The template lays the cells of a record out
' in columns x rows; each cell has a key, a column header, an editor and a lock.
' Template text (TemplateData, one item a line, fields split by "|"):
'   W|<width>|<width>|...                       column widths in pixels
'   <col>|<row>|<key>|<header>|<editor>|<L>      L = locked (read only)
'   editor: N:<format> NumberEditor, B ButtonEditor, I ImageEditor, empty = text
' Unlocked cells are visited (Enter, arrows) in the order of their lines.
'===============================================================================
Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms

Namespace GrapeCity.Win.ElTabelle

    Public Enum EditType
        Edit
        OverType
        Delete          '参照のみ（入力不可）
    End Enum

    Public Enum MKeyAction
        Home = 1                    'レコードの先頭セルへ
        BottomRight = 2             '最終レコードの最終セルへ
        RowLast = 3                 '最終レコードの同じセルへ
        RowDataEntryModeKeep = 4    '現在のセルで入力を始める
        NextCell = 22               '確定して次のセルへ
    End Enum

    Public Enum CellNotifyEvents
        Clicked         'ButtonEditor のセルが押された
        ChangeImage     'ImageEditor のセルが押された
    End Enum

    Public Enum MMoveStatus
        KeyMove = 1     'キー（KeyAction）による移動
        MouseClick = 10 'クリックによる移動
    End Enum

    Public Class MCellNotifyEventArgs
        Inherits EventArgs
        Public ReadOnly Property Name As CellNotifyEvents
        Public Sub New(ByVal enmName As CellNotifyEvents)
            Name = enmName
        End Sub
    End Class

    Public Class MEnterEditEventArgs
        Inherits EventArgs
    End Class

    Public Class MLeaveCellEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Property MoveStatus As MMoveStatus
        Public Sub New(ByVal enmStatus As MMoveStatus)
            MoveStatus = enmStatus
        End Sub
    End Class

    ''' <summary>Template text as stored in the form's resources.</summary>
    <TypeConverter(GetType(TemplateDataConverter))>
    Public Class TemplateData
        Friend ReadOnly mstrText As String
        Public Sub New(ByVal strText As String)
            mstrText = strText
        End Sub
    End Class

    Public Class TemplateDataConverter
        Inherits TypeConverter
        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function
        Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
            If TypeOf value Is String Then Return New TemplateData(CStr(value))
            Return MyBase.ConvertFrom(context, culture, value)
        End Function
    End Class

    ''' <summary>One place of the template: a cell (Key, Editor) or a column header (Value).</summary>
    Public Class TemplateCell
        Public Property Value As Object
        Public Property Editor As Object
        Friend Key As String = ""
        Friend Locked As Boolean
    End Class

    Public Class Template
        Friend mintWidth() As Integer
        Friend mlstOrder As New List(Of String)     '入力順のキー
        Private mcelCells(,) As TemplateCell
        Private mcelHeads(,) As TemplateCell

        Friend Sub New(ByVal strText As String)
            Dim lstLine As New List(Of String())
            Dim intRows As Integer = 1
            For Each strLine As String In strText.Split(ControlChars.Lf)
                Dim strF() As String = strLine.Trim().Split("|"c)
                If strF(0) = "W" Then
                    mintWidth = Array.ConvertAll(strF.Skip(1).ToArray(), Function(s) CInt(s))
                ElseIf strF.Length >= 6 Then
                    lstLine.Add(strF)
                    intRows = Math.Max(intRows, CInt(strF(1)) + 1)
                End If
            Next
            ReDim mcelCells(mintWidth.Length - 1, intRows - 1)
            ReDim mcelHeads(mintWidth.Length - 1, intRows - 1)
            For c As Integer = 0 To mintWidth.Length - 1
                For r As Integer = 0 To intRows - 1
                    mcelCells(c, r) = New TemplateCell
                    mcelHeads(c, r) = New TemplateCell
                Next
            Next
            For Each strF As String() In lstLine
                Dim cel As TemplateCell = mcelCells(CInt(strF(0)), CInt(strF(1)))
                cel.Key = strF(2)
                cel.Locked = (strF(5) = "L")
                mcelHeads(CInt(strF(0)), CInt(strF(1))).Value = strF(3)
                If strF(4).StartsWith("N:") Then
                    Dim ed As New Editors.NumberEditor
                    ed.Format = New Editors.NumberFormat(strF(4).Substring(2), "", "", "-", "", "", "")
                    ed.DisplayFormat = ed.Format
                    cel.Editor = ed
                ElseIf strF(4) = "B" Then
                    cel.Editor = New Editors.ButtonEditor
                ElseIf strF(4) = "I" Then
                    cel.Editor = New Editors.ImageEditor
                End If
                If Not cel.Locked Then mlstOrder.Add(cel.Key)
            Next
        End Sub

        ''' <summary>Cell of the record at column c, row r.</summary>
        Public ReadOnly Property Cells(ByVal c As Integer, ByVal r As Integer) As TemplateCell
            Get
                Return mcelCells(c, r)
            End Get
        End Property

        ''' <summary>Column header above column c, row r.</summary>
        Public ReadOnly Property ColumnHeaders(ByVal c As Integer, ByVal r As Integer) As TemplateCell
            Get
                Return mcelHeads(c, r)
            End Get
        End Property

        Friend ReadOnly Property RowCount As Integer
            Get
                Return mcelCells.GetLength(1)
            End Get
        End Property

        Friend Function fncFind(ByVal strKey As String) As TemplateCell
            For Each cel As TemplateCell In mcelCells
                If cel.Key = strKey Then Return cel
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>One record of the sheet: its cell values and its own back colour.</summary>
    Public Class MRow
        Friend mdicValue As New Dictionary(Of String, Object)
        Friend mobjSheet As MultiRowSheet
        Private mcolBack As Color = Color.Empty
        Public Property BackColor As Color
            Get
                Return mcolBack
            End Get
            Set(ByVal value As Color)
                mcolBack = value
                mobjSheet.Invalidate()
            End Set
        End Property
    End Class

    ''' <summary>A cell of one record, addressed by its key.</summary>
    Public Class MCell
        Private ReadOnly mobjSheet As MultiRowSheet
        Private ReadOnly mintRow As Integer
        Private ReadOnly mstrKey As String

        Friend Sub New(ByVal objSheet As MultiRowSheet, ByVal intRow As Integer, ByVal strKey As String)
            mobjSheet = objSheet : mintRow = intRow : mstrKey = strKey
        End Sub

        Public Property Value As Object
            Get
                Dim obj As Object = Nothing
                mobjSheet.MRows(mintRow).mdicValue.TryGetValue(mstrKey, obj)
                Return obj
            End Get
            Set(ByVal value As Object)
                mobjSheet.MRows(mintRow).mdicValue(mstrKey) = value
                If mobjSheet.fncIsActive(mintRow, mstrKey) Then mobjSheet.mstrEdit = Nothing
                mobjSheet.Invalidate()
            End Set
        End Property

        ''' <summary>The text shown; on the active cell it is the text being typed.</summary>
        Public Property Text As String
            Get
                If mobjSheet.fncIsActive(mintRow, mstrKey) AndAlso mobjSheet.mstrEdit IsNot Nothing Then Return mobjSheet.mstrEdit
                Return MultiRowSheet.fncFormat(Editor, Value, False)
            End Get
            Set(ByVal value As String)
                If mobjSheet.fncIsActive(mintRow, mstrKey) Then
                    mobjSheet.mstrEdit = value
                    mobjSheet.mblnSelAll = False
                    mobjSheet.Invalidate()
                Else
                    Me.Value = MultiRowSheet.fncParse(Editor, value)
                End If
            End Set
        End Property

        Public ReadOnly Property Editor As Object
            Get
                Dim cel As TemplateCell = mobjSheet.Template.fncFind(mstrKey)
                Return If(cel Is Nothing, Nothing, cel.Editor)
            End Get
        End Property
    End Class

    Public Class MShortcuts
        Friend mdicKey As New Dictionary(Of Keys, MKeyAction())
        ''' <summary>Key runs the actions in order; a value that is no MKeyAction (-1) does nothing.</summary>
        Public Sub Add(ByVal key As Keys, ByVal actions() As MKeyAction)
            mdicKey(key) = actions
        End Sub
    End Class

    Public Class MRowHeaders
        Public Property MaxMHeaders As Integer
    End Class

    Public Class MRowFooters
        Public Property MaxMFooters As Integer
    End Class

    Public Class MultiRowSheet
        Inherits Control
        Implements ISupportInitialize

        Public Event CellNotify(ByVal sender As Object, ByVal e As MCellNotifyEventArgs)
        Public Event EnterEdit(ByVal sender As Object, ByVal e As MEnterEditEventArgs)
        Public Event LeaveCell(ByVal sender As Object, ByVal e As MLeaveCellEventArgs)

        Private mtdtData As TemplateData
        Private mtmpTemplate As Template
        Private mlstRow As New List(Of MRow)
        Private mintRow As Integer = -1             'アクティブなレコード
        Private mstrKey As String = ""              'アクティブなセルのキー
        Friend mstrEdit As String                   '入力中の文字（Nothing = 未入力）
        Friend mblnSelAll As Boolean                '入力中の文字が選択（次の入力で置換）
        Private mintTop As Integer                  '先頭に表示するレコード
        Private WithEvents mscrV As New NoFocusScrollBar

        Public Property EditType As EditType = EditType.Edit
        Public Property AlternateMRowColor As Boolean
        Public Property MRowColorPattern As Color() = {Color.White}
        Public Property KeepHighlighted As Boolean
        Public Property HighlightEditText As Boolean = True
        Public Property ExitOnArrows As Boolean
        Public Property AllowUserToAddMRows As Boolean
        Public ReadOnly Property Shortcuts As New MShortcuts
        Public ReadOnly Property RowHeaders As New MRowHeaders
        Public ReadOnly Property RowFooters As New MRowFooters

        Private Class NoFocusScrollBar
            Inherits VScrollBar
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)
                TabStop = False
            End Sub
        End Class

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            Shortcuts.Add(Keys.Return, {MKeyAction.NextCell})
            mscrV.Dock = DockStyle.Right
            mscrV.Visible = False
            Controls.Add(mscrV)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Private menmScrollBars As ScrollBars = ScrollBars.None
        Public Property ScrollBars As ScrollBars
            Get
                Return menmScrollBars
            End Get
            Set(ByVal value As ScrollBars)
                menmScrollBars = value
                ' In this stub only a vertical bar exists, so a Horizontal flag is stored but
                ' shows nothing and wide templates are simply clipped. In ElTabelle, the
                ' Horizontal flag shows a horizontal scroll bar.
                mscrV.Visible = (value And ScrollBars.Vertical) = ScrollBars.Vertical
            End Set
        End Property

        Public Property Data As TemplateData
            Get
                Return mtdtData
            End Get
            Set(ByVal value As TemplateData)
                mtdtData = value
                Template = New Template(value.mstrText)
            End Set
        End Property

        Public Property Template As Template
            Get
                Return mtmpTemplate
            End Get
            Set(ByVal value As Template)
                mtmpTemplate = value
                Invalidate()
            End Set
        End Property

        Public Property MaxMRows As Integer
            Get
                Return mlstRow.Count
            End Get
            Set(ByVal value As Integer)
                While mlstRow.Count < value
                    mlstRow.Add(New MRow With {.mobjSheet = Me})
                End While
                If mlstRow.Count > value Then mlstRow.RemoveRange(value, mlstRow.Count - value)
                mstrEdit = Nothing
                If value = 0 Then
                    mintRow = -1 : mstrKey = ""
                ElseIf mintRow < 0 Then
                    mintRow = 0 : mstrKey = mtmpTemplate.mlstOrder(0)
                Else
                    mintRow = Math.Min(mintRow, value - 1)
                End If
                subShowRow()
            End Set
        End Property

        Public ReadOnly Property MRows(ByVal intRow As Integer) As MRow
            Get
                Return mlstRow(intRow)
            End Get
        End Property

        Public ReadOnly Property Item(ByVal intRow As Integer, ByVal strKey As String) As MCell
            Get
                Return New MCell(Me, intRow, strKey)
            End Get
        End Property

        Public ReadOnly Property ActiveCell As MCell
            Get
                Return If(mintRow < 0, Nothing, Item(mintRow, mstrKey))
            End Get
        End Property

        Public ReadOnly Property ActiveMRowIndex As Integer
            Get
                Return mintRow
            End Get
        End Property

        ''' <summary>Key of the active cell; setting it moves within the record without events.</summary>
        Public Property ActiveCellKey As String
            Get
                Return mstrKey
            End Get
            Set(ByVal value As String)
                subCommit()
                mstrKey = value
                mblnSelAll = HighlightEditText
                Invalidate()
            End Set
        End Property

        ''' <summary>Empties every cell and row colour; the records stay.</summary>
        Public Sub Clear()
            For Each mr As MRow In mlstRow
                mr.mdicValue.Clear()
                mr.BackColor = Color.Empty
            Next
            mstrEdit = Nothing
        End Sub

        Public Sub KeyAction(ByVal enmAction As MKeyAction)
            If mintRow < 0 Then Exit Sub
            Dim lstKey As List(Of String) = mtmpTemplate.mlstOrder
            Select Case enmAction
                Case MKeyAction.Home
                    fncMoveTo(mintRow, lstKey(0), MMoveStatus.KeyMove)
                Case MKeyAction.BottomRight
                    fncMoveTo(mlstRow.Count - 1, lstKey(lstKey.Count - 1), MMoveStatus.KeyMove)
                Case MKeyAction.RowLast
                    fncMoveTo(mlstRow.Count - 1, mstrKey, MMoveStatus.KeyMove)
                Case MKeyAction.RowDataEntryModeKeep
                    subEnterEdit()
                Case MKeyAction.NextCell
                    subMoveNext(1, False)
            End Select
        End Sub

        '----- 内部処理 -----

        Friend Function fncIsActive(ByVal intRow As Integer, ByVal strKey As String) As Boolean
            Return intRow = mintRow AndAlso strKey = mstrKey
        End Function

        Private Function fncCanEdit() As Boolean
            Return mintRow >= 0 AndAlso EditType <> EditType.Delete
        End Function

        ''' <summary>Display (or edit) text of a value under the cell's editor.</summary>
        Friend Shared Function fncFormat(ByVal objEditor As Object, ByVal objValue As Object, ByVal blnEdit As Boolean) As String
            Dim ed As Editors.NumberEditor = TryCast(objEditor, Editors.NumberEditor)
            If ed Is Nothing OrElse objValue Is Nothing Then Return If(objValue Is Nothing, "", objValue.ToString)
            Return If(blnEdit, ed.Format, ed.DisplayFormat).fncFormat(objValue)
        End Function

        ''' <summary>Value of a typed text under the cell's editor (numbers: 0 when blank).</summary>
        Friend Shared Function fncParse(ByVal objEditor As Object, ByVal strText As String) As Object
            Dim ed As Editors.NumberEditor = TryCast(objEditor, Editors.NumberEditor)
            If ed Is Nothing Then Return strText
            Dim dec As Decimal
            Decimal.TryParse(strText.Replace(",", ""), NumberStyles.Number, CultureInfo.CurrentCulture, dec)
            Return Math.Round(dec, ed.Format.Decimals, MidpointRounding.AwayFromZero)
        End Function

        ''' <summary>Typed text goes into the active cell's value.</summary>
        Private Sub subCommit()
            If mstrEdit Is Nothing OrElse mintRow < 0 Then Exit Sub
            Dim strText As String = mstrEdit
            mstrEdit = Nothing
            ActiveCell.Value = fncParse(ActiveCell.Editor, strText)
        End Sub

        Private Sub subEnterEdit()
            mstrEdit = Nothing
            mblnSelAll = HighlightEditText
            Invalidate()
            If fncCanEdit() Then RaiseEvent EnterEdit(Me, New MEnterEditEventArgs)
        End Sub

        ''' <summary>Leaves the active cell (LeaveCell may cancel) and enters the given one.</summary>
        Private Function fncMoveTo(ByVal intRow As Integer, ByVal strKey As String, ByVal enmStatus As MMoveStatus) As Boolean
            subCommit()
            If intRow <> mintRow OrElse strKey <> mstrKey Then
                Dim e As New MLeaveCellEventArgs(enmStatus)
                RaiseEvent LeaveCell(Me, e)
                If e.Cancel Then
                    mblnSelAll = HighlightEditText
                    Invalidate()
                    Return False
                End If
                mintRow = intRow
                mstrKey = strKey
                subShowRow()
            End If
            subEnterEdit()
            Return True
        End Function

        ''' <summary>Next / previous cell in input order, over records; past the ends leaves the sheet.</summary>
        Private Sub subMoveNext(ByVal intStep As Integer, ByVal blnArrow As Boolean)
            Dim lstKey As List(Of String) = mtmpTemplate.mlstOrder
            Dim intPos As Integer = mintRow * lstKey.Count + lstKey.IndexOf(mstrKey) + intStep
            If intPos < 0 OrElse intPos >= mlstRow.Count * lstKey.Count Then
                subExit(intStep > 0, blnArrow)
            Else
                fncMoveTo(intPos \ lstKey.Count, lstKey(intPos Mod lstKey.Count), MMoveStatus.KeyMove)
            End If
        End Sub

        ''' <summary>Focus to the next / previous control (by an arrow key only when ExitOnArrows).</summary>
        Private Sub subExit(ByVal blnForward As Boolean, ByVal blnArrow As Boolean)
            subCommit()
            If (ExitOnArrows OrElse Not blnArrow) AndAlso Parent IsNot Nothing Then Parent.SelectNextControl(Me, blnForward, True, True, True)
        End Sub

        ''' <summary>Scrolls so that the active record is shown.</summary>
        Private Sub subShowRow()
            Dim intVis As Integer = fncVisibleRows()
            If mintRow >= 0 Then
                If mintRow < mintTop Then mintTop = mintRow
                If mintRow >= mintTop + intVis Then mintTop = mintRow - intVis + 1
            End If
            mintTop = Math.Max(0, Math.Min(mintTop, mlstRow.Count - intVis))
            mscrV.Maximum = Math.Max(0, mlstRow.Count - 1)
            mscrV.LargeChange = intVis
            mscrV.Value = mintTop
            Invalidate()
        End Sub

        Private Function fncRowH() As Integer
            Return Font.Height + 4
        End Function

        Private Function fncVisibleRows() As Integer
            If mtmpTemplate Is Nothing Then Return 1
            Return Math.Max(1, (ClientSize.Height \ fncRowH() - mtmpTemplate.RowCount) \ mtmpTemplate.RowCount)
        End Function

        Private Sub mscrV_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mscrV.ValueChanged
            mintTop = mscrV.Value
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            subShowRow()
        End Sub

        '----- 描画 -----

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mtmpTemplate Is Nothing Then Exit Sub
            Dim g As Graphics = e.Graphics
            Dim intH As Integer = fncRowH()
            Dim intRows As Integer = mtmpTemplate.RowCount
            For r As Integer = 0 To intRows - 1
                Dim x As Integer = 0
                For c As Integer = 0 To mtmpTemplate.mintWidth.Length - 1
                    Dim rc As New Rectangle(x, r * intH, mtmpTemplate.mintWidth(c), intH)
                    g.FillRectangle(SystemBrushes.Control, rc)
                    g.DrawRectangle(SystemPens.ControlDark, rc)
                    TextRenderer.DrawText(g, CStr(mtmpTemplate.ColumnHeaders(c, r).Value), Font, rc, ForeColor,
                                          TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
                    x += mtmpTemplate.mintWidth(c)
                Next
            Next
            For intRec As Integer = mintTop To Math.Min(mlstRow.Count - 1, mintTop + fncVisibleRows())
                Dim colBack As Color = mlstRow(intRec).BackColor
                If colBack.IsEmpty Then colBack = If(AlternateMRowColor, MRowColorPattern(intRec Mod MRowColorPattern.Length), BackColor)
                For r As Integer = 0 To intRows - 1
                    Dim x As Integer = 0
                    For c As Integer = 0 To mtmpTemplate.mintWidth.Length - 1
                        Dim rc As New Rectangle(x, ((intRec - mintTop + 1) * intRows + r) * intH, mtmpTemplate.mintWidth(c), intH)
                        subPaintCell(g, rc, intRec, mtmpTemplate.Cells(c, r), colBack)
                        x += mtmpTemplate.mintWidth(c)
                    Next
                Next
            Next
        End Sub

        Private Sub subPaintCell(ByVal g As Graphics, ByVal rc As Rectangle, ByVal intRec As Integer, ByVal cel As TemplateCell, ByVal colBack As Color)
            Dim blnActive As Boolean = cel.Key <> "" AndAlso fncIsActive(intRec, cel.Key) AndAlso (Focused OrElse KeepHighlighted)
            Using br As New SolidBrush(If(blnActive, Color.LightYellow, colBack))
                g.FillRectangle(br, rc)
            End Using
            g.DrawRectangle(SystemPens.ControlDark, rc)
            If cel.Key = "" Then Exit Sub
            Dim objValue As Object = Nothing
            mlstRow(intRec).mdicValue.TryGetValue(cel.Key, objValue)
            If TypeOf cel.Editor Is Editors.ButtonEditor Then
                ControlPaint.DrawButton(g, Rectangle.Inflate(rc, -2, -2), ButtonState.Normal)
                TextRenderer.DrawText(g, "…", Font, rc, SystemColors.ControlText, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            ElseIf TypeOf cel.Editor Is Editors.ImageEditor Then
                Dim intS As Integer = Math.Min(rc.Height, rc.Width) - 6
                ControlPaint.DrawCheckBox(g, rc.X + (rc.Width - intS) \ 2, rc.Y + 3, intS, intS,
                                          If(CInt(If(objValue, 0)) = 0, ButtonState.Normal, ButtonState.Checked))
            Else
                Dim strText As String = If(blnActive AndAlso mstrEdit IsNot Nothing, mstrEdit, fncFormat(cel.Editor, objValue, blnActive))
                Dim intFlag As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or
                    If(TypeOf cel.Editor Is Editors.NumberEditor, TextFormatFlags.Right, TextFormatFlags.Left)
                Dim colFore As Color = ForeColor
                If blnActive AndAlso mblnSelAll AndAlso fncCanEdit() AndAlso Not cel.Locked Then
                    Dim sz As Size = TextRenderer.MeasureText(g, strText, Font, rc.Size, intFlag Or TextFormatFlags.NoPadding)
                    Dim intX As Integer = If((intFlag And TextFormatFlags.Right) <> 0, rc.Right - sz.Width - 6, rc.X + 6)
                    g.FillRectangle(SystemBrushes.Highlight, intX, rc.Y + 2, sz.Width, rc.Height - 4)
                    colFore = SystemColors.HighlightText
                End If
                TextRenderer.DrawText(g, strText, Font, Rectangle.Inflate(rc, -2, 0), colFore, intFlag)
            End If
            If blnActive Then g.DrawRectangle(Pens.Blue, rc.X + 1, rc.Y + 1, rc.Width - 2, rc.Height - 2)
        End Sub

        '----- 入力 -----

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Return
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse mintRow < 0 Then Exit Sub
            If Shortcuts.mdicKey.ContainsKey(e.KeyData) Then
                For Each enmAction As MKeyAction In Shortcuts.mdicKey(e.KeyData)
                    If [Enum].IsDefined(GetType(MKeyAction), enmAction) Then KeyAction(enmAction)
                Next
                e.Handled = True
                Exit Sub
            End If
            Dim ed As Editors.NumberEditor = TryCast(ActiveCell.Editor, Editors.NumberEditor)
            e.Handled = True
            Select Case e.KeyCode
                Case Keys.Up, Keys.Down
                    Dim intStep As Integer = If(e.KeyCode = Keys.Up, -1, 1)
                    If ed IsNot Nothing AndAlso ed.SpinOnKeys AndAlso fncCanEdit() Then
                        ActiveCell.Value = CDec(fncParse(ed, ActiveCell.Text)) - intStep
                    ElseIf mintRow + intStep >= 0 AndAlso mintRow + intStep < mlstRow.Count Then
                        fncMoveTo(mintRow + intStep, mstrKey, MMoveStatus.KeyMove)
                    ElseIf intStep > 0 AndAlso AllowUserToAddMRows Then
                        MaxMRows += 1
                        fncMoveTo(mintRow + 1, mstrKey, MMoveStatus.KeyMove)
                    Else
                        subExit(intStep > 0, True)
                    End If
                Case Keys.Left
                    subMoveNext(-1, True)
                Case Keys.Right
                    subMoveNext(1, True)
                Case Keys.Back
                    If fncCanEdit() Then
                        Dim strText As String = If(mblnSelAll, "", ActiveCell.Text)
                        ActiveCell.Text = If(strText = "", "", strText.Substring(0, strText.Length - 1))
                    End If
                Case Keys.Delete
                    If fncCanEdit() Then ActiveCell.Text = ""
                Case Keys.Space
                    subNotify()
                Case Else
                    e.Handled = False
            End Select
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Not fncCanEdit() OrElse Char.IsControl(e.KeyChar) Then Exit Sub
            Dim cel As TemplateCell = mtmpTemplate.fncFind(mstrKey)
            If cel Is Nothing OrElse cel.Locked OrElse TypeOf cel.Editor Is Editors.ButtonEditor OrElse TypeOf cel.Editor Is Editors.ImageEditor Then Exit Sub
            Dim ed As Editors.NumberEditor = TryCast(cel.Editor, Editors.NumberEditor)
            If ed IsNot Nothing AndAlso Not (Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "-"c OrElse
                                             (e.KeyChar = "."c AndAlso ed.Format.Decimals > 0)) Then Exit Sub
            ActiveCell.Text = If(mblnSelAll, "", ActiveCell.Text) & e.KeyChar
            e.Handled = True
        End Sub

        ''' <summary>Button cell: Clicked; image cell: ChangeImage.</summary>
        Private Sub subNotify()
            If Not fncCanEdit() Then Exit Sub
            Dim objEditor As Object = ActiveCell.Editor
            If TypeOf objEditor Is Editors.ButtonEditor Then
                RaiseEvent CellNotify(Me, New MCellNotifyEventArgs(CellNotifyEvents.Clicked))
            ElseIf TypeOf objEditor Is Editors.ImageEditor Then
                RaiseEvent CellNotify(Me, New MCellNotifyEventArgs(CellNotifyEvents.ChangeImage))
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If Not Focused Then Focus()
            If mtmpTemplate Is Nothing OrElse e.Button <> MouseButtons.Left Then Exit Sub
            Dim intH As Integer = fncRowH()
            Dim intLine As Integer = e.Y \ intH - mtmpTemplate.RowCount
            If intLine < 0 Then Exit Sub
            Dim intRec As Integer = mintTop + intLine \ mtmpTemplate.RowCount
            Dim x As Integer = 0
            For c As Integer = 0 To mtmpTemplate.mintWidth.Length - 1
                If e.X >= x AndAlso e.X < x + mtmpTemplate.mintWidth(c) Then
                    Dim cel As TemplateCell = mtmpTemplate.Cells(c, intLine Mod mtmpTemplate.RowCount)
                    If intRec < mlstRow.Count AndAlso cel.Key <> "" AndAlso Not cel.Locked Then
                        If fncMoveTo(intRec, cel.Key, MMoveStatus.MouseClick) Then subNotify()
                    End If
                    Exit Sub
                End If
                x += mtmpTemplate.mintWidth(c)
            Next
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            If mintRow >= 0 Then subEnterEdit()
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            subCommit()
            MyBase.OnLeave(e)
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub
    End Class

End Namespace

Namespace GrapeCity.Win.ElTabelle.Editors

    Public Class NumberFormat
        Private ReadOnly mstrPattern As String
        Private ReadOnly mstrPlus(1) As String      '正の接頭・接尾
        Private ReadOnly mstrMinus(1) As String     '負の接頭・接尾
        Private ReadOnly mstrZero As String         '0 の表示（空 = パターン通り）
        Private ReadOnly mstrNull As String         '値なしの表示

        Public Sub New(ByVal strPattern As String, ByVal strPositivePrefix As String, ByVal strPositiveSuffix As String,
                       ByVal strNegativePrefix As String, ByVal strNegativeSuffix As String, ByVal strZero As String, ByVal strNull As String)
            mstrPattern = strPattern
            mstrPlus = {strPositivePrefix, strPositiveSuffix}
            mstrMinus = {strNegativePrefix, strNegativeSuffix}
            mstrZero = strZero
            mstrNull = strNull
        End Sub

        ''' <summary>Digits after the decimal point of the pattern.</summary>
        Friend ReadOnly Property Decimals As Integer
            Get
                Dim intP As Integer = mstrPattern.IndexOf("."c)
                Return If(intP < 0, 0, mstrPattern.Length - intP - 1)
            End Get
        End Property

        Friend Function fncFormat(ByVal objValue As Object) As String
            If objValue Is Nothing OrElse IsDBNull(objValue) Then Return mstrNull
            Dim dec As Decimal = CDec(objValue)
            If dec = 0 AndAlso mstrZero <> "" Then Return mstrZero
            Dim str() As String = If(dec < 0, mstrMinus, mstrPlus)
            Return str(0) & Math.Abs(dec).ToString(mstrPattern) & str(1)
        End Function
    End Class

    Public Class NumberEditor
        Public Property SpinOnKeys As Boolean       'True: ↑↓ で値を増減
        Public Property Format As NumberFormat = New NumberFormat("0", "", "", "-", "", "", "")
        Public Property DisplayFormat As NumberFormat = Format
    End Class

    Public Class ButtonEditor
    End Class

    Public Class ImageEditor
    End Class

End Namespace
