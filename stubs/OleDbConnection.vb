' Stand-in for System.Data.OleDb.OleDbConnection, which Mono does not implement: the Access engine
' can't be had here, so the file named by the connection string's Data Source is opened as a
' SQLite database through Mono.Data.Sqlite. Backslashes in that path are this machine's
' separators, and a relative path is taken from the program's folder.
Imports System.Data.Common
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Inherits DbConnection

        Private _cadena As String
        Private ReadOnly _sqlite As New SqliteConnection()

        Public Sub New(cadena As String)
            _cadena = cadena
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return _cadena
            End Get
            Set(value As String)
                _cadena = value
            End Set
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Dim partes As New DbConnectionStringBuilder()
                partes.ConnectionString = _cadena
                If partes.ContainsKey("Data Source") Then Return CStr(partes("Data Source")).Replace("\"c, Path.DirectorySeparatorChar)
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return Path.GetFileNameWithoutExtension(DataSource)
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return _sqlite.ServerVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return _sqlite.State
            End Get
        End Property

        Public Overrides Sub Open()
            Dim ruta As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, DataSource)
            _sqlite.ConnectionString = "Data Source=" & ruta & ";FailIfMissing=True"
            _sqlite.Open()
        End Sub

        Public Overrides Sub Close()
            _sqlite.Close()
        End Sub

        Public Overrides Sub ChangeDatabase(nombre As String)
            _sqlite.ChangeDatabase(nombre)
        End Sub

        Protected Overrides Function BeginDbTransaction(nivel As IsolationLevel) As DbTransaction
            Return _sqlite.BeginTransaction(nivel)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return _sqlite.CreateCommand()
        End Function
    End Class
End Namespace
