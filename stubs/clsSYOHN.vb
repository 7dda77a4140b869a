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

        ' 会社・JAN で商品名を読む (店舗別ロック時は店舗の行、それ以外は店舗 0 の行)
        Public Function fnc商品_get() As Boolean
            Using cmd As New OracleCommand("SELECT NM FROM SYOHN WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND JAN = :JAN", mcnnMate)
                cmd.Parameters(":KAISYA") = mudtSYOHN(0).mintKAISYA
                cmd.Parameters(":TENPO") = If(mintSyohnTenpoLock = 1, mudtSYOHN(0).mintTENPO, 0)
                cmd.Parameters(":JAN") = mudtSYOHN(0).mlngJAN
                Using drd = cmd.ExecuteReader()
                    If Not drd.Read() Then Return False
                    mudtSYOHN(0).mstrNM = drd("NM") & ""
                End Using
            End Using
            Return True
        End Function
    End Class
End Namespace
