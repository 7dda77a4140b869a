' Stand-in for System.Data.OracleClient (the Oracle client): passes the calls on to Npgsql and PostgreSQL.
Imports Npgsql

Namespace System.Data.OracleClient

    Public Class OracleConnection
        Implements IDisposable
        Friend mcnn As NpgsqlConnection

        Public Sub New()
        End Sub
        Public Sub New(ByVal strConnection As String)
            ConnectionString = strConnection
        End Sub
        Public Property ConnectionString As String
        Public ReadOnly Property State As ConnectionState
            Get
                Throw New NotImplementedException()
            End Get
        End Property
        Public Sub Open()
            Throw New NotImplementedException()
        End Sub
        Public Sub Close()
            Throw New NotImplementedException()
        End Sub
        Public Function BeginTransaction() As OracleTransaction
            Throw New NotImplementedException()
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OracleTransaction
        Friend mtrn As NpgsqlTransaction
        Public Sub Commit()
            Throw New NotImplementedException()
        End Sub
        Public Sub Rollback()
            Throw New NotImplementedException()
        End Sub
    End Class

    Public Class OracleCommand
        Implements IDisposable
        Public Property CommandText As String
        Public Property Connection As OracleConnection
        Public Property Transaction As OracleTransaction
        ' 名前付きパラメータ (:名前 または @名前)
        Public ReadOnly Parameters As New Dictionary(Of String, Object)

        Public Sub New()
        End Sub
        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            CommandText = strSQL
            Connection = cnn
        End Sub
        Public Function ExecuteReader() As OracleDataReader
            Throw New NotImplementedException()
        End Function
        Public Function ExecuteScalar() As Object
            Throw New NotImplementedException()
        End Function
        Public Function ExecuteNonQuery() As Integer
            Throw New NotImplementedException()
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OracleDataReader
        Implements IDisposable
        Friend mdrd As NpgsqlDataReader
        Public Function Read() As Boolean
            Throw New NotImplementedException()
        End Function
        Default Public ReadOnly Property Item(ByVal strName As String) As Object
            Get
                Throw New NotImplementedException()
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal intI As Integer) As Object
            Get
                Throw New NotImplementedException()
            End Get
        End Property
        Public ReadOnly Property HasRows As Boolean
            Get
                Throw New NotImplementedException()
            End Get
        End Property
        ' DataTable へ読み込む
        Public Function ToDataTable() As DataTable
            Throw New NotImplementedException()
        End Function
        Public Sub Close()
            Throw New NotImplementedException()
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

End Namespace
