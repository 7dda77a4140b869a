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

        ' mudtBUMON(0) の会社・部門コードで読み、名称と分類(GRUP)を返す
        Public Function fnc部門_get() As Boolean
            Using cmd As New OracleCommand("SELECT NM, GRUP FROM BUMON WHERE KAISYA = :KAISYA AND CD = :CD", mcnnMate)
                cmd.Parameters(":KAISYA") = mudtBUMON(0).mintKAISYA
                cmd.Parameters(":CD") = mudtBUMON(0).mintCD
                Using drd = cmd.ExecuteReader()
                    If Not drd.Read() Then Return False
                    mudtBUMON(0).mstrNM = drd("NM") & ""
                    mudtBUMON(0).mintGRUP = CInt(drd("GRUP"))
                End Using
            End Using
            Return True
        End Function
    End Class
End Namespace
