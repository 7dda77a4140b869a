' Stand-in for cntFkeyPanel (the function-key panel UserControl): keys F1-F12 and Shift+F1-F12, message and progress.
Namespace cntFkeyPanel
    Public Class cntFkeyPanel
        Inherits UserControl
        Public Event cntFkey_Down(ByVal e As Integer)
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer
        Public btn1 As New Button, btn2 As New Button, btn3 As New Button, btn4 As New Button,
               btn5 As New Button, btn6 As New Button, btn7 As New Button, btn8 As New Button,
               btn9 As New Button, btn10 As New Button, btn11 As New Button
        Public btn12 As New Button

        Private mbtn() As Button
        Private lblMsg As New Label
        Private pbar As New ProgressBar
        Private WithEvents tmrShift As New Timer With {.Interval = 100}
        ' Shift+F の組(13-24)を表示中
        Private mblnShift As Boolean
        Private mfrm As Form

        Public Sub New()
            mbtn = New Button() {btn1, btn2, btn3, btn4, btn5, btn6, btn7, btn8, btn9, btn10, btn11, btn12}
            For intI As Integer = 0 To 11
                mbtn(intI).TabStop = False
                mbtn(intI).Tag = intI + 1
                AddHandler mbtn(intI).Click, AddressOf btn_Click
                Controls.Add(mbtn(intI))
            Next
            lblMsg.TextAlign = ContentAlignment.MiddleLeft
            lblMsg.ForeColor = Color.Red
            Controls.Add(lblMsg)
            Controls.Add(pbar)
            Size = New Size(1014, 99)
            tmrShift.Start()
        End Sub

        ' 親フォームの拡大縮小の後にも並べ直す
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If mbtn Is Nothing Then Exit Sub
            Dim intW As Integer = (ClientSize.Width - 4 - 20 - 22) \ 12
            For intI As Integer = 0 To 11
                mbtn(intI).SetBounds(2 + intI * (intW + 2) + (intI \ 4) * 10, 30, intW, ClientSize.Height - 32)
            Next
            lblMsg.SetBounds(2, 2, ClientSize.Width * 2 \ 3, 26)
            pbar.SetBounds(lblMsg.Right + 4, 5, ClientSize.Width - lblMsg.Right - 8, 20)
        End Sub

        Public Sub mcntFP_Init()
            Array.Clear(mcntFPintF_FUNC, 0, mcntFPintF_FUNC.Length)
            Array.Clear(mcntFPstrL_NAME, 0, mcntFPstrL_NAME.Length)
            Array.Clear(mcntFPstrB_NAME, 0, mcntFPstrB_NAME.Length)
            Array.Clear(mcntFPcolBColor, 0, mcntFPcolBColor.Length)
            Array.Clear(mcntFPcolFColor, 0, mcntFPcolFColor.Length)
            Array.Clear(mcntFPintPbar, 0, mcntFPintPbar.Length)
            mcntFPstrMsg = ""
            lblMsg.Text = ""
        End Sub

        ' 1 = キー表示, 6 = プログレスバー, それ以外 = メッセージ
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1
                    subKey_Disp()
                Case 6
                    pbar.Maximum = Math.Max(mcntFPintPbar(0), 0)
                    pbar.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), pbar.Maximum)
                Case Else
                    lblMsg.Text = mcntFPstrMsg
            End Select
        End Sub

        Public Sub cntsubFP_Focus(ByVal intKey As Integer)
            If intKey >= 1 And intKey <= 24 Then mbtn((intKey - 1) Mod 12).Focus()
        End Sub

        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If intKey < 1 Or intKey > 24 Then Exit Sub
            If mcntFPintF_FUNC(intKey) Then RaiseEvent cntFkey_Down(intKey)
        End Sub

        Private Sub subKey_Disp()
            Dim intK As Integer
            For intI As Integer = 1 To 12
                intK = If(mblnShift, intI + 12, intI)
                With mbtn(intI - 1)
                    .Visible = mcntFPintF_FUNC(0)
                    .Text = mcntFPstrL_NAME(intK) & vbCrLf & mcntFPstrB_NAME(intK)
                    .BackColor = If(mcntFPcolBColor(intK).IsEmpty, SystemColors.Control, mcntFPcolBColor(intK))
                    .ForeColor = If(mcntFPcolFColor(intK).IsEmpty, SystemColors.ControlText, mcntFPcolFColor(intK))
                    .Enabled = mcntFPintF_FUNC(intK)
                End With
            Next
        End Sub

        Private Sub btn_Click(ByVal sender As Object, ByVal e As EventArgs)
            cntFkey_Down_Chk(CInt(CType(sender, Button).Tag) + If(mblnShift, 12, 0))
        End Sub

        ' Shift を押している間は Shift+F の組を表示する(その組に有効なキーがある時だけ)
        Private Sub tmrShift_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrShift.Tick
            Dim blnShift As Boolean = (Control.ModifierKeys And Keys.Shift) = Keys.Shift AndAlso
                                      Array.IndexOf(mcntFPintF_FUNC, True, 13) >= 0
            If blnShift <> mblnShift Then
                mblnShift = blnShift
                subKey_Disp()
            End If
        End Sub

        Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
            MyBase.OnParentChanged(e)
            If mfrm IsNot Nothing Then RemoveHandler mfrm.EnabledChanged, AddressOf frm_EnabledChanged
            mfrm = TryCast(Parent, Form)
            If mfrm IsNot Nothing Then AddHandler mfrm.EnabledChanged, AddressOf frm_EnabledChanged
        End Sub

        ' Mono (WM なし) はモーダル画面が閉じても元の画面にキーボードを戻さないので、入力欄へ戻す
        Private Sub frm_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs)
            If mfrm.Enabled And mfrm.IsHandleCreated Then mfrm.BeginInvoke(New MethodInvoker(AddressOf subFocus_Back))
        End Sub

        Private Sub subFocus_Back()
            If mfrm Is Nothing OrElse mfrm.IsDisposed Then Exit Sub
            Dim ctl As Control = mfrm.ActiveControl
            mfrm.ActiveControl = Nothing
            If ctl Is Nothing Then mfrm.Focus() Else ctl.Focus()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then tmrShift.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
