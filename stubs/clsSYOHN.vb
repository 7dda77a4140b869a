' Stand-in for clsSYOHN (product master SYOHN): product name by JAN, per store when mintSyohnTenpoLock is 1.
Imports System.Data.OracleClient

Namespace clsSYOHN
    Public Class mclsSYOHN
        Public Structure Data
            Dim mintKAISYA As Integer
            Dim mintTENPO As Integer
            Dim mlngJAN As Long
            Dim mstrNM As String
        End Structure
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintSyohnTenpoLock As Integer
        Public mudtSYOHN(0) As Data

        Public Function fnc商品_get() As Boolean
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
