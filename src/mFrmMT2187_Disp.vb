''' <summary>
''' Shows search results one store at a time and then as a combined total, aggregated by the key
''' chosen with Button1 to Button4. Assigning DataSource stores the table and builds the ascending
''' list of distinct TENPO values. CurrentTenpo indexes that list, and the position equal to its row
''' count is the combined view. ToDisplay filters dtbMain for that position, passes the view to the
''' Compute subclass picked by KeyType, then binds gdtbDisp to the grid and sums three of its
''' columns. Function keys reach CntFP_cntFkey_Down, which closes the form, steps between stores or
''' writes gdtbDisp to print, PDF or CSV through gobjCommDB. DataSource must be set before the form
''' is shown, because Shown calls ToDisplay, which reads dtbMain and dtbTenpo.
''' </summary>
Public Class mFrmMT2187_Disp

    ''' <summary>
    ''' Function-key numbers, used both as indexes into CntFP's per-key arrays and as the values the
    ''' key handler matches; F10 and F11 are written as literals instead.
    ''' </summary>
    Private Const C_F終了 As Integer = 1
    Private Const C_F中止 As Integer = 3
    Private Const C_F印刷 As Integer = 5
    Private Const C_F即印刷 As Integer = 6
    Private Const C_FＰＤＦ As Integer = 7
    Private Const C_FＣＳＶ As Integer = 8
    Private Const C_F実行 As Integer = 12

    '検索結果マスタデータ
    Public WriteOnly Property DataSource As DataTable
        Set(value As DataTable)
            ' The store list is rebuilt on every assignment, so dtbTenpo always follows the latest
            ' table.
            dtbMain = value
            '店舗別データを作成
            SetdtbTenpo()
        End Set
    End Property

    ''' <summary>メインデータ</summary>
    ''' <remarks>検索結果</remarks>
    Private dtbMain As DataTable

    ''' <summary>店舗別データ</summary>
    Private dtbTenpo As DataTable

    ''' <summary>集計項目（商品区分・JAN・部門・分類等）</summary>
    Private KeyType As 集計項目

    ''' <summary>現在の店舗</summary>
    Private CurrentTenpo As Integer

    ''' <summary>店舗別データ作成</summary>
    Private Sub SetdtbTenpo()
        Dim viw As DataView
        viw = dtbMain.DefaultView
        ' ToTable(True, "TENPO") keeps only the TENPO column with one row per distinct value, in
        ' first-seen order, so rows with TENPO 3, 1, 3 give 3, 1.
        dtbTenpo = viw.ToTable(True, "TENPO")

        Dim dtbTenpo2 As DataTable

        '店舗番号順にソートする（表示用）
        dtbTenpo2 = dtbTenpo.Clone
        dtbTenpo.DefaultView.Sort = "TENPO"
        For Each drv As DataRowView In dtbTenpo.DefaultView
            dtbTenpo2.ImportRow(drv.Row)
        Next
        ' The unsorted table is emptied before the field is pointed at the sorted copy.
        dtbTenpo.Clear()
        dtbTenpo = dtbTenpo2
    End Sub


    ''' <summary>
    ''' Starts in the same state a Button1 click leaves: 分類 highlighted, KeyType and gHeaderType set
    ''' to 分類, and position 0 (the first store).
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' With auto-generation off, binding gdtbDisp shows only the grid's predefined columns, not
        ' one column per table column.
        Me.dgvList.AutoGenerateColumns = False

        Me.Button1.Text = "分類"
        Me.Button2.Text = "部門"
        Me.Button3.Text = "商品"
        Me.Button4.Text = "国籍"

        ' All four buttons are reset first so only the button painted next looks selected.
        SetButtonDefaultColor()
        Me.Button1.BackColor = Color.Wheat
        Me.Button1.ForeColor = Color.Red
        Me.KeyType = 集計項目.分類
        gHeaderType = "分類"
        Me.CurrentTenpo = 0
    End Sub

    ''' <summary>
    ''' Puts all four key buttons into unselected colours; the callers then paint the chosen button
    ''' Wheat on Red.
    ''' </summary>
    Private Sub SetButtonDefaultColor()
        Me.Button1.BackColor = Color.WhiteSmoke
        Me.Button1.ForeColor = Color.Black

        Me.Button2.BackColor = Color.WhiteSmoke
        Me.Button2.ForeColor = Color.Black

        Me.Button3.BackColor = Color.WhiteSmoke
        Me.Button3.ForeColor = Color.Black

        Me.Button4.BackColor = Color.WhiteSmoke
        Me.Button4.ForeColor = Color.Black
    End Sub

    Private Sub mFrmMT2187_Disp_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        'Function Key Down処理 
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            ' F1 to F24 are contiguous in Keys, so this yields 1 to 24 (F10 gives 10), the same
            ' numbering the C_F constants and CntFP_cntFkey_Down use.
            Call CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        End If
    End Sub

    Private Sub mFrmMT2187_Disp_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' The caption is gstrPGMID followed by gHeaderTitle with full-width and ASCII spaces
        ' removed; the CSV and PDF titles and file names strip the title the same way.
        Me.Text = gstrPGMID + Replace(Replace(gHeaderTitle, "　", ""), " ", "")

        'CNTRH0 Commarea Set
        CntHP.mcntHP_Init()
        ' Header slots are filled as label and value pairs (store, terminal, person in charge) and
        ' then shown with mcntHP_Disp.
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        CntHP.mcntHP_NAME(1) = gstrIni名称
        CntHP.mcntHP_NAME(2) = gstrVER
        CntHP.mcntHP_NAME(3) = "店舗番号:"
        CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
        CntHP.mcntHP_NAME(5) = "端末番号:"
        CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
        CntHP.mcntHP_NAME(7) = "担当者:"
        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")

        'CNTRH0 Display
        CntHP.mcntHP_Disp()

        '************************************************
        '***  ＣＮＴＲＦＰ０　→　初期処理            ***
        '************************************************
        '       *****  初期処理（Function Key制御）  *****
        'CNTRF0 Commarea Set
        gcntFP = CntFP
        ' Each key gets a flag in mcntFPintF_FUNC, a label "F" plus its number, a caption and
        ' colours. F3 and F12 get captions, but their flags are False.
        CntFP.mcntFP_Init()
        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(C_F終了) = True
        CntFP.mcntFPstrL_NAME(C_F終了) = "F" & C_F終了
        CntFP.mcntFPstrB_NAME(C_F終了) = "終了"
        CntFP.mcntFPcolBColor(C_F終了) = Color.LightCoral
        CntFP.mcntFPcolFColor(C_F終了) = Color.Black

        CntFP.mcntFPintF_FUNC(C_F中止) = False
        CntFP.mcntFPstrL_NAME(C_F中止) = "F" & C_F中止
        CntFP.mcntFPstrB_NAME(C_F中止) = "中止"
        CntFP.mcntFPcolBColor(C_F中止) = Color.LightPink
        CntFP.mcntFPcolFColor(C_F中止) = Color.Red

        CntFP.mcntFPintF_FUNC(C_F印刷) = True
        CntFP.mcntFPstrL_NAME(C_F印刷) = "F" & C_F印刷
        CntFP.mcntFPstrB_NAME(C_F印刷) = "印刷"
        CntFP.mcntFPcolBColor(C_F印刷) = gcolB表示
        CntFP.mcntFPcolFColor(C_F印刷) = gcolF表示
        CntFP.mcntFPintF_FUNC(C_F即印刷) = True
        CntFP.mcntFPstrL_NAME(C_F即印刷) = "F" & C_F即印刷
        CntFP.mcntFPstrB_NAME(C_F即印刷) = "即印刷"
        CntFP.mcntFPcolBColor(C_F即印刷) = gcolB即印字
        CntFP.mcntFPcolFColor(C_F即印刷) = gcolF即印字

        CntFP.mcntFPintF_FUNC(C_FＰＤＦ) = True
        CntFP.mcntFPstrL_NAME(C_FＰＤＦ) = "F" & C_FＰＤＦ
        CntFP.mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ"
        CntFP.mcntFPcolBColor(C_FＰＤＦ) = gcolBＰＤＦ
        CntFP.mcntFPcolFColor(C_FＰＤＦ) = gcolFＰＤＦ

        CntFP.mcntFPintF_FUNC(C_FＣＳＶ) = True
        CntFP.mcntFPstrL_NAME(C_FＣＳＶ) = "F" & C_FＣＳＶ
        CntFP.mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ"
        CntFP.mcntFPcolBColor(C_FＣＳＶ) = gcolBＣＳＶ
        CntFP.mcntFPcolFColor(C_FＣＳＶ) = gcolFＣＳＶ

        ' F10 and F11 start with their flags True; ToDisplay recomputes both for each store
        ' position.
        CntFP.mcntFPintF_FUNC(10) = True
        CntFP.mcntFPstrL_NAME(10) = "F10"
        CntFP.mcntFPstrB_NAME(10) = "前店舗"
        CntFP.mcntFPcolBColor(10) = Color.White
        CntFP.mcntFPcolFColor(10) = Color.Black

        CntFP.mcntFPintF_FUNC(11) = True
        CntFP.mcntFPstrL_NAME(11) = "F11"
        CntFP.mcntFPstrB_NAME(11) = "次店舗"
        CntFP.mcntFPcolBColor(11) = Color.Black
        CntFP.mcntFPcolFColor(11) = Color.White

        CntFP.mcntFPintF_FUNC(C_F実行) = False
        CntFP.mcntFPstrL_NAME(C_F実行) = "F" & C_F実行
        CntFP.mcntFPstrB_NAME(C_F実行) = "実行"
        CntFP.mcntFPcolBColor(C_F実行) = Color.WhiteSmoke
        CntFP.mcntFPcolFColor(C_F実行) = Color.DarkGreen

        ' Pushes the key settings to the display before ToDisplay runs.
        CntFP.cntsubFP_Disp(1)

        'Display
        Call ToDisplay()

    End Sub

    Private Sub ToDisplay()
        Dim dKOSUtotal As Decimal
        Dim dURKEIStotal As Decimal
        Dim dMEN_KINtotal As Decimal

        'ＣＮＴＲＦＰキーコントロール
        Dim dv As New DataView(Me.dtbMain)

        ' Both navigation flags are set True first, and the branch below clears at most one of
        ' them, depending on which end the position is at.
        CntFP.mcntFPintF_FUNC(10) = True
        CntFP.mcntFPintF_FUNC(11) = True

        '最終店舗
        If CurrentTenpo = dtbTenpo.Rows.Count Then
            CntFP.mcntFPintF_FUNC(11) = False
            gHeaderTenpo = String.Empty
            gHeaderTenpoNm = "店舗合計"
            dv.RowFilter = "1=1"
        Else
            ' At position 0 F10 is turned off. When dtbTenpo has no rows, position 0 equals the
            ' count, so the combined branch above runs instead.
            If CurrentTenpo = 0 Then CntFP.mcntFPintF_FUNC(10) = False

            Dim iTenpo As Integer
            iTenpo = CInt(dtbTenpo.Rows(CurrentTenpo).Item("TENPO"))

            gHeaderTenpo = iTenpo.ToString
            gHeaderTenpoNm = FncTenpo_Nm_Get(iTenpo)

            ' Filters to a single store, for example "TENPO=3" when iTenpo is 3.
            dv.RowFilter = String.Format("TENPO={0}", iTenpo)
        End If
        'CNTRH0 Display
        Me.lbl店舗コード.Text = gHeaderTenpo
        Me.lbl店舗名称.Text = gHeaderTenpoNm

        ' Any KeyType not listed, including 分類, falls to BunriCompute.
        Dim comp As Compute
        Select Case KeyType
            Case 集計項目.部門
                comp = New BumonCompute
            Case 集計項目.商品
                comp = New JanCompute
            Case 集計項目.国籍
                comp = New StateCompute
            Case Else
                comp = New BunriCompute
        End Select

        ' The grid stays hidden from before MainToDisp until gdtbDisp is rebound below. The totals
        ' and the grid both read gdtbDisp immediately after that call.
        Me.dgvList.Visible = False
        comp.MainToDisp(dv)

        ' Sum with an empty filter adds up every row of gdtbDisp.
        dKOSUtotal = gdtbDisp.Compute("Sum(KOSU)", String.Empty)
        dURKEIStotal = gdtbDisp.Compute("Sum(URKEIS)", String.Empty)
        dMEN_KINtotal = gdtbDisp.Compute("Sum(MEN_KIN)", String.Empty)

        ' "#,0" adds thousands separators and no decimals, so 1234567.4 shows as "1,234,567".
        Me.lblSUM_KOSU.Text = String.Format("{0:#,0}", dKOSUtotal)
        Me.lblSUM_URKEIS.Text = String.Format("{0:#,0}", dURKEIStotal)
        Me.lblSUM_MEN_KIN.Text = String.Format("{0:#,0}", dMEN_KINtotal)

        Me.dgvList.DataSource = gdtbDisp
        Me.dgvList.Visible = True

        ' Redraws the keys so the F10 and F11 flags set above take effect on screen.
        CntFP.cntsubFP_Disp(1)
    End Sub

    '分類キー表示処理
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click, Button2.Click, _
        Button3.Click, Button4.Click
        ' One handler serves all four buttons. Select Case True compares sender by identity, and
        ' Button1 (or any other sender) takes Case Else.
        SetButtonDefaultColor()
        Select Case True
            Case sender Is Me.Button2
                KeyType = 集計項目.部門
                gHeaderType = "部門"
                Me.Button2.BackColor = Color.Wheat
                Me.Button2.ForeColor = Color.Red
            Case sender Is Me.Button3
                KeyType = 集計項目.商品
                gHeaderType = "商品"
                Me.Button3.BackColor = Color.Wheat
                Me.Button3.ForeColor = Color.Red
            Case sender Is Me.Button4
                KeyType = 集計項目.国籍
                gHeaderType = "国籍"
                Me.Button4.BackColor = Color.Wheat
                Me.Button4.ForeColor = Color.Red
            Case Else
                KeyType = 集計項目.分類
                gHeaderType = "分類"
                Me.Button1.BackColor = Color.Wheat
                Me.Button1.ForeColor = Color.Red
        End Select
        ' CurrentTenpo is left unchanged, so the same store is shown again with the new key.
        Call ToDisplay()
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        'ﾌｧﾝｸｼｮﾝ分岐
        Select Case e
            Case C_F終了              'F1 終了 
                ' **************************
                ' **  F1    終了       **
                ' **************************
                'CNTRF0 FocusReset
                Call CntFP.cntsubFP_Focus(e)
                ' F1 closes with Cancel and F12 with OK, so the caller can tell the two exits
                ' apart.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
            Case C_F印刷             'F5 印刷
                ' **************************
                ' **  F5    印刷       **
                ' **************************
                If gdtbDisp.Rows.Count > 0 Then
                    Dim frmPrint As New mFrmRptPrint
                    '印字タイプを指定
                    gintPrintType = 1
                    frmPrint.ShowDialog()
                    frmPrint.Dispose()
                    frmPrint = Nothing
                End If
            Case C_F即印刷             'F6 "即印刷"
                ' **************************
                ' **  F6   "即印刷"  **
                ' **************************
                If gdtbDisp.Rows.Count > 0 Then
                    Dim frmPrint As New mFrmRptPrint
                    '印字タイプを指定
                    gintPrintType = 2
                    'クラスの初期化
                    Dim clsComDBA As clsCommDB.mclsCommDB
                    ' Message 24 is shown before the print dialog and message 25 after it. Refresh
                    ' repaints the key bar before ShowDialog blocks.
                    clsComDBA = gobjCommDB
                    'COMMAREA -- メッセージ汎用Get
                    If clsComDBA.FncGET_MSG(24, 24) = True Then
                        CntFP.mcntFPstrMsg = clsComDBA.mstrMsg_1
                    End If
                    clsComDBA = Nothing
                    CntFP.cntsubFP_Disp(C_F印刷)
                    CntFP.Refresh()
                    frmPrint.ShowDialog()
                    frmPrint.Dispose()
                    frmPrint = Nothing
                    'クラスの初期化
                    Dim clsComDBB As clsCommDB.mclsCommDB
                    clsComDBB = gobjCommDB
                    'COMMAREA -- メッセージ汎用Get
                    If clsComDBB.FncGET_MSG(25, 25) = True Then
                        CntFP.mcntFPstrMsg = clsComDBB.mstrMsg_1
                    End If
                    clsComDBB = Nothing
                    CntFP.cntsubFP_Disp(C_F印刷)
                End If
            Case C_FＰＤＦ             'F7 ＰＤＦ
                ' **************************
                ' **  F7   ＰＤＦ   **
                ' **************************
                If gdtbDisp.Rows.Count > 0 Then
                    Dim frmPrint As New mFrmRptPrint
                    'クラスの初期化
                    Dim clsComDBC As clsCommDB.mclsCommDB
                    clsComDBC = gobjCommDB
                    'COMMAREA -- メッセージ汎用Get
                    If clsComDBC.FncGET_MSG(28, 28) = True Then
                        CntFP.mcntFPstrMsg = clsComDBC.mstrMsg_1
                    End If
                    clsComDBC = Nothing
                    'CNTRF5 Display
                    CntFP.cntsubFP_Disp(C_F印刷)
                    'ＰＤＦデータ出力処理
                    Dim intPDFTemp As Integer
                    ' The print form is opened with type 3 only when the file dialog returns
                    ' status 0, but it is disposed in every case.
                    intPDFTemp = fncPDFFile_Out()
                    If intPDFTemp = 0 Then
                        '印字タイプを指定
                        gintPrintType = 3
                        frmPrint.ShowDialog()
                    End If
                    frmPrint.Dispose()
                    frmPrint = Nothing
                Else
                    ' With nothing to output, the message area is cleared instead.
                    CntFP.mcntFPstrMsg = ""
                    CntFP.cntsubFP_Disp(C_F印刷)
                End If

            Case C_FＣＳＶ             'F8 ＣＳＶ
                ' **************************
                ' **  F8   ＣＳＶ   **
                ' **************************
                If gdtbDisp.Rows.Count > 0 Then
                    Call subＣＳＶ書出処理()
                End If
                'CNTRF0 FocusReset
                Call CntFP.cntsubFP_Focus(e)
            Case 10
                ' F10 and F11 move one position and redraw; for example, F11 from position 1
                ' (store 3) goes to position 2, the combined view.
                CurrentTenpo -= 1
                Call ToDisplay()
            Case 11
                CurrentTenpo += 1
                Call ToDisplay()

            Case C_F実行             'F12
                ' **************************
                ' **  F12   実行*
                ' **************************
                'CNTRF0 FocusReset
                Call CntFP.cntsubFP_Focus(e)
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()

        End Select
        e = 0
    End Sub

#Region "        ***** CSVデータ出力処理（F7）*****"
    ''' <summary>
    ''' Shows message 26, fills gobjCommDB's write-dialog properties and runs pfcCSV_Write_Main,
    ''' then branches on mintCSV_Write_Status. Status 0 writes the heading lines and then the data
    ''' rows. Statuses 1 and 2 and any other value show messages 21, 22 and 20.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        Dim intSTC As Integer
        Dim strCSVTempName As String              'ＣＳＶデータ出力用変数

        'COMMAREA -- メッセージ汎用Get
        Dim clsComDBA As clsCommDB.mclsCommDB
        clsComDBA = gobjCommDB
        If clsComDBA.FncGET_MSG(26, 26) = True Then
            CntFP.mcntFPstrMsg = clsComDBA.mstrMsg_1
        End If
        clsComDBA = Nothing
        'CSVデータ出力処理
        CntFP.cntsubFP_Disp(C_F印刷)

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"

        ' When gintIniCSV_WRITE_Last is 1, the dialog starts in the folder last used. That folder
        ' is updated only after a fully successful write.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        ' A title of "売上 一覧" would give "売上一覧_" followed by gstrPGMID and ".csv".
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" _
                                      & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        'commondialog
        gobjCommDB.pfcCSV_Write_Main()

        strCSVTempName = gobjCommDB.mstrCSV_Write_File_Name

        intSTC = gobjCommDB.mintCSV_Write_Status
        Select Case intSTC
            Case 0           'ＣＳＶファイル存在＝（OK）
                'ヘッダ行出力処理（ログ情報）
                Dim bolRetCD As Boolean
                ' Header, title and data writes run in that order, and each stage stops at the
                ' first failure.
                bolRetCD = fncCSV_Write_Head()
                If bolRetCD = True Then
                    '項目行出力処理（ログ情報）
                    bolRetCD = fncCSV_Write_Item()
                    If bolRetCD = True Then
                        'COMMAREA -- メッセージ汎用Get
                        Dim clsComDBB As clsCommDB.mclsCommDB
                        clsComDBB = gobjCommDB
                        If clsComDBB.FncGET_MSG(27, 27) = True Then
                            CntFP.mcntFPstrMsg = clsComDBB.mstrMsg_1
                        End If
                        clsComDBB = Nothing
                        CntFP.cntsubFP_Disp(C_F印刷)
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If
            Case 1           'ＣＳＶファイル存在＝ファイルなし
                'COMMAREA -- メッセージ汎用Get
                Dim clsComDBB As clsCommDB.mclsCommDB
                clsComDBB = gobjCommDB
                If clsComDBB.FncGET_MSG(21, 21) = True Then
                    CntFP.mcntFPstrMsg = clsComDBB.mstrMsg_1
                End If
                CntFP.cntsubFP_Disp(C_F印刷)
                clsComDBB = Nothing

            Case 2           'ＣＳＶファイル存在＝ファイル名なし
                'COMMAREA -- メッセージ汎用Get
                Dim clsComDBB As clsCommDB.mclsCommDB
                clsComDBB = gobjCommDB
                If clsComDBB.FncGET_MSG(22, 22) = True Then
                    CntFP.mcntFPstrMsg = clsComDBB.mstrMsg_1
                End If

                CntFP.cntsubFP_Disp(C_F印刷)
                clsComDBB = Nothing

            Case Else           'COMMON DIALOG "Cancel"ボダン　Click  
                'COMMAREA -- メッセージ汎用Get
                Dim clsComDBB As clsCommDB.mclsCommDB
                clsComDBB = gobjCommDB
                If clsComDBB.FncGET_MSG(20, 20) = True Then
                    CntFP.mcntFPstrMsg = clsComDBB.mstrMsg_1
                End If

                CntFP.cntsubFP_Disp(C_F印刷)
                clsComDBB = Nothing

        End Select

    End Sub

    ' ***** ヘッダ行出力 *****
    Private Function fncCSV_Write_Head() As Boolean

        Dim strHead As String = ""

        ' The first line is the stripped title with gstrPGMID in parentheses. This write passes
        ' False as the second argument, while the title and data writes pass True.
        strHead = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strHead) = True Then
            If fncCSV_Write_Title() = True Then
                Return True
            Else
                Return False
            End If
        Else
            'COMMAREA -- メッセージ汎用Get
            Dim clsComDBA As clsCommDB.mclsCommDB
            clsComDBA = gobjCommDB
            ' On a failed write, message 20 is shown in a message box and False is returned, so no
            ' further lines are written.
            If clsComDBA.FncGET_MSG(20, 20) = True Then
                MsgBox(clsComDBA.mstrMsg_1)
            End If
            clsComDBA = Nothing
            Return False

        End If
    End Function

    ''' <summary>
    ''' Builds the column-heading line: three fixed headings, then seven names from entry 1 of
    ''' gudt帳票ヘッダー項目Data. That makes ten columns, matching the ten values of each data row. The
    ''' headings are joined with commas and not quoted.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean

        Dim arr As New Collections.Generic.List(Of String)
        Dim strArr As String
        Dim intCnt As Integer

        arr.Add("店舗")
        arr.Add("名称")
        arr.Add("集計単位")

        intCnt = 1
        arr.Add(gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm1)
        arr.Add(gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm2)
        arr.Add(gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm3)
        arr.Add(gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm4)
        arr.Add(gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm5)
        arr.Add(gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm6)
        arr.Add(gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm7)

        strArr = String.Join(",", arr.ToArray)

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strArr) = True Then
            Return True
        Else
            'COMMAREA -- メッセージ汎用Get
            Dim clsComDBB As clsCommDB.mclsCommDB
            clsComDBB = gobjCommDB
            If clsComDBB.FncGET_MSG(20, 20) = True Then
                MsgBox(clsComDBB.mstrMsg_1)
            End If
            clsComDBB = Nothing
            Return False

        End If

    End Function
    ' ***** 項目行出力 *****

    Private Function fncCSV_Write_Item() As Boolean
        ' Writes one line per gdtbDisp row, starting with the current store code, store name and
        ' key type. The return value is set True after each successful write, and False before
        ' leaving at the first failure. With zero rows it is never assigned, so the function
        ' returns False; the caller only reaches it when rows exist.
        Dim arr As New Collections.Generic.List(Of String)
        Dim strBuf As String

        For Each dr As DataRow In gdtbDisp.Rows
            arr.Clear()
            arr.Add(gHeaderTenpo)
            arr.Add(gHeaderTenpoNm)
            arr.Add(gHeaderType)
            ' ToString on a DBNull field gives an empty string, so null values become empty CSV
            ' fields.
            arr.Add(dr("PKEY").ToString)
            arr.Add(dr("NAME").ToString)
            arr.Add(dr("MENKUBN_NM").ToString)
            arr.Add(dr("DENPSU").ToString)
            arr.Add(dr("KOSU").ToString)
            arr.Add(dr("URKEIS").ToString)
            arr.Add(dr("MEN_KIN").ToString)

            ' Each value is passed through fncCSV項目 before joining, so embedded commas do not
            ' shift columns.
            strBuf = String.Join(",", arr.ConvertAll(AddressOf fncCSV項目).ToArray)

            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strBuf) = True Then
                fncCSV_Write_Item = True
            Else
                'COMMAREA -- メッセージ汎用Get
                Dim clsComDBC As clsCommDB.mclsCommDB
                clsComDBC = gobjCommDB
                If clsComDBC.FncGET_MSG(20, 20) = True Then
                    MsgBox(clsComDBC.mstrMsg_1)
                End If
                clsComDBC = Nothing
                fncCSV_Write_Item = False
                Exit For

            End If
        Next
    End Function

    ' カンマ・引用符を含む項目は引用符で囲む
    Private Function fncCSV項目(ByVal strItem As String) As String
        ' Values without commas or quotes pass unchanged. 12,5 becomes "12,5", and A"B becomes
        ' "A""B", with the inner quote doubled.
        If strItem.IndexOfAny(New Char() {","c, """"c}) < 0 Then Return strItem
        Return """" & strItem.Replace("""", """""") & """"
    End Function

    ' ***** ＰＤＦファイル出力 *****
    Private Function fncPDFFile_Out() As Integer

        ' Reuses gobjCommDB's CSV dialog properties for a PDF: the folder comes from
        ' gstrIniPDF_PATH, and the name and filter end in .PDF. Statuses 0, 1 and 2 show messages
        ' 29, 21 and 23, and any other status shows message 20.
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" _
                                            & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        'commondialog
        gobjCommDB.pfcCSV_Write_Main()

        Dim strCSVTempName As String              'ＣＳＶデータ出力用変数
        strCSVTempName = gobjCommDB.mstrCSV_Write_File_Name

        Dim intSTC As Integer
        intSTC = gobjCommDB.mintCSV_Write_Status
        Select Case intSTC
            Case 0           'ＣＳＶファイル存在＝（OK）
                Dim clsComDBA As clsCommDB.mclsCommDB
                clsComDBA = gobjCommDB
                If clsComDBA.FncGET_MSG(29, 29) = True Then
                    CntFP.mcntFPstrMsg = clsComDBA.mstrMsg_1
                End If
                clsComDBA = Nothing
                CntFP.cntsubFP_Disp(C_F印刷)

            Case 1           'ＣＳＶファイル存在＝ファイルなし
                'COMMAREA -- メッセージ汎用Get
                Dim clsComDBB As clsCommDB.mclsCommDB
                clsComDBB = gobjCommDB
                If clsComDBB.FncGET_MSG(21, 21) = True Then
                    CntFP.mcntFPstrMsg = clsComDBB.mstrMsg_1
                End If
                CntFP.cntsubFP_Disp(C_F印刷)
                clsComDBB = Nothing

            Case 2           'ＣＳＶファイル存在＝ファイル名なし
                'COMMAREA -- メッセージ汎用Get
                Dim clsComDBC As clsCommDB.mclsCommDB
                clsComDBC = gobjCommDB
                If clsComDBC.FncGET_MSG(23, 23) = True Then
                    CntFP.mcntFPstrMsg = clsComDBC.mstrMsg_1
                End If
                CntFP.cntsubFP_Disp(C_F印刷)
                clsComDBC = Nothing

            Case Else           'COMMON DIALOG "Cancel"ボダン　Click  

                'COMMAREA -- メッセージ汎用Get
                Dim clsComDBD As clsCommDB.mclsCommDB
                clsComDBD = gobjCommDB
                If clsComDBD.FncGET_MSG(20, 20) = True Then
                    CntFP.mcntFPstrMsg = clsComDBD.mstrMsg_1
                End If
                CntFP.cntsubFP_Disp(C_F印刷)
                clsComDBD = Nothing
        End Select

        ' The raw status is returned, and the F7 handler opens the print form only when it is 0.
        Return intSTC

    End Function

#End Region


End Class
