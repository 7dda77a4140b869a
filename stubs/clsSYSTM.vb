' Stand-in for clsSYSTM (system master SYSTM): one record per company.
Imports System.Data.OracleClient

Namespace clsSYSTM
    Public Class mclsSYSTM
        Public Structure Data
            Dim mintKAISYA As Integer
            Dim mintHAJIME As Integer
            Dim mintSIME As Integer
            Dim mintHASU As Integer
            Dim mstrNM As String
            Dim mstrADDR1 As String
            Dim mstrADDR2 As String
            Dim mstrTEL As String
        End Structure
        Public mcnnMate As OracleConnection
        Public mudtSYSTM(0) As Data

        Public Sub subシステム_Clear_All()
            Throw New NotImplementedException()
        End Sub
        Public Function fncシステム_get() As Boolean
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
