' Stand-in for NnsTextBox (the numeric entry box): digits only, value within NnsMinValue to NnsMaxValue.
Namespace NnsTextBox
    Public Class NnsTextBox
        Inherits TextBox
        Public Property NnsMinValue As Decimal
        Public Property NnsMaxValue As Decimal
        Public Property NnsMsg As String = ""
        ' 日付項目: '/' も入力可 (値は '/' を除いて判定)
        Public Property NnsDate As Boolean
        ' 文字項目: 何でも入力可 (空だけが誤り)
        Public Property NnsString As Boolean
        ' 誤りのまま離れた時 (NnsMsg を渡す)
        Public Event NnsError(ByVal sender As Object, ByVal strMsg As String)

        ' 空・数字以外・範囲外なら True
        Public ReadOnly Property NnsErr As Boolean
            Get
                Dim str As String = If(NnsDate, Text.Replace("/", ""), Text)
                Dim decV As Decimal
                If str = "" Then Return True
                If NnsString Then Return False
                If Not Decimal.TryParse(str, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, decV) Then Return True
                Return decV < NnsMinValue Or decV > NnsMaxValue
            End Get
        End Property

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If Not (NnsString Or Char.IsControl(e.KeyChar) Or (e.KeyChar >= "0"c And e.KeyChar <= "9"c) Or (NnsDate And e.KeyChar = "/"c)) Then
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            MyBase.OnLeave(e)
            If NnsErr Then RaiseEvent NnsError(Me, NnsMsg)
        End Sub
    End Class
End Namespace
