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
            Using cmd As New OracleCommand("SELECT NAME, VALUE1 FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = :MAIN AND SUB = :SUB", mcnnMate)
                cmd.Parameters(":KAISYA") = mudtSNAME(0).mintKAISYA
                cmd.Parameters(":MAIN") = mudtSNAME(0).mintMAIN
                cmd.Parameters(":SUB") = mudtSNAME(0).mlngSUB
                Using drd = cmd.ExecuteReader()
                    If Not drd.Read() Then Return False
                    mudtSNAME(0).mstrNAME = drd("NAME") & ""
                    mudtSNAME(0).mdecVALUE1 = CDec(drd("VALUE1"))
                End Using
            End Using
            Return True
        End Function
    End Class
End Namespace
