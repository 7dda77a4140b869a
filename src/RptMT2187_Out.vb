' Builds an ActiveReports report whose layout is loaded from an embedded .rpx resource, after
' which its sections and controls are bound to fields by section name and by control position.
' DataInitialize runs once per run. It writes the print-range conditions chosen on gFrmプリント範囲 and
' the radio-option choices into the group header, copies seven column captions, and fills a fixed
' set of unbound fields from module globals. FetchData reads no data itself: it counts calls
' against the row count of ModMT2187_Main.gdtbDisp taken at construction, updates a progress
' display on each call, and ends the run when that count is reached. Detail_Format shades
' alternate detail rows using a counter that DataInitialize resets, so the engine's order
' (DataInitialize first, then FetchData and Format per record) is what keeps the shading and
' record count consistent.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

Public Class RptMT2187_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region "ActiveReports Designer で生成されたコード"
    ''' <summary>
    ''' Count of records handed to the engine so far. FetchData tests it against mintDitailMax
    ''' before incrementing it, so it climbs from 0 up to mintDitailMax. Only this initializer sets
    ''' it to 0; DataInitialize does not touch it.
    ''' </summary>
    Private mintI As Integer = 0
    ''' <summary>
    ''' Row counter that Detail_Format reads to choose the shading, where even values are shaded.
    ''' DataInitialize overwrites this initial value before any row is formatted.
    ''' </summary>
    Private mintDetailCnt As Integer = 1
    ''' <summary>
    ''' Like mintPage, mbln1LinePrint and mintInitFlag below, this is reset at the start of each run
    ''' in DataInitialize: mintGyo and mintPage to 0, mbln1LinePrint to True, and mintInitFlag to 0.
    ''' </summary>
    Private mintGyo As Integer
    Private mintDataMax As Integer
    ''' <summary>
    ''' Row count of ModMT2187_Main.gdtbDisp, captured when the instance is constructed, because
    ''' field initializers run in New before InitializeReport. The table must therefore exist and be
    ''' filled before New is called; rows added later are not counted. This value fixes both the
    ''' number of records FetchData admits and the progress-bar maximum.
    ''' </summary>
    Private mintDitailMax As Integer = ModMT2187_Main.gdtbDisp.Rows.Count
    Private mintMaxPage As Integer
    Private mintPage As Integer
    Private mbln1LinePrint As Boolean
    Private mintInitFlag As Integer = 0

    Private mintTenpo As Integer
    Private intTenpo_T As Integer

    ''' <summary>
    ''' Field initializers, including mintDitailMax, run before InitializeReport here, so every
    ''' section and control field is bound before the engine raises any report event.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '// このメソッド呼び出しは、Active Report デザイナーで必要です。
        InitializeReport()

    End Sub

    '// レポートには、次のクラス変数の定義されたセクションがあります。
    '// ReportHeader、ReportFooter、PageHeader、PageFooter、
    '// GroupHeader1-10、GroupFooter1-10、Detail、および
    '// Labelなど他のすべてのフィールド宣言等も含まれます。


    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader
    ''' <summary>
    ''' Section fields are declared WithEvents so that handlers such as Detail_Format can attach.
    ''' InitializeReport looks each one up by its section name in the layout, so renaming a section
    ''' in the .rpx needs the matching string changed there.
    ''' </summary>
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    ''' <summary>
    ''' Group header that carries the column captions lblH1 to lblH7 and the condition and option
    ''' labels filled by the two setup routines.
    ''' </summary>
    Private WithEvents GrpHTENPO As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    ''' <summary>
    ''' Group footer holding the three per-group amount boxes; DataInitialize forces it visible on
    ''' every run.
    ''' </summary>
    Private WithEvents GrpFTENPO As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter
    ''' <summary>
    ''' Loads the layout from the resource named MT2187.RptMT2187_Out.rpx, found through this
    ''' class's type, and then binds the fields. Controls are bound by their position in each
    ''' section's Controls collection, not by name, so the order of controls in the .rpx must match
    ''' these indexes exactly. Inserting or reordering a control there shifts every later index:
    ''' CType then throws InvalidCastException where the types differ, or quietly binds the wrong
    ''' control where they match.
    ''' </summary>
    Public Sub InitializeReport()
        Me.LoadLayout(Me.GetType, "MT2187.RptMT2187_Out.rpx")
        Me.ReportHeader = CType(Me.Sections("ReportHeader"), DataDynamics.ActiveReports.ReportHeader)
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHTENPO = CType(Me.Sections("GrpHTENPO"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFTENPO = CType(Me.Sections("GrpFTENPO"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.ReportFooter = CType(Me.Sections("ReportFooter"), DataDynamics.ActiveReports.ReportFooter)
        ' PageHeader positions 0 to 11 map to the heading boxes and labels; DataInitialize later
        ' changes Label5, Label6, txtPage and txtTotalPage.
        Me.txtHead = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label1 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.Label)
        Me.txtPage = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        ' GrpHTENPO holds 56 controls at positions 0 to 55. They are the seven column captions,
        ' ten condition slots (each a name, From, separator and To label), the two option labels
        ' lbl11 and lbl12, the heading labels, and lines.
        Me.lblH4 = CType(Me.GrpHTENPO.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblH5 = CType(Me.GrpHTENPO.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GrpHTENPO.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblH7 = CType(Me.GrpHTENPO.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.GrpHTENPO.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblH2 = CType(Me.GrpHTENPO.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblH1 = CType(Me.GrpHTENPO.Controls(6), DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.GrpHTENPO.Controls(7), DataDynamics.ActiveReports.Line)
        Me.Label19 = CType(Me.GrpHTENPO.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_CD = CType(Me.GrpHTENPO.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_NM = CType(Me.GrpHTENPO.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHTENPO.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHTENPO.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHTENPO.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHTENPO.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHTENPO.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHTENPO.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.GrpHTENPO.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHTENPO.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHTENPO.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHTENPO.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHTENPO.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHTENPO.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHTENPO.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHTENPO.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHTENPO.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHTENPO.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHTENPO.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHTENPO.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHTENPO.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHTENPO.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHTENPO.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHTENPO.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHTENPO.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHTENPO.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHTENPO.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHTENPO.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHTENPO.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHTENPO.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHTENPO.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHTENPO.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHTENPO.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHTENPO.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHTENPO.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHTENPO.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHTENPO.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHTENPO.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHTENPO.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHTENPO.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHTENPO.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHTENPO.Controls(50), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHTENPO.Controls(51), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.GrpHTENPO.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHTENPO.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lblH_TYPE = CType(Me.GrpHTENPO.Controls(54), DataDynamics.ActiveReports.Label)
        Me.Label = CType(Me.GrpHTENPO.Controls(55), DataDynamics.ActiveReports.Label)
        ' Detail positions 0 to 12 are the per-row boxes.
        Me.txtMENKUBN_NM = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtDENPSU = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEIS = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtMEN_KIN = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtPKEY_DISP = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtNAME_DISP = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_KEY = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtDBNRI_KEY = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KEY = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtZD_KINGAKU = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtZW_KINGAKU = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtZM_KINGAKU = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.TextBox)
        ' GrpFTENPO positions 0 to 2 are the per-group amount boxes; ReportFooter positions 0 to 3
        ' are three total boxes and a line.
        Me.txtTENPO_ZD_KINGAKU = CType(Me.GrpFTENPO.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_ZW_KINGAKU = CType(Me.GrpFTENPO.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_ZM_KINGAKU = CType(Me.GrpFTENPO.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtT_KOSU = CType(Me.ReportFooter.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtT_URKEIS = CType(Me.ReportFooter.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtT_MEN_KIN = CType(Me.ReportFooter.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.Line = CType(Me.ReportFooter.Controls(3), DataDynamics.ActiveReports.Line)
    End Sub
#End Region

#Region "ActiveReports イベント"

    ''' <summary>
    ''' Runs once, before the first FetchData, and prepares everything the records share. The order
    ''' matters: the condition and caption labels are written first, then the unbound fields are
    ''' added, and only then are they given values, because Fields(name) needs the field to exist
    ''' already. The counters are also reset here, so the shading starts from the same state each
    ''' run.
    ''' </summary>
    Private Sub RptMT2101_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize

        ' When gintIniTotalPage is 1, the page number and Label5 are hidden and Label6 is moved to
        ' Left 9.66. The total-page box is also switched to a running summary over the whole
        ' report instead of its layout setting.
        If gintIniTotalPage = 1 Then
            Me.Label6.Left = 9.66
            Me.txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            Me.txtPage.Visible = False
            Me.Label5.Visible = False
        End If

        '========================================================================
        '***　プリント範囲を出力するサブルーチン　***
        Call sub検索条件設定処理()

        '========================================================================
        '***　コントロールにヘッダー名を設定するサブルーチン　***
        Call subヘッダー項目設定処理()

        ' Set unconditionally, overriding whatever visibility the layout gives the group footer.
        GrpFTENPO.Visible = True

        ' These unbound fields are added in code because no data source is attached. FetchData
        ' never changes their values, so every record carries the same header values assigned
        ' below.
        Me.Fields.Add("PGMID")
        Me.Fields.Add("VER")
        Me.Fields.Add("SEQ")
        Me.Fields.Add("DATE")
        Me.Fields.Add("TITLE")
        Me.Fields.Add("H_TENPO_CD")
        Me.Fields.Add("H_TENPO_NM")
        Me.Fields.Add("H_TYPE")

        Me.Fields.Add("DMY_KEY")

        mintInitFlag = 0
        ' mintDetailCnt starts at 0, not at its declared 1, so the first detail row is shaded.
        mintDetailCnt = 0
        mintPage = 0
        mintGyo = 0
        mbln1LinePrint = True


        '========================================================================
        '***　ヘッダー項目設定処理　***
        Me.Fields("PGMID").Value = gstrPGMID           'プログラムID
        Me.Fields("VER").Value = gstrVER               'バージョン
        ' The #######0 pattern prints the number with no separators and at least one digit, so 42
        ' gives 42 and 0 gives 0.
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")          'シーケンシャルNO(SEQ)
        ' Now is read a single time here, not per page, so every page shows the same print time.
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")                      '印字日付
        Me.Fields("TITLE").Value = gHeaderTitle         'オペレーション名(頭部)
        ' DMY_KEY is the constant 1 for every record.
        Me.Fields("DMY_KEY").Value = 1
        Me.Fields("H_TENPO_CD").Value = gHeaderTenpo
        Me.Fields("H_TENPO_NM").Value = gHeaderTenpoNm
        Me.Fields("H_TYPE").Value = gHeaderType

        ' Slot 0 of the progress array receives the total before any record is fetched; FetchData
        ' fills slot 1 with the running count.
        gcntFP.mcntFPintPbar(0) = mintDitailMax
    End Sub


    ''' <summary>
    ''' One From/To text pair read from the print-range form; sub検索条件設定処理 keeps one pair per flagged
    ''' condition.
    ''' </summary>
    Public Structure FromToData
        Dim strFrom As String
        Dim strTo As String
    End Structure

    ''' <summary>
    ''' Called by the engine for each record until EOF is True. It supplies no field values; it only
    ''' decides whether another record exists. Trace with mintDitailMax = 3: the first three calls
    ''' see mintI as 0, 1 and 2, pass the test, and leave it at 1, 2 and 3. The fourth call sees 3
    ''' &gt; 2 and sets EOF, giving exactly three detail records. With an empty table, the first
    ''' call sees 0 &gt; -1 and ends the run, so no detail row prints.
    ''' </summary>
    Private Sub RptMT2101_Out2_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        If mintI > mintDitailMax - 1 Then
            eArgs.EOF = True
            Exit Sub
        End If

        mintI += 1
        ' The progress display receives the 1-based number of the record just admitted and is then
        ' redrawn through cntsubFP_Disp.
        gcntFP.mcntFPintPbar(1) = mintI
        Call gcntFP.cntsubFP_Disp(6)

        ' Setting EOF to False tells the engine that a record is available and that FetchData will
        ' be called again.
        eArgs.EOF = False
    End Sub
#End Region

    ''' <summary>
    ''' Alternates the background shading of detail rows using the class counter mintDetailCnt.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format
        ' Even counts get Gainsboro. Odd counts get Nothing, which for the Color structure is its
        ' default value, Color.Empty, leaving the row unshaded. Counts 0, 1, 2 and 3 therefore
        ' give shaded, plain, shaded and plain rows.
        If mintDetailCnt Mod 2 = 0 Then
            Me.Detail.BackColor = Color.Gainsboro
        Else
            Me.Detail.BackColor = Nothing
        End If
        ' Incremented after the colour is chosen, so the next formatted row takes the other shade.
        mintDetailCnt += 1
    End Sub

    ''' <summary>
    ''' Copies the seven caption strings of entry 1 of gudt帳票ヘッダー項目Data into lblH1 to lblH7. Only
    ''' entry 1 is read, because intCnt never changes, so that array must have an element at index
    ''' 1.
    ''' </summary>
    Private Sub subヘッダー項目設定処理()

        Dim intCnt As Integer = 1

        '●行1の場合
        Me.lblH1.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm1
        Me.lblH2.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm2
        Me.lblH3.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm3
        Me.lblH4.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm4
        Me.lblH5.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm5
        Me.lblH6.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm6
        Me.lblH7.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm7

    End Sub

    ''' <summary>
    ''' Writes the flagged print-range conditions and the radio-option choices into the group header
    ''' in three passes. The first pass gathers the From/To text of each flagged condition, the
    ''' second fills up to ten condition slots, and the third writes the two option labels. It also
    ''' hides the detail section for one combination of option flags.
    ''' </summary>
    Private Sub sub検索条件設定処理()

        ' When the first option flag is not 1 and the second is 1, detail rows are hidden and only
        ' the other sections print. The same flag values make lbl11 and lbl12 show their second
        ' option name further below.
        If gintRbnFlag1 <> 1 AndAlso gintRbnFlag2 = 1 Then
            Me.Detail.Visible = False
        End If

        Dim i As Integer = 0
        Dim intC As Integer = 0

        ' The array starts with only index 0, which stays empty. Each flagged condition grows it
        ' by one, so afterwards indexes 1 to intC hold the ranges in item order. For example, if
        ' only items 2 and 5 are flagged, udtFromTo(1) holds the 年月 pair and udtFromTo(2) holds
        ' the 分類 pair.
        Dim udtFromTo(0) As FromToData

        ' Each item number from 1 to 19 is tied to a fixed From/To textbox pair on gFrmプリント範囲. An
        ' item is collected only when its mintFlag is 1, and collection always follows item order,
        ' whatever the items' mintIndex values are.
        For i = 1 To 19
            Select Case i
                Case 1
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ' ReDim Preserve keeps the pairs already gathered while raising the
                            ' upper bound to intC.
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txt店舗From.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txt店舗To.Text
                        End If
                    End With


                Case 2
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txt年月From.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txt年月To.Text
                        End If
                    End With

                Case 3
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txt日付From.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txt日付To.Text
                        End If
                    End With
                Case 4
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txt大分類From.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txt大分類To.Text
                        End If
                    End With
                Case 5
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txt分類From.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txt分類To.Text
                        End If
                    End With

                Case 6
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txt部門From.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txt部門To.Text
                        End If
                    End With


                Case 7
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txt仕入先From.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txt仕入先To.Text
                        End If
                    End With


                Case 8
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txtメーカーFrom.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txtメーカーTo.Text
                        End If
                    End With

                Case 9
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txt商品From.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txt商品To.Text
                        End If
                    End With
                Case 10
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txt得意先From.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txt得意先To.Text
                        End If
                    End With

                Case 11
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txt担当者From.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txt担当者To.Text
                        End If
                    End With

                Case 12
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txtクラスFrom.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txtクラスTo.Text
                        End If
                    End With

                Case 13
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txt委託From.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txt委託To.Text
                        End If
                    End With

                Case 14
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txtレポートFrom.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txtレポートTo.Text
                        End If
                    End With
                Case 15
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txtレジFrom.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txtレジTo.Text
                        End If
                    End With

                Case 16
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txt品番From.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txt品番to.Text
                        End If
                    End With

                Case 17
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txtカラーFrom.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txtカラーTo.Text
                        End If
                    End With
                Case 18
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txtサイズFrom.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txtサイズTo.Text
                        End If
                    End With

                Case 19
                    With gFrmプリント範囲
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intC += 1
                            ReDim Preserve udtFromTo(intC)
                            udtFromTo(intC).strFrom = gFrmプリント範囲.txt季節From.Text
                            udtFromTo(intC).strTo = gFrmプリント範囲.txt季節To.Text
                        End If
                    End With

            End Select
        Next

        ' The second pass places item i in the slot numbered by its mintIndex, for values 1 to 10
        ' only; any other value matches no Case and shows nothing. The name comes from item i, but
        ' the range comes from udtFromTo(mintIndex), which is the mintIndex-th flagged item in
        ' item order. Name and range therefore line up when the flagged items' mintIndex values
        ' run 1, 2, 3 and so on in item order. A flagged item whose mintIndex exceeds intC raises
        ' IndexOutOfRangeException.
        For i = 1 To 19
            With gFrmプリント範囲
                Select Case .gudt項目Data(i).mintIndex
                    Case 1
                        If .gudt項目Data(i).mintFlag = 1 Then
                            ' The separator and the To label appear only when mintToTxtFlag is 1;
                            ' otherwise the slot shows just the name and the From value.
                            If .gudt項目Data(i).mintToTxtFlag = 1 Then
                                Me.lbl1Kara.Visible = True
                                Me.lbl1To.Visible = True
                                Me.lbl1To.Text = udtFromTo(1).strTo
                            End If
                            Me.lbl1.Visible = True
                            Me.lbl1From.Visible = True
                            ' Replace strips every asterisk from the item name, so *ABC* becomes
                            ' ABC.
                            Me.lbl1.Text = Replace(.gudt項目Data(i).mstrName, "*", "")
                            Me.lbl1From.Text = udtFromTo(1).strFrom
                        End If
                    Case 2
                        If .gudt項目Data(i).mintFlag = 1 Then
                            If .gudt項目Data(i).mintToTxtFlag = 1 Then
                                Me.lbl2Kara.Visible = True
                                Me.lbl2To.Visible = True
                                Me.lbl2To.Text = udtFromTo(2).strTo
                            End If
                            Me.lbl2.Visible = True
                            Me.lbl2From.Visible = True
                            Me.lbl2.Text = Replace(.gudt項目Data(i).mstrName, "*", "")
                            Me.lbl2From.Text = udtFromTo(2).strFrom
                        End If
                    Case 3
                        If .gudt項目Data(i).mintFlag = 1 Then
                            If .gudt項目Data(i).mintToTxtFlag = 1 Then
                                Me.lbl3Kara.Visible = True
                                Me.lbl3To.Visible = True
                                Me.lbl3To.Text = udtFromTo(3).strTo
                            End If
                            Me.lbl3.Visible = True
                            Me.lbl3From.Visible = True
                            Me.lbl3.Text = Replace(.gudt項目Data(i).mstrName, "*", "")
                            Me.lbl3From.Text = udtFromTo(3).strFrom
                        End If
                    Case 4
                        If .gudt項目Data(i).mintFlag = 1 Then
                            If .gudt項目Data(i).mintToTxtFlag = 1 Then
                                Me.lbl4Kara.Visible = True
                                Me.lbl4To.Visible = True
                                Me.lbl4To.Text = udtFromTo(4).strTo
                            End If
                            Me.lbl4.Visible = True
                            Me.lbl4From.Visible = True
                            Me.lbl4.Text = Replace(.gudt項目Data(i).mstrName, "*", "")
                            Me.lbl4From.Text = udtFromTo(4).strFrom
                        End If
                    Case 5
                        If .gudt項目Data(i).mintFlag = 1 Then
                            If .gudt項目Data(i).mintToTxtFlag = 1 Then
                                Me.lbl5Kara.Visible = True
                                Me.lbl5To.Visible = True
                                Me.lbl5To.Text = udtFromTo(5).strTo
                            End If
                            Me.lbl5.Visible = True
                            Me.lbl5From.Visible = True
                            Me.lbl5.Text = Replace(.gudt項目Data(i).mstrName, "*", "")
                            Me.lbl5From.Text = udtFromTo(5).strFrom
                        End If
                    Case 6
                        If .gudt項目Data(i).mintFlag = 1 Then
                            If .gudt項目Data(i).mintToTxtFlag = 1 Then
                                Me.lbl6Kara.Visible = True
                                Me.lbl6To.Visible = True
                                Me.lbl6To.Text = udtFromTo(6).strTo
                            End If
                            Me.lbl6.Visible = True
                            Me.lbl6From.Visible = True
                            Me.lbl6.Text = Replace(.gudt項目Data(i).mstrName, "*", "")
                            Me.lbl6From.Text = udtFromTo(6).strFrom
                        End If
                    Case 7
                        If .gudt項目Data(i).mintFlag = 1 Then
                            If .gudt項目Data(i).mintToTxtFlag = 1 Then
                                Me.lbl7Kara.Visible = True
                                Me.lbl7To.Visible = True
                                Me.lbl7To.Text = udtFromTo(7).strTo
                            End If
                            Me.lbl7.Visible = True
                            Me.lbl7From.Visible = True
                            Me.lbl7.Text = Replace(.gudt項目Data(i).mstrName, "*", "")
                            Me.lbl7From.Text = udtFromTo(7).strFrom
                        End If
                    Case 8
                        If .gudt項目Data(i).mintFlag = 1 Then
                            If .gudt項目Data(i).mintToTxtFlag = 1 Then
                                Me.lbl8Kara.Visible = True
                                Me.lbl8To.Visible = True
                                Me.lbl8To.Text = udtFromTo(8).strTo
                            End If
                            Me.lbl8.Visible = True
                            Me.lbl8From.Visible = True
                            Me.lbl8.Text = Replace(.gudt項目Data(i).mstrName, "*", "")
                            Me.lbl8From.Text = udtFromTo(8).strFrom
                        End If
                    Case 9
                        If .gudt項目Data(i).mintFlag = 1 Then
                            If .gudt項目Data(i).mintToTxtFlag = 1 Then
                                Me.lbl9Kara.Visible = True
                                Me.lbl9To.Visible = True
                                Me.lbl9To.Text = udtFromTo(9).strTo
                            End If
                            Me.lbl9.Visible = True
                            Me.lbl9From.Visible = True
                            Me.lbl9.Text = Replace(.gudt項目Data(i).mstrName, "*", "")
                            Me.lbl9From.Text = udtFromTo(9).strFrom
                        End If
                    Case 10
                        If .gudt項目Data(i).mintFlag = 1 Then
                            If .gudt項目Data(i).mintToTxtFlag = 1 Then
                                Me.lbl10Kara.Visible = True
                                Me.lbl10To.Visible = True
                                Me.lbl10To.Text = udtFromTo(10).strTo
                            End If
                            Me.lbl10.Visible = True
                            Me.lbl10From.Visible = True
                            Me.lbl10.Text = Replace(.gudt項目Data(i).mstrName, "*", "")
                            Me.lbl10From.Text = udtFromTo(10).strFrom
                        End If

                End Select
            End With
        Next

        ' Third pass: item 1 of gudtラジオボックス項目Data feeds lbl11 and item 2 feeds lbl12. Each label
        ' is made visible only when its item's mintFlag is 1.
        For i = 1 To 2
            If i = 1 Then
                With ModMT2187_Main.gudtラジオボックス項目Data(i)
                    If .mintFlag = 1 Then
                        Me.lbl11.Visible = True
                        ' Both labels test the same gintRbnFlag1 to gintRbnFlag4 globals in order,
                        ' and the first flag equal to 1 wins. For example, flags 0, 1, 0, 0 give
                        ' the group name, two spaces, then mstrchkNm2. If no flag is 1, the label
                        ' is still made visible but keeps the text it has in the layout.
                        If gintRbnFlag1 = 1 Then
                            Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                        ElseIf gintRbnFlag2 = 1 Then
                            Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                        ElseIf gintRbnFlag3 = 1 Then
                            Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                        ElseIf gintRbnFlag4 = 1 Then
                            Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                        End If
                    End If
                End With

            ElseIf i = 2 Then
                ' Same rule as the branch above, applied to item 2 and written to lbl12.
                With gudtラジオボックス項目Data(i)
                    If .mintFlag = 1 Then
                        Me.lbl12.Visible = True
                        If gintRbnFlag1 = 1 Then
                            Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                        ElseIf gintRbnFlag2 = 1 Then
                            Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                        ElseIf gintRbnFlag3 = 1 Then
                            Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                        ElseIf gintRbnFlag4 = 1 Then
                            Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                        End If
                    End If
                End With
            End If
        Next

    End Sub

#Region " Controls/Events "
    ''' <summary>
    ''' These control fields are filled by InitializeReport according to position. They are not
    ''' declared WithEvents, so no handler in this class can attach to their events.
    ''' </summary>
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private lblH5 As DataDynamics.ActiveReports.Label
    Private lblH6 As DataDynamics.ActiveReports.Label
    Private lblH7 As DataDynamics.ActiveReports.Label
    Private lblH3 As DataDynamics.ActiveReports.Label
    Private lblH2 As DataDynamics.ActiveReports.Label
    Private lblH1 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Label19 As DataDynamics.ActiveReports.Label
    Private lblH_TENPO_CD As DataDynamics.ActiveReports.Label
    Private lblH_TENPO_NM As DataDynamics.ActiveReports.Label
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lblH_TYPE As DataDynamics.ActiveReports.Label
    Private Label As DataDynamics.ActiveReports.Label
    Private txtMENKUBN_NM As DataDynamics.ActiveReports.TextBox
    Private txtDENPSU As DataDynamics.ActiveReports.TextBox
    Private txtKOSU As DataDynamics.ActiveReports.TextBox
    Private txtURKEIS As DataDynamics.ActiveReports.TextBox
    Private txtMEN_KIN As DataDynamics.ActiveReports.TextBox
    Private txtPKEY_DISP As DataDynamics.ActiveReports.TextBox
    Private txtNAME_DISP As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_KEY As DataDynamics.ActiveReports.TextBox
    Private txtDBNRI_KEY As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KEY As DataDynamics.ActiveReports.TextBox
    Private txtZD_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtZW_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtZM_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_ZD_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_ZW_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_ZM_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtT_KOSU As DataDynamics.ActiveReports.TextBox
    Private txtT_URKEIS As DataDynamics.ActiveReports.TextBox
    Private txtT_MEN_KIN As DataDynamics.ActiveReports.TextBox
    Private Line As DataDynamics.ActiveReports.Line
#End Region

End Class
