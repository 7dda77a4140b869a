' Stand-in for clsTANTO (staff master): only the fields that MT2187 sets.
Imports System.Data.OracleClient

Namespace clsTANTO
    Public Class mclsTANTO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace
