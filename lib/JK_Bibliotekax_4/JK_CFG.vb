''' <summary>
''' Ustawienia programu w tabeli dbo.JK_CFG (aplikacja, użytkownik, parametr, wartość, grupa).
''' </summary>
Public Module JK_CFG

    Public Enum JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum
        TYLKO_PEŁNE
    End Enum

    ''' <summary>
    ''' The INSERT in JK_CFG_Zapisz fills these columns by position, so this order and its VALUES
    ''' list must change together; CFG_Wartosc and CFG_ListaWartosci are created as nvarchar(4000),
    ''' the rest as nvarchar(250).
    ''' </summary>
    Private ReadOnly pKolumny As String() = {"CFG_Aplikacja", "CFG_Stanowisko", "CFG_Uzytkownik", "CFG_SessionID", "CFG_Profil", "CFG_Uwagi", "CFG_Typ", "CFG_Parametr", "CFG_Wartosc", "CFG_ListaWartosci", "CFG_GrupaPar"}

    ''' <summary>Nazwa aplikacji, pod którą zapisuje się jej ustawienia.</summary>
    Friend Function Nazwa_Aplikacji() As String
        ' Settings rows are keyed by this name; when there is no entry assembly the library's own
        ' name is used instead, so the same parameter may then be stored under a different
        ' CFG_Aplikacja.
        Return If(Reflection.Assembly.GetEntryAssembly(), Reflection.Assembly.GetExecutingAssembly()).GetName().Name
    End Function

    Friend Sub JK_CFG_Utworz_Tabele()
        ' Columns are created only when this call returns 1, each with default ''.
        If Tabela_Dodaj_Jak_Nie_Ma("dbo", __OPT_Baza, "JK_CFG", "CFG_ID") = 1 Then
            For Each pKolumna As String In pKolumny
                Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", __OPT_Baza, "JK_CFG", pKolumna, If(pKolumna = "CFG_Wartosc" Or pKolumna = "CFG_ListaWartosci", "[nvarchar](4000)", "[nvarchar](250)"), False, "''")
            Next
        End If
    End Sub

    Public Function JK_CFG_Odczytaj_Wartosc(Parametr As String, Dopasowanie As JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum, Domyslna As String, Stanowisko As String, SessionID As String, Profil As String, Uzytkownik As String, Uwagi As String, ListaWartosci As String, Aplikacja As String, Typ As JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ, Lista As Object, GrupaPar As String) As String
        ' Only the parameter, the user and the application name select the row; Domyslna is
        ' returned only when no row exists, so a stored empty value comes back as an empty string.
        Dim pWartosc As String = JK_CFG_Odczytaj_Wartosc(Parametr, Uzytkownik)
        Return If(pWartosc Is Nothing, Domyslna, pWartosc)
    End Function

    ''' <summary>Wartość parametru użytkownika albo Nothing, gdy jej nie zapisano.</summary>
    Public Function JK_CFG_Odczytaj_Wartosc(Parametr As String, Uzytkownik As String) As String
        Dim dt As DataTable = Zapytanie("SELECT CFG_Wartosc FROM dbo.JK_CFG WHERE CFG_Aplikacja = @p0 AND CFG_Uzytkownik = @p1 AND CFG_Parametr = @p2", Nazwa_Aplikacji(), Uzytkownik, Parametr)
        If dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)(0).ToString
    End Function

    Public Sub JK_CFG_Zapisz(Parametr As String, Wartosc As String, Stanowisko As String, SessionID As String, Profil As String, Uzytkownik As String, Uwagi As String, ListaWartosci As String, Aplikacja As String, Typ As JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ, Lista As Object, GrupaPar As String)
        ' Only CFG_Wartosc of an existing row is rewritten; when the UPDATE's result is 0, a new
        ' row is inserted with profile 'Podstawowy', an empty session, notes and value list, and
        ' Typ as its lowercase name.
        If Polecenie("UPDATE dbo.JK_CFG SET CFG_Wartosc = @p0 WHERE CFG_Aplikacja = @p1 AND CFG_Uzytkownik = @p2 AND CFG_Parametr = @p3", Wartosc, Nazwa_Aplikacji(), Uzytkownik, Parametr) = 0 Then
            Polecenie("INSERT INTO dbo.JK_CFG (" & String.Join(", ", pKolumny) & ") VALUES (@p0, @p1, @p2, '', 'Podstawowy', '', @p3, @p4, @p5, '', @p6)",
                      Nazwa_Aplikacji(), If(Stanowisko, ""), Uzytkownik, Typ.ToString.ToLower, Parametr, Wartosc, If(GrupaPar, ""))
        End If
    End Sub

End Module
