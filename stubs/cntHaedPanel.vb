' Stand-in for cntHaedPanel (the header panel UserControl): title, version, store, terminal and staff.
Namespace cntHaedPanel
    Public Class cntHeadPanel
        Inherits UserControl
        Public mcntHP_NAME(15) As String
        ' mcntHP_NAME と同じ番号のラベル (0 タイトル, 1 名称, 2 バージョン, 3-8 店舗・端末・担当者, 11 プリンター)
        Private mlbl(15) As Label

        Public Sub New()
            For Each intI As Integer In New Integer() {0, 1, 2, 3, 4, 5, 6, 7, 8, 11}
                mlbl(intI) = New Label With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft}
                Controls.Add(mlbl(intI))
            Next
            mlbl(0).Font = New Font(Font.FontFamily, 18, FontStyle.Bold)
            mlbl(0).TextAlign = ContentAlignment.MiddleCenter
            mlbl(2).TextAlign = ContentAlignment.MiddleRight
            mlbl(11).TextAlign = ContentAlignment.MiddleRight
            BackColor = Color.AliceBlue
            Size = New Size(1014, 101)
        End Sub

        ' 親フォームの拡大縮小の後にも並べ直す
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If mlbl(11) Is Nothing Then Exit Sub
            Dim intW As Integer = ClientSize.Width
            Dim intY As Integer = ClientSize.Height - 26
            mlbl(1).SetBounds(6, 2, intW \ 2, 22)
            mlbl(2).SetBounds(intW \ 2, 2, intW \ 2 - 6, 22)
            mlbl(0).SetBounds(0, 24, intW, intY - 24)
            For intI As Integer = 3 To 8
                ' 見出しと値を組で並べる
                mlbl(intI).SetBounds(6 + ((intI - 3) \ 2) * 190 + ((intI - 3) Mod 2) * 80, intY, If(intI Mod 2 = 1, 80, 105), 22)
            Next
            mlbl(11).SetBounds(intW \ 2, intY, intW \ 2 - 6, 22)
        End Sub

        Public Sub mcntHP_Init()
            Array.Clear(mcntHP_NAME, 0, mcntHP_NAME.Length)
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Disp()
            For intI As Integer = 0 To 15
                If mlbl(intI) IsNot Nothing Then mlbl(intI).Text = mcntHP_NAME(intI)
            Next
        End Sub
    End Class
End Namespace
