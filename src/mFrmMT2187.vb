' Loads a screen definition from a Shift_JIS XML file under the executable folder, first writing a
' default one if none exists, and parses its comma-separated records into the global item, check
' box, radio box, report header and command arrays. Load creates the shared helper objects, opens
' or adopts one database connection and gives it to all of them, then reads the settings and
' master values. Shown copies the parsed arrays into the shared print-range form, wires that
' form's events back to this class, sets up its header and function keys and runs it modally. The
' function-key event with index 12 validates the input, turns each entered range into filter slots
' on the shared monitor-detail form, lets that form fetch the rows, tags every row with its
' department group and shows the result in a display form. Closing writes operator settings back,
' ends the common session and releases every shared object.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Data.OracleClient

''' <summary>
''' The form itself only hosts the run: once the print-range form's modal loop in Shown returns,
''' this form closes, and FormClosed then tears the shared state down.
''' </summary>
Public Class mFrmMT2187
    ''' <summary>
    ''' True only when Load opened the connection itself through pfcDBOpen. FormClosed closes
    ''' gobjCommDB.mcnnMate only in that case, so a connection that was already open before Load
    ''' stays open for its owner.
    ''' </summary>
    Private mblnDBOpen As Boolean

    '21/cntFkeyPanel.vbと画面の黒い部分を合わせる
    '画面定義_File
    Private mstr画面定義_File As String = "\INI\MT2187_免税売上表.xml"
    ''' <summary>
    ''' Absolute path built in subXml_画面定義_Read by putting gstrAPL_PATH in front of mstr画面定義_File.
    ''' The same path is read when the file exists and written when it does not.
    ''' </summary>
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' The reader and the writer both use this encoding, so the definition file must stay in
    ''' Shift_JIS. Saving it in another encoding garbles the Japanese labels and can make
    ''' deserialization fail.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Each member holds one comma-separated record, and no parser reads index 0 of any record.
    ''' Shown reads Xmlプリンター from here again after parsing.
    ''' </summary>
    Public mXml画面定義 As New XmlData '画面の定義
    ''' <summary>
    ''' A single serializer for XmlData serves both the read and the default write, so the element
    ''' names in the file are exactly the structure's member names.
    ''' </summary>
    Private serializer As New Xml.Serialization.XmlSerializer(GetType(XmlData))

    Private mdecRec_Cnt As Decimal = 0
    Private mdecRec_Cnt_M As Decimal = 0
    Private mdecRec_Cnt_T As Decimal = 0
    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer
    Private mstrCommand As String
    ''' <summary>
    ''' Index of the last field reported to gFrmプリント範囲_Got. It starts at 0, and a repeated focus
    ''' event for the same field returns early.
    ''' </summary>
    Private mintBakGot_e As Integer                    'ADD 2020/02/05
    Private mblnBumonFree_Get As Boolean = False            'ADD 2020/02/05
    Private mblnMakerFree_Get As Boolean = False            'ADD 2020/02/05
    Private mblnkisetFree_Get As Boolean = False            'ADD 2020/02/05
    Private mcmdMate As OracleCommand = New OracleCommand
    Private drdMate As OracleDataReader
    Private mtrnOracle As OracleTransaction
    ''' <summary>
    ''' Cache from department code to its group code, filled while rows are tagged in
    ''' fncGetDataTable. It lives as long as the form, so a second extraction reuses the groups read
    ''' during the first one instead of querying again.
    ''' </summary>
    Private MstBumon As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)

    '#######################################################################################
    Private Sub mFrmMT2187_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'クラスの後処理
        '前回値保存
        'ユーザーINI情報書込時のデータの整形
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        ' These copies into Xml初期設定 must happen before psb共通終了 runs, so that call sees the current
        ' operator, level and last CSV write path. Format pads the operator, e.g. 42 becomes
        ' "00042".
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")                 'ADD 2020/08/07
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast            'ADD 2020/08/18
        '
        '
        gobjCommDB.psb共通終了()

        '
        'コネクションが開いている場合は接続を閉じる
        If mblnDBOpen = True Then
            ' Closed only when mblnDBOpen shows that Load opened it.
            gobjCommDB.mcnnMate.Close()
        End If
        '
        gobjCommDB = Nothing
        ' Setting each shared object to Nothing makes the Is Nothing tests in Load build fresh
        ' instances the next time a form of this kind loads.
        gobjTanto = Nothing          'ADD 2020/08/07
        gobjSystm = Nothing
        gobjSyohn = Nothing
        gobjSyohnPR = Nothing
        gobjSNAME = Nothing
        gobjZAITZ = Nothing          'ADD 2020/08/07
        ' Shown and gFrmプリント範囲_Lost both return early when this reference is Nothing.
        gFrmプリント範囲 = Nothing
        '
    End Sub
    Private Sub mFrmMT2187_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shown uses this as header entry 2.
        gstrVER = "Ver " & Me.ProductVersion  'Ver Add 2020/02/06
        '
        'クラスの実体化
        If gobjCommDB Is Nothing Then
            ' Each helper is created only when missing, so instances left by an earlier form are
            ' reused as they stand.
            gobjCommDB = New clsCommDB.mclsCommDB()
        End If
        '
        If gobjTanto Is Nothing Then
            gobjTanto = New clsTANTO.mclsTANTO() 'ADD 2020/08/07
        End If
        '
        If gobjSystm Is Nothing Then
            gobjSystm = New clsSYSTM.mclsSYSTM() 'ADD 2020/08/07
        End If
        '
        If gobjSyohn Is Nothing Then
            gobjSyohn = New clsSYOHN.mclsSYOHN()
        End If
        '
        If gobjSyohnPR Is Nothing Then
            gobjSyohnPR = New clsSYOHNPR.mclsSYOHNPR()
        End If
        '
        If gobjSNAME Is Nothing Then
            gobjSNAME = New clsSNAME.mclsSNAME() 'ADD 2020/08/07
        End If
        '
        If gobjZAITZ Is Nothing Then
            gobjZAITZ = New clsZAITZ.mclsZAITZ() 'ADD 2020/08/07
        End If
        '
        If gFrmプリント範囲 Is Nothing Then
            gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲()
        End If
        '
        gstrAPL_PATH = Application.StartupPath()                '実行ファイルのPATHを取得(exeは含まない)
        ' gobjCommDB is given the executable folder before pfc共通開始 runs.
        gobjCommDB.mstrPATH = gstrAPL_PATH

        '共通処理開始
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            ' End stops the whole process at once. FormClosed does not run, so nothing is written
            ' back in this case.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If
        '
        'DB接続
        If mcnnMate.State = ConnectionState.Closed Then
            ' When mcnnMate is closed, gobjCommDB opens its own connection, and this form adopts
            ' it and takes on closing it. When mcnnMate is already open, it is pushed into
            ' gobjCommDB instead, and mblnDBOpen stays False so that closing this form leaves it
            ' open.
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            Else
                mcnnMate = gobjCommDB.mcnnMate
                mblnDBOpen = True
            End If
        Else
            'クラスのコネクションを生かす
            gobjCommDB.mcnnMate = mcnnMate
            ' False here keeps FormClosed from closing a connection this form did not open.
            mblnDBOpen = False
        End If
        ' Every helper object and both shared forms receive the same connection object, so all
        ' their queries run on one session.
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate          'ADD 2020/08/07
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate          'ADD 2020/08/07
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohnPR.mcnnMate = gobjCommDB.mcnnMate
        gobjSNAME.mcnnMate = gobjCommDB.mcnnMate          'ADD 2020/08/07
        gobjZAITZ.mcnnMate = gobjCommDB.mcnnMate          'ADD 2020/08/07
        gobjTaxmf.mcnnMate = gobjCommDB.mcnnMate
        gFrmモニター明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate 'ADD 2017/02/02
        ''
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjSyohnPR.mobjcommDB = gobjCommDB
        gobjSNAME.mobjcommDB = gobjCommDB
        gobjZAITZ.mobjcommDB = gobjCommDB
        gobjTaxmf.mobjcommDB = gobjCommDB
        gFrmモニター明細.gobjCommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB
        '
        ''サーバー群の日付取得
        gobjCommDB.pfcGetSysdate()
        ' Server date and time are captured here, but the end of Load overwrites both with the
        ' local clock. After Load they therefore hold the PC's date and time.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time
        '        

        '初期設定ファイルの読み込み()
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        ' CInt, CLng and CBool throw InvalidCastException on text they cannot convert, so a
        ' non-numeric setting stops Load with an exception rather than falling back to a default.
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        gstrIni名称 = CStr(gobjCommDB.Xml初期設定.Xml名称)
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
        gstrIni端末名称 = CStr(gobjCommDB.Xml初期設定.Xml端末名称)
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        gintIni複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
        gstrIniオラクル = CStr(gobjCommDB.Xml初期設定.Xmlオラクル)
        gstrIniCSV_READ_PATH = CStr(gobjCommDB.Xml初期設定.XmlCSV_READ_PATH)
        gstrIniCSV_READ_PATHLast = CStr(gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast)
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
        gstrIniCSV_WRITE_PATH = CStr(gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH)
        gstrIniCSV_WRITE_PATHLast = CStr(gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast)
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)
        gstrIniEXCEL_PATH = CStr(gobjCommDB.Xml初期設定.XmlEXCEL_PATH)
        gstrIniPDF_PATH = CStr(gobjCommDB.Xml初期設定.XmlPDF_PATH)
        gstrIniLOG_PATH = CStr(gobjCommDB.Xml初期設定.XmlLOG_PATH)
        gstrIniLOG = CStr(gobjCommDB.Xml初期設定.XmlLOG)
        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)
        ' CBool accepts "True" or "False" and also numeric text, where any non-zero number gives
        ' True.
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
        gstrIniプリンター = CStr(gobjCommDB.Xml初期設定.Xmlプリンター)
        gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)
        gintIni下代表示 = CInt(gobjCommDB.Xml初期設定.Xml下代表示)                        'ADD 2020/02/05
        gintIniTotalPage = CInt(gobjCommDB.Xml初期設定.XmlTotalPage)                       'ADD 2020/10/15
        '
        '商品名付け変更項目

        gintSyohnTenpoLock = 0
        ' Looks up record main 999, sub 40 of the other-names master for this company. If it is
        ' found, VALUE1 becomes gintSyohnTenpoLock; otherwise the value stays 0. Either way it is
        ' passed on to gobjSyohn.
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            If .fncその他名_get = True Then
                gintSyohnTenpoLock = .mudtSNAME(0).mdecVALUE1
            End If
        End With
        gobjSyohn.mintSyohnTenpoLock = gintSyohnTenpoLock
        '
        '売上集計用マスター(売上--->原価移行)
        gintRound売上_原価 = 0
        ' Same lookup pattern with sub 304. gintRound売上_原価 stays 0 when no record exists.
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 304
            If .fncその他名_get = True Then
                gintRound売上_原価 = gobjSNAME.mudtSNAME(0).mdecVALUE1
            End If
        End With

        ' Command() returns the command-line text after the program name as one string. It must be
        ' captured before subXml_画面定義_Read, because subXml_to_項目Data splits it on commas as its
        ' last step.
        mstrCommand = Command()
        'Xml 定義ファイルの読み込み()
        subXml_画面定義_Read()
        '汎用マスター読込み
        With gobjSystm
            .subシステム_Clear_All()
            .mudtSYSTM(0).mintKAISYA = gintIni会社
            ' Record 0 read here feeds gint期首, gint締日 and gint端数処理, and the date manager below
            ' receives the first two.
            .fncシステム_get()
            gint期首 = .mudtSYSTM(0).mintHAJIME
            gint締日 = .mudtSYSTM(0).mintSIME
            gint端数処理 = .mudtSYSTM(0).mintHASU
            ' The two address parts are trimmed and joined with no separator.
            gstrSysADDR = .mudtSYSTM(0).mstrADDR1.Trim() & .mudtSYSTM(0).mstrADDR2.Trim()
            gstrSysNM = .mudtSYSTM(0).mstrNM
            gstrSysTel = .mudtSYSTM(0).mstrTEL
        End With
        '日付管理クラスへの設定
        gobj日付管理.mint週開始 = gintIni週開始曜日
        ' The date manager takes its week start from the INI setting and its fiscal start and
        ' closing day from the system master just read.
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日
        '

        gintSTART_Date = CInt(Format(Now, "yyyyMMdd"))
        ' Format gives eight digits for the date and six for the time. CInt drops a leading zero,
        ' so 09:05:07 becomes 90507.
        gintSTART_Time = CInt(Format(Now, "HHmmss"))
        '
        'メインのデータ保持テーブルを作成する
        SubgdtbDisp_Set()
        '
    End Sub
    'メインのデータ保持テーブルを作成する
    Private Sub SubgdtbDisp_Set()

        ' gdtbDisp is global and is built only once, so a later Load reuses the existing table
        ' with its rows intact.
        If gdtbDisp Is Nothing = True Then
            gdtbDisp = New DataTable
            ' The two-element key array makes PKEY plus MENKUBN the primary key, so only one row
            ' may exist for each code and category pair. Adding a second row with the same pair
            ' throws ConstraintException.
            Dim column As DataColumn()
            ReDim column(1)
            'PKEY
            column(0) = gdtbDisp.Columns.Add("PKEY", GetType(Long))
            '免税区分
            column(1) = gdtbDisp.Columns.Add("MENKUBN", GetType(Integer))
            'TENPO
            gdtbDisp.Columns.Add("TENPO", GetType(Integer))
            'PKEY表示用
            gdtbDisp.Columns.Add("PKEY_DISP", GetType(String))
            '名称
            gdtbDisp.Columns.Add("NAME", GetType(String))
            '名称
            gdtbDisp.Columns.Add("NAME_DISP", GetType(String))
            '名称
            gdtbDisp.Columns.Add("MENKUBN_NM", GetType(String))
            '伝票数
            gdtbDisp.Columns.Add("DENPSU", GetType(Decimal))
            '数量
            gdtbDisp.Columns.Add("KOSU", GetType(Decimal))
            '売上
            gdtbDisp.Columns.Add("URKEIS", GetType(Decimal))
            '免税額
            gdtbDisp.Columns.Add("MEN_KIN", GetType(Decimal))
            'Defaultの設定()
            gdtbDisp.Columns("PKEY").DefaultValue = 0                                  'PKEY
            ' These defaults make rows created with NewRow start at zero or empty text instead of
            ' DBNull.
            gdtbDisp.Columns("MENKUBN").DefaultValue = 0                               'PKEY
            gdtbDisp.Columns("TENPO").DefaultValue = 0                                 'TENPO
            gdtbDisp.Columns("PKEY_DISP").DefaultValue = ""                            'PKEY
            gdtbDisp.Columns("NAME").DefaultValue = ""                                 '名称
            gdtbDisp.Columns("NAME_DISP").DefaultValue = ""                            '名称
            gdtbDisp.Columns("MENKUBN_NM").DefaultValue = ""                           '名称
            gdtbDisp.Columns("DENPSU").DefaultValue = 0                                '伝票数
            gdtbDisp.Columns("KOSU").DefaultValue = 0                                  '数量
            gdtbDisp.Columns("URKEIS").DefaultValue = 0                                '売上
            gdtbDisp.Columns("MEN_KIN").DefaultValue = 0                               '免税額
            '
            gdtbDisp.PrimaryKey = column
        End If
    End Sub
    '21//////////////////////////////////////////////////////////////////////////////////////////////
    'XMLファイルが無い場合はファイルを作成する
    '項目数が画面に足りない場合は増やすことで対応する
    Private Sub subXml_画面定義_Read()
        '
        'XMLファイルがある場合は読み込む
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        ' An existing file is deserialized and then parsed. Otherwise the defaults are built,
        ' written and then parsed.
        If System.IO.File.Exists(mstrXml画面定義_File) = True Then
            'XMLファイルを読み込む
            Dim sr As New StreamReader(mstrXml画面定義_File, Shift_JIS)
            ' subXml_to_項目Data runs inside the Try, so a conversion error while parsing any record
            ' is handled exactly like unreadable XML.
            Try
                mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
                sr.Close()
                subXml_to_項目Data()
            Catch ex As Exception
                ' Message 90 is shown only when FncGET_MSG finds it. Closing the reader here
                ' covers a throw from Deserialize, and a second Close after a parse error does no
                ' harm to a StreamReader.
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                sr.Close() '          ' ファイルを閉じる
                ' Load keeps running after this call returns, so the system master read and table
                ' creation still take place before the form closes.
                Me.Close()
            End Try

        Else
            'XMLファイルが無い場合はファイルを作成する + subXml_to_項目Data()
            Call subXML_NoFile()
            ' In this branch the parse runs outside the Try, so the built-in records below must
            ' always convert cleanly.
            subXml_to_項目Data()
        End If
    End Sub
    ''' <summary>
    ''' Records follow the header in Xml名称: after the placeholder come Name, Flag, Key, PosX, PosY,
    ''' index, tab stop, Home, Order, note flag, note text, ToTxtFlag, InitFrom, InitTo, maximum
    ''' bytes, copy flag and two memos. Fields are padded with spaces and each ends with a comma.
    ''' For Xml店舗, Split gives Flag "0001" → 1, Key "003" → 3, PosX 220, PosY 130, InitFrom 0,
    ''' InitTo "0000000099999" → 99999 and maximum bytes 5.
    ''' </summary>
    Private Sub subXML_NoFile()
        'XMLファイル無い場合

        'XMLの項目と初期値の生成
        '名称
        mXml画面定義.Xml名称 = "Dummy," & _
                           "Name              ," & _
                           "Flag," & _
                           "Key," & _
                           "PosX," & _
                           "PosY," & _
                           "Inde," & _
                           "Tabs," & _
                           "Home," & _
                           "Order," & _
                           "Note," & _
                           "NoteContents          ," & _
                           "ToTxtFlag," & _
                           "InitFrom," & _
                           "     InitTo       ," & _
                           "NnsMaxByte," & _
                           "CopyFlag," & _
                           "Memo1                                                      ," & _
                           "Meno2             ,"
        '名称
        mXml画面定義.Xmlタイトル = "Dummy," & _
                           "              ," & _
                           "0001," & _
                           "000," & _
                           "0000," & _
                           "0000," & _
                           "0000," & _
                           "0000," & _
                           "0999," & _
                           "00000," & _
                           "0000," & _
                           "                      ," & _
                           "000000000," & _
                           "0000000000000," & _
                           "0000000000000," & _
                           "0000000000," & _
                           "00000000," & _
                           "免税売上表                                                 ," & _
                           "                  ,"
        ''
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:      ," & _
                           "0001," & _
                           "003," & _
                           "0220," & _
                           "0130," & _
                           "0001," & _
                           "0001," & _
                           "0003," & _
                           "00001," & _
                           "0000," & _
                           "店舗                  ," & _
                           "000000001," & _
                           "0000000000000," & _
                           "0000000099999," & _
                           "0000000005," & _
                           "00000001," & _
                           "店舗を設定してください。　０－９９９９９                   ," & _
                           "                  ,"
        '
        mXml画面定義.Xml年月 = "Dummy,基準年月*:        ," & _
                           "0000," & _
                           "000," & _
                           "0220," & _
                           "0180," & _
                           "0000," & _
                           "0000," & _
                           "0900," & _
                           "00000," & _
                           "0002," & _
                           "年月                  ," & _
                           "000000001," & _
                           "0000000000000," & _
                           "0000000999999," & _
                           "0000000008," & _
                           "00000000," & _
                           "年月を設定してください。                                   ," & _
                           "                  ,"
        '
        mXml画面定義.Xml日付 = "Dummy,対象日付*:        ," & _
                           "0001," & _
                           "001," & _
                           "0220," & _
                           "0180," & _
                           "0002," & _
                           "0001," & _
                           "0900," & _
                           "00001," & _
                           "0002," & _
                           "日付                  ," & _
                           "000000001," & _
                           "0000000000000," & _
                           "0000099999999," & _
                           "0000000010," & _
                           "00000000," & _
                           "範囲日付を設定してください。                               ," & _
                           "                  ,"
        '大分類項目
        mXml画面定義.Xml大分類 = "Dummy,大分類*:        ," & _
                           "0000," & _
                           "004," & _
                           "0220," & _
                           "0215," & _
                           "0000," & _
                           "0000," & _
                           "0007," & _
                           "00000," & _
                           "0000," & _
                           "大分類                ," & _
                           "000000001," & _
                           "0000000000000," & _
                           "0000000009999," & _
                           "0000000004," & _
                           "00000001," & _
                           "大分類を設定してください。　０－９９９９                   ," & _
                           "                  ,"
        '分類
        mXml画面定義.Xml分類 = "Dummy,分類*:            ," & _
                           "0001," & _
                           "005," & _
                           "0220," & _
                           "0230," & _
                           "0003," & _
                           "0001," & _
                           "0006," & _
                           "00001," & _
                           "0000," & _
                           "分類                  ," & _
                           "000000001," & _
                           "0000000000000," & _
                           "0000000009999," & _
                           "0000000004," & _
                           "00000001," & _
                           "分類を設定してください。　０－９９９９                     ," & _
                           "                  ,"
        '部門項目
        mXml画面定義.Xml部門 = "Dummy,部門*:      　    ," & _
                           "0001," & _
                           "006," & _
                           "0220," & _
                           "0280," & _
                           "0004," & _
                           "0001," & _
                           "0005," & _
                           "00001," & _
                           "0000," & _
                           "部門                  ," & _
                           "000000001," & _
                           "0000000000000," & _
                           "0000000009999," & _
                           "0000000004," & _
                           "00000001," & _
                           "部門を設定してください。　０－９９９９                     ," & _
                           "                  ,"
        '仕入先項目
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:        ," & _
                           "0000," & _
                           "007," & _
                           "0220," & _
                           "0228," & _
                           "0000," & _
                           "0000," & _
                           "0008," & _
                           "00001," & _
                           "0000," & _
                           "仕入先                ," & _
                           "000000000," & _
                           "0000000000000," & _
                           "0000000999999," & _
                           "0000000006," & _
                           "00000001," & _
                           "仕入先を設定してください。　０－９９９９９９               ," & _
                           "                  ,"
        'メーカー項目
        mXml画面定義.Xmlメーカー = "Dummy,メーカー*:    ," & _
                           "0000," & _
                           "008," & _
                           "0270," & _
                           "0228," & _
                           "0000," & _
                           "0000," & _
                           "0009," & _
                           "00001," & _
                           "0000," & _
                           "メーカー              ," & _
                           "000000000," & _
                           "0000000000000," & _
                           "0000999999999," & _
                           "0000000009," & _
                           "00000001," & _
                           "メーカーを設定してください。　０－９９９９９９９９９       ," & _
                           "                  ,"
        '商品項目
        mXml画面定義.Xml商品 = "Dummy,商品*:            ," & _
                           "0000," & _
                           "010," & _
                           "0420," & _
                           "0130," & _
                           "0002," & _
                           "0001," & _
                           "0101," & _
                           "00001," & _
                           "0000," & _
                           "商品　　              ," & _
                           "000000000," & _
                           "0000000000000," & _
                           "9999999999999," & _
                           "0000000013," & _
                           "00000001," & _
                           "商品を設定してください。　０－９９９９９９９９９           ," & _
                           "                  ,"

        '得意先コードの追加
        mXml画面定義.Xml得意先 = "Dummy,顧客*:          ," & _
                           "0000," & _
                           "012," & _
                           "0220," & _
                           "0210," & _
                           "0000," & _
                           "0000," & _
                           "0022," & _
                           "00001," & _
                           "0000," & _
                           "得意先　              ," & _
                           "000000001," & _
                           "0000000000001," & _
                           "9999999999999," & _
                           "0000000005," & _
                           "00000001," & _
                           "得意先を設定してください。　０－９９９９９９９９９         ," & _
                           "                  ,"
        '担当者()
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　   ," & _
                           "0000," & _
                           "011," & _
                           "0220," & _
                           "0234," & _
                           "0000," & _
                           "0000," & _
                           "0014," & _
                           "00001," & _
                           "0000," & _
                           "担当者　　            ," & _
                           "000000001," & _
                           "0000000000000," & _
                           "0000000099999," & _
                           "0000000005," & _
                           "00000001," & _
                           "担当者を設定してください。　０－９９９９９９９９９         ," & _
                           "                  ,"
        'クラス()
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　   ," & _
                           "0000," & _
                           "009," & _
                           "0220," & _
                           "0498," & _
                           "0000," & _
                           "0000," & _
                           "0023," & _
                           "00001," & _
                           "0000," & _
                           "クラス　　            ," & _
                           "000000001," & _
                           "0000000000000," & _
                           "0000000009999," & _
                           "0000000004," & _
                           "00000001," & _
                           "クラスを設定してください。　０－９９９９                   ," & _
                           "                  ,"
        'この項目は委託タイプが有ります()
        mXml画面定義.Xml委託 = "Dummy,原価(抜き):       ," & _
                           "0000," & _
                           "019," & _
                           "0300," & _
                           "0205," & _
                           "0003," & _
                           "0001," & _
                           "0999," & _
                           "00001," & _
                           "0000," & _
                           "　　                  ," & _
                           "000000000," & _
                           "0000000000000," & _
                           "0000000000090," & _
                           "0000000007," & _
                           "00000000," & _
                           "原価（税抜き）を設定してください。　             　　　," & _
                           "                  ,"
        '20120710
        mXml画面定義.Xmlレポート = "Dummy,原価(込み):   ," & _
                           "0000," & _
                           "015," & _
                           "0300," & _
                           "0230," & _
                           "0004," & _
                           "0001," & _
                           "0999," & _
                           "00001," & _
                           "0000," & _
                           "対象在庫　　          ," & _
                           "000000000," & _
                           "0000000000000," & _
                           "0000000099999," & _
                           "0000000007," & _
                           "00000000," & _
                           "原価（税込み）を設定してください。　 　　       ," & _
                           "                  ,"

        ' Flag is 0 here, so the parser forces ToTxtFlag to 0, and the レジ block in
        ' subモニター明細_共通項目作成 is skipped unless a saved file sets Flag to 1.
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :        ," & _
                           "0000," & _
                           "020," & _
                           "0220," & _
                           "0430," & _
                           "0000," & _
                           "0000," & _
                           "0999," & _
                           "00001," & _
                           "0000," & _
                           "レジ番号　            ," & _
                           "000000001," & _
                           "0000000000000," & _
                           "0000000009999," & _
                           "0000000004," & _
                           "00000001," & _
                           "レジ番号を設定してください。　０－９９９９  　　      　　 ," & _
                           "                  ,"
        ' InitFrom is empty and InitTo is letters, which CLng would reject. Item 16 is therefore
        ' one of the three items the parser keeps as text.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　   ," & _
                           "0000," & _
                           "021," & _
                           "0270," & _
                           "0253," & _
                           "0000," & _
                           "0000," & _
                           "0030," & _
                           "00001," & _
                           "0000," & _
                           "品番番号　            ," & _
                           "000000000," & _
                           "," & _
                           "zzzzzzzzzzzzzzz," & _
                           "0000000015," & _
                           "00000001," & _
                           "品番を設定してください。　　　　　　　　　　　　     　　  ," & _
                           "                  ,"
        ' Item 17 is read from the text boxes named カラー. Its default range of 0 to 99999 equals
        ' the all-values bound tested in fncGetDataTable, so leaving the defaults adds no filter.
        mXml画面定義.Xmlカラー = "Dummy,国籍*: 　　     ," & _
                           "0001," & _
                           "022," & _
                           "0220," & _
                           "0330," & _
                           "0005," & _
                           "0001," & _
                           "1357," & _
                           "00001," & _
                           "0000," & _
                           "国籍  　　            ," & _
                           "000000001," & _
                           "0000000000000," & _
                           "0000000099999," & _
                           "0000000005," & _
                           "00000001," & _
                           "国籍を設定してください。　　　　　　　　　　　　     ," & _
                           "                  ,"
        ' Item 18 is read through the text boxes named サイズ, with a range of 1 to 9 in one byte.
        ' This matches the minimum of 1 and the message set in gFrmプリント範囲_ShownGo. fncGetDataTable
        ' filters on it whenever Flag is 1, with no all-values exception.
        mXml画面定義.Xmlサイズ = "Dummy,免税区分*:   　 ," & _
                           "0001," & _
                           "023," & _
                           "0220," & _
                           "0380," & _
                           "0006," & _
                           "0001," & _
                           "1360," & _
                           "00001," & _
                           "0000," & _
                           "免税区分              ," & _
                           "000000001," & _
                           "0000000000001," & _
                           "0000000000009," & _
                           "0000000001," & _
                           "00000001," & _
                           "免税区分を設定してください。　　　　　　　　　　　　     ," & _
                           "                  ,"
        ' Flag is 0 by default, so the season range is not applied unless a saved file changes it.
        mXml画面定義.Xml季節 = "Dummy,季節*:     　　   ," & _
                           "0000," & _
                           "021," & _
                           "0270," & _
                           "0328," & _
                           "0000," & _
                           "0000," & _
                           "1303," & _
                           "00001," & _
                           "0000," & _
                           "季節　　              ," & _
                           "000000000," & _
                           "0000000000000," & _
                           "0000000009999," & _
                           "0000000001," & _
                           "00000001," & _
                           "季節番号を設定してください。　　　　　　　　　　　　   ," & _
                           "                  ,"
        '年月日項目
        mXml画面定義.Xml年月日 = "Dummy,  仕入期間*:    ," & _
                           "0000," & _
                           "001," & _
                           "0220," & _
                           "0215," & _
                           "0000," & _
                           "0000," & _
                           "0900," & _
                           "00001," & _
                           "0002," & _
                           "年月日                ," & _
                           "000000001," & _
                           "0000000000000," & _
                           "0000099999999," & _
                           "0000000008," & _
                           "00000000," & _
                           "仕入対象期間を設定してください。                                 ," & _
                           "                  ,"
        ' Items 21 to 24 share one layout except for the label and PosY.
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*:    ," & _
                           "0000," & _
                           "001," & _
                           "0220," & _
                           "0265," & _
                           "0000," & _
                           "0000," & _
                           "0900," & _
                           "00000," & _
                           "0002," & _
                           "年月日                ," & _
                           "000000001," & _
                           "0000000000000," & _
                           "0000099999999," & _
                           "0000000008," & _
                           "00000000," & _
                           "売上対象期間を設定してください。                                 ," & _
                           "                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*:    ," & _
                           "0000," & _
                           "001," & _
                           "0220," & _
                           "0486," & _
                           "0000," & _
                           "0000," & _
                           "0900," & _
                           "00000," & _
                           "0002," & _
                           "年月日                ," & _
                           "000000001," & _
                           "0000000000000," & _
                           "0000099999999," & _
                           "0000000008," & _
                           "00000000," & _
                           "年月日を設定してください。                                 ," & _
                           "                  ,"
        ' Items 23 and 24 have identical defaults, including PosY 536.
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*:    ," & _
                           "0000," & _
                           "001," & _
                           "0220," & _
                           "0536," & _
                           "0000," & _
                           "0000," & _
                           "0900," & _
                           "00000," & _
                           "0002," & _
                           "年月日                ," & _
                           "000000001," & _
                           "0000000000000," & _
                           "0000099999999," & _
                           "0000000008," & _
                           "00000000," & _
                           "年月日を設定してください。                                 ," & _
                           "                  ,"
        mXml画面定義.Xml年月日５ = "Dummy,年月日５*:    ," & _
                           "0000," & _
                           "001," & _
                           "0220," & _
                           "0536," & _
                           "0000," & _
                           "0000," & _
                           "0900," & _
                           "00000," & _
                           "0002," & _
                           "年月日                ," & _
                           "000000001," & _
                           "0000000000000," & _
                           "0000099999999," & _
                           "0000000008," & _
                           "00000000," & _
                           "年月日を設定してください。                                 ," & _
                           "                  ,"
        ' Items 25 and 26 use the same text-range layout as 品番: an empty InitFrom and an InitTo of
        ' letters.
        mXml画面定義.Xmlカラー名称 = "Dummy,カラー名称 :," & _
                           "0000," & _
                           "012," & _
                           "0270," & _
                           "0353," & _
                           "0009," & _
                           "0001," & _
                           "0000," & _
                           "00000," & _
                           "0000," & _
                           "                      ," & _
                           "000000000," & _
                           "," & _
                           "zzzzzzzzzz," & _
                           "0000000010," & _
                           "00000001," & _
                           "カラー名称を設定してください。　                               ," & _
                           "                  ,"
        mXml画面定義.Xmlサイズ名称 = "Dummy,サイズ名称 :," & _
                           "0000," & _
                           "013," & _
                           "0270," & _
                           "0378," & _
                           "0010," & _
                           "0001," & _
                           "0000," & _
                           "00000," & _
                           "0000," & _
                           "                      ," & _
                           "000000000," & _
                           "," & _
                           "zzzzzzzzzz," & _
                           "0000000010," & _
                           "00000001," & _
                           "サイズ名称を設定してください。　                               ," & _
                           "                  ,"
        '========================================================================
        'チェックボックス、ラジオボックスコントロールDefault
        'チェックボックス
        mXml画面定義.Xmlチェック1 = "Dummy,0,対象データー,050,180,950,240,1,100,030,原価(抜き),1,100,055,原価(込み),0,100,080,品番    ,0,100,105,カラー  ,0,100,130,サイズ  ,0,100,155,季節   ,0,100,180,カラー名 ,0,100,205,サイズ名,"
        ' Check box and radio records use their own layout: flag, group caption, X, Y, width and
        ' height, then eight groups of enable flag, X, Y and caption, filling indices 1 to 38.
        ' This record has no trailing comma, so Split returns exactly 39 elements and index 38 is
        ' 商品マスター.
        mXml画面定義.Xmlチェック2 = "Dummy,0,再設定対象(設定店舗)　,050,430,950,150,0,170,075,発注関係,0,320,075,仕入関係,1,470,075,移動関係,1,620,075,売上関係,0,170,110,棚卸関係,0,320,110,在庫関係,0,470,110,取置関係,1,620,110,商品マスター"
        'Xmlラジオ1
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,設定商品　　,050,100,950,090,0,040,030,売上数  ,0,040,055,売上額  ,0,040,080,仕入数  ,0,040,105,仕入額  ,0,040,130,在庫数　,0,040,155,在庫額　,0,040,180,粗利益率,0,040,205,粗利益額,"
        ' The leading full-width space sits in index 0, which is never read, so it has no effect.
        ' The enable flags "0" and "1" go through CBool, so the last two groups, box7 and box8,
        ' get False.
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定,0,588,014,box7,0,588,014,box8,"
        '横項目
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　,1,040,180,粗利益率,1,040,205,粗利益額,"
        '========================================================================
        '========================================================================
        '帳票ヘッダー項目
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,コード,名称,免税区分,件数,数量,課税対象額,免税額,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' Header records are read at indices 1 to 30, so each must keep at least 31
        ' comma-separated fields; otherwise the parser throws IndexOutOfRangeException.
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' Index 0 of records C and D is a label the parser ignores. Indices 1 onward line up with
        ' the captions in A, so the 1 values at indices 3 and 4 of D fall on 免税区分 and 件数.
        mXml画面定義.Xml帳票ヘッダーC = "対象有効,0,0,0,0,0,0,0,0,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "設定有効,0,0,1,1,0,0,0,0,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        '========================================================================
        '
        mXml画面定義.Xmlプリンター = ""
        '
        Dim sw As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        ' Writes the whole default structure, replacing any file of that name. The INI folder must
        ' already exist under the executable folder, since StreamWriter does not create
        ' directories.
        serializer.Serialize(sw, mXml画面定義)
        sw.Close()
        '
    End Sub
    ''' <summary>
    ''' Each record goes to a fixed array slot, and other code reads those slots by number, e.g.
    ''' slot 1 for store, slot 3 for date, and slots 17 and 18 for the two fields that
    ''' fncGetDataTable adds. Reordering these calls changes which screen field each filter uses.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        Dim strData() As String
        '
        gudt項目Data(0).mintHome = 14

        '名称
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        ' Slot 0 holds the title record. Shown uses its Memo1 as the header title and the window
        ' caption.
        Call sub各項目定義変換処理(strData, 0)

        '店舗
        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, 1)

        '
        '年月
        strData = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strData, 2)
        '日付
        strData = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strData, 3)
        '大分類項目定義
        strData = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strData, 4)
        '分類項目定義
        strData = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strData, 5)
        '部門項目定義
        strData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strData, 6)
        '仕入先項目定義
        strData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strData, 7)
        'メーカー項目定義
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strData, 8)
        '商品項目定義
        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, 9)
        '得意先項目定義
        strData = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strData, 10)
        '担当者項目定義
        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, 11)
        'クラス項目定義
        strData = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strData, 12)
        '委託項目定義
        strData = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strData, 13)
        'レポート項目定義
        strData = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strData, 14)
        'レジ項目定義
        strData = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strData, 15)
        'Xml品番(品番)定義
        strData = Split(mXml画面定義.Xml品番, ",")
        ' Slot 16, together with slots 25 and 26, is stored as a text range by sub各項目定義変換処理.
        Call sub各項目定義変換処理(strData, 16)
        'Xmlカラー項目定義
        strData = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strData, 17)
        'Xmlサイズ項目定義
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strData, 18)
        'Xml季節項目定義
        strData = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strData, 19)
        '日付項目定義
        strData = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strData, 20)
        '日付項目定義
        strData = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strData, 21)
        '日付項目定義
        strData = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strData, 22)
        '日付項目定義
        strData = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strData, 23)
        '日付項目定義
        strData = Split(mXml画面定義.Xml年月日５, ",")
        Call sub各項目定義変換処理(strData, 24)
        'カラー名称項目定義
        strData = Split(mXml画面定義.Xmlカラー名称, ",")
        Call sub各項目定義変換処理(strData, 25)
        'サイズ名称項目定義
        strData = Split(mXml画面定義.Xmlサイズ名称, ",")
        Call sub各項目定義変換処理(strData, 26)
        '================================================================
        '================CheckBox's======================================
        'チェック1
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        ' Check boxes fill slots 1 and 2, radio boxes fill slots 1 to 3 and report headers fill
        ' slots 1 to 4. Slot 0 of these arrays is not filled here.
        Call subチェックボックス定義変換処理(strData, 1)
        'チェック2
        strData = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strData, 2)
        '================================================================
        '================RadioBox's======================================
        'ラジオ1
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strData, 1)
        'ラジオ2
        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strData, 2)
        'ラジオ3
        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strData, 3)
        '================================================================
        '帳票ヘッダー項目定義変換処理
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 1)
        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 2)
        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 3)
        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 4)
        '
        'プリンター項目定義
        gstrPrinterNm = mXml画面定義.Xmlプリンター
        '
        'Ｃｏｍｍａｎｄ項目定義変換処理
        strData = Split(mstrCommand, ",")
        ' Split on an empty command line gives one empty element, so slot 1 becomes "" and
        ' subCommand_処理 later sets the processing type to 0. "2,X" gives slot 1 "2" and slot 2
        ' "X".
        Call subＣｏｍｍａｎｄ項目定義変換処理(strData)
    End Sub
    '================================================================
    '================================================================
    '================CheckBox's======================================
    Private Sub subチェックボックス定義変換処理(ByVal strData As String(), ByVal intI As Integer)
        ' Needs at least 39 fields. The group caption at index 2 keeps its padding while each item
        ' caption is trimmed, and the enable flags "0" and "1" become False and True through
        ' CBool.
        gudtチェックボックス項目Data(intI).mintFlag = CInt(strData(1))
        '名称
        gudtチェックボックス項目Data(intI).mstrGbxNm = strData(2)
        gudtチェックボックス項目Data(intI).mintLocationX = CInt(strData(3))
        gudtチェックボックス項目Data(intI).mintLocationY = CInt(strData(4))
        gudtチェックボックス項目Data(intI).mintSizeWidth = CInt(strData(5))
        gudtチェックボックス項目Data(intI).mintSizeHeight = CInt(strData(6))
        '
        gudtチェックボックス項目Data(intI).mblnchkNm1Flag = CBool(strData(7))
        gudtチェックボックス項目Data(intI).mintchkNm1_X = CInt(strData(8))
        gudtチェックボックス項目Data(intI).mintchkNm1_Y = CInt(strData(9))
        gudtチェックボックス項目Data(intI).mstrchkNm1 = strData(10).Trim()
        '
        gudtチェックボックス項目Data(intI).mblnchkNm2Flag = CBool(strData(11))
        gudtチェックボックス項目Data(intI).mintchkNm2_X = CInt(strData(12))
        gudtチェックボックス項目Data(intI).mintchkNm2_Y = CInt(strData(13))
        gudtチェックボックス項目Data(intI).mstrchkNm2 = strData(14).Trim()
        '
        gudtチェックボックス項目Data(intI).mblnchkNm3Flag = CBool(strData(15))
        gudtチェックボックス項目Data(intI).mintchkNm3_X = CInt(strData(16))
        gudtチェックボックス項目Data(intI).mintchkNm3_Y = CInt(strData(17))
        gudtチェックボックス項目Data(intI).mstrchkNm3 = strData(18).Trim()
        '
        gudtチェックボックス項目Data(intI).mblnchkNm4Flag = CBool(strData(19))
        gudtチェックボックス項目Data(intI).mintchkNm4_X = CInt(strData(20))
        gudtチェックボックス項目Data(intI).mintchkNm4_Y = CInt(strData(21))
        gudtチェックボックス項目Data(intI).mstrchkNm4 = strData(22).Trim()
        '
        gudtチェックボックス項目Data(intI).mblnchkNm5Flag = CBool(strData(23))
        gudtチェックボックス項目Data(intI).mintchkNm5_X = CInt(strData(24))
        gudtチェックボックス項目Data(intI).mintchkNm5_Y = CInt(strData(25))
        gudtチェックボックス項目Data(intI).mstrchkNm5 = strData(26).Trim()
        '
        gudtチェックボックス項目Data(intI).mblnchkNm6Flag = CBool(strData(27))
        gudtチェックボックス項目Data(intI).mintchkNm6_X = CInt(strData(28))
        gudtチェックボックス項目Data(intI).mintchkNm6_Y = CInt(strData(29))
        gudtチェックボックス項目Data(intI).mstrchkNm6 = strData(30).Trim()
        '
        gudtチェックボックス項目Data(intI).mblnchkNm7Flag = CBool(strData(31))
        gudtチェックボックス項目Data(intI).mintchkNm7_X = CInt(strData(32))
        gudtチェックボックス項目Data(intI).mintchkNm7_Y = CInt(strData(33))
        gudtチェックボックス項目Data(intI).mstrchkNm7 = strData(34).Trim()
        '
        gudtチェックボックス項目Data(intI).mblnchkNm8Flag = CBool(strData(35))
        gudtチェックボックス項目Data(intI).mintchkNm8_X = CInt(strData(36))
        gudtチェックボックス項目Data(intI).mintchkNm8_Y = CInt(strData(37))
        gudtチェックボックス項目Data(intI).mstrchkNm8 = strData(38).Trim()
    End Sub
    '================================================================
    '================RadioBox's======================================
    Private Sub subラジオボックス定義変換処理(ByVal strData As String(), ByVal intI As Integer)
        ' Same layout and field count as the check box parser, written to the radio array.
        gudtラジオボックス項目Data(intI).mintFlag = CInt(strData(1))
        '名称
        gudtラジオボックス項目Data(intI).mstrGbxNm = strData(2)
        gudtラジオボックス項目Data(intI).mintLocationX = CInt(strData(3))
        gudtラジオボックス項目Data(intI).mintLocationY = CInt(strData(4))
        gudtラジオボックス項目Data(intI).mintSizeWidth = CInt(strData(5))
        gudtラジオボックス項目Data(intI).mintSizeHeight = CInt(strData(6))
        '
        gudtラジオボックス項目Data(intI).mblnchkNm1Flag = CBool(strData(7))
        gudtラジオボックス項目Data(intI).mintchkNm1_X = CInt(strData(8))
        gudtラジオボックス項目Data(intI).mintchkNm1_Y = CInt(strData(9))
        gudtラジオボックス項目Data(intI).mstrchkNm1 = strData(10).Trim()
        '
        gudtラジオボックス項目Data(intI).mblnchkNm2Flag = CBool(strData(11))
        gudtラジオボックス項目Data(intI).mintchkNm2_X = CInt(strData(12))
        gudtラジオボックス項目Data(intI).mintchkNm2_Y = CInt(strData(13))
        gudtラジオボックス項目Data(intI).mstrchkNm2 = strData(14).Trim()
        '
        gudtラジオボックス項目Data(intI).mblnchkNm3Flag = CBool(strData(15))
        gudtラジオボックス項目Data(intI).mintchkNm3_X = CInt(strData(16))
        gudtラジオボックス項目Data(intI).mintchkNm3_Y = CInt(strData(17))
        gudtラジオボックス項目Data(intI).mstrchkNm3 = strData(18).Trim()
        '
        gudtラジオボックス項目Data(intI).mblnchkNm4Flag = CBool(strData(19))
        gudtラジオボックス項目Data(intI).mintchkNm4_X = CInt(strData(20))
        gudtラジオボックス項目Data(intI).mintchkNm4_Y = CInt(strData(21))
        gudtラジオボックス項目Data(intI).mstrchkNm4 = strData(22).Trim()
        '
        gudtラジオボックス項目Data(intI).mblnchkNm5Flag = CBool(strData(23))
        gudtラジオボックス項目Data(intI).mintchkNm5_X = CInt(strData(24))
        gudtラジオボックス項目Data(intI).mintchkNm5_Y = CInt(strData(25))
        gudtラジオボックス項目Data(intI).mstrchkNm5 = strData(26).Trim()
        '
        gudtラジオボックス項目Data(intI).mblnchkNm6Flag = CBool(strData(27))
        gudtラジオボックス項目Data(intI).mintchkNm6_X = CInt(strData(28))
        gudtラジオボックス項目Data(intI).mintchkNm6_Y = CInt(strData(29))
        gudtラジオボックス項目Data(intI).mstrchkNm6 = strData(30).Trim()
        '
        gudtラジオボックス項目Data(intI).mblnchkNm7Flag = CBool(strData(31))
        gudtラジオボックス項目Data(intI).mintchkNm7_X = CInt(strData(32))
        gudtラジオボックス項目Data(intI).mintchkNm7_Y = CInt(strData(33))
        gudtラジオボックス項目Data(intI).mstrchkNm7 = strData(34).Trim()
        '
        gudtラジオボックス項目Data(intI).mblnchkNm8Flag = CBool(strData(35))
        gudtラジオボックス項目Data(intI).mintchkNm8_X = CInt(strData(36))
        gudtラジオボックス項目Data(intI).mintchkNm8_Y = CInt(strData(37))
        gudtラジオボックス項目Data(intI).mstrchkNm8 = strData(38).Trim()
    End Sub
    '================================================================
    Private Sub sub各項目定義変換処理(ByVal strData As String(), ByVal intI As Integer)
        ' Name is trimmed, but the note text and both memos keep their padding. Shown trims the
        ' end of the title's Memo1 itself.
        gudt項目Data(intI).mstrName = strData(1).Trim()
        gudt項目Data(intI).mintFlag = CInt(strData(2))
        gudt項目Data(intI).mintKey = CInt(strData(3))
        gudt項目Data(intI).mintPosX = CInt(strData(4))
        gudt項目Data(intI).mintPosY = CInt(strData(5))
        gudt項目Data(intI).mintIndex = CInt(strData(6))
        gudt項目Data(intI).mintTabStop = CInt(strData(7))
        gudt項目Data(intI).mintHome = CInt(strData(8))
        gudt項目Data(intI).mintOrder = CInt(strData(9))
        gudt項目Data(intI).mintNoteFlag = CInt(strData(10))
        gudt項目Data(intI).mstrNoteContents = strData(11)
        ' ToTxtFlag is kept only when Flag is exactly 1; items with Flag 0, 10 or 11 get 0, and
        ' wherever such an item's range is used, the From box supplies both ends. For the default
        ' 店舗 record, Flag is 1, so ToTxtFlag comes from "000000001" and is 1.
        If gudt項目Data(intI).mintFlag = 1 Then
            gudt項目Data(intI).mintToTxtFlag = CInt(strData(12))
        Else
            gudt項目Data(intI).mintToTxtFlag = 0
        End If

        Select Case intI
            ' These three keep InitFrom and InitTo as strings because their defaults, empty text
            ' and letters, are not numbers. Every other slot converts with CLng, so a non-numeric
            ' range there throws.
            Case 16, 25, 26                     '品番、カラー名称、サイズ名称
                gudt項目Data(intI).mstrInitFrom = strData(13)
                gudt項目Data(intI).mstrInitTo = strData(14).Trim()
            Case Else
                ' CLng on a zero-padded field drops the zeros, e.g. "0000000099999" becomes 99999.
                gudt項目Data(intI).mlngInitFrom = CLng(strData(13))
                gudt項目Data(intI).mlngInitTo = CLng(strData(14))
        End Select
        gudt項目Data(intI).mintNnsMaxByte = CInt(strData(15))
        gudt項目Data(intI).mintCopyFlag = CInt(strData(16))
        gudt項目Data(intI).mstrMemo1 = strData(17)
        gudt項目Data(intI).mstrMemo2 = strData(18)
    End Sub
    ''' <summary>
    ''' Only the first five comma-separated parts are kept, in slots 1 to 5. Extra parts are
    ''' ignored, and with fewer parts the higher slots keep whatever they held before.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData As String())
        Dim intForIndex As Integer
        For intForIndex = 0 To strData.GetUpperBound(0)
            Select Case intForIndex
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
                Case Else
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Copies indices 1 to 30, untrimmed, into the thirty header names of the given slot.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData As String(), ByVal intI As Integer)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm30 = strData(30)
    End Sub

#Region "メニューバー処理"
    'XmlData構造の定義、ユーザー定義型
    Public Structure XmlData
        '名称
        Dim Xml名称 As String
        '名称
        Dim Xmlタイトル As String
        '店舗
        Dim Xml店舗 As String
        'Xml年月
        Dim Xml年月 As String
        'Xml日付
        Dim Xml日付 As String
        'Xml大分類
        Dim Xml大分類 As String
        'Xml分類
        Dim Xml分類 As String
        'Xml部門
        Dim Xml部門 As String
        'Xml仕入先
        Dim Xml仕入先 As String
        'Xmlメーカー
        Dim Xmlメーカー As String
        'Xml商品
        Dim Xml商品 As String
        'Xml得意先
        Dim Xml得意先 As String
        'Xml担当者
        Dim Xml担当者 As String
        'Xmlクラス
        Dim Xmlクラス As String
        'Xml委託
        Dim Xml委託 As String
        'Xmlレポート
        Dim Xmlレポート As String
        'レジ
        Dim Xmlレジ As String
        '
        Dim Xml品番 As String
        '
        Dim Xmlカラー As String
        '
        Dim Xmlサイズ As String
        'Xml季節
        Dim Xml季節 As String
        'Xml年月日
        Dim Xml年月日 As String
        ''' <summary>
        ''' XmlSerializer maps each public field to an element of the same name, so renaming a
        ''' parsed member hides its value in existing files. The member then stays Nothing, Split
        ''' yields a single empty element, and reading strData(1) throws inside the Try, which shows
        ''' message 90 and closes the form.
        ''' </summary>
        Dim Xml年月日２ As String
        Dim Xml年月日３ As String
        Dim Xml年月日４ As String
        Dim Xml年月日５ As String
        'カラー名称
        Dim Xmlカラー名称 As String
        'サイズ名称
        Dim Xmlサイズ名称 As String
        'チェック1
        Dim Xmlチェック1 As String
        'チェック2
        Dim Xmlチェック2 As String
        'ラジオ1
        Dim Xmlラジオ1 As String
        'ラジオ2
        Dim Xmlラジオ2 As String
        'ラジオ3(横項目)
        Dim Xmlラジオ3 As String
        '帳票ヘッダー
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        'プリンター
        Dim Xmlプリンター As String
    End Structure
#End Region

#Region "メニューバー以外で呼ばれるもの"
    ''' <summary>
    ''' Raised by the print-range form with a field index. Every value falls through Case Else, so
    ''' no field has an action here.
    ''' </summary>
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
        Select Case e
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Re-applies the header title, then gives the two サイズ boxes, which carry item 18, a minimum of
    ''' 1 and a matching message.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()
        With gFrmプリント範囲
            .CntHP.mcntHP_NAME(0) = gHeaderTitle 'gstrControlMaster
            .CntHP.mcntHP_Disp()
            .txtサイズFrom.NnsMinValue = 1
            .txtサイズFrom.NnsMsg = "入力は 1-9 です。"
            .txtサイズTo.NnsMinValue = 1
            .txtサイズTo.NnsMsg = "入力は 1-9 です。"
        End With
    End Sub
    ''' <summary>
    ''' No action for this event.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()
        With gFrmプリント範囲
        End With
    End Sub
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e
                Case Else
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Returns at once if FormClosed has already released the shared form. mblnChk_Cancel is reset
    ''' after each focus loss, so a cancel request suppresses handling of that one loss only.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        If gFrmプリント範囲 Is Nothing Then Exit Sub
        With gFrmプリント範囲
            If .mblnChk_Cancel = False Then
                Select Case e
                    Case Else
                End Select
            End If
            .mblnChk_Cancel = False
        End With
    End Sub
    ''' <summary>
    ''' Radio groups 1 to 3 report choices 1 to 5, and none of them changes anything here.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e
                Case Else
            End Select
        End With
    End Sub
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e
                Case Else
            End Select
        End With
    End Sub
    ''' <summary>
    ''' A repeated Got event for the field already recorded returns at once. A new index is stored
    ''' before the dispatch, which has no cases.
    ''' </summary>
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)
        If e = mintBakGot_e Then Exit Sub
        '
        mintBakGot_e = e
        With gFrmプリント範囲
            Select Case e
                Case Else
            End Select
        End With
    End Sub
    ''' <summary>
    ''' e is the index of a function-panel slot set up in Shown: 1 is labelled 終了, 3 中止, 12 抽出 and
    ''' 17 設定. Any other value only resets the progress bar and the message. Both are cleared before
    ''' the dispatch so that each key press starts from a clean panel.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        Dim mfrm2 As FrmMT2187_設定
        Dim blnSTATUS As Boolean
        '
        With gFrmプリント範囲
            ' fncGetDataTable later sets entry 0 to 10 and redraws through the same mode 6.
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
            '
            Select Case e
                Case 17
                    ' The settings dialog is modal, so the function panel is redrawn only after it
                    ' closes.
                    mfrm2 = New FrmMT2187_設定
                    mfrm2.ShowDialog()
                    mfrm2 = Nothing
                    .CntFP.cntsubFP_Disp(1)
                Case 1
                    'プログラムを閉じる
                    glngIni担当者 = .glngIni担当者
                    ' The operator held by the print-range form is copied back first so that
                    ' FormClosed saves it. Closing that form ends its ShowDialog in Shown, which
                    ' then closes this form too.
                    .Close()
                    Me.Close()
                Case 3
                    .subFkey_Function()
                Case 11
                Case 12
                    ' Key 12 is disabled while the extraction and display run, so it cannot start
                    ' again until both finish. It is re-enabled whether or not rows were found.
                    blnSTATUS = fnc実行条件チェック()
                    If blnSTATUS = True Then
                        .CntFP.btn12.Enabled = False
                        ' False here means no rows came back, which leads to the no-data message.
                        If fncGetDataTable() Then
                            ' DoEvents lets the print-range form repaint before the modal display
                            ' form opens.
                            System.Windows.Forms.Application.DoEvents()
                            Dim frm As New mFrmMT2187_Disp
                            frm.ShowInTaskbar = False
                            ' The display form gets gdtbMain, which already carries the BUNRI
                            ' column added in fncGetDataTable.
                            frm.DataSource = gdtbMain
                            frm.ShowDialog()
                        Else
                            MsgBox("対象データはありませんでした。")
                        End If
                        .CntFP.btn12.Enabled = True
                    End If
                Case Else
            End Select
        End With
        '
        e = 0
        '
    End Sub

    ''' <summary>
    ''' Returns False and posts message 17 in the function panel when the print-range form reports
    ''' an input error; otherwise it returns True.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        Dim blnSTATUS As Boolean = True
        With gFrmプリント範囲
            ' mblnERR_On is read from the print-range form, and this function checks no field
            ' itself.
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                blnSTATUS = False
            End If
        End With
        '
        Return blnSTATUS
        '
    End Function
    ''' <summary>
    ''' Turns each input range into a filter slot on the monitor-detail form. Item and slot numbers
    ''' differ: item 1 → slot 3, 3 → 1, 12 → 9, 9 → 10, 10 → 12, 13 → 18, 14 → 20 and 19 → 30, while
    ''' the rest match. A From of 0 with a To at or above the field's ceiling means all values and
    ''' leaves the slot untouched, so this relies on subPara_new having reset every slot first, as
    ''' fncGetDataTable does. Every text box read here must hold numeric text, since CType to Long
    ''' throws on empty text.
    ''' </summary>
    Private Sub subモニター明細_共通項目作成()
        Dim lngForm日付 As Long
        Dim lngTo日付 As Long
        ''
        'S_DATE
        With gFrmモニター明細
            'Case 2
            If gudt項目Data(1).mintFlag = 0 Then     '必須有
            Else
                '処理店舗が９９９９９の場合
                If gintIni処理店舗 = 99999 Then
                    ' With the processing store set to 99999, the user's choice applies. Flag 10
                    ' or 11 copies the store selection list, a full 0 to 99999 range switches the
                    ' filter off, and anything else filters on the entered range. With any other
                    ' processing store, the filter is fixed to that store, e.g. 12 gives From and
                    ' To 12 whatever was typed.
                    If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                        '店舗範囲を集計表に設定する
                        Call sub店舗_範囲_To_集計()
                        '
                    ElseIf CType(gFrmプリント範囲.txt店舗From.Text, Long) = 0 And _
                       CType(gFrmプリント範囲.txt店舗To.Text, Long) >= 99999 Then              '
                        ' Only the store filter is switched off explicitly for a full range; the
                        ' other items simply leave their slot alone.
                        .gPara基本(3).blnWhereFlag = False
                    Else
                        .gPara基本(3).blnWhereFlag = True
                        .gPara基本(3).lngFrom = CType(gFrmプリント範囲.txt店舗From.Text, Long)
                        .gPara基本(3).lngTo = CType(gFrmプリント範囲.txt店舗To.Text, Long)
                    End If
                '店舗が入力されている場合
                Else
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If
            '
            'Case 3
            lngForm日付 = CType(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""), Long)
            ' Slashes are removed, so text in year/month/day form becomes an eight-digit number.
            ' Without a To box, lngTo日付 stays 0, so the all-dates test cannot pass and a single
            ' day, From to From, is used.
            If gudt項目Data(3).mintToTxtFlag = 1 Then  '有
                lngTo日付 = CType(Replace(gFrmプリント範囲.txt日付To.Text, "/", ""), Long)
            End If
            ' Date filtering applies only when Flag is exactly 1.
            If gudt項目Data(3).mintFlag = 1 Then
                If lngForm日付 = 0 And _
                   lngTo日付 >= 99999999 Then
                Else
                    ' From and To reach the slot as entered, with no reordering, so a From above
                    ' To is passed on unchanged.
                    .gPara基本(1).blnWhereFlag = True
                    If gudt項目Data(3).mintToTxtFlag = 1 Then  '有
                        .gPara基本(1).lngFrom = lngForm日付
                        .gPara基本(1).lngTo = lngTo日付
                    Else
                        .gPara基本(1).lngFrom = lngForm日付
                        .gPara基本(1).lngTo = lngForm日付
                    End If
                End If
            End If
            'Case 4  '大分類項目
            If gudt項目Data(4).mintFlag = 1 Then
                ' The same pattern repeats for each item below. The all-values ceiling follows the
                ' field width: 9999 for four-digit codes, 999999 for 仕入先, 999999999 for メーカー and
                ' 9999999999999 for 商品, 担当者 and 得意先.
                If CType(gFrmプリント範囲.txt大分類From.Text, Long) = 0 And _
                       CType(gFrmプリント範囲.txt大分類To.Text, Long) >= 9999 Then              '
                Else
                    .gPara基本(4).blnWhereFlag = True
                    If gudt項目Data(4).mintToTxtFlag = 1 Then  '有
                        .gPara基本(4).lngFrom = CType(gFrmプリント範囲.txt大分類From.Text, Long)
                        .gPara基本(4).lngTo = CType(gFrmプリント範囲.txt大分類To.Text, Long)
                    Else
                        .gPara基本(4).lngFrom = CType(gFrmプリント範囲.txt大分類From.Text, Long)
                        .gPara基本(4).lngTo = CType(gFrmプリント範囲.txt大分類From.Text, Long)
                    End If
                End If
            End If
            'Case 5  '分類項目()
            If gudt項目Data(5).mintFlag = 1 Then
                If CType(gFrmプリント範囲.txt分類From.Text, Long) = 0 And _
                       CType(gFrmプリント範囲.txt分類To.Text, Long) >= 9999 Then              '
                Else
                    .gPara基本(5).blnWhereFlag = True
                    If gudt項目Data(5).mintToTxtFlag = 1 Then  '有
                        .gPara基本(5).lngFrom = CType(gFrmプリント範囲.txt分類From.Text, Long)
                        .gPara基本(5).lngTo = CType(gFrmプリント範囲.txt分類To.Text, Long)
                    Else
                        .gPara基本(5).lngFrom = CType(gFrmプリント範囲.txt分類From.Text, Long)
                        .gPara基本(5).lngTo = CType(gFrmプリント範囲.txt分類From.Text, Long)
                    End If
                End If
            End If
            'Case 6  '部門項目()
            If gudt項目Data(6).mintFlag = 0 Then     '必須有
            Else
                ' Flag 10 or 11 switches from a range to the department selection list.
                If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then
                    '部門範囲を集計表に設定する
                    Call sub部門_範囲_To_集計()
                    '
                Else
                    If CType(gFrmプリント範囲.txt部門From.Text, Long) = 0 And _
                       CType(gFrmプリント範囲.txt部門To.Text, Long) >= 9999 Then              '
                    Else
                        .gPara基本(6).blnWhereFlag = True
                        If gudt項目Data(6).mintToTxtFlag = 1 Then  '有
                            .gPara基本(6).lngFrom = CType(gFrmプリント範囲.txt部門From.Text, Long)
                            .gPara基本(6).lngTo = CType(gFrmプリント範囲.txt部門To.Text, Long)
                        Else
                            .gPara基本(6).lngFrom = CType(gFrmプリント範囲.txt部門From.Text, Long)
                            .gPara基本(6).lngTo = CType(gFrmプリント範囲.txt部門From.Text, Long)
                        End If
                    End If
                End If
            End If
            'Case 7  '仕入先項目()
            If gudt項目Data(7).mintFlag = 0 Then     '必須有
            Else
                If gudt項目Data(7).mintFlag = 10 Or gudt項目Data(7).mintFlag = 11 Then
                    '仕入先範囲を集計表に設定する
                    Call sub仕入先_範囲_To_集計()
                    '
                Else
                    If CType(gFrmプリント範囲.txt仕入先From.Text, Long) = 0 And _
                       CType(gFrmプリント範囲.txt仕入先To.Text, Long) >= 999999 Then              '
                    Else
                        .gPara基本(7).blnWhereFlag = True
                        If gudt項目Data(7).mintToTxtFlag = 1 Then  '有
                            .gPara基本(7).lngFrom = CType(gFrmプリント範囲.txt仕入先From.Text, Long)
                            .gPara基本(7).lngTo = CType(gFrmプリント範囲.txt仕入先To.Text, Long)
                        Else
                            .gPara基本(7).lngFrom = CType(gFrmプリント範囲.txt仕入先From.Text, Long)
                            .gPara基本(7).lngTo = CType(gFrmプリント範囲.txt仕入先From.Text, Long)
                        End If
                    End If
                End If
            End If
            'Case 8  'メーカー項目()
            If gudt項目Data(8).mintFlag = 0 Then     '必須有
            Else
                If gudt項目Data(8).mintFlag = 10 Or gudt項目Data(8).mintFlag = 11 Then
                    'メーカー範囲を集計表に設定する
                    Call subメーカー_範囲_To_集計()
                    '
                Else
                    If CType(gFrmプリント範囲.txtメーカーFrom.Text, Long) = 0 And _
                       CType(gFrmプリント範囲.txtメーカーTo.Text, Long) >= 999999999 Then              '
                    Else
                        .gPara基本(8).blnWhereFlag = True
                        If gudt項目Data(8).mintToTxtFlag = 1 Then  '有
                            .gPara基本(8).lngFrom = CType(gFrmプリント範囲.txtメーカーFrom.Text, Long)
                            .gPara基本(8).lngTo = CType(gFrmプリント範囲.txtメーカーTo.Text, Long)
                        Else
                            .gPara基本(8).lngFrom = CType(gFrmプリント範囲.txtメーカーFrom.Text, Long)
                            .gPara基本(8).lngTo = CType(gFrmプリント範囲.txtメーカーFrom.Text, Long)
                        End If
                    End If
                End If
            End If
            'Case 12  'クラス範囲()
            If gudt項目Data(12).mintFlag = 1 Then
                If CType(gFrmプリント範囲.txtクラスFrom.Text, Long) = 0 And _
                       CType(gFrmプリント範囲.txtクラスTo.Text, Long) >= 9999 Then              '
                Else
                    ' クラス is item 12 but fills slot 9.
                    .gPara基本(9).blnWhereFlag = True
                    If gudt項目Data(12).mintToTxtFlag = 1 Then  '有
                        .gPara基本(9).lngFrom = CType(gFrmプリント範囲.txtクラスFrom.Text, Long)
                        .gPara基本(9).lngTo = CType(gFrmプリント範囲.txtクラスTo.Text, Long)
                    Else
                        .gPara基本(9).lngFrom = CType(gFrmプリント範囲.txtクラスFrom.Text, Long)
                        .gPara基本(9).lngTo = CType(gFrmプリント範囲.txtクラスFrom.Text, Long)
                    End If
                End If
            End If
            'Case 9  '商品項目()
            If gudt項目Data(9).mintFlag = 0 Then     '必須有
            Else
                ' The other items use Flag = 1 tests, but 商品 is processed for any non-zero Flag.
                ' Its result goes to slot 10.
                If CType(gFrmプリント範囲.txt商品From.Text, Long) = 0 And _
                       CType(gFrmプリント範囲.txt商品To.Text, Long) >= 9999999999999 Then              '
                Else
                    .gPara基本(10).blnWhereFlag = True
                    If gudt項目Data(9).mintToTxtFlag = 1 Then  '有
                        .gPara基本(10).lngFrom = CType(gFrmプリント範囲.txt商品From.Text, Long)
                        .gPara基本(10).lngTo = CType(gFrmプリント範囲.txt商品To.Text, Long)
                    Else
                        .gPara基本(10).lngFrom = CType(gFrmプリント範囲.txt商品From.Text, Long)
                        .gPara基本(10).lngTo = CType(gFrmプリント範囲.txt商品From.Text, Long)
                    End If
                End If
            End If
            'Case 11  '担当者項目()
            If gudt項目Data(11).mintFlag = 1 Then
                If CType(gFrmプリント範囲.txt担当者From.Text, Long) = 0 And _
                   CType(gFrmプリント範囲.txt担当者To.Text, Long) >= 9999999999999 Then              '
                Else
                    .gPara基本(11).blnWhereFlag = True
                    If gudt項目Data(11).mintToTxtFlag = 1 Then  '有
                        .gPara基本(11).lngFrom = CType(gFrmプリント範囲.txt担当者From.Text, Long)
                        .gPara基本(11).lngTo = CType(gFrmプリント範囲.txt担当者To.Text, Long)
                    Else
                        .gPara基本(11).lngFrom = CType(gFrmプリント範囲.txt担当者From.Text, Long)
                        .gPara基本(11).lngTo = CType(gFrmプリント範囲.txt担当者From.Text, Long)
                    End If
                End If
            End If
            'Case 10  '得意先項目()
            If gudt項目Data(10).mintFlag = 1 Then
                If CType(gFrmプリント範囲.txt得意先From.Text, Long) = 0 And _
                   CType(gFrmプリント範囲.txt得意先To.Text, Long) >= 9999999999999 Then              '
                Else
                    ' 得意先 is item 10 but fills slot 12.
                    .gPara基本(12).blnWhereFlag = True
                    If gudt項目Data(10).mintToTxtFlag = 1 Then  '有
                        .gPara基本(12).lngFrom = CType(gFrmプリント範囲.txt得意先From.Text, Long)
                        .gPara基本(12).lngTo = CType(gFrmプリント範囲.txt得意先To.Text, Long)
                    Else
                        .gPara基本(12).lngFrom = CType(gFrmプリント範囲.txt得意先From.Text, Long)
                        .gPara基本(12).lngTo = CType(gFrmプリント範囲.txt得意先From.Text, Long)
                    End If
                End If
            End If
            'Case 13  '委託範囲()
            If gudt項目Data(13).mintFlag = 1 Then
                ' Here the all-values test needs a To of exactly 999999999. Any other To, larger
                ' or smaller, sets the filter on slot 18.
                If CType(gFrmプリント範囲.txt委託From.Text, Long) = 0 And _
                       CType(gFrmプリント範囲.txt委託To.Text, Long) = 999999999 Then              '
                Else
                    .gPara基本(18).blnWhereFlag = True
                    If gudt項目Data(13).mintToTxtFlag = 1 Then  '有
                        .gPara基本(18).lngFrom = CType(gFrmプリント範囲.txt委託From.Text, Long)
                        .gPara基本(18).lngTo = CType(gFrmプリント範囲.txt委託To.Text, Long)
                    Else
                        .gPara基本(18).lngFrom = CType(gFrmプリント範囲.txt委託From.Text, Long)
                        .gPara基本(18).lngTo = CType(gFrmプリント範囲.txt委託From.Text, Long)
                    End If
                End If
            End If
            'Case 14  'レポート範囲()
            If gudt項目Data(14).mintFlag = 1 Then
                If CType(gFrmプリント範囲.txtレポートFrom.Text, Long) = 0 And _
                       CType(gFrmプリント範囲.txtレポートTo.Text, Long) >= 9999 Then              '
                Else
                    ' レポート is item 14 and fills slot 20.
                    .gPara基本(20).blnWhereFlag = True
                    If gudt項目Data(14).mintToTxtFlag = 1 Then  '有
                        .gPara基本(20).lngFrom = CType(gFrmプリント範囲.txtレポートFrom.Text, Long)
                        .gPara基本(20).lngTo = CType(gFrmプリント範囲.txtレポートTo.Text, Long)
                    Else
                        .gPara基本(20).lngFrom = CType(gFrmプリント範囲.txtレポートFrom.Text, Long)
                        .gPara基本(20).lngTo = CType(gFrmプリント範囲.txtレポートFrom.Text, Long)
                    End If
                End If
            End If
            'Case 15  'レジ項目()
            If gudt項目Data(15).mintFlag = 1 Then
                If CType(gFrmプリント範囲.txtレジFrom.Text, Long) = 0 And _
                       CType(gFrmプリント範囲.txtレジTo.Text, Long) >= 9999 Then              '
                Else
                    .gPara基本(15).blnWhereFlag = True
                    If gudt項目Data(15).mintToTxtFlag = 1 Then  '有
                        .gPara基本(15).lngFrom = CType(gFrmプリント範囲.txtレジFrom.Text, Long)
                        .gPara基本(15).lngTo = CType(gFrmプリント範囲.txtレジTo.Text, Long)
                    Else
                        .gPara基本(15).lngFrom = CType(gFrmプリント範囲.txtレジFrom.Text, Long)
                        .gPara基本(15).lngTo = CType(gFrmプリント範囲.txtレジFrom.Text, Long)
                    End If
                End If
            End If
            'Case 19  '
            If gudt項目Data(19).mintFlag = 0 Then     '必須有
            Else
                ' Season uses slot 30. Flag 10 or 11 copies the season selection list instead of a
                ' range.
                If gudt項目Data(19).mintFlag = 10 Or gudt項目Data(19).mintFlag = 11 Then
                    '季節範囲を集計表に設定する
                    Call sub季節_範囲_To_集計()
                    '
                Else
                    If CType(gFrmプリント範囲.txt季節From.Text, Long) = 0 And _
                       CType(gFrmプリント範囲.txt季節To.Text, Long) >= 9999 Then              '
                    Else
                        .gPara基本(30).blnWhereFlag = True
                        If gudt項目Data(19).mintToTxtFlag = 1 Then  '有
                            .gPara基本(30).lngFrom = CType(gFrmプリント範囲.txt季節From.Text, Long)
                            .gPara基本(30).lngTo = CType(gFrmプリント範囲.txt季節To.Text, Long)
                        Else
                            .gPara基本(30).lngFrom = CType(gFrmプリント範囲.txt季節From.Text, Long)
                            .gPara基本(30).lngTo = CType(gFrmプリント範囲.txt季節From.Text, Long)
                        End If
                    End If
                End If
            End If

        End With
    End Sub
    ''' <summary>
    ''' Copies the codes of the selected stores, in list order, into a dense array on the monitor
    ''' form and sets its count. ReDim to -1 starts from an empty array. With stores 0 to 4 and only
    ''' 1 and 3 selected, the array holds those two codes and the count is 2. With nothing selected,
    ''' the array stays empty and the count is 0, yet the filter and free-list flags are still set
    ''' True.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()
        '店舗選択の分の配列を集計の配列に写す
        Dim intTenpoMax As Integer
        Dim forI As Integer
        Dim forid As Integer
        intTenpoMax = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
        '
        With gFrmモニター明細
            ' forid is the last filled index and is -1 while the array is empty, so the count is
            ' always forid + 1.
            forid = -1
            .gPara基本(3).blnWhereFlag = True
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True
            For forI = 0 To intTenpoMax - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(forI).blnTSEL = True Then       '(10).blnSEL
                    forid = forid + 1
                    .mintTENPO_Free_MAX = forid + 1
                    ' ReDim Preserve grows the array by one while keeping the codes already
                    ' copied.
                    ReDim Preserve .mudtTENPO_SET(forid)
                    .mudtTENPO_SET(forid) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(forI).intCd
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Same copy for departments, using the blnBSEL flag of the department selection form.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()
        '部門選択の分の配列を集計の配列に写す
        Dim intMax As Integer
        Dim forI As Integer
        Dim forid As Integer

        intMax = gFrmプリント範囲.gFrm部門選択.mintBumon_Max
        '
        With gFrmモニター明細
            forid = -1
            .gPara基本(6).blnWhereFlag = True
            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True
            For forI = 0 To intMax - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(forI).blnBSEL = True Then       '(10).blnSEL
                    forid = forid + 1
                    .mintBUMON_Free_MAX = forid + 1
                    ReDim Preserve .mudtBUMON_SET(forid)
                    .mudtBUMON_SET(forid) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(forI).intCd
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Same copy for suppliers from the supplier selection form, using flag blnSEL.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()
        '仕入先選択の分の配列を集計の配列に写す
        Dim intMax As Integer
        Dim forI As Integer
        Dim forid As Integer

        intMax = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max
        '
        With gFrmモニター明細
            forid = -1
            .gPara基本(7).blnWhereFlag = True
            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True
            For forI = 0 To intMax - 1
                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(forI).blnSEL = True Then       '(10).blnSEL
                    forid = forid + 1
                    .mintSIIRE_Free_MAX = forid + 1
                    ReDim Preserve .mudtSIIRE_SET(forid)
                    .mudtSIIRE_SET(forid) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(forI).intCd
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Same copy for makers. The maker form's members are spelled in lower case, mintmaker_Max and
    ''' mudtmaker_SET.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()
        'メーカー選択の分の配列を集計の配列に写す
        Dim intMax As Integer
        Dim forI As Integer
        Dim forid As Integer

        intMax = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max
        '
        With gFrmモニター明細
            forid = -1
            .gPara基本(8).blnWhereFlag = True
            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True
            For forI = 0 To intMax - 1
                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(forI).blnSEL = True Then       '(10).blnSEL
                    forid = forid + 1
                    .mintMAKER_Free_MAX = forid + 1
                    ReDim Preserve .mudtMAKER_SET(forid)
                    .mudtMAKER_SET(forid) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(forI).intCd
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Same copy for seasons, feeding the list behind slot 30.
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()
        '季節選択の分の配列を集計の配列に写す
        Dim intMax As Integer
        Dim forI As Integer
        Dim forid As Integer

        intMax = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max
        '
        With gFrmモニター明細
            forid = -1
            .gPara基本(30).blnWhereFlag = True
            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True
            For forI = 0 To intMax - 1
                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(forI).blnSEL = True Then       '(10).blnSEL
                    forid = forid + 1
                    .mintKISETU_Free_MAX = forid + 1
                    ReDim Preserve .mudtKISETU_SET(forid)
                    .mudtKISETU_SET(forid) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(forI).intCd
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' subPara_new must run before any slot is set, because the filter code only switches slots on.
    ''' The monitor-detail form then does the retrieval inside its ShowDialog, and gdtbOutTableM is
    ''' read only after that returns. Returns True only when at least one row came back, after every
    ''' row has been given its department group in BUNRI.
    ''' </summary>
    Private Function fncGetDataTable() As Boolean
        Dim blnSTATUS As Boolean = False
        Dim intBUMON As Integer
        Dim intGRUP As Integer
        Dim drwMain As DataRow
        With gFrmモニター明細
            'Para変数の初期化
            .subPara_new()
            'Form Parameterの設定
            .gintBaraType = 0
            'gintTABLE使い分けをbaraタイプと各品名条件を見て集計を使うか明細を使うか決める。
            .gintTABLE = 34 '
            ' Detail rows are requested, not totals.
            .gblnGeT明細 = True
            .gblnGet合計 = False
            .gblnFrmDisp = True
            '
            subモニター明細_共通項目作成()
            'Case 44   '免税区分()
            If gudt項目Data(18).mintFlag = 1 Then
                ' 免税区分 (item 18) is always filtered when Flag is 1, with no all-values exception.
                ' For example, From 1 and To 9 still set slot 43.
                .gPara基本(43).blnWhereFlag = True
                If gudt項目Data(18).mintToTxtFlag = 1 Then  '有
                    ' Without a To box, the From value fills both ends, so a single category is
                    ' selected.
                    .gPara基本(43).lngFrom = CType(gFrmプリント範囲.txtサイズFrom.Text, Long)
                    .gPara基本(43).lngTo = CType(gFrmプリント範囲.txtサイズTo.Text, Long)
                Else
                    .gPara基本(43).lngFrom = CType(gFrmプリント範囲.txtサイズFrom.Text, Long)
                    .gPara基本(43).lngTo = CType(gFrmプリント範囲.txtサイズFrom.Text, Long)
                End If
            End If
            'Case 45   '国籍()
            If gudt項目Data(17).mintFlag = 1 Then
                ' 国籍 (item 17) maps to slot 44 and is skipped for the full 0 to 99999 range.
                If CType(gFrmプリント範囲.txtカラーFrom.Text, Long) = 0 And _
                        CType(gFrmプリント範囲.txtカラーTo.Text, Long) >= 99999 Then              '
                Else
                    .gPara基本(44).blnWhereFlag = True
                    If gudt項目Data(17).mintToTxtFlag = 1 Then  '有
                        .gPara基本(44).lngFrom = CType(gFrmプリント範囲.txtカラーFrom.Text, Long)
                        .gPara基本(44).lngTo = CType(gFrmプリント範囲.txtカラーTo.Text, Long)
                    Else
                        .gPara基本(44).lngFrom = CType(gFrmプリント範囲.txtカラーFrom.Text, Long)
                        .gPara基本(44).lngTo = CType(gFrmプリント範囲.txtカラーFrom.Text, Long)
                    End If
                End If
            End If
            '=======================================================================================================================
            .gPara取得M(2).blnGetFlag = True
            ' Marks the result fields to retrieve. Slots not listed keep the state subPara_new
            ' gave them.
            .gPara取得M(3).blnGetFlag = True
            .gPara取得M(4).blnGetFlag = True
            .gPara取得M(5).blnGetFlag = True
            .gPara取得M(6).blnGetFlag = True
            .gPara取得M(7).blnGetFlag = True
            .gPara取得M(9).blnGetFlag = True
            .gPara取得M(10).blnGetFlag = True
            .gPara取得M(11).blnGetFlag = True
            .gPara取得M(12).blnGetFlag = True
            .gPara取得M(16).blnGetFlag = True
            .gPara取得M(18).blnGetFlag = True
            .gPara取得M(23).blnGetFlag = True
            .gPara取得M(35).blnGetFlag = True
            '
            .gPara取得M(70).blnGetFlag = True
            .gPara取得M(71).blnGetFlag = True
            .gPara取得M(73).blnGetFlag = True

            ' Blocks until the monitor-detail form closes, so its output table must be complete by
            ' then.
            .ShowDialog()
        End With
        With gFrmプリント範囲
            ' The progress bar is set and repainted at once because the work continues
            ' synchronously on this thread.
            .CntFP.mcntFPintPbar(0) = 10
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()
        End With
        ' gdtbMain refers to the monitor form's own table object, so the BUNRI column added below
        ' is visible through both references.
        gdtbMain = gFrmモニター明細.gdtbOutTableM
        If gdtbMain.Rows.Count > 0 Then
            'ブロック登録用コラムの追加
            gdtbMain.Columns.Add("BUNRI", GetType(Integer))
            For Each drwMain In gdtbMain.Rows
                ' BUMON must hold a number in every row, because a DBNull there throws on
                ' conversion.
                intBUMON = drwMain("BUMON")
                If MstBumon.ContainsKey(intBUMON) Then
                    intGRUP = MstBumon(intBUMON)
                Else
                    ' A fresh one-element record array is set up for each department not yet
                    ' cached. Whatever mintGRUP holds after fnc部門_get is cached, so rows with
                    ' BUMON 10, 10 and 20 cost two lookups.
                    gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}
                    gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
                    gobjBumon.mudtBUMON(0).mintCD = intBUMON
                    gobjBumon.fnc部門_get()
                    intGRUP = gobjBumon.mudtBUMON(0).mintGRUP
                    MstBumon.Add(intBUMON, intGRUP)
                End If
                drwMain("BUNRI") = intGRUP
            Next
            blnSTATUS = True
        End If
        Return blnSTATUS
    End Function
    ''' <summary>
    ''' Copies seventeen named columns from a source row into a new gdtbMain row and appends it.
    ''' gdtbMain must already have every one of those columns.
    ''' </summary>
    Private Function fncDtbMain_DataSet(ByVal row As DataRow) As Boolean
        Dim drwMain As DataRow
        ''
        drwMain = gdtbMain.NewRow
        drwMain("S_DATE") = row("S_DATE")
        drwMain("TENPO") = row("TENPO")
        drwMain("REGNO") = row("REGNO")
        drwMain("KUBN") = row("KUBN")
        drwMain("MKUBN") = row("MKUBN")
        drwMain("KYAKU") = row("KYAKU")
        drwMain("DDATE") = row("DDATE")
        drwMain("DENP") = row("DENP")
        drwMain("GYO") = row("GYO")
        drwMain("BGYO") = row("BGYO")
        drwMain("BUMON") = row("BUMON")
        drwMain("JAN") = row("JAN")
        drwMain("KOSU") = row("KOSU")
        drwMain("URKEIS") = row("URKEIS")
        drwMain("MENKUBN") = row("MENKUBN")
        drwMain("MEN_KIN") = row("MEN_KIN")
        drwMain("MEN_STATE_CD") = row("MEN_STATE_CD")
        gdtbMain.Rows.Add(drwMain)
    End Function

#End Region
#Region "フォームロード+Shown処理"
    ''' <summary>
    ''' Wires the print-range form's events to this class, hands it the parsed definition arrays,
    ''' sets its header and function keys and runs it modally. This form closes when that returns.
    ''' </summary>
    Private Sub FrmMT2187_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim intI As Integer
        ' Mono は Load 中に閉じたフォームにも Shown を送る
        If gFrmプリント範囲 Is Nothing Then Exit Sub

        With gFrmプリント範囲
            ' The handlers are added each time Shown runs, and Shown is raised once per display of
            ' this form.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg
            ' The print-range form gets the relative definition path, not the full one.
            .mstr画面定義_File = mstr画面定義_File
            '
            'FNC Disp , C Key , L NAme , B Name , FColor , BColor
            ReDim .gudtCommandData(gudtCommandData.Length)
            ' The array made by the ReDim is replaced at once by the assignment, so the print form
            ' and the global share the same array object, and a change through either is seen by
            ' both. The same holds for the three arrays below.
            .gudtCommandData = gudtCommandData
            '
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            'xml_to_ラジオボックス項目data()
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            'xml_to_項目data()
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data
            ' The title comes from Memo1 of slot 0. The caption removes every half-width and
            ' full-width space, so a padded title such as the default one leaves no gaps after
            ' gstrPGMID.
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()                      'ADD 2020/03/24
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")    'UPD 2020/02/20
            'hedderpanel&fkeypanelの設定
            '
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle 'gstrControlMaster
            .CntHP.mcntHP_NAME(1) = gstrIni名称 'gstrControlMaster
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            ' "####0" shows at least one digit with no padding. The operator is later redrawn with
            ' "00000", so 42 first appears as "42" and then as "00042".
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' The printer name takes header entry 11 only when it is not blank.
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()
            '
            '===
            .CntFP.mcntFP_Init()
            ' Each slot pairs a key label, a caption and two colours. These enable flags are only
            ' the panel's starting state: they are copied into Fkey below and then partly
            ' overridden.
            .CntFP.mcntFPintF_FUNC(0) = True        'F1～F12まで表示
            .CntFP.mcntFPintF_FUNC(1) = True        'F1～F12
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black
            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red
            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示
            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字
            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ
            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ
            '
            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ
            '
            .CntFP.mcntFPintF_FUNC(11) = False
            .CntFP.mcntFPstrL_NAME(11) = "F11"
            .CntFP.mcntFPstrB_NAME(11) = "商品検索"
            .CntFP.mcntFPcolBColor(11) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(11) = gcolFＣＳＶ
            '
            .CntFP.mcntFPintF_FUNC(12) = False
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "抽出"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black
            '
            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black
            '
            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black
            '
            For intI = 1 To 24
                ' mcntFPintF_FUNC and Fkey must both cover indices 1 to 24.
                .Fkey(intI) = .CntFP.mcntFPintF_FUNC(intI)
            Next
            .CntFP.cntsubFP_Disp(1)

            '機能キーの変更
            .mblnChk_Cancel = False
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()
            ' These settings win over the ones copied from the panel. Keys 1, 3, 12, 13 and 17 end
            ' enabled, while 5, 6, 7, 8 and 11 end disabled, so 抽出 (12) is available although its
            ' panel flag was False, and 表示 (5) is not although its flag was True.
            .Fkey(1) = True
            .Fkey(3) = True
            '
            .Fkey(5) = False
            .Fkey(6) = False
            .Fkey(7) = False
            .Fkey(8) = False
            .Fkey(11) = False
            .Fkey(12) = True
            .Fkey(13) = True
            .Fkey(17) = True
            ' subFkey_Function applies the Fkey states just set.
            .subFkey_Function()

            'Command　key 処理
            subCommand_処理()
            .gblnSNAME_Home_get = True
            ' Everything after this point, including the extraction on key 12, happens inside this
            ' modal call.
            .ShowDialog()
        End With
        ' Reached once the print-range form closes, so this form closes with it.
        Me.Close()
    End Sub

    ''' <summary>
    ''' An empty first command part gives type 0. Otherwise Val reads leading digits and stops at
    ''' the first other character, so "2" gives 2, "3abc" gives 3 and "abc" gives 0.
    ''' </summary>
    Private Sub subCommand_処理()
        '
        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = Val(gudtCommandData(1).mstrConnand)
        End If
        '
    End Sub
#End Region

End Class
