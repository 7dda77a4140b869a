' Stand-in for clsBUMON (department master BUMON): name and department group by company and code.
Imports System.Data.OracleClient

Namespace clsBUMON
    Public Class mclsBUMON
        Public Structure Data
            Dim mintKAISYA As Integer
            Dim mintCD As Integer
            Dim mstrNM As String
            Dim mintGRUP As Integer
        End Structure
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mudtBUMON(0) As Data

        Public Function fnc部門_get() As Boolean
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
