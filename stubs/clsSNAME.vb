' Stand-in for clsSNAME (name master SNAME): name and VALUE1 by company, MAIN and SUB code.
Imports System.Data.OracleClient

Namespace clsSNAME
    Public Class mclsSNAME
        Public Structure Data
            Dim mintKAISYA As Integer
            Dim mintMAIN As Integer
            Dim mlngSUB As Long
            Dim mstrNAME As String
            Dim mdecVALUE1 As Decimal
        End Structure
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mudtSNAME(0) As Data

        ' mudtSNAME(0) の会社・MAIN・SUB で読み、名称と VALUE1 を返す
        Public Function fncその他名_get() As Boolean
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
