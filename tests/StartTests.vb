''' <summary>
''' 起動 (端末設定・画面定義) と範囲画面のキー: 担当者・設定・終了。
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub 初回起動で画面定義を作り範囲画面を開く()
        subReset()
        Dim drv As New AppDriver
        drv.Add(Function() Range() IsNot Nothing,
                Sub()
                    Assert.Equal("免税売上表", Range().CntHP.mcntHP_NAME(0))
                    Assert.Equal("MT2187免税売上表", Range().Text)
                    With Range().CntFP
                        ' Function-key slots 1, 3, 12, 13 and 17 carry the labels 終了, 中止, 抽出, 担当者
                        ' and 設定; the next lines check that these five slots are enabled and that
                        ' slot 5 is not.
                        Assert.Equal({"終了", "中止", "抽出", "担当者", "設定"}, {.mcntFPstrB_NAME(1), .mcntFPstrB_NAME(3), .mcntFPstrB_NAME(12), .mcntFPstrB_NAME(13), .mcntFPstrB_NAME(17)})
                        Assert.True(.mcntFPintF_FUNC(1) And .mcntFPintF_FUNC(3) And .mcntFPintF_FUNC(12) And .mcntFPintF_FUNC(13) And .mcntFPintF_FUNC(17))
                        Assert.False(.mcntFPintF_FUNC(5))
                    End With
                    ' 店舗コード・対象日付・分類・部門・国籍・免税区分 と初期値
                    Dim txtShown = {Range().txt店舗From, Range().txt日付To, Range().txt分類From, Range().txt部門To, Range().txtカラーFrom, Range().txtサイズTo}
                    Assert.All(txtShown, Sub(t) Assert.True(OnScreen(t)))
                    ' Each lower bound starts at 0 and each upper bound at the all-nines maximum
                    ' for its field width, for example eight nines for the date upper bound and
                    ' four for the department.
                    Assert.Equal({"0", "99999999", "0", "9999", "0", "9"}, txtShown.Select(Function(t) t.Text).ToArray())
                    ' The 大分類 From box is expected to stay off screen under the definition written
                    ' on first start.
                    Assert.False(OnScreen(Range().txt大分類From))
                    Assert.False(Range().mblnERR_On)
                    Assert.True(File.Exists(DefFile))
                    ' Key 1 (終了) closes the range screen so that drv.Run can return.
                    Key(1)
                End Sub)
        drv.Run()
    End Sub

    <Fact>
    Public Sub 編集した画面定義を読み壊れた定義は90で終了する()
        subReset()
        ' Relabel the store item in the saved definition before starting, so the next run must
        ' show the label "店舗番号*:" read from the edited file.
        subEditDef("Xml店舗", 1, "店舗番号*:")
        Dim drv As New AppDriver
        drv.Add(Function() Range() IsNot Nothing,
                Sub()
                    Assert.Contains(AppDriver.AllControls(Range()), Function(c) TypeOf c Is Label AndAlso c.Text = "店舗番号*:")
                    Key(1)
                End Sub)
        drv.Run()
        ' 項目が足りない定義
        subEditDef("Xml部門", -1, "Dummy,部門*:")
        drv = New AppDriver
        ' No steps are added, so only the messages collected during this run are checked.
        drv.Run(30)
        Assert.Equal({MsgText(90)}, drv.Messages)
    End Sub

    <Fact>
    Public Sub 担当者を設定し終了で端末設定へ保存する()
        subReset()
        Dim drv As New AppDriver
        drv.Add(Function() Range() IsNot Nothing, Sub() Key(13))
        drv.Add(Function() Range().gFrm担当者入力.Visible,
                Sub()
                    ' The entered code "7" must come back zero-padded to five digits, "00007", in
                    ' header slot 8.
                    Range().gFrm担当者入力.txtPassWord.Text = "7"
                    Range().gFrm担当者入力.btnOK.PerformClick()
                End Sub)
        drv.Add(Function() Not Range().gFrm担当者入力.Visible,
                Sub()
                    Assert.Equal("00007", Range().CntHP.mcntHP_NAME(8))
                    Key(1)
                End Sub)
        drv.Run()
        ' Ending the app must save the staff code into the terminal settings file.
        Assert.Contains("<Xml担当者>00007</Xml担当者>", File.ReadAllText(IniFile))
    End Sub

    <Fact>
    Public Sub 設定はスーパーパスワードでだけ開く()
        subReset()
        Dim drv As New AppDriver
        drv.Add(Function() Range() IsNot Nothing, Sub() Key(17))
        drv.Add(Function() gobjPassWord.Visible,
                Sub()
                    ' A wrong password must produce exactly one message and leave the settings
                    ' form closed; the next step waits for that state before pressing key 17
                    ' again.
                    gobjPassWord.txtPassWord.Text = "99"
                    gobjPassWord.btnOK.PerformClick()
                End Sub)
        drv.Add(Function() drv.Messages.Count = 1 AndAlso AppDriver.Shown(Of FrmMT2187_設定)() Is Nothing, Sub() Key(17))
        drv.Add(Function() gobjPassWord.Visible,
                Sub()
                    ' "1234" is accepted as the super password and opens the settings form.
                    gobjPassWord.txtPassWord.Text = "1234"
                    gobjPassWord.btnOK.PerformClick()
                End Sub)
        drv.Add(Function() Not gobjPassWord.Visible AndAlso AppDriver.Shown(Of FrmMT2187_設定)() IsNot Nothing,
                Sub()
                    With AppDriver.Shown(Of FrmMT2187_設定)().CntFP
                        Assert.Equal({"終了", "中止", "実行"}, {.mcntFPstrB_NAME(1), .mcntFPstrB_NAME(3), .mcntFPstrB_NAME(12)})
                        ' Function key 1 on the settings form closes it; the next step then ends
                        ' the range screen with key 1.
                        .cntFkey_Down_Chk(1)
                    End With
                End Sub)
        drv.Add(Function() AppDriver.Shown(Of FrmMT2187_設定)() Is Nothing, Sub() Key(1))
        drv.Run()
        ' Only the wrong-password message is expected, so the successful entry and the closing of
        ' the settings form must add no messages.
        Assert.Equal({"パスワードが違います。処理を終了します。"}, drv.Messages)
    End Sub
End Class
