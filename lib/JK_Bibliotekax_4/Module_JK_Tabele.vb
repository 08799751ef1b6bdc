Imports System.Configuration

''' <summary>
''' Połączenie z bazą firmy i polecenia SQL. Dostawca i łańcuch połączenia pochodzą z pliku
''' konfiguracyjnego programu (connectionStrings "JK_Baza"; w produkcji System.Data.SqlClient).
''' </summary>
Public Module Module_JK_Tabele

    ''' <summary>
    ''' The single connection used by every command in this module. Ustal_Connection replaces it.
    ''' </summary>
    Public Connection_Baza As DbConnection
    ''' <summary>
    ''' The database name taken from Initial Catalog. It is passed to the table helpers and used as
    ''' the Optima company.
    ''' </summary>
    Public __OPT_Baza As String = ""
    ''' <summary>
    ''' The logged-in operator's code. Logging in, password change and operator edits read or update
    ''' it.
    ''' </summary>
    Public __OPT_Operator As String = ""
    ''' <summary>
    ''' The password sent with the Optima login. JK_Form_ZmianaHasla keeps it in step with the
    ''' database.
    ''' </summary>
    Public __OPT_Haslo As String = ""

    ''' <summary>
    ''' Created lazily by JK_Form_Aktualizacja_Tabel_AddInfo.
    ''' </summary>
    Public JK_Form_Aktualizacja_Tabel_Form As Form

    ''' <summary>
    ''' Serialises Zapytanie, Polecenie and Tabela_Insert, so commands and readers on the shared
    ''' connection do not overlap.
    ''' </summary>
    Private ReadOnly pBlokada As New Object

    ''' <summary>Otwiera bazę firmy; wynik w f.Tag (True / False).</summary>
    Public Sub Ustal_Connection(f As Form, Czy_Komunikat As Boolean, Moduly As String, Czy_Tabele_Biblioteki As Boolean)
        ' The result goes to f.Tag, not a return value. Any exception, including a missing
        ' "JK_Baza" entry, leaves False.
        Try
            Dim pUstawienia As ConnectionStringSettings = ConfigurationManager.ConnectionStrings("JK_Baza")
            ' ProviderName from the config chooses which DbProviderFactory creates the connection.
            Dim pFabryka As DbProviderFactory = DbProviderFactories.GetFactory(pUstawienia.ProviderName)
            ' Any previous connection is closed before it is replaced.
            If Connection_Baza IsNot Nothing Then Connection_Baza.Close()
            Connection_Baza = pFabryka.CreateConnection()
            Connection_Baza.ConnectionString = pUstawienia.ConnectionString
            Connection_Baza.Open()
            Dim pBudowniczy As New DbConnectionStringBuilder With {.ConnectionString = pUstawienia.ConnectionString}
            ' Only the key "Initial Catalog" is read. A connection string using another synonym
            ' leaves __OPT_Baza empty.
            __OPT_Baza = If(pBudowniczy.ContainsKey("Initial Catalog"), pBudowniczy("Initial Catalog").ToString, "")
            ' Library tables are created after __OPT_Baza is set, because the table helpers
            ' receive it.
            If Czy_Tabele_Biblioteki Then
                JK_CFG_Utworz_Tabele()
                JK_Operatorzy_Utworz_Tabele()
            End If
            ' The table helpers catch their own errors and report them to the update window. Their
            ' failures therefore still leave True here.
            f.Tag = True
        Catch ex As Exception
            f.Tag = False
            If Czy_Komunikat Then MessageBox.Show("Brak połączenia z bazą danych: " & ex.Message, "Połączenie", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Friend Function Nowe_Polecenie(sql As String, parametry As Object()) As DbCommand
        Dim pPolecenie As DbCommand = Connection_Baza.CreateCommand()
        pPolecenie.CommandText = sql
        For i As Integer = 0 To parametry.Length - 1
            Dim p As DbParameter = pPolecenie.CreateParameter()
            p.ParameterName = "@p" & i
            ' Nothing is sent as DBNull.
            p.Value = If(parametry(i), DBNull.Value)
            pPolecenie.Parameters.Add(p)
        Next
        Return pPolecenie
    End Function

    ''' <summary>Zapytanie z parametrami @p0, @p1, … w kolejności wartości.</summary>
    Friend Function Zapytanie(sql As String, ParamArray parametry As Object()) As DataTable
        SyncLock pBlokada
            ' DataTable.Load reads the whole result. The reader is disposed before the lock is
            ' released.
            Using pPolecenie = Nowe_Polecenie(sql, parametry), pCzytnik = pPolecenie.ExecuteReader()
                Dim dt As New DataTable
                dt.Load(pCzytnik)
                Return dt
            End Using
        End SyncLock
    End Function

    Friend Function Polecenie(sql As String, ParamArray parametry As Object()) As Integer
        SyncLock pBlokada
            Using pPolecenie = Nowe_Polecenie(sql, parametry)
                ' Returns the number of affected rows.
                Return pPolecenie.ExecuteNonQuery()
            End Using
        End SyncLock
    End Function

    ''' <summary>
    ''' Joins the parts as SQL text, leaving out blank WHERE and ORDER BY parts. For example ("*",
    ''' "T", "", "Nazwa") gives SELECT * FROM T ORDER BY Nazwa.
    ''' </summary>
    Public Function Tabela_Select(Kolumny As String, Zrodlo As String, Warunek As String, Sortowanie As String, Czy_Komunikat As Boolean, Limit_Czasu As Integer) As DataTable
        Dim sql As String = "SELECT " & Kolumny & " FROM " & Zrodlo
        If Warunek.Trim <> "" Then sql &= " WHERE " & Warunek
        If Sortowanie.Trim <> "" Then sql &= " ORDER BY " & Sortowanie
        Return Zapytanie(sql)
    End Function

    ''' <summary>Wykonuje polecenie; zwraca liczbę zmienionych wierszy.</summary>
    Public Function Tabela_WykonajPolecenie(sql As String, Czy_Komunikat As Boolean, Limit_Czasu As Integer) As Integer
        ' Runs the text without parameters.
        Return Polecenie(sql)
    End Function

    Public Function Tabela_WykonajPolecenie_ExecuteReader(sql As String, Czy_Komunikat As Boolean, Limit_Czasu As Integer) As DataTable
        Return Zapytanie(sql)
    End Function

    ''' <summary>Dodaje wiersz i zwraca nową wartość klucza (IDENTITY).</summary>
    Public Function Tabela_Insert(Tabela As String, Pola As String, Wartosci As String, Kolumna_ID As String, Kolumna_Zwracana As String, Czy_Komunikat As Boolean, Limit_Czasu As Integer) As Integer
        SyncLock pBlokada
            ' Pola and Wartosci are inserted as SQL text. SCOPE_IDENTITY returns the key generated
            ' in this batch, and CInt converts it.
            Using pPolecenie = Nowe_Polecenie("INSERT INTO [dbo].[" & Tabela & "] (" & Pola & ") VALUES (" & Wartosci & "); SELECT SCOPE_IDENTITY()", {})
                Return CInt(pPolecenie.ExecuteScalar())
            End Using
        End SyncLock
    End Function

    ''' <summary>Tworzy tabelę z kluczem IDENTITY, gdy jej brak: 0 była, 1 utworzona, -1 błąd.</summary>
    Public Function Tabela_Dodaj_Jak_Nie_Ma(Schemat As String, Baza As String, Tabela As String, Kolumna_ID As String) As Integer
        Try
            ' Checks existence by schema and table name.
            If CInt(Zapytanie("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_SCHEMA = @p0 AND TABLE_NAME = @p1", Schemat, Tabela).Rows(0)(0)) > 0 Then Return 0
            ' The key becomes the only column, an int IDENTITY(1,1) primary key.
            Polecenie("CREATE TABLE [" & Schemat & "].[" & Tabela & "] ([" & Kolumna_ID & "] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY)")
            Return 1
        Catch ex As Exception
            ' Errors are shown in the update window and reported as -1 instead of being thrown.
            JK_Form_Aktualizacja_Tabel_AddInfo("Błąd: " & ex.Message, True)
            Return -1
        End Try
    End Function

    ''' <summary>Dodaje kolumnę z wartością domyślną, a istniejącą zmienia na podany typ: 0 zmieniona, 1 dodana, -1 błąd.</summary>
    Public Function Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma(Schemat As String, Baza As String, Tabela As String, Kolumna As String, Typ As String, Czy_Null As Boolean, Domyslna As String) As Integer
        Try
            Dim pNull As String = If(Czy_Null, " NULL", " NOT NULL")
            ' An existing column gets only its type and nullability changed; its default is
            ' untouched.
            If CInt(Zapytanie("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA = @p0 AND TABLE_NAME = @p1 AND COLUMN_NAME = @p2", Schemat, Tabela, Kolumna).Rows(0)(0)) > 0 Then
                Polecenie("ALTER TABLE [" & Schemat & "].[" & Tabela & "] ALTER COLUMN [" & Kolumna & "] " & Typ & pNull)
                Return 0
            End If
            ' Domyslna is SQL text, so "''" gives DEFAULT (''). The constraint is named
            ' DF_Tabela_Kolumna.
            Polecenie("ALTER TABLE [" & Schemat & "].[" & Tabela & "] ADD [" & Kolumna & "] " & Typ & pNull & " CONSTRAINT [DF_" & Tabela & "_" & Kolumna & "] DEFAULT (" & Domyslna & ")")
            ' Only added columns are reported; changed ones are not.
            JK_Form_Aktualizacja_Tabel_AddInfo("Dodano kolumnę " & Tabela & "." & Kolumna, False)
            Return 1
        Catch ex As Exception
            JK_Form_Aktualizacja_Tabel_AddInfo("Błąd kolumny " & Kolumna & ": " & ex.Message, True)
            Return -1
        End Try
    End Function

    ''' <summary>Okno aktualizacji tabel: otwiera je przy pierwszym wpisie i dopisuje linię.</summary>
    Public Sub JK_Form_Aktualizacja_Tabel_AddInfo(Tekst As String, Czy_Blad As Boolean)
        ' A window closed by the user is disposed, so a new one is opened.
        If JK_Form_Aktualizacja_Tabel_Form Is Nothing OrElse JK_Form_Aktualizacja_Tabel_Form.IsDisposed Then
            JK_Form_Aktualizacja_Tabel_Form = New Form With {.Text = "Aktualizacja tabel", .Width = 520, .Height = 320, .StartPosition = FormStartPosition.CenterScreen}
            JK_Form_Aktualizacja_Tabel_Form.Controls.Add(New ListBox With {.Name = "ListBox_Info", .Dock = DockStyle.Fill})
            JK_Form_Aktualizacja_Tabel_Form.Show()
        End If
        ' Found by the name given when the window was created.
        Dim pLista As ListBox = JK_Form_Aktualizacja_Tabel_Form.Controls("ListBox_Info")
        pLista.Items.Add(If(Czy_Blad, "BŁĄD: ", "") & Tekst)
        ' Scrolls to the newest line.
        pLista.TopIndex = pLista.Items.Count - 1
        ' Repaints at once, so lines appear while the table work continues.
        JK_Form_Aktualizacja_Tabel_Form.Refresh()
    End Sub

End Module
