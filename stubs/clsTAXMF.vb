' Stand-in for clsTAXMF (tax master): only the fields that MT2187 sets.
Imports System.Data.OracleClient

Namespace clsTAXMF
    Public Class mclsTAXMF
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace
