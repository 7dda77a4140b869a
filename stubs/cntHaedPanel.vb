' Stand-in for cntHaedPanel (the header panel UserControl): title, version, store, terminal and staff.
Namespace cntHaedPanel
    Public Class cntHeadPanel
        Inherits UserControl
        Public mcntHP_NAME(15) As String
        Public Sub mcntHP_Init()
            Throw New NotImplementedException()
        End Sub
        Public Sub mcntHP_Disp()
            Throw New NotImplementedException()
        End Sub
    End Class
End Namespace
