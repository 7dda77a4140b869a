Imports System.Data.OracleClient

''' <summary>
''' 免税売上表 の起動と、各フォーム・帳票が共有するグローバル変数、名称取得。
''' </summary>
Module ModMT2187_Main

    ''' <summary>
    ''' Program ID for this program, held once here as a shared constant.
    ''' </summary>
    Public Const gstrPGMID As String = "MT2187"

    '共通クラス・マスタークラス
    Public gobjCommDB As clsCommDB.mclsCommDB
    ''' <summary>
    ''' These master objects are declared without New, so each stays Nothing until something assigns
    ''' it. fncJan_Nm_Get and fncSNAME_Nm_Get below dereference gobjSyohn and gobjSNAME, so those
    ''' two must be assigned before any name lookup runs.
    ''' </summary>
    Public gobjTanto As clsTANTO.mclsTANTO
    Public gobjSystm As clsSYSTM.mclsSYSTM
    Public gobjSyohn As clsSYOHN.mclsSYOHN
    Public gobjSyohnPR As clsSYOHNPR.mclsSYOHNPR
    Public gobjSNAME As clsSNAME.mclsSNAME
    Public gobjZAITZ As clsZAITZ.mclsZAITZ
    ''' <summary>
    ''' Unlike the objects above, these are created when the module first initialises.
    ''' fncBUMON_Nm_Get can therefore use gobjBumon without any separate setup.
    ''' </summary>
    Public gobjBumon As New clsBUMON.mclsBUMON
    Public gobjTaxmf As New clsTAXMF.mclsTAXMF
    Public gobj日付管理 As New cls日付管理.mcls日付管理
    ''' <summary>
    ''' This is a single shared instance. The settings form shows it modally and then compares its
    ''' mintPassWord with gintIniSuperPassWord, so a value from an earlier showing stays in the
    ''' object until the dialog sets it again.
    ''' </summary>
    Public gobjPassWord As New FrmPassWord.mFrmPassWord
    Public mcnnMate As New OracleConnection

    'フォーム
    Public gFrmプリント範囲 As Frmプリント範囲.mFrmプリント範囲
    Public gFrmモニター明細 As New Frmモニター明細.mFrmモニター明細
    Public gcntFP As cntFkeyPanel.cntFkeyPanel

    'データ
    Public gdtbMain As DataTable
    Public gdtbDisp As DataTable

    '画面定義
    Public gudt項目Data(30) As Frmプリント範囲.udt項目Data
    Public gudtCommandData(5) As Frmプリント範囲.udtCommandData
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.udtボックス項目Data
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.udtボックス項目Data
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data

    ''' <summary>
    ''' Each entry holds 30 separate header-name strings rather than an array, so code has to
    ''' address each slot by its own field name.
    ''' </summary>
    Public Structure udt帳票ヘッダー項目Data
        Dim mstrHeaderNm1, mstrHeaderNm2, mstrHeaderNm3, mstrHeaderNm4, mstrHeaderNm5 As String
        Dim mstrHeaderNm6, mstrHeaderNm7, mstrHeaderNm8, mstrHeaderNm9, mstrHeaderNm10 As String
        Dim mstrHeaderNm11, mstrHeaderNm12, mstrHeaderNm13, mstrHeaderNm14, mstrHeaderNm15 As String
        Dim mstrHeaderNm16, mstrHeaderNm17, mstrHeaderNm18, mstrHeaderNm19, mstrHeaderNm20 As String
        Dim mstrHeaderNm21, mstrHeaderNm22, mstrHeaderNm23, mstrHeaderNm24, mstrHeaderNm25 As String
        Dim mstrHeaderNm26, mstrHeaderNm27, mstrHeaderNm28, mstrHeaderNm29, mstrHeaderNm30 As String
    End Structure

    '帳票ヘッダー
    Public gHeaderTitle As String = ""
    Public gHeaderTenpo As String = ""
    Public gHeaderTenpoNm As String = ""
    Public gHeaderType As String = ""

    'ファンクションキーの色
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Plum
    Public gcolFＣＳＶ As Color = Color.Black

    '端末初期設定
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String = ""
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String = ""
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String = ""
    Public gstrIniCSV_READ_PATH As String = ""
    Public gstrIniCSV_READ_PATHLast As String = ""
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String = ""
    Public gstrIniCSV_WRITE_PATHLast As String = ""
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String = ""
    Public gstrIniPDF_PATH As String = ""
    Public gstrIniLOG_PATH As String = ""
    Public gstrIniLOG As String = ""
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    ''' <summary>
    ''' The settings form closes itself whenever the password dialog's value differs from this one.
    ''' If nothing loads it, it keeps the Integer default of 0.
    ''' </summary>
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String = ""
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer

    'システム・その他
    Public gstrVER As String = ""
    Public gstrAPL_PATH As String = ""
    Public gstrPrinterNm As String = ""
    Public gintSyohnTenpoLock As Integer
    Public gintRound売上_原価 As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gint端数処理 As Integer
    Public gstrSysADDR As String = ""
    Public gstrSysNM As String = ""
    Public gstrSysTel As String = ""
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint処理タイプ As Integer
    Public gintPrintType As Integer
    Public gintRbnFlag1 As Integer
    Public gintRbnFlag2 As Integer
    Public gintRbnFlag3 As Integer
    Public gintRbnFlag4 As Integer

    '名称マスター(SNAME)の MAIN コード
    Private Const mintMAIN_店舗 As Integer = 10
    Private Const mintMAIN_分類 As Integer = 20
    Private Const mintMAIN_国籍 As Integer = 30
    Private Const mintMAIN_免税区分 As Integer = 40

    ''' <summary>
    ''' ShowDialog blocks until frm closes, so Main returns and the program ends only when that form
    ''' is gone. EnableVisualStyles is called before the dialog opens, so the style applies to it.
    ''' </summary>
    Public Sub Main()
        Dim frm As New mFrmMT2187
        ' Mono は使用不可のフォームを閉じず、入れ子のダイアログ中に閉じた Run の主フォームでは
        ' 終了しないため、隠しフォームを使用可にしてダイアログとして起動する
        frm.Enabled = True
        Application.EnableVisualStyles()
        frm.ShowDialog()
    End Sub

    '部門名称
    Public Function fncBUMON_Nm_Get(ByVal intBUMON As Integer) As String
        ' A fresh one-element array replaces mudtBUMON on every call, so any earlier contents of
        ' gobjBumon are dropped. The lookup then reads company and code from element 0.
        gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}
        gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
        gobjBumon.mudtBUMON(0).mintCD = intBUMON
        If gobjBumon.fnc部門_get() = True Then
            Return gobjBumon.mudtBUMON(0).mstrNM
        End If
        ' An empty string is returned when fnc部門_get fails, so callers cannot tell a missing
        ' department from one whose name is blank.
        Return ""
    End Function

    '分類(部門グループ)名称
    Public Function fncBunri_Nm_Get(ByVal intBUNRI As Integer) As String
        Return fncSNAME_Nm_Get(mintMAIN_分類, intBUNRI)
    End Function

    '商品名称
    Public Function fncJan_Nm_Get(ByVal lngJAN As Long, ByVal intTENPO As Integer) As String
        ' Unlike the department lookup, this writes into the existing element 0 of mudtSYOHN
        ' without reallocating it. The array must already have that element, and any fields not
        ' set here keep their previous values.
        With gobjSyohn
            .mudtSYOHN(0).mintKAISYA = gintIni会社
            .mudtSYOHN(0).mintTENPO = intTENPO
            .mudtSYOHN(0).mlngJAN = lngJAN
            If .fnc商品_get() = True Then
                Return .mudtSYOHN(0).mstrNM
            End If
        End With
        Return ""
    End Function

    '国籍名称
    Public Function fncMEN_STATE_Nm_Get(ByVal lngSTATE As Long) As String
        ' The nationality code arrives as a Long. The other wrappers pass an Integer, which widens
        ' to the Long SUB parameter.
        Return fncSNAME_Nm_Get(mintMAIN_国籍, lngSTATE)
    End Function

    '免税区分名称
    Public Function fncMENKUBN_Nm_Get(ByVal intMENKUBN As Integer) As String
        Return fncSNAME_Nm_Get(mintMAIN_免税区分, intMENKUBN)
    End Function

    '店舗名称
    Public Function FncTenpo_Nm_Get(ByVal intTENPO As Integer) As String
        Return fncSNAME_Nm_Get(mintMAIN_店舗, intTENPO)
    End Function

    ''' <summary>
    ''' This is the shared SNAME lookup; the company always comes from gintIni会社. For example,
    ''' FncTenpo_Nm_Get(5) calls it with MAIN 10 and SUB 5 and returns mstrNAME, or an empty string
    ''' when fncその他名_get returns False.
    ''' </summary>
    Private Function fncSNAME_Nm_Get(ByVal intMAIN As Integer, ByVal lngSUB As Long) As String
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = intMAIN
            .mudtSNAME(0).mlngSUB = lngSUB
            If .fncその他名_get = True Then
                Return .mudtSNAME(0).mstrNAME
            End If
        End With
        Return ""
    End Function

End Module
