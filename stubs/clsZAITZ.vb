' Stand-in for clsZAITZ (stock master): only the fields that MT2187 sets.
Imports System.Data.OracleClient

Namespace clsZAITZ
    Public Class mclsZAITZ
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace
