' Stand-in for clsSYOHNPR (product price master): only the fields that MT2187 sets.
Imports System.Data.OracleClient

Namespace clsSYOHNPR
    Public Class mclsSYOHNPR
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace
