' Stand-in for SQL Server used only on this machine.
' A command whose T-SQL text is rewritten (TSql.Przepisz) before SQLite runs it; @parameters pass through.

Public Class StandInCommand
    Inherits DbCommand

    Private ReadOnly _cmd As New SqliteCommand
    Private _conn As StandInConnection
    Private _tekst As String = ""

    Public Overrides Property CommandText As String
        Get
            Return _tekst
        End Get
        Set(value As String)
            _tekst = If(value, "")
        End Set
    End Property

    Public Overrides Property CommandTimeout As Integer
        Get
            Return _cmd.CommandTimeout
        End Get
        Set(value As Integer)
            _cmd.CommandTimeout = value
        End Set
    End Property

    Public Overrides Property CommandType As CommandType
        Get
            Return _cmd.CommandType
        End Get
        Set(value As CommandType)
            _cmd.CommandType = value
        End Set
    End Property

    ''' <summary>
    ''' DesignTimeVisible is a plain auto-property that starts as False here, whereas SqlCommand's
    ''' starts as True.
    ''' </summary>
    Public Overrides Property DesignTimeVisible As Boolean

    Public Overrides Property UpdatedRowSource As UpdateRowSource
        Get
            Return _cmd.UpdatedRowSource
        End Get
        Set(value As UpdateRowSource)
            _cmd.UpdatedRowSource = value
        End Set
    End Property

    Protected Overrides Property DbConnection As DbConnection
        Get
            Return _conn
        End Get
        Set(value As DbConnection)
            _conn = DirectCast(value, StandInConnection)
            _cmd.Connection = If(_conn Is Nothing, Nothing, _conn.Wewnetrzne)
        End Set
    End Property

    Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
        Get
            Return _cmd.Parameters
        End Get
    End Property

    Protected Overrides Property DbTransaction As DbTransaction
        Get
            Return _cmd.Transaction
        End Get
        Set(value As DbTransaction)
            _cmd.Transaction = DirectCast(value, SqliteTransaction)
        End Set
    End Property

    Public Overrides Sub Cancel()
        _cmd.Cancel()
    End Sub

    ''' <summary>
    ''' Prepare does nothing in this stub, whereas SqlCommand.Prepare prepares the statement on the
    ''' server.
    ''' </summary>
    Public Overrides Sub Prepare()
    End Sub

    Protected Overrides Function CreateDbParameter() As DbParameter
        ' Parameters created here are SqliteParameter objects, not the SqlParameter objects
        ' SqlCommand creates.
        Return New SqliteParameter
    End Function

    ' The SQLite text to run, or Nothing when the statement was done here (or needs nothing).
    Private Function Przygotuj() As String
        Dim p = TSql.Przepisz(_tekst, If(_conn Is Nothing, "", _conn.Database))
        If p.Nic Then Return Nothing
        If p.Przebuduj Then Przebuduj_Tabele(p) : Return Nothing
        Return p.Sql
    End Function

    Public Overrides Function ExecuteNonQuery() As Integer
        Dim sql = Przygotuj()
        ' For an ALTER COLUMN or a table rebuild done in Przebuduj_Tabele, this returns 0, whereas
        ' SqlCommand.ExecuteNonQuery returns -1 for ALTER TABLE statements.
        If sql Is Nothing Then Return 0
        _cmd.CommandText = sql
        Return _cmd.ExecuteNonQuery()
    End Function

    ' For INSERT ...; SELECT SCOPE_IDENTITY() this is the SELECT's value.
    Public Overrides Function ExecuteScalar() As Object
        Dim sql = Przygotuj()
        If sql Is Nothing Then Return Nothing
        _cmd.CommandText = sql
        Return _cmd.ExecuteScalar()
    End Function

    Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
        ' When there is nothing to run, the reader comes from SELECT 0 WHERE 0: one column and no
        ' rows. SqlCommand's reader after such a statement has no columns.
        _cmd.CommandText = If(Przygotuj(), "SELECT 0 WHERE 0")
        Return _cmd.ExecuteReader(behavior)
    End Function

    ' SQLite's ADD COLUMN takes only constant defaults, so for DEFAULT (getdate()) the table is
    ' made anew with the column added (old rows get the current time, as in SQL Server).
    Private Sub Przebuduj_Tabele(p As Polecenie)
        Dim s = p.Schemat & "."
        Dim polaczenie = _cmd.Connection
        Dim tr = If(_cmd.Transaction Is Nothing, polaczenie.BeginTransaction, Nothing)
        Try
            Using c = polaczenie.CreateCommand
                c.Transaction = If(tr, _cmd.Transaction)
                c.CommandText = "SELECT name, sql FROM " & s & "sqlite_master WHERE type = 'table' AND name = @t COLLATE NOCASE"
                c.Parameters.AddWithValue("@t", p.Tabela)
                Dim nazwa As String, ddl As String
                Using r = c.ExecuteReader
                    If Not r.Read Then Throw New InvalidOperationException("Brak tabeli " & p.Tabela)
                    nazwa = r.GetString(0) : ddl = r.GetString(1)
                End Using
                Dim kolumny As New List(Of String)
                c.CommandText = "SELECT name FROM pragma_table_info(@t, '" & p.Schemat & "')"
                Using r = c.ExecuteReader
                    While r.Read : kolumny.Add("""" & r.GetString(0) & """") : End While
                End Using
                c.Parameters.Clear()
                Dim stara = """" & nazwa & "__stara"""
                Dim lista = String.Join(", ", kolumny)
                ' sqlite_master keeps "CREATE TABLE <name> (...)": add the column before the last ")".
                ddl = "CREATE TABLE " & s & ddl.Substring("CREATE TABLE ".Length)
                ddl = ddl.Substring(0, ddl.LastIndexOf(")"c)) & ", " & p.Kolumna & ")"
                c.CommandText = "ALTER TABLE " & s & """" & nazwa & """ RENAME TO " & stara & ";" &
                                ddl & ";" &
                                "INSERT INTO " & s & """" & nazwa & """ (" & lista & ") SELECT " & lista & " FROM " & s & stara & ";" &
                                "DROP TABLE " & s & stara & ";"
                c.ExecuteNonQuery()
            End Using
            If tr IsNot Nothing Then tr.Commit()
        Catch
            If tr IsNot Nothing Then tr.Rollback()
            Throw
        Finally
            If tr IsNot Nothing Then tr.Dispose()
        End Try
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then _cmd.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
