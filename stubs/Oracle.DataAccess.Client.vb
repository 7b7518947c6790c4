' Stand-in for the Oracle client (Oracle.DataAccess.Client): no Oracle server can be had, so the
' connection, command and adapter hand every call on to PostgreSQL through the Npgsql package.
' Parameters are written :name in the SQL, as for Oracle; Npgsql takes them as they are.
Imports Npgsql

Namespace Oracle.DataAccess.Client

    Public Class OracleConnection
        Implements IDisposable

        Friend ReadOnly mcnnPg As New NpgsqlConnection

        Public Property ConnectionString As String

        Public ReadOnly Property State As ConnectionState
            Get
                Return mcnnPg.State
            End Get
        End Property

        Public Sub Open()
            mcnnPg.ConnectionString = ConnectionString
            mcnnPg.Open()
        End Sub

        Public Sub Close()
            mcnnPg.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mcnnPg.Dispose()
        End Sub
    End Class

    Public Class OracleCommand
        Friend ReadOnly mcmdPg As NpgsqlCommand

        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            mcmdPg = New NpgsqlCommand(strSQL, cnn.mcnnPg)
        End Sub

        ''' <summary>Adds a value for :strName.</summary>
        Public Sub AddParameter(ByVal strName As String, ByVal objValue As Object)
            mcmdPg.Parameters.AddWithValue(strName, objValue)
        End Sub

        Public Function ExecuteScalar() As Object
            Return mcmdPg.ExecuteScalar()
        End Function
    End Class

    Public Class OracleDataAdapter
        Private ReadOnly mcmd As OracleCommand

        Public Sub New(ByVal cmd As OracleCommand)
            mcmd = cmd
        End Sub

        Public Function Fill(ByVal dt As DataTable) As Integer
            Using da As New NpgsqlDataAdapter(mcmd.mcmdPg)
                Return da.Fill(dt)
            End Using
        End Function
    End Class

End Namespace
