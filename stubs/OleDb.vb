' Stand-in for the Jet OLE DB provider, which Mono does not have: the members of System.Data.OleDb
' that Form1 calls, handing the work to SQLite through Mono.Data.Sqlite. The "Access database" it
' opens is an SQLite file. SollaVex.vbproj compiles it in where the real provider is missing.
Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Sqlite As Global.Mono.Data.Sqlite.SqliteConnection

        ''' <summary>Opens the Data Source of a Jet connection string as an SQLite file.</summary>
        Public Sub New(ByVal connectionString As String)
            Dim parts As New Common.DbConnectionStringBuilder With {.ConnectionString = connectionString}
            parts.Remove("Provider")
            Sqlite = New Global.Mono.Data.Sqlite.SqliteConnection(parts.ConnectionString)
        End Sub

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Sqlite.BeginTransaction())
        End Function
    End Class

    Public Class OleDbTransaction
        Friend ReadOnly Sqlite As Global.Mono.Data.Sqlite.SqliteTransaction

        Friend Sub New(ByVal transaction As Global.Mono.Data.Sqlite.SqliteTransaction)
            Sqlite = transaction
        End Sub

        Public Sub Commit()
            Sqlite.Commit()
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly command As Global.Mono.Data.Sqlite.SqliteCommand

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection, ByVal transaction As OleDbTransaction)
            command = New Global.Mono.Data.Sqlite.SqliteCommand(commandText, connection.Sqlite, transaction.Sqlite)
        End Sub

        Friend Sub New(ByVal command As Global.Mono.Data.Sqlite.SqliteCommand)
            Me.command = command
        End Sub

        Public WriteOnly Property Transaction As OleDbTransaction
            Set(ByVal value As OleDbTransaction)
                command.Transaction = value.Sqlite
            End Set
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return command.ExecuteNonQuery()
        End Function
    End Class

    Public Class OleDbDataAdapter
        Friend ReadOnly Sqlite As Global.Mono.Data.Sqlite.SqliteDataAdapter

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            Sqlite = New Global.Mono.Data.Sqlite.SqliteDataAdapter(selectCommandText, selectConnection.Sqlite)
        End Sub

        Public ReadOnly Property SelectCommand As OleDbCommand
            Get
                Return New OleDbCommand(Sqlite.SelectCommand)
            End Get
        End Property

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return Sqlite.Fill(dataTable)
        End Function

        Public Function Update(ByVal dataTable As DataTable) As Integer
            Return Sqlite.Update(dataTable)
        End Function
    End Class

    Public Class OleDbCommandBuilder
        ''' <summary>Gives the adapter its UPDATE, written from the table's primary key.</summary>
        Public Sub New(ByVal adapter As OleDbDataAdapter)
            Dim builder As New Global.Mono.Data.Sqlite.SqliteCommandBuilder(adapter.Sqlite)
        End Sub
    End Class
End Namespace
