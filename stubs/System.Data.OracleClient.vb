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
                If mcnn Is Nothing Then Return ConnectionState.Closed
                Return mcnn.State
            End Get
        End Property
        Public Sub Open()
            If mcnn Is Nothing Then mcnn = New NpgsqlConnection(ConnectionString)
            mcnn.Open()
        End Sub
        Public Sub Close()
            If mcnn IsNot Nothing Then mcnn.Close()
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    ' 型だけ使われる
    Public Class OracleTransaction
    End Class

    Public Class OracleCommand
        Implements IDisposable
        Public Property CommandText As String
        Public Property Connection As OracleConnection
        ' 名前付きパラメータ (:名前 または @名前)
        Public ReadOnly Parameters As New Dictionary(Of String, Object)

        Public Sub New()
        End Sub
        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            CommandText = strSQL
            Connection = cnn
        End Sub
        Public Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader With {.mdrd = fncCommand().ExecuteReader()}
        End Function
        Public Function ExecuteScalar() As Object
            Using cmd = fncCommand()
                Return cmd.ExecuteScalar()
            End Using
        End Function
        ''' <summary>
        ''' Empty in this stub, so disposing the command does nothing; the real OracleCommand
        ''' inherits its Dispose through DbCommand from Component.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ' Npgsql のコマンドを作る (パラメータ名の : / @ は Npgsql が取り除く)
        Private Function fncCommand() As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(CommandText, Connection.mcnn)
            For Each kv In Parameters
                cmd.Parameters.AddWithValue(kv.Key, If(kv.Value, DBNull.Value))
            Next
            Return cmd
        End Function
    End Class

    Public Class OracleDataReader
        Implements IDisposable
        Friend mdrd As NpgsqlDataReader
        Public Function Read() As Boolean
            Return mdrd.Read()
        End Function
        Default Public ReadOnly Property Item(ByVal strName As String) As Object
            Get
                Return mdrd(strName)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal intI As Integer) As Object
            Get
                Return mdrd(intI)
            End Get
        End Property
        ' DataTable へ読み込む
        Public Function ToDataTable() As DataTable
            ' The real OracleDataReader has no ToDataTable; this stub adds one that fills a new
            ' DataTable through DataTable.Load, which consumes the wrapped reader.
            Dim dtb As New DataTable
            dtb.Load(mdrd)
            Return dtb
        End Function
        Public Sub Close()
            If mdrd IsNot Nothing Then mdrd.Close()
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

End Namespace
