' Stand-in for NnsTextBox (the numeric entry box): digits only, value within NnsMinValue to NnsMaxValue.
Namespace NnsTextBox
    Public Class NnsTextBox
        Inherits TextBox
        Public Property NnsMinValue As Decimal
        Public Property NnsMaxValue As Decimal
        Public Property NnsMsg As String = ""
    End Class
End Namespace
