' Stand-in for SQL Server and its OLE DB provider, neither of which exists here (Mono's own
' System.Data.OleDb is not implemented). It holds only the members this application calls and
' hands them on to Mono.Data.Sqlite over the SQLite file that the connection string names. The
' SQL runs as it is given.
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend ReadOnly Connection As SqliteConnection

        Public Sub New(ByVal ConnectionString As String)
            ' The Provider part names the OLE DB provider; SQLite takes the rest.
            Dim builder As New Global.System.Data.Common.DbConnectionStringBuilder()
            builder.ConnectionString = ConnectionString
            builder.Remove("Provider")
            Connection = New SqliteConnection(builder.ConnectionString)
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Connection.Dispose()
        End Sub

    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly Command As SqliteCommand
        Public ReadOnly Parameters As OleDbParameterCollection

        Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection)
            Command = New SqliteCommand(CommandText, Connection.Connection)
            Parameters = New OleDbParameterCollection(Command.Parameters)
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return Command.ExecuteNonQuery()
        End Function

        Public Function ExecuteReader() As IDataReader
            Return Command.ExecuteReader()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Command.Dispose()
        End Sub

    End Class

    Public Class OleDbParameterCollection

        Private ReadOnly Parameters As SqliteParameterCollection

        Friend Sub New(ByVal Parameters As SqliteParameterCollection)
            Me.Parameters = Parameters
        End Sub

        ''' <summary>
        ''' OLE DB binds ? placeholders by position, so the value is added without its name.
        ''' </summary>
        Public Sub AddWithValue(ByVal ParameterName As String, ByVal Value As Object)
            Dim parameter As New SqliteParameter()
            parameter.Value = Value
            Parameters.Add(parameter)
        End Sub

    End Class

End Namespace
