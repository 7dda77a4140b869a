''' <summary>
''' F12 抽出から表示画面 (店舗送り・集計単位・合計) と CSV 出力まで。
''' </summary>
Public Class DisplayTests

    ' 表示中の店舗・集計単位の明細を同じ条件の SQL と突き合わせる
    Private Shared Sub subCheckGrid(ByVal intTenpo As Integer, ByVal strKey As String, ByVal strWhere As String, ParamArray objPara() As Object)
        ' Builds the expected rows with one query per key and menkubn. denpsu counts distinct
        ' (date, store, register, slip) tuples. A store value of 0 makes :p0 match every store.
        ' Extra values in objPara become :p1, :p2… in order, after intTenpo.
        Dim dtbSql = fncSql("SELECT " & strKey & " AS pkey, u.menkubn, count(DISTINCT (u.s_date, u.tenpo, u.regno, u.denp)) AS denpsu," &
                            " sum(u.kosu) AS kosu, sum(u.urkeis) AS urkeis, sum(u.men_kin) AS men_kin" &
                            " FROM menzei_uriage u JOIN bumon b ON b.kaisya = 1 AND b.cd = u.bumon" &
                            " WHERE (:p0 = 0 OR u.tenpo = :p0)" & strWhere & " GROUP BY 1, 2 ORDER BY 1, 2",
                            {CObj(intTenpo)}.Concat(objPara).ToArray())
        ' Rows are compared by index, so the display table must have the same count and order as
        ' the SQL, which is sorted by key and then menkubn.
        Assert.Equal(dtbSql.Rows.Count, gdtbDisp.Rows.Count)
        For i = 0 To dtbSql.Rows.Count - 1
            Dim r = gdtbDisp.Rows(i)
            For Each strCol In {"PKEY", "MENKUBN", "DENPSU", "KOSU", "URKEIS", "MEN_KIN"}
                ' Both sides are converted to Decimal, so numeric types from Oracle and from the
                ' display table compare by value. SQL column names come back lower case.
                Assert.Equal(CDec(dtbSql.Rows(i)(strCol.ToLower())), CDec(r(strCol)))
            Next
            ' 同じコードの続きの行はコードと名称を空ける
            Dim blnRepeat = i > 0 AndAlso CLng(gdtbDisp.Rows(i - 1)("PKEY")) = CLng(r("PKEY"))
            ' For example, consecutive rows with PKEY 10, 10, 11 must show PKEY_DISP as "10", "",
            ' "11".
            Assert.Equal(If(blnRepeat, "", r("PKEY").ToString()), r("PKEY_DISP").ToString())
            Assert.Equal(If(blnRepeat, "", r("NAME").ToString()), r("NAME_DISP").ToString())
        Next
        ' The total label uses thousands separators, so an urkeis sum of 394600 must read
        ' "394,600".
        Assert.Equal(String.Format("{0:#,0}", dtbSql.Compute("Sum(urkeis)", "")), Disp().lblSUM_URKEIS.Text)
    End Sub

    <Fact>
    Public Sub F12で店舗ごとに分類別表示し集計単位と店舗を切り替える()
        subReset()
        Dim drv As New AppDriver
        ' Waits for the range screen to be shown, then extracts with F12 on it.
        drv.Add(Function() Range() IsNot Nothing, Sub() Key(12))
        drv.Add(Function() Disp() IsNot Nothing AndAlso Disp().dgvList.Visible,
                Sub()
                    ' 既定の範囲は全件: 免税区分だけが絞り込む
                    With gFrmモニター明細
                        ' With the default range, no range item filters except the one at index
                        ' 43.
                        Assert.False(.gPara基本(1).blnWhereFlag Or .gPara基本(3).blnWhereFlag Or .gPara基本(5).blnWhereFlag Or
                                     .gPara基本(6).blnWhereFlag Or .gPara基本(44).blnWhereFlag)
                        Assert.True(.gPara基本(43).blnWhereFlag)
                    End With
                    Assert.Equal("1", Disp().lbl店舗コード.Text)
                    Assert.Equal("本店", Disp().lbl店舗名称.Text)
                    ' The display opens on the first store with the unit that groups by
                    ' bumon.grup.
                    subCheckGrid(1, "b.grup", "")
                    ' The group name shown comes from sname with main = 20.
                    Assert.Equal(CStr(fncSql("SELECT name FROM sname WHERE main = 20 AND sub = :p0", gdtbDisp.Rows(0)("PKEY")).Rows(0)(0)), gdtbDisp.Rows(0)("NAME"))
                    ' Button2, Button3 and Button4 switch the unit to bumon, jan and men_state_cd;
                    ' the header type then reads 国籍.
                    Disp().Button2.PerformClick()
                    subCheckGrid(1, "u.bumon", "")
                    Disp().Button3.PerformClick()
                    subCheckGrid(1, "u.jan", "")
                    Disp().Button4.PerformClick()
                    subCheckGrid(1, "u.men_state_cd", "")
                    Assert.Equal("国籍", gHeaderType)
                    ' Switches back to the first unit so the store moves below compare against
                    ' b.grup.
                    Disp().Button1.PerformClick()
                    ' F11 steps through the stores: 1 → 3 → 店舗合計. The total is checked with store
                    ' 0, meaning all stores. At the total, F11 is disabled, and F10 goes back to
                    ' store 3.
                    DispKey(11)
                    Assert.Equal("3", Disp().lbl店舗コード.Text)
                    subCheckGrid(3, "b.grup", "")
                    DispKey(11)
                    Assert.Equal("店舗合計", Disp().lbl店舗名称.Text)
                    subCheckGrid(0, "b.grup", "")
                    Assert.False(Disp().CntFP.mcntFPintF_FUNC(11))
                    DispKey(10)
                    Assert.Equal("3", Disp().lbl店舗コード.Text)
                    ' F1 closes the display and returns to the range screen.
                    DispKey(1)
                End Sub)
        ' 表示を閉じると再び F12 が使える
        drv.Add(Function() Disp() Is Nothing AndAlso Range().CntFP.btn12.Enabled, Sub() Key(12))
        drv.Add(Function() Disp() IsNot Nothing AndAlso Disp().dgvList.Visible, Sub() DispKey(1))
        drv.Add(Function() Disp() Is Nothing, Sub() Key(1))
        drv.Run()
    End Sub

    <Fact>
    Public Sub 日付国籍免税区分で絞り込み該当なしは通知する()
        subReset()
        Dim drv As New AppDriver
        drv.Add(Function() Range() IsNot Nothing,
                Sub()
                    ' The SQL check below maps the カラー fields to u.men_state_cd and the サイズ fields
                    ' to u.menkubn.
                    Range().txt日付From.Text = "20261201" : Range().txt日付To.Text = "20261201"
                    Range().txtカラーFrom.Text = "156" : Range().txtカラーTo.Text = "156"
                    Range().txtサイズFrom.Text = "2" : Range().txtサイズTo.Text = "2"
                    Key(12)
                End Sub)
        drv.Add(Function() Disp() IsNot Nothing AndAlso Disp().dgvList.Visible,
                Sub()
                    ' Two F11 presses reach 店舗合計 here, so the expected rows are summed over all
                    ' stores.
                    DispKey(11)
                    DispKey(11)
                    subCheckGrid(0, "b.grup", " AND u.s_date = 20261201 AND u.men_state_cd = 156 AND u.menkubn = 2")
                    DispKey(1)
                End Sub)
        drv.Add(Function() Disp() Is Nothing,
                Sub()
                    ' A date with no sales makes F12 raise a message box; the driver records its
                    ' text and closes it.
                    Range().txt日付From.Text = "20250101" : Range().txt日付To.Text = "20250101"
                    Key(12)
                End Sub)
        drv.Add(Function() drv.Messages.Count > 0, Sub() Key(1))
        drv.Run()
        Assert.Equal({"対象データはありませんでした。"}, drv.Messages)
    End Sub

    <Fact>
    Public Sub 入力エラーはメッセージ17で抽出しない()
        subReset()
        Dim drv As New AppDriver
        Dim dtbOld As DataTable = Nothing
        drv.Add(Function() Range() IsNot Nothing,
                Sub()
                    dtbOld = gdtbMain
                    ' A blank To field sets the error flag. F12 then only shows message 17 on the
                    ' key panel and does not extract.
                    Range().txt部門To.Text = ""
                    Assert.True(Range().mblnERR_On)
                    Key(12)
                    Assert.Equal(MsgText(17), Range().CntFP.mcntFPstrMsg)
                    Range().txt部門To.Text = "9999"
                    Assert.False(Range().mblnERR_On)
                    ' 免税区分は 1-9
                    Range().txtサイズFrom.Text = "0"
                    ' The value 0 falls outside that range and sets the error flag again.
                    Assert.True(Range().mblnERR_On)
                    Key(12)
                    ' The same table instance proves that no new extraction replaced gdtbMain, and
                    ' no display form was opened.
                    Assert.Same(dtbOld, gdtbMain)
                    Assert.Null(Disp())
                    Key(1)
                End Sub)
        drv.Run()
    End Sub

    <Fact>
    Public Sub To欄の無い項目はFromだけで絞る()
        subReset()
        ' Field 12 of the 部門 definition is rewritten before launch; after that, the To box is not
        ' on screen.
        subEditDef("Xml部門", 12, "000000000")
        Dim drv As New AppDriver
        drv.Add(Function() Range() IsNot Nothing,
                Sub()
                    Assert.False(OnScreen(Range().txt部門To))
                    Range().txt部門From.Text = "301"
                    Key(12)
                End Sub)
        drv.Add(Function() Disp() IsNot Nothing AndAlso Disp().dgvList.Visible,
                Sub()
                    ' The From value alone fills both ends of the 部門 range, so extraction keeps
                    ' exactly code 301.
                    Assert.Equal(301L, gFrmモニター明細.gPara基本(6).lngFrom)
                    Assert.Equal(301L, gFrmモニター明細.gPara基本(6).lngTo)
                    Assert.All(gdtbMain.Rows.Cast(Of DataRow)(), Sub(r) Assert.Equal(301, CInt(r("BUMON"))))
                    DispKey(1)
                End Sub)
        drv.Add(Function() Disp() Is Nothing, Sub() Key(1))
        drv.Run()
    End Sub

    <Fact>
    Public Sub 処理店舗が99999以外ならその店舗に固定する()
        subReset()
        ' With the processing store set to 3, the display starts at store 3. One F11 reaches the
        ' total, which must equal store 3 alone.
        subEditIni("Xml処理店舗", "3")
        Dim drv As New AppDriver
        drv.Add(Function() Range() IsNot Nothing, Sub() Key(12))
        drv.Add(Function() Disp() IsNot Nothing AndAlso Disp().dgvList.Visible,
                Sub()
                    Assert.Equal("3", Disp().lbl店舗コード.Text)
                    DispKey(11)
                    Assert.Equal("店舗合計", Disp().lbl店舗名称.Text)
                    subCheckGrid(3, "b.grup", "")
                    DispKey(1)
                End Sub)
        drv.Add(Function() Disp() Is Nothing, Sub() Key(1))
        drv.Run()
    End Sub

    <Fact>
    Public Sub F8でCSVを書き次回は前回のフォルダーを開く()
        subReset()
        ' A fresh folder is used so that Assert.Single below counts only the file written by this
        ' test.
        Dim strDir = Path.Combine(Path.GetTempPath(), "mt2187_csv")
        If Directory.Exists(strDir) Then Directory.Delete(strDir, True)
        Directory.CreateDirectory(strDir)
        Dim strFile = Path.Combine(strDir, "a.csv")
        Dim intRows As Integer
        Dim drv As New AppDriver
        drv.Add(Function() Range() IsNot Nothing, Sub() Key(12))
        drv.Add(Function() Disp() IsNot Nothing AndAlso Disp().dgvList.Visible,
                Sub()
                    ' Switches to the 部門 unit before F8, which is why the first data line starts
                    ' with "1,本店,部門,". The row count is taken after the switch.
                    Disp().Button2.PerformClick()
                    intRows = gdtbDisp.Rows.Count
                    DispKey(8)
                End Sub)
        drv.Add(Function() AppDriver.Dialog("免税売上表ＣＳＶ書出し") IsNot Nothing, Sub() AppDriver.SaveDialog(AppDriver.Dialog("免税売上表ＣＳＶ書出し"), strFile))
        ' Message 27 follows a successful write. The second F8 must then open on the folder used
        ' last, with any trailing "/" ignored in the comparison.
        drv.Add(Function() Disp().CntFP.mcntFPstrMsg = MsgText(27), Sub() DispKey(8))
        drv.Add(Function() AppDriver.Dialog("免税売上表ＣＳＶ書出し") IsNot Nothing,
                Sub()
                    Assert.Equal(strDir, gobjCommDB.mstrCSV_Write_Path.TrimEnd("/"c))
                    ' Cancelling the second dialog leaves message 20 and writes nothing, so only
                    ' a.csv remains.
                    AppDriver.SaveDialog(AppDriver.Dialog("免税売上表ＣＳＶ書出し"), Nothing)
                End Sub)
        drv.Add(Function() Disp().CntFP.mcntFPstrMsg = MsgText(20), Sub() DispKey(1))
        drv.Add(Function() Disp() Is Nothing, Sub() Key(1))
        drv.Run()
        ' The CSV is Shift_JIS: a title line, a header line, then one line per display row, hence
        ' intRows + 2.
        Dim strLines = File.ReadAllLines(strFile, Text.Encoding.GetEncoding("Shift_JIS"))
        Assert.Equal("免税売上表(MT2187)", strLines(0))
        Assert.Equal("店舗,名称,集計単位,コード,名称,免税区分,件数,数量,課税対象額,免税額", strLines(1))
        Assert.Equal(intRows + 2, strLines.Length)
        Assert.StartsWith("1,本店,部門,", strLines(2))
        Assert.Single(Directory.GetFiles(strDir))
        ' 終了時に前回のフォルダーを端末設定へ保存する
        Assert.Contains(strDir, File.ReadAllText(IniFile))
    End Sub

    ' 範囲画面で一覧 frm の「選択」を押す
    Private Shared Sub subPick(ByVal frm As Form)
        ' The button for a list is the one whose Tag holds that list form.
        AppDriver.AllControls(Range()).OfType(Of Button)().First(Function(b) b.Tag Is frm).PerformClick()
    End Sub

    ' 一覧でコード 3 に印を付けて OK
    Private Shared Sub subTick3(ByVal frm As Frmプリント範囲.mFrm選択)
        ' Finds the first item whose text starts with "3 " and checks it.
        frm.lst選択.SetItemChecked(frm.lst選択.Items.Cast(Of String)().ToList().FindIndex(Function(s) s.StartsWith("3 ")), True)
        frm.btnOK.PerformClick()
    End Sub

    <Fact>
    Public Sub 店舗と季節を選択一覧で選ぶ項目は選んだものだけを出す()
        subReset()
        ' Field 2 of the 店舗 and 季節 definitions is rewritten. With nothing chosen, the first F12
        ' gives the no-data message, which is what the next condition waits for.
        subEditDef("Xml店舗", 2, "0010")
        subEditDef("Xml季節", 2, "0010")
        Dim drv As New AppDriver
        ' 何も選ばなければ該当なし
        drv.Add(Function() Range() IsNot Nothing, Sub() Key(12))
        ' Opens each list in turn, checks code 3 and confirms. Each step waits for the previous
        ' list to be hidden.
        drv.Add(Function() drv.Messages.Count = 1, Sub() subPick(Range().gFrm店舗選択))
        drv.Add(Function() Range().gFrm店舗選択.Visible, Sub() subTick3(Range().gFrm店舗選択))
        drv.Add(Function() Not Range().gFrm店舗選択.Visible, Sub() subPick(Range().gFrm季節選択))
        drv.Add(Function() Range().gFrm季節選択.Visible, Sub() subTick3(Range().gFrm季節選択))
        drv.Add(Function() Not Range().gFrm季節選択.Visible, Sub() Key(12))
        drv.Add(Function() Disp() IsNot Nothing AndAlso Disp().dgvList.Visible,
                Sub()
                    Assert.Equal("3", Disp().lbl店舗コード.Text)
                    ' Only store 3 is chosen, so one F11 reaches the total. The total is therefore
                    ' checked against store 3 with season 3.
                    DispKey(11)
                    subCheckGrid(3, "b.grup", " AND u.kisetu = 3")
                    DispKey(1)
                End Sub)
        drv.Add(Function() Disp() Is Nothing, Sub() Key(1))
        drv.Run()
        ' Only the first F12, made before anything was chosen, produced a message.
        Assert.Equal({"対象データはありませんでした。"}, drv.Messages)
    End Sub
End Class
