Imports DataDynamics.ActiveReports

''' <summary>
''' 表示画面からの印刷: プレビュー (F5)・即印刷 (F6)・PDF (F7) と帳票の中身。
''' </summary>
Public Class PrintTests
    ''' <summary>
    ''' cups-pdf writes each printed job as a file in this folder, so a growing file count shows
    ''' that a print happened.
    ''' </summary>
    Private Const mstrCupsDir As String = "/root/PDF"

    Private Shared Function fncText(ByVal doc As Document.Document) As List(Of String)
        ' Lists the text of every item on every page, in page order.
        Return doc.Pages.SelectMany(Function(p) p.Items).Select(Function(i) i.Text).ToList()
    End Function

    Private Shared Function Preview() As mFrmRptPrint
        Dim frm = AppDriver.Shown(Of mFrmRptPrint)()
        ' Returns Nothing until the viewer's document has at least one page, so steps wait for
        ' rendering to finish.
        If frm Is Nothing OrElse frm.Viewer1.Document Is Nothing OrElse frm.Viewer1.Document.Pages.Count = 0 Then Return Nothing
        Return frm
    End Function

    Private Shared Sub subTool(ByVal intId As Integer)
        ' The toolbar button is found by the Id of the Toolbar.Tool held in its Tag. This test
        ' uses 444 and 333.
        Preview().Viewer1.Controls.OfType(Of ToolStrip)().First().Items.Cast(Of ToolStripItem)().First(Function(t) TypeOf t.Tag Is Toolbar.Tool AndAlso CType(t.Tag, Toolbar.Tool).Id = intId).PerformClick()
    End Sub

    ' CUPS (cups-pdf) が書いた PDF の数が増えるのを待つ
    Private Shared Sub subWaitPrinted(ByVal intBefore As Integer)
        ' Polls up to 60 times with 500 ms waits, about 30 seconds, before failing.
        For i = 1 To 60
            If Directory.GetFiles(mstrCupsDir).Length > intBefore Then Return
            Threading.Thread.Sleep(500)
        Next
        Assert.Fail("印刷されませんでした")
    End Sub

    Private Shared Function fncPrinted() As Integer
        ' Creating the folder first makes the count 0 before the first print.
        Directory.CreateDirectory(mstrCupsDir)
        Return Directory.GetFiles(mstrCupsDir).Length
    End Function

    Private Shared Function fncLog() As String
        ' The log sits under the output folder because subReset set XmlLOG_PATH there.
        Return File.ReadAllText(Path.Combine(BinPath, "LOG", "MT2187.log"))
    End Function

    <Fact>
    Public Sub F5のプレビューは表と合計を載せF9で印刷しF1で閉じる()
        subReset()
        Dim intPrinted = fncPrinted()
        Dim drv As New AppDriver
        drv.Add(Function() Range() IsNot Nothing, Sub() Key(12))
        drv.Add(Function() Disp() IsNot Nothing AndAlso Disp().dgvList.Visible, Sub() DispKey(5))
        drv.Add(Function() Preview() IsNot Nothing,
                Sub()
                    Dim lstText = fncText(Preview().Viewer1.Document)
                    Assert.Contains("免税売上表", lstText)
                    Assert.Contains("本店", lstText)
                    Assert.Contains("分類", lstText)
                    ' 明細は 1 件 1 行、店舗計と総合計は表の合計
                    For Each r As DataRow In gdtbDisp.Rows
                        ' Each displayed name must appear exactly once among all page texts.
                        Assert.Single(lstText, CStr(r("NAME_DISP")))
                    Next
                    ' The total label's text must appear exactly twice.
                    Assert.Equal(2, lstText.Where(Function(s) s = Disp().lblSUM_URKEIS.Text).Count())
                    ' The preview toolbar must carry the F9 print and F1 exit captions.
                    Dim lstTool = Preview().Viewer1.Toolbar.Tools.Select(Function(t) t.Caption).ToList()
                    Assert.Contains("F9 印刷", lstTool)
                    Assert.Contains("F1 終了", lstTool)
                    ' Tool 444 must close the preview, since the next step waits until no preview
                    ' form is left.
                    subTool(444)
                End Sub)
        drv.Add(Function() AppDriver.Shown(Of mFrmRptPrint)() Is Nothing, Sub() DispKey(5))
        ' Tool 333 must open the Print dialog. Accepting it prints, and subWaitPrinted then
        ' expects a new file in the cups-pdf folder.
        drv.Add(Function() Preview() IsNot Nothing, Sub() subTool(333))
        drv.Add(Function() AppDriver.Dialog("Print") IsNot Nothing, Sub() AppDriver.Dialog("Print").AcceptButton.PerformClick())
        drv.Add(Function() AppDriver.Shown(Of mFrmRptPrint)() Is Nothing, Sub() DispKey(1))
        drv.Add(Function() Disp() Is Nothing, Sub() Key(1))
        drv.Run()
        subWaitPrinted(intPrinted)
        ' Each print path logs its own kind of output with a document-management serial; here it
        ' is the preview.
        Assert.Contains("免税売上表プレビュー ,文書管理連番 :", fncLog())
    End Sub

    <Fact>
    Public Sub F6は画面定義のプリンターへすぐ印刷する()
        subReset()
        ' 端末設定の指定なし (NON) より画面定義のプリンターが優先する
        subEditIni("Xmlプリンター", "NON")
        subEditDef("Xmlプリンター", -1, "PDF")
        Dim intPrinted = fncPrinted()
        Dim drv As New AppDriver
        drv.Add(Function() Range() IsNot Nothing, Sub() Key(12))
        drv.Add(Function() Disp() IsNot Nothing AndAlso Disp().dgvList.Visible, Sub() DispKey(6))
        ' Message 25 follows the immediate print.
        drv.Add(Function() Disp().CntFP.mcntFPstrMsg = MsgText(25), Sub() DispKey(1))
        drv.Add(Function() Disp() Is Nothing, Sub() Key(1))
        drv.Run()
        Assert.Equal("PDF", gstrIniプリンター)
        subWaitPrinted(intPrinted)
        Assert.Contains("免税売上表即印字 ,文書管理連番 :", fncLog())
    End Sub

    <Fact>
    Public Sub F7は選んだファイルへPDFを書き取消なら書かない()
        subReset()
        Dim strFile = Path.Combine(Path.GetTempPath(), "mt2187_test.PDF")
        If File.Exists(strFile) Then File.Delete(strFile)
        Dim drv As New AppDriver
        drv.Add(Function() Range() IsNot Nothing, Sub() Key(12))
        drv.Add(Function() Disp() IsNot Nothing AndAlso Disp().dgvList.Visible, Sub() DispKey(7))
        ' The first F7 is cancelled, which must leave message 20 and no file. The second F7 saves
        ' to strFile, which must leave message 29 with no preview form open.
        drv.Add(Function() AppDriver.Dialog("免税売上表ＰＤＦ書出し") IsNot Nothing, Sub() AppDriver.SaveDialog(AppDriver.Dialog("免税売上表ＰＤＦ書出し"), Nothing))
        drv.Add(Function() Disp().CntFP.mcntFPstrMsg = MsgText(20),
                Sub()
                    Assert.False(File.Exists(strFile))
                    DispKey(7)
                End Sub)
        drv.Add(Function() AppDriver.Dialog("免税売上表ＰＤＦ書出し") IsNot Nothing, Sub() AppDriver.SaveDialog(AppDriver.Dialog("免税売上表ＰＤＦ書出し"), strFile))
        drv.Add(Function() Disp().CntFP.mcntFPstrMsg = MsgText(29) AndAlso AppDriver.Shown(Of mFrmRptPrint)() Is Nothing, Sub() DispKey(1))
        drv.Add(Function() Disp() Is Nothing, Sub() Key(1))
        drv.Run()
        ' pdftotext writes the PDF's text to standard output because of "-", which is read in full
        ' before waiting for exit.
        Dim prc = Process.Start(New ProcessStartInfo("pdftotext", """" & strFile & """ -") With {.RedirectStandardOutput = True, .UseShellExecute = False})
        Dim strText = prc.StandardOutput.ReadToEnd()
        prc.WaitForExit()
        Assert.Contains("免税売上表", strText)
        Assert.Contains("化粧品・医薬品", strText)
        Assert.Contains("394,600", strText)
        Assert.Contains("免税売上表ＰＤＦ ,文書管理連番 :", fncLog())
    End Sub

    <Fact>
    Public Sub 帳票は絞り込み範囲と総頁設定に従う()
        subReset()
        Dim drv As New AppDriver
        drv.Add(Function() Range() IsNot Nothing,
                Sub()
                    Range().txt部門From.Text = "101"
                    Key(12)
                End Sub)
        drv.Add(Function() Disp() IsNot Nothing AndAlso Disp().dgvList.Visible,
                Sub()
                    ' The report is built directly from gdtbDisp, outside the program's print
                    ' keys, so its page texts can be read without printing.
                    Dim rpt As New RptMT2187_Out With {.DataSource = gdtbDisp}
                    rpt.Run()
                    Dim lstText = fncText(rpt.Document)
                    ' 検索範囲は店舗ヘッダーに項目名と From・To で載る
                    Assert.Contains("部門:", lstText)
                    Assert.Contains("101", lstText)
                    ' The "/" is the separator of the total-page form of the page number.
                    Assert.Contains("/", lstText)
                    ' 総頁設定 1 では頁番号だけ
                    gintIniTotalPage = 1
                    rpt = New RptMT2187_Out With {.DataSource = gdtbDisp}
                    rpt.Run()
                    Assert.DoesNotContain("/", fncText(rpt.Document))
                    gintIniTotalPage = 0
                    DispKey(1)
                End Sub)
        drv.Add(Function() Disp() Is Nothing, Sub() Key(1))
        drv.Run()
    End Sub
End Class
