' Settings screen that shows a header title and F1, F3 and F12 keys, then asks for the supervisor
' password and closes itself when the entry does not match. Key presses on the form are turned
' into key numbers 1 to 12 and passed to the footer control, which raises cntFkey_Down back into
' this form. Only F1 has an effect here, closing the form; F3 and F12 return without doing
' anything.
Option Strict Off
Option Explicit On
Public Class FrmMT2187_設定

#Region "フォーム変数"
    ''' <summary>
    ''' Indexed 1 to 24 by function key number; the load loop leaves index 0 at False.
    ''' </summary>
    Private Fkey(24) As Boolean
    ''' <summary>
    ''' These key numbers serve both as indexes into the footer arrays and as the values
    ''' cntFkey_Down reports.
    ''' </summary>
    Private Const F終了 As Integer = 1
    Private Const F中止 As Integer = 3
    Private Const F実行 As Integer = 12
#End Region

#Region "フォームロード"
    Private Sub FrmMT2187_設定_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown

        '========================================================================================
        ' Head設定
        '========================================================================================
        CntHP.mcntHP_Init()
        CntFP.mcntFP_Init()
        CntHP.mcntHP_NAME(0) = "商品データー再設定 設定"
        CntHP.mcntHP_Disp()

        '========================================================================================
        'F1=終了 & F3中止 & F12実行
        '========================================================================================
        CntFP.mcntFPintF_FUNC(0) = True

        '------------------------------------------------------------------------------------
        '---F1=終了 
        '------------------------------------------------------------------------------------
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F1"
        CntFP.mcntFPstrB_NAME(F終了) = "終了"
        CntFP.mcntFPcolBColor(F終了) = System.Drawing.Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = System.Drawing.Color.Black

        '------------------------------------------------------------------------------------
        '---F3=中止 
        '------------------------------------------------------------------------------------
        CntFP.mcntFPintF_FUNC(F中止) = True
        CntFP.mcntFPstrL_NAME(F中止) = "F3"
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = System.Drawing.Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = System.Drawing.Color.Red

        '------------------------------------------------------------------------------------
        '---F12=実行
        '------------------------------------------------------------------------------------
        CntFP.mcntFPintF_FUNC(F実行) = True
        CntFP.mcntFPstrL_NAME(F実行) = "F12"
        CntFP.mcntFPstrB_NAME(F実行) = "実行"
        CntFP.mcntFPcolBColor(F実行) = System.Drawing.Color.WhiteSmoke
        CntFP.mcntFPcolFColor(F実行) = System.Drawing.Color.DarkGreen

        ' Runs after the three keys above are switched on, so Fkey holds F1, F3 and F12 as enabled
        ' along with any other flags the footer holds.
        For i As Integer = 1 To 24
            Fkey(i) = CntFP.mcntFPintF_FUNC(i)
        Next

        ' The footer is drawn before the password prompt below, so the screen is complete before
        ' the modal dialog opens.
        CntFP.cntsubFP_Disp(1)

        '========================================================================================
        ' 処理開始
        '========================================================================================
        sub処理開始()

    End Sub
#End Region


    '========================================================================================
    ' 機能      : ファンクションキーコントロール
    '========================================================================================
#Region "ファンクションキーコントロール"
    Private Sub FrmMT2187_設定_KeyDown(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If (e.KeyCode >= System.Windows.Forms.Keys.F1) And (e.KeyCode <= System.Windows.Forms.Keys.F12) Then
            ' Keys.F1 is 112 and the function key codes are consecutive, so subtracting 111 maps
            ' F1 to 1 through F12 to 12, matching the F constants.
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        End If
    End Sub
#End Region

#Region " FPコントロール ファンクションキー処理"
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        ' e is the key number passed on by cntFkey_Down_Chk.
        Select Case e
            Case F終了
                Close()
                Exit Sub
            Case F中止
                Exit Sub
            Case F実行

                Exit Sub
        End Select

    End Sub
#End Region


#Region "処理開始"
    Private Sub sub処理開始()


        ' ShowDialog blocks until the password form closes. Its mintPassWord is then compared with
        ' gintIniSuperPassWord, and any mismatch shows a message and closes this form.
        gobjPassWord.ShowDialog()
        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
            MsgBox("パスワードが違います。処理を終了します。")
            Close()
            Exit Sub
        End If
    End Sub

#End Region

End Class
