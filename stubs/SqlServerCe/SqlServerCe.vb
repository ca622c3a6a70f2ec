' Stand-in for SQL Server Compact (System.Data.SqlServerCe), whose engine is Windows-native and
' which no registry serves here. It holds only what Form1 calls and hands the SQL on to SQLite
' through Mono.Data.Sqlite, on the file that "data source" names, backslashes read as slashes.
' SQLite has no password, so the password part of a connection string is not used.
Namespace System.Data.SqlServerCe

    Public Class SqlCeException
        Inherits Exception

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Friend Module SqlCeEngineCalls
        ' "data source =\my documents\EasyLoan.sdf ; SSCE:Database Password=x" names
        ' "/my documents/EasyLoan.sdf".
        Function DataSourceOf(ByVal connectionString As String) As String
            For Each part As String In connectionString.Split(";"c)
                Dim pair() As String = part.Split(New Char() {"="c}, 2)
                If pair(0).Trim().ToLowerInvariant() = "data source" Then Return pair(1).Trim().Replace("\", "/")
            Next
            Return ""
        End Function

        ' Runs one call to the engine; its errors reach the caller as SqlCeException.
        Function Engine(Of T)(ByVal work As Func(Of T)) As T
            Try
                Return work()
            Catch ex As SqliteException
                Throw New SqlCeException(ex.Message, ex)
            Catch ex As IOException
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Function
    End Module

    Public Class SqlCeConnection
        Friend ReadOnly Sqlite As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim settings As New SqliteConnectionStringBuilder()
            settings.DataSource = DataSourceOf(connectionString)
            settings.FailIfMissing = True
            Sqlite = New SqliteConnection(settings.ToString())
        End Sub

        Public Sub Open()
            Engine(Function()
                       Sqlite.Open()
                       Return True
                   End Function)
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub
    End Class

    Public Class SqlCeCommand
        Public Property CommandText As String
        Public Property Connection As SqlCeConnection
        Public Property CommandType As CommandType = CommandType.Text

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        Private Function ForSqlite() As SqliteCommand
            Dim command As New SqliteCommand(CommandText, Connection.Sqlite)
            command.CommandType = CommandType
            Return command
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Return Engine(Function() New SqlCeDataReader(ForSqlite()))
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Engine(Function()
                              Using command As SqliteCommand = ForSqlite()
                                  Return command.ExecuteNonQuery()
                              End Using
                          End Function)
        End Function

        ' Each execution makes and frees its own SQLite command, so nothing is left to free here.
        Public Sub Dispose()
        End Sub
    End Class

    Public Class SqlCeDataReader
        Private ReadOnly command As SqliteCommand
        Private ReadOnly reader As SqliteDataReader

        Friend Sub New(ByVal command As SqliteCommand)
            Me.command = command
            reader = command.ExecuteReader()
        End Sub

        Public Function Read() As Boolean
            Return Engine(Function() reader.Read())
        End Function

        Public Sub Close()
            reader.Close()
            command.Dispose()
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return reader(name)
            End Get
        End Property
    End Class

    Public Class SqlCeEngine
        Public Property LocalConnectionString As String

        Public Sub CreateDatabase()
            Engine(Function()
                       SqliteConnection.CreateFile(DataSourceOf(LocalConnectionString))
                       Return True
                   End Function)
        End Sub

        ' The engine holds nothing open between calls.
        Public Sub Dispose()
        End Sub
    End Class

End Namespace
