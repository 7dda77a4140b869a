' Stand-in for Frmプリント範囲 (the range screen): items from the screen definition, From/To boxes, keys and pick lists.
Imports System.Data.OracleClient

Namespace Frmプリント範囲

    Public Structure udt項目Data
        Dim mstrName As String
        Dim mintFlag As Integer
        Dim mintKey As Integer
        Dim mintPosX As Integer
        Dim mintPosY As Integer
        Dim mintIndex As Integer
        Dim mintTabStop As Integer
        Dim mintHome As Integer
        Dim mintOrder As Integer
        Dim mintNoteFlag As Integer
        Dim mstrNoteContents As String
        Dim mintToTxtFlag As Integer
        Dim mlngInitFrom As Long
        Dim mlngInitTo As Long
        Dim mstrInitFrom As String
        Dim mstrInitTo As String
        Dim mintNnsMaxByte As Integer
        Dim mintCopyFlag As Integer
        Dim mstrMemo1 As String
        Dim mstrMemo2 As String
    End Structure

    Public Structure udtCommandData
        Dim mstrConnand As String
    End Structure

    ' チェックボックス・ラジオボックスの組の定義
    Public Structure udtボックス項目Data
        Dim mintFlag As Integer
        Dim mstrGbxNm As String
        Dim mintLocationX As Integer
        Dim mintLocationY As Integer
        Dim mintSizeWidth As Integer
        Dim mintSizeHeight As Integer
        Dim mblnchkNm1Flag As Boolean
        Dim mintchkNm1_X As Integer
        Dim mintchkNm1_Y As Integer
        Dim mstrchkNm1 As String
        Dim mblnchkNm2Flag As Boolean
        Dim mintchkNm2_X As Integer
        Dim mintchkNm2_Y As Integer
        Dim mstrchkNm2 As String
        Dim mblnchkNm3Flag As Boolean
        Dim mintchkNm3_X As Integer
        Dim mintchkNm3_Y As Integer
        Dim mstrchkNm3 As String
        Dim mblnchkNm4Flag As Boolean
        Dim mintchkNm4_X As Integer
        Dim mintchkNm4_Y As Integer
        Dim mstrchkNm4 As String
        Dim mblnchkNm5Flag As Boolean
        Dim mintchkNm5_X As Integer
        Dim mintchkNm5_Y As Integer
        Dim mstrchkNm5 As String
        Dim mblnchkNm6Flag As Boolean
        Dim mintchkNm6_X As Integer
        Dim mintchkNm6_Y As Integer
        Dim mstrchkNm6 As String
        Dim mblnchkNm7Flag As Boolean
        Dim mintchkNm7_X As Integer
        Dim mintchkNm7_Y As Integer
        Dim mstrchkNm7 As String
        Dim mblnchkNm8Flag As Boolean
        Dim mintchkNm8_X As Integer
        Dim mintchkNm8_Y As Integer
        Dim mstrchkNm8 As String
    End Structure

    ' 選択一覧の1行
    Public Structure udt選択
        Dim blnSEL As Boolean
        Dim blnTSEL As Boolean
        Dim blnBSEL As Boolean
        Dim intCd As Integer
        Dim strNm As String
    End Structure

    ' 選択一覧の共通部分: 「コード 名称」のチェック一覧と OK/キャンセル
    Public MustInherit Class mFrm選択
        Inherits Form
        Public lst選択 As New CheckedListBox With {.CheckOnClick = True}
        Public btnOK As New Button With {.Text = "OK"}
        Public btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}
        Private mstrSQL As String

        ' 派生側の配列 (Set で件数も設定)
        Protected MustOverride Property pudtSET As udt選択()

        Protected Sub New(ByVal strTitle As String, ByVal strSQL As String)
            Text = strTitle
            mstrSQL = strSQL
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(360, 420)
            lst選択.SetBounds(8, 8, 344, 364)
            btnOK.SetBounds(180, 380, 80, 30)
            btnCancel.SetBounds(272, 380, 80, 30)
            Controls.AddRange(New Control() {lst選択, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
            AddHandler btnOK.Click, AddressOf btnOK_Click
        End Sub

        ' マスターから一覧を読む (会社で絞る)
        Friend Sub subRead(ByVal cnn As OracleConnection, ByVal intKaisya As Integer)
            Dim lst As New List(Of udt選択)
            Dim udt As udt選択
            Using cmd As New OracleCommand(mstrSQL, cnn)
                cmd.Parameters(":KAISYA") = intKaisya
                Using rdr As OracleDataReader = cmd.ExecuteReader()
                    While rdr.Read()
                        udt = New udt選択
                        udt.intCd = CInt(rdr(0))
                        udt.strNm = CStr(If(IsDBNull(rdr(1)), "", rdr(1))).Trim()
                        lst.Add(udt)
                    End While
                End Using
            End Using
            pudtSET = lst.ToArray()
            lst選択.Items.Clear()
            For Each udt In lst
                lst選択.Items.Add(udt.intCd & " " & udt.strNm)
            Next
        End Sub

        ' 表示の度に現在の選択を写す
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Visible Then Exit Sub
            Dim udt() As udt選択 = pudtSET
            For intI As Integer = 0 To Math.Min(udt.Length, lst選択.Items.Count) - 1
                lst選択.SetItemChecked(intI, udt(intI).blnSEL)
            Next
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim udt() As udt選択 = pudtSET
            ' 店舗は blnTSEL、部門は blnBSEL、他は blnSEL で読まれる
            For intI As Integer = 0 To Math.Min(udt.Length, lst選択.Items.Count) - 1
                udt(intI).blnSEL = lst選択.GetItemChecked(intI)
                udt(intI).blnTSEL = udt(intI).blnSEL
                udt(intI).blnBSEL = udt(intI).blnSEL
            Next
            DialogResult = DialogResult.OK
        End Sub
    End Class

    Public Class mFrm店舗選択
        Inherits mFrm選択
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As udt選択 = New udt選択() {}
        Public Sub New()
            MyBase.New("店舗選択", "SELECT SUB, NAME FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = 10 ORDER BY SUB")
        End Sub
        Protected Overrides Property pudtSET As udt選択()
            Get
                Return mudtTENPO_SET
            End Get
            Set(ByVal value As udt選択())
                mudtTENPO_SET = value
                mintTenpo_Max = value.Length
            End Set
        End Property
    End Class
    Public Class mFrm部門選択
        Inherits mFrm選択
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET() As udt選択 = New udt選択() {}
        Public Sub New()
            MyBase.New("部門選択", "SELECT CD, NM FROM BUMON WHERE KAISYA = :KAISYA ORDER BY CD")
        End Sub
        Protected Overrides Property pudtSET As udt選択()
            Get
                Return mudtBUMON_SET
            End Get
            Set(ByVal value As udt選択())
                mudtBUMON_SET = value
                mintBumon_Max = value.Length
            End Set
        End Property
    End Class
    Public Class mFrm仕入選択
        Inherits mFrm選択
        Public mintSiire_Max As Integer
        Public mudtSiire_SET() As udt選択 = New udt選択() {}
        Public Sub New()
            MyBase.New("仕入先選択", "SELECT CD, NM FROM SIIRE WHERE KAISYA = :KAISYA ORDER BY CD")
        End Sub
        Protected Overrides Property pudtSET As udt選択()
            Get
                Return mudtSiire_SET
            End Get
            Set(ByVal value As udt選択())
                mudtSiire_SET = value
                mintSiire_Max = value.Length
            End Set
        End Property
    End Class
    Public Class mFrmメーカー選択
        Inherits mFrm選択
        Public mintmaker_Max As Integer
        Public mudtmaker_SET() As udt選択 = New udt選択() {}
        Public Sub New()
            MyBase.New("メーカー選択", "SELECT CD, NM FROM MAKER WHERE KAISYA = :KAISYA ORDER BY CD")
        End Sub
        Protected Overrides Property pudtSET As udt選択()
            Get
                Return mudtmaker_SET
            End Get
            Set(ByVal value As udt選択())
                mudtmaker_SET = value
                mintmaker_Max = value.Length
            End Set
        End Property
    End Class
    Public Class mFrm季節選択
        Inherits mFrm選択
        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET() As udt選択 = New udt選択() {}
        Public Sub New()
            MyBase.New("季節選択", "SELECT CD, NM FROM KISETU WHERE KAISYA = :KAISYA ORDER BY CD")
        End Sub
        Protected Overrides Property pudtSET As udt選択()
            Get
                Return mudtKISETU_SET
            End Get
            Set(ByVal value As udt選択())
                mudtKISETU_SET = value
                mintKisetu_Max = value.Length
            End Set
        End Property
    End Class

    ' 担当者番号の入力 (キー13)
    Public Class mFrm担当者入力
        Inherits FrmPassWord.mFrmPassWord
        Public Sub New()
            Text = "担当者"
            lblPassWord.Text = "担当者番号"
            txtPassWord.PasswordChar = Nothing
            txtPassWord.MaxLength = 5
        End Sub
    End Class

    Public Class mFrmプリント範囲
        Inherits Form

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public WithEvents CntFP As New cntFkeyPanel.cntFkeyPanel
        Public CntHP As New cntHaedPanel.cntHeadPanel
        Public Fkey(24) As Boolean
        Public mcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public glngIni担当者 As Long
        Public mstr画面定義_File As String = ""
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public gblnSNAME_Home_get As Boolean
        Public gudt項目Data() As udt項目Data
        Public gudtCommandData() As udtCommandData
        Public gudtチェックボックス項目Data() As udtボックス項目Data
        Public gudtラジオボックス項目Data() As udtボックス項目Data

        Public gFrm店舗選択 As New mFrm店舗選択
        Public gFrm部門選択 As New mFrm部門選択
        Public gFrm仕入選択 As New mFrm仕入選択
        Public gFrmメーカー選択 As New mFrmメーカー選択
        Public gFrm季節選択 As New mFrm季節選択
        Public gFrm担当者入力 As New mFrm担当者入力

        Public txt店舗From As New NnsTextBox.NnsTextBox, txt店舗To As New NnsTextBox.NnsTextBox,
               txt年月From As New NnsTextBox.NnsTextBox, txt年月To As New NnsTextBox.NnsTextBox,
               txt日付From As New NnsTextBox.NnsTextBox, txt日付To As New NnsTextBox.NnsTextBox,
               txt大分類From As New NnsTextBox.NnsTextBox, txt大分類To As New NnsTextBox.NnsTextBox,
               txt分類From As New NnsTextBox.NnsTextBox, txt分類To As New NnsTextBox.NnsTextBox,
               txt部門From As New NnsTextBox.NnsTextBox, txt部門To As New NnsTextBox.NnsTextBox,
               txt仕入先From As New NnsTextBox.NnsTextBox, txt仕入先To As New NnsTextBox.NnsTextBox,
               txtメーカーFrom As New NnsTextBox.NnsTextBox, txtメーカーTo As New NnsTextBox.NnsTextBox,
               txt商品From As New NnsTextBox.NnsTextBox, txt商品To As New NnsTextBox.NnsTextBox,
               txt得意先From As New NnsTextBox.NnsTextBox, txt得意先To As New NnsTextBox.NnsTextBox,
               txt担当者From As New NnsTextBox.NnsTextBox, txt担当者To As New NnsTextBox.NnsTextBox,
               txtクラスFrom As New NnsTextBox.NnsTextBox, txtクラスTo As New NnsTextBox.NnsTextBox,
               txt委託From As New NnsTextBox.NnsTextBox, txt委託To As New NnsTextBox.NnsTextBox,
               txtレポートFrom As New NnsTextBox.NnsTextBox, txtレポートTo As New NnsTextBox.NnsTextBox,
               txtレジFrom As New NnsTextBox.NnsTextBox, txtレジTo As New NnsTextBox.NnsTextBox,
               txt品番From As New NnsTextBox.NnsTextBox, txt品番to As New NnsTextBox.NnsTextBox,
               txtカラーFrom As New NnsTextBox.NnsTextBox, txtカラーTo As New NnsTextBox.NnsTextBox,
               txtサイズFrom As New NnsTextBox.NnsTextBox, txtサイズTo As New NnsTextBox.NnsTextBox,
               txt季節From As New NnsTextBox.NnsTextBox, txt季節To As New NnsTextBox.NnsTextBox

        ' 項目番号(1-19)ごとの From/To 欄
        Private mtxtFrom(), mtxtTo() As NnsTextBox.NnsTextBox
        ' 表示中の欄 (誤り判定の対象)
        Private mlstShown As New List(Of NnsTextBox.NnsTextBox)

        Public Sub New()
            mtxtFrom = New NnsTextBox.NnsTextBox() {Nothing, txt店舗From, txt年月From, txt日付From, txt大分類From, txt分類From,
                txt部門From, txt仕入先From, txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From,
                txtレポートFrom, txtレジFrom, txt品番From, txtカラーFrom, txtサイズFrom, txt季節From}
            mtxtTo = New NnsTextBox.NnsTextBox() {Nothing, txt店舗To, txt年月To, txt日付To, txt大分類To, txt分類To,
                txt部門To, txt仕入先To, txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To,
                txtレポートTo, txtレジTo, txt品番to, txtカラーTo, txtサイズTo, txt季節To}
            ClientSize = New Size(1014, 713)
            FormBorderStyle = FormBorderStyle.FixedSingle
            MaximizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            KeyPreview = True
            CntHP.SetBounds(0, 0, 1014, 101)
            CntFP.SetBounds(0, 614, 1014, 99)
            CntHP.TabStop = False
            CntFP.TabStop = False
            Controls.Add(CntHP)
            Controls.Add(CntFP)
        End Sub

        ' 画面定義から項目を並べる
        Private Sub mFrmプリント範囲_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            Dim udt As udt項目Data
            Dim txtF, txtT As NnsTextBox.NnsTextBox
            If gobjCommDB IsNot Nothing Then glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
            If gudt項目Data Is Nothing Then Exit Sub
            For intI As Integer = 1 To Math.Min(19, UBound(gudt項目Data))
                udt = gudt項目Data(intI)
                txtF = mtxtFrom(intI)
                txtT = mtxtTo(intI)
                For Each txt In New NnsTextBox.NnsTextBox() {txtF, txtT}
                    txt.NnsString = (intI = 16)
                    txt.NnsDate = (intI = 3 Or udt.mintKey = 1)
                    txt.NnsMaxValue = udt.mlngInitTo
                    txt.NnsMsg = Trim(udt.mstrMemo1)
                    If udt.mintNnsMaxByte > 0 Then txt.MaxLength = udt.mintNnsMaxByte
                    txt.Tag = intI
                Next
                If intI = 16 Then
                    txtF.Text = udt.mstrInitFrom
                    txtT.Text = udt.mstrInitTo
                Else
                    txtF.Text = CStr(udt.mlngInitFrom)
                    txtT.Text = CStr(udt.mlngInitTo)
                End If
                Select Case udt.mintFlag
                    Case 1
                        subName_Add(udt)
                        txtF.Location = New Point(udt.mintPosX, udt.mintPosY)
                        txtF.Width = 14 + 10 * txtF.MaxLength
                        subTxt_Add(txtF)
                        If udt.mintToTxtFlag = 1 Then
                            subLabel_Add("～", txtF.Right + 2, udt.mintPosY, 24, ContentAlignment.MiddleCenter)
                            txtT.Location = New Point(txtF.Right + 28, udt.mintPosY)
                            txtT.Width = txtF.Width
                            subTxt_Add(txtT)
                        End If
                    Case 10, 11
                        Dim frm As mFrm選択 = Nothing
                        Select Case intI
                            Case 1 : frm = gFrm店舗選択
                            Case 6 : frm = gFrm部門選択
                            Case 7 : frm = gFrm仕入選択
                            Case 8 : frm = gFrmメーカー選択
                            Case 19 : frm = gFrm季節選択
                        End Select
                        If frm IsNot Nothing Then
                            subName_Add(udt)
                            Dim btn As New Button With {.Text = "選択", .Tag = frm, .Location = New Point(udt.mintPosX, udt.mintPosY), .Width = 100}
                            AddHandler btn.Click, Sub(o, ev) CType(CType(o, Button).Tag, Form).ShowDialog(Me)
                            Controls.Add(btn)
                            If mcnnMate IsNot Nothing Then frm.subRead(mcnnMate, CInt(gobjCommDB.Xml初期設定.Xml会社))
                        End If
                End Select
            Next
            subERR_Chk()
        End Sub

        ' 項目名は入力欄の左に右寄せ
        Private Sub subName_Add(ByVal udt As udt項目Data)
            Dim intX As Integer = Math.Max(0, udt.mintPosX - 205)
            subLabel_Add(udt.mstrName, intX, udt.mintPosY, Math.Max(0, udt.mintPosX - 5 - intX), ContentAlignment.MiddleRight)
        End Sub

        Private Sub subLabel_Add(ByVal strText As String, ByVal intX As Integer, ByVal intY As Integer, ByVal intW As Integer, ByVal align As ContentAlignment)
            Controls.Add(New Label With {.Text = strText, .Bounds = New Rectangle(intX, intY, intW, 20), .TextAlign = align})
        End Sub

        Private Sub subTxt_Add(ByVal txt As NnsTextBox.NnsTextBox)
            AddHandler txt.TextChanged, Sub(o, ev)
                                            subERR_Chk()
                                            RaiseEvent Frmプリント範囲_Txtchg(CInt(txt.Tag))
                                        End Sub
            AddHandler txt.Enter, Sub(o, ev) RaiseEvent Frmプリント範囲_Got(CInt(txt.Tag))
            AddHandler txt.Leave, Sub(o, ev) RaiseEvent Frmプリント範囲_Lost(CInt(txt.Tag))
            AddHandler txt.NnsError, Sub(o, strMsg)
                                         CntFP.mcntFPstrMsg = strMsg
                                         CntFP.cntsubFP_Disp(5)
                                     End Sub
            mlstShown.Add(txt)
            Controls.Add(txt)
        End Sub

        ' 表示中の欄に誤りがあれば mblnERR_On
        Private Sub subERR_Chk()
            mblnERR_On = mlstShown.Exists(Function(txt) txt.NnsErr)
        End Sub

        Private Sub mFrmプリント範囲_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
            RaiseEvent Frmプリント範囲_ShownGo()
            subERR_Chk()
            If mlstShown.Count > 0 Then mlstShown(0).Focus()
        End Sub

        Private Sub mFrmプリント範囲_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
            If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
                e.Handled = True
                CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            End If
        End Sub

        Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
            If e = 13 Then
                ' 担当者
                If gFrm担当者入力.ShowDialog(Me) = DialogResult.OK AndAlso gFrm担当者入力.txtPassWord.Text <> "" Then
                    glngIni担当者 = gFrm担当者入力.mintPassWord
                    CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                    CntHP.mcntHP_Disp()
                End If
            Else
                RaiseEvent Frmプリント範囲_Out(e)
            End If
        End Sub

        Public Sub subFkey_Function()
            For intI As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub
    End Class

End Namespace
