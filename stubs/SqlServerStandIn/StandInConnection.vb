' Stand-in for SQL Server used only on this machine.
' A connection to the SQLite file named by Data Source; Optima's tables live in a second file attached as cdn.
Imports System.IO

Public Class StandInConnection
    Inherits DbConnection

    Private _cs As String = ""
    Friend ReadOnly Wewnetrzne As New SqliteConnection

    ' Returned as it was set ("Initial Catalog=" stays in it).
    Public Overrides Property ConnectionString As String
        Get
            Return _cs
        End Get
        Set(value As String)
            _cs = If(value, "")
        End Set
    End Property

    Private Function Klucz(nazwa As String) As String
        Dim b As New DbConnectionStringBuilder With {.ConnectionString = _cs}
        Return If(b.ContainsKey(nazwa), b(nazwa).ToString, "")
    End Function

    Public Overrides ReadOnly Property Database As String
        Get
            Return Klucz("Initial Catalog")
        End Get
    End Property

    Public Overrides ReadOnly Property DataSource As String
        Get
            Return Klucz("Data Source")
        End Get
    End Property

    ' Beside misalin.db: misalin.cdn.db (":memory:" stays in memory).
    Public ReadOnly Property PlikCdn As String
        Get
            Dim plik = DataSource
            If plik = "" OrElse plik = ":memory:" Then Return ":memory:"
            Return Path.ChangeExtension(plik, ".cdn.db")
        End Get
    End Property

    Public Overrides ReadOnly Property ServerVersion As String
        Get
            Return "SQLite stand-in"
        End Get
    End Property

    Public Overrides ReadOnly Property State As ConnectionState
        Get
            Return Wewnetrzne.State
        End Get
    End Property

    Public Overrides Sub ChangeDatabase(databaseName As String)
        ' One database per file: nothing to change.
    End Sub

    Public Overrides Sub Open()
        Dim plik = DataSource
        Wewnetrzne.ConnectionString = "Data Source=" & If(plik = "", ":memory:", plik) & ";Version=3"
        Wewnetrzne.Open()
        Using c = Wewnetrzne.CreateCommand
            c.CommandText = "ATTACH DATABASE @plik AS cdn"
            c.Parameters.AddWithValue("@plik", PlikCdn)
            c.ExecuteNonQuery()
            c.Parameters.Clear()
            ' A new (empty) cdn file gets Optima's tables and the seed.
            c.CommandText = "SELECT count(*) FROM cdn.sqlite_master"
            If Convert.ToInt32(c.ExecuteScalar) = 0 Then
                Using s As New StreamReader(GetType(StandInConnection).Assembly.GetManifestResourceStream("optima_seed.sql"))
                    c.CommandText = s.ReadToEnd
                End Using
                c.ExecuteNonQuery()
            End If
        End Using
    End Sub

    Public Overrides Sub Close()
        Wewnetrzne.Close()
    End Sub

    Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
        Return Wewnetrzne.BeginTransaction()
    End Function

    Protected Overrides Function CreateDbCommand() As DbCommand
        Return New StandInCommand With {.Connection = Me}
    End Function

    Protected Overrides ReadOnly Property DbProviderFactory As DbProviderFactory
        Get
            Return StandInFactory.Instance
        End Get
    End Property

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then Wewnetrzne.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
