' Stand-in for FrmPassWord (the password prompt): masked number entry.
Namespace FrmPassWord
    Public Class mFrmPassWord
        Inherits Form
        Public mintPassWord As Integer
    End Class
End Namespace
