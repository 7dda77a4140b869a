' Stand-in for Frmモニター明細 (the sales-detail extraction): one parameterised SELECT on the tax-free sales table.
Imports System.Data.OracleClient

Namespace Frmモニター明細

    Public Structure udtPara基本
        Dim blnWhereFlag As Boolean
        Dim lngFrom As Long
        Dim lngTo As Long
    End Structure

    Public Structure udtPara取得
        Dim blnGetFlag As Boolean
    End Structure

    Public Class mFrmモニター明細
        Inherits Form
        Public gcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public gPara基本(50) As udtPara基本
        Public gPara取得M(80) As udtPara取得
        Public gintBaraType As Integer
        Public gintTABLE As Integer
        Public gblnGeT明細 As Boolean
        Public gblnGet合計 As Boolean
        Public gblnFrmDisp As Boolean
        Public gdtbOutTableM As DataTable

        Public mblnTenpoFree, mblnBumonFree, mblnSiireFree, mblnMakerFree, mblnKisetuFree As Boolean
        Public mintTENPO_Free_MAX, mintBUMON_Free_MAX, mintSIIRE_Free_MAX, mintMAKER_Free_MAX, mintKISETU_Free_MAX As Integer
        Public mudtTENPO_SET() As Integer = New Integer() {}
        Public mudtBUMON_SET() As Integer = New Integer() {}
        Public mudtSIIRE_SET() As Integer = New Integer() {}
        Public mudtMAKER_SET() As Integer = New Integer() {}
        Public mudtKISETU_SET() As Integer = New Integer() {}

        ' 免税売上明細 (gintTABLE 34)
        Private Const mstrTABLE As String = "MENZEI_URIAGE"
        ' gPara基本 の番号 → 列
        Private Shared ReadOnly mstrWhere列 As New Dictionary(Of Integer, String) From {
            {1, "S_DATE"}, {3, "TENPO"}, {4, "DAIBUN"}, {6, "BUMON"}, {7, "SIIRE"}, {8, "MAKER"}, {9, "CLASS"},
            {10, "JAN"}, {11, "TANTO"}, {12, "KYAKU"}, {15, "REGNO"}, {18, "ITAKU"}, {20, "REPORT"},
            {29, "KISETU"}, {30, "KISETU"}, {43, "MENKUBN"}, {44, "MEN_STATE_CD"}}
        ' gPara取得M の番号 → 列
        Private Shared ReadOnly mstrGet列 As New Dictionary(Of Integer, String) From {
            {2, "S_DATE"}, {3, "TENPO"}, {4, "REGNO"}, {5, "KUBN"}, {6, "MKUBN"}, {7, "KYAKU"}, {9, "DDATE"},
            {10, "DENP"}, {11, "GYO"}, {12, "BGYO"}, {16, "BUMON"}, {18, "JAN"}, {23, "KOSU"}, {35, "URKEIS"},
            {70, "MENKUBN"}, {71, "MEN_KIN"}, {73, "MEN_STATE_CD"}}

        Public Sub New()
            Text = "モニター明細"
            FormBorderStyle = FormBorderStyle.FixedDialog
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(240, 70)
            Controls.Add(New Label With {.Text = "抽出中…", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
        End Sub

        Public Sub subPara_new()
            gPara基本 = New udtPara基本(50) {}
            gPara取得M = New udtPara取得(80) {}
            mblnTenpoFree = False : mblnBumonFree = False : mblnSiireFree = False : mblnMakerFree = False : mblnKisetuFree = False
            mintTENPO_Free_MAX = 0 : mintBUMON_Free_MAX = 0 : mintSIIRE_Free_MAX = 0 : mintMAKER_Free_MAX = 0 : mintKISETU_Free_MAX = 0
            mudtTENPO_SET = New Integer() {}
            mudtBUMON_SET = New Integer() {}
            mudtSIIRE_SET = New Integer() {}
            mudtMAKER_SET = New Integer() {}
            mudtKISETU_SET = New Integer() {}
        End Sub

        ' 表示されたら抽出して閉じる (ShowDialog のたびに走る; Mono は Shown を初回しか出さない)
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Visible Then BeginInvoke(New MethodInvoker(AddressOf sub抽出))
        End Sub

        Private Sub sub抽出()
            Refresh()
            Try
                sub明細_Get()
            Catch ex As Exception
                gdtbOutTableM = New DataTable
                MsgBox(ex.Message)
            End Try
            Close()
        End Sub

        Private Sub sub明細_Get()
            Dim lst列 As New List(Of String)
            Dim lst条件 As New List(Of String)
            Using cmd As New OracleCommand("", gcnnMate)
                For Each kv In mstrGet列
                    If gPara取得M(kv.Key).blnGetFlag Then lst列.Add(kv.Value & " AS """ & kv.Value & """")
                Next
                For intI As Integer = 0 To gPara基本.Length - 1
                    If Not gPara基本(intI).blnWhereFlag Then Continue For
                    Dim arrSET As Integer() = fncPickList(intI)
                    If arrSET IsNot Nothing Then
                        lst条件.Add(mstrWhere列(intI) & " = ANY(:s" & intI & ")")
                        cmd.Parameters(":s" & intI) = arrSET
                        Continue For
                    End If
                    If intI = 5 Then
                        ' 分類: 部門グループが範囲内の部門
                        lst条件.Add("BUMON IN (SELECT CD FROM BUMON WHERE KAISYA = :kaisya AND GRUP BETWEEN :f5 AND :t5)")
                        cmd.Parameters(":kaisya") = CInt(gobjCommDB.Xml初期設定.Xml会社)
                    ElseIf mstrWhere列.ContainsKey(intI) Then
                        lst条件.Add(mstrWhere列(intI) & " BETWEEN :f" & intI & " AND :t" & intI)
                    Else
                        Continue For
                    End If
                    cmd.Parameters(":f" & intI) = gPara基本(intI).lngFrom
                    cmd.Parameters(":t" & intI) = gPara基本(intI).lngTo
                Next
                cmd.CommandText = "SELECT " & String.Join(", ", lst列) & " FROM " & mstrTABLE &
                    If(lst条件.Count > 0, " WHERE " & String.Join(" AND ", lst条件), "") &
                    " ORDER BY S_DATE, TENPO, REGNO, DENP, GYO"
                Using drd = cmd.ExecuteReader()
                    gdtbOutTableM = drd.ToDataTable()
                End Using
            End Using
        End Sub

        ' 選択リストを使う番号ならその配列、でなければ Nothing
        Private Function fncPickList(ByVal intI As Integer) As Integer()
            Select Case intI
                Case 3 : If mblnTenpoFree Then Return mudtTENPO_SET
                Case 6 : If mblnBumonFree Then Return mudtBUMON_SET
                Case 7 : If mblnSiireFree Then Return mudtSIIRE_SET
                Case 8 : If mblnMakerFree Then Return mudtMAKER_SET
                Case 30 : If mblnKisetuFree Then Return mudtKISETU_SET
            End Select
            Return Nothing
        End Function
    End Class

End Namespace
