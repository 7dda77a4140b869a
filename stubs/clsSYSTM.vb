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
            mudtSYSTM(0) = New Data With {.mstrNM = "", .mstrADDR1 = "", .mstrADDR2 = "", .mstrTEL = ""}
        End Sub
        ' mudtSYSTM(0).mintKAISYA の会社で読む
        Public Function fncシステム_get() As Boolean
            Dim intKAISYA As Integer = mudtSYSTM(0).mintKAISYA
            subシステム_Clear_All()
            mudtSYSTM(0).mintKAISYA = intKAISYA
            Using cmd As New OracleCommand("SELECT HAJIME, SIME, HASU, NM, ADDR1, ADDR2, TEL FROM SYSTM WHERE KAISYA = :KAISYA", mcnnMate)
                cmd.Parameters(":KAISYA") = mudtSYSTM(0).mintKAISYA
                Using drd = cmd.ExecuteReader()
                    If Not drd.Read() Then Return False
                    With mudtSYSTM(0)
                        .mintHAJIME = CInt(drd("HAJIME"))
                        .mintSIME = CInt(drd("SIME"))
                        .mintHASU = CInt(drd("HASU"))
                        .mstrNM = drd("NM") & ""
                        .mstrADDR1 = drd("ADDR1") & ""
                        .mstrADDR2 = drd("ADDR2") & ""
                        .mstrTEL = drd("TEL") & ""
                    End With
                End Using
            End Using
            Return True
        End Function
    End Class
End Namespace
