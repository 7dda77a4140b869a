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
        Public btn12 As New Button
        Public Sub mcntFP_Init()
            Throw New NotImplementedException()
        End Sub
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Throw New NotImplementedException()
        End Sub
        Public Sub cntsubFP_Focus(ByVal intKey As Integer)
            Throw New NotImplementedException()
        End Sub
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            RaiseEvent cntFkey_Down(intKey)
        End Sub
    End Class
End Namespace
