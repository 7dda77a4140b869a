' Stand-in for cntHaedPanel86 (the header panel, 86 variant): same members as cntHaedPanel.
Namespace cntHaedPanel86
    Public Class cntHeadPanel86
        Inherits cntHaedPanel.cntHeadPanel
    End Class
End Namespace
