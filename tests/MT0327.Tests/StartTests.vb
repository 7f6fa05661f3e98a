''' <summary>起動</summary>
Public Class StartTests

    ''' <summary>
    ''' At start the form is in new mode, with the header title and staff, F11 on and F12 off, two
    ''' entries in each combo, and store 1's name.
    ''' </summary>
    <Fact>
    Public Sub StartShowsHeaderKeysCombosAndPrinterInNewMode()
        Dim frm As frmMT0327 = OpenMain()

        Assert.Equal(処理Mode.新規, genmMode)
        Assert.Equal("赤黒入力", frm.CntHP.mcntHP_NAME(0))
        Assert.Equal("WELVOLOR_MATE", frm.CntHP.mcntHP_NAME(1))
        ' At start the staff code is shown unpadded, unlike the five-digit form that appears after
        ' a lookup.
        Assert.Equal("1", frm.CntHP.mcntHP_NAME(8))
        Assert.Equal("山田太郎", frm.CntHP.mcntHP_NAME(9))
        Assert.True(frm.CntFP.mcntFPintF_FUNC(F11_検索))
        Assert.False(frm.CntFP.mcntFPintF_FUNC(F12_実行))
        Assert.Equal(2, frm.cboTenpo.Items.Count)
        Assert.Equal(2, frm.cboSiire.Items.Count)
        Assert.Equal(2, frm.cboTanto.Items.Count)
        Assert.Equal("本店", frm.lblTenpoNM.Text)
        Assert.Equal(fncCheckPrinter(""), frm.lblPrinter.Text)    '画面定義のプリンターは空欄: 既定のプリンター
        frm.Close()
    End Sub

    ''' <summary>
    ''' The constructor that takes a common object must keep that instance as gobjCommDB and open
    ''' its mcnnMate connection.
    ''' </summary>
    <Fact>
    Public Sub StartFromTheSuiteMenuUsesItsCommonObject()
        Dim objCommDB As New clsCommDB.mclsCommDB()
        Dim frm As frmMT0327 = OpenMain(objCommDB)

        Assert.Same(objCommDB, gobjCommDB)
        Assert.Equal(ConnectionState.Open, objCommDB.mcnnMate.State)
        Assert.Equal("本店", frm.lblTenpoNM.Text)
        frm.Close()
    End Sub

End Class
