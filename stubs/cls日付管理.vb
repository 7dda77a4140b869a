' Stand-in for cls日付管理 (date management): only the fields that MT2187 sets.
Namespace cls日付管理
    Public Class mcls日付管理
        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer
    End Class
End Namespace
