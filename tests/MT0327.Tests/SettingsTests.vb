Imports System.Xml.Linq

''' <summary>設定（F17 = Shift+F5 → frmMT0327_設定、スーパーパスワード、編集、F12）</summary>
Public Class SettingsTests

    ''' <summary>
    ''' This is the settings XML next to the executable; any test that saves through F12 must
    ''' restore its bytes afterwards.
    ''' </summary>
    Private Shared ReadOnly mstrXml As String = IO.Path.Combine(Application.StartupPath, "INI", "MT0327_赤黒入力.xml")
    ''' <summary>
    ''' This is a shared field because EditRatio runs inside the timer tick and the test reads the
    ''' value afterwards.
    ''' </summary>
    Private Shared mstrShown As String                          '設定画面の掛率の行に出ていた初期値

    <Fact>
    Public Sub SuperPasswordEditAndF12RewriteTheXmlAndApplyItToTheMainScreen()
        Dim frm As frmMT0327 = OpenMain()
        Dim bytOld() As Byte = IO.File.ReadAllBytes(mstrXml)

        Try
            AnswerPassword("9999")
            ' Answers run in queue order: the password form, then the settings form, then the
            ' confirmation box.
            Answer(Function(f) EditRatio(f, "80"))
            AnswerMessage(DialogResult.Yes)
            PressShifted(frm, Keys.F5)

            Assert.Equal("100", mstrShown)
            Assert.Equal({"この設定に更新してもよろしいですか？　"}, glstMessages)
            ' The element value is a comma-separated line whose value field is padded to eight
            ' characters, hence "      80".
            Assert.Equal("掛率,0001,0001,0005,0001,00000,      80,掛率（％）を入力して下さい,", XDocument.Load(mstrXml).Root.Element("Xml掛率").Value)
            Assert.Equal("80", frm.txtRatio.Text)
            frm.Close()
        Finally
            IO.File.WriteAllBytes(mstrXml, bytOld)
        End Try
    End Sub

    <Fact>
    Public Sub WrongSuperPasswordOrNoAtThePromptLeavesTheXmlAsItWas()
        Dim frm As frmMT0327 = OpenMain()
        Dim bytOld() As Byte = IO.File.ReadAllBytes(mstrXml)

        AnswerPassword("1234")
        ' OK closes the wrong-password message; no settings form opens in that round.
        AnswerMessage(DialogResult.OK)
        PressShifted(frm, Keys.F5)
        AnswerPassword("9999")
        Answer(Function(f) EditRatio(f, "80"))
        AnswerMessage(DialogResult.No)
        PressShifted(frm, Keys.F5)

        Assert.Equal({"パスワードが違います。処理を終了します。", "この設定に更新してもよろしいですか？　"}, glstMessages)
        Assert.Empty(Application.OpenForms.OfType(Of frmMT0327_設定)())
        ' The file is compared byte for byte, so even a rewrite with the same content would fail.
        Assert.Equal(bytOld, IO.File.ReadAllBytes(mstrXml))
        Assert.Equal("100", frm.txtRatio.Text)
        frm.Close()
    End Sub

    ''' <summary>掛率の行の初期値を打ち替え、F12（確認のメッセージはタイマーの外で開くよう後から）</summary>
    Private Shared Function EditRatio(ByVal f As Form, ByVal strValue As String) As Boolean
        Dim frmSet As frmMT0327_設定 = TryCast(f, frmMT0327_設定)

        ' Returning False leaves this answer queued until the topmost open modal is a settings
        ' form still waiting for a result.
        If frmSet Is Nothing OrElse frmSet.DialogResult <> DialogResult.None Then Return False
        mstrShown = frmSet.txtValue9.Text
        frmSet.txtValue9.Text = strValue
        ' Returning True consumes the answer at once; the confirmation box that F12 then opens is
        ' taken by the next queued answer.
        frmSet.BeginInvoke(New Action(Sub() Press(frmSet, Keys.F12)))
        Return True
    End Function

End Class
