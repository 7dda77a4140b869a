' Stand-in for cntFkeyPanel86 (the function-key panel, 86 variant): same members as cntFkeyPanel.
Namespace cntFkeyPanel86
    Public Class cntFkeyPanel86
        Inherits cntFkeyPanel.cntFkeyPanel
    End Class
End Namespace
