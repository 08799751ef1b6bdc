' Registers the application's extra parameters with their defaults, sets up the SQL Server
' connection and makes sure the MisaLin table has its current set of columns before the form is
' used. If the connection or the table check fails, the constructor ends the whole process. The
' table check reads the database name from the connection string and looks up a saved flag for
' that database and the running version. Only when that flag is not "Tak" does it create the table
' and add each column in turn, stopping at the first step that returns -1. The flag is saved only
' after every step succeeds, so the update runs once per database and version. The fields at the
' end hold form state shared with the other partial parts of Form1.
Imports System.Data.SqlClient
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.JK_Module1
Imports JK_Bibliotekax_4.JK_Module1.MyApp_Log
Imports JK_Bibliotekax_4.Module_JK_Tabele


Partial Public Class Form1
    Inherits Form_Pusta

#Region "1. Deklaracje zmiennych"
    Public JK_Progres As New JK_Progress

    Dim pKolumny As New JKDGV_Class.Kolumny_Class
#End Region

#Region "Form1_Elewator"
    ''' <summary>
    ''' Order matters: parameters are registered first, then the connection is set up, then the
    ''' table is checked, and the loader object is created only after both checks pass.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        '****
        '**** Sekcja Inicjalizacji modułu JK_Bibliotekax_4....
        '****
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "ID magazynu 1", "1")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "ID magazynu 2", "BRAK")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "ID magazynu 3", "BRAK")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Domyślna data partii", "żniwa 2025")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Ogranicz towary do grupy towarowej (ID Grupy)", "BRAK")

        ' The fourth argument puts these parameters into the "Atrybuty dokumentu" group. The
        ' default is the attribute code, which can differ from the label (the sprouted-grain entry
        ' defaults to "Kiełkowanie", the batch-date entry to "Partia"). The codes keep Polish
        ' letters, while the matching MisaLin columns use ASCII names such as MisaLin_Bialko, so
        ' the two sets of names can't be swapped.
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kod atrybutu: Waga Brutto", "WagaBrutto", "Atrybuty dokumentu")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kod atrybutu: Tara", "Tara", "Atrybuty dokumentu")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kod atrybutu: Nr Rejestracyjny", "NrRejestracyjny", "Atrybuty dokumentu")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kod atrybutu: Zapach", "Zapach", "Atrybuty dokumentu")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kod atrybutu: Szkodniki", "Szkodniki", "Atrybuty dokumentu")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kod atrybutu: Zanieczyszczenia", "Zanieczyszczenia", "Atrybuty dokumentu")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kod atrybutu: Białko", "Białko", "Atrybuty dokumentu")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kod atrybutu: Wilgotność", "Wilgotność", "Atrybuty dokumentu")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kod atrybutu: Gęstość", "Gęstość", "Atrybuty dokumentu")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kod atrybutu: Liczba Opadania", "LiczbaOpadania", "Atrybuty dokumentu")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kod atrybutu: Gluten", "Gluten", "Atrybuty dokumentu")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kod atrybutu: kiełkujące nasiona", "Kiełkowanie", "Atrybuty dokumentu")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kod atrybutu: Nr Protokołu", "NrProtokołu", "Atrybuty dokumentu")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kod atrybutu: data partii", "Partia", "Atrybuty dokumentu")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kod atrybutu: Uwagi", "Uwagi", "Atrybuty dokumentu")

        ' The print IDs default to "0" in the "Wydruki" group. Each type entry that follows is a
        ' pick list, and its default must be one of the values in the array passed with it.
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "ID wydruku awizo", "0", "Wydruki")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Typ wydruku awizo", "Standardowy", "Wydruki", JK_Bibliotekax_4.JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.Lista_do_wyboru, {"Standardowy", "Uzytkownika"})
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "ID wydruku protokołu", "0", "Wydruki")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Typ wydruku protokołu", "Standardowy", "Wydruki", JK_Bibliotekax_4.JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.Lista_do_wyboru, {"Standardowy", "Uzytkownika"})
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Drukuj automatycznie dokument po zapisie do Optimy", "Tak", "Wydruki", JK_Bibliotekax_4.JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.Lista_do_wyboru, {"Tak", "Nie"})

        ' Each of the three warehouses has its own document symbol parameter. All three default to
        ' "PW".
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Symbol dokumentu przyjęcia w Optimie dla magazynu 1", "PW")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Symbol dokumentu przyjęcia w Optimie dla magazynu 2", "PW")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Symbol dokumentu przyjęcia w Optimie dla magazynu 3", "PW")

        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Nazwa 1 ceny dla dokumentu", "Detaliczna")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Nazwa 2 ceny dla dokumentu", "Hurtowa 1")

        JK_Bibliotekax_4.JK_Module1.Operatorzy_Parametry.Add("Czy operator jest administratorem <Tak / Nie>")

        _Bledy_Do_Logu = True

        'Ustalenie  połączenia z serwerem SQL przy okazji testowania połączenia.
        JK_Bibliotekax_4.Module_JK_Tabele.Ustal_Connection(Me, True, "KB;KP", True)
        ' Ustal_Connection gets Me and reports its result through the form's Tag. When Tag equals
        ' False, End stops the application at once, without running any further form code or
        ' closing events.
        If Me.Tag = False Then
            End
        End If

        ' A failed table update also ends the process before the form is shown.
        If Not Sprawdz_Tabele_Elewator() Then
            End
        End If


        ' Reached only when the connection test and the table check have both succeeded.
        Dim JK_OptimaLoader As New OptimaLoader_Class
    End Sub


    ''' <summary>
    ''' Returns True when the table is already marked as current or every schema step succeeded.
    ''' Returns False as soon as any step reports -1.
    ''' </summary>
    Public Function Sprawdz_Tabele_Elewator() As Boolean

        Dim pRet As Boolean = False
        Dim NazwaBazaDanych As String = ""

        ' Example: for "Data Source=srv;Initial Catalog=Firma;User ID=x", InStr returns the
        ' 1-based position of "Initial Catalog=" and Mid keeps the text from there on. Replace
        ' then gives "Firma;User ID=x", and Split(";")(0) gives "Firma". If the key is missing,
        ' InStr returns 0 and Mid with a start of 0 throws an ArgumentException.
        NazwaBazaDanych = Mid(JK_Bibliotekax_4.Module_JK_Tabele.Connection_Baza.ConnectionString, InStr(JK_Bibliotekax_4.Module_JK_Tabele.Connection_Baza.ConnectionString, "Initial Catalog="))
        NazwaBazaDanych = NazwaBazaDanych.Replace("Initial Catalog=", "")
        NazwaBazaDanych = NazwaBazaDanych.Split(";"c)(0)

        ' The key combines the database name and the full application version, so each database is
        ' updated separately and a new version runs all steps again. The value defaults to "Nie"
        ' and is trimmed and upper-cased before it is compared with "TAK", so "tak" or " Tak "
        ' also count as done.
        If JK_Bibliotekax_4.JK_CFG.JK_CFG_Odczytaj_Wartosc("Aktualizacja tabeli MisaLin [" & NazwaBazaDanych & "] " & My.Application.Info.Version.ToString, JK_Bibliotekax_4.JK_CFG.JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.TYLKO_PEŁNE, "Nie", Nothing, Nothing, Nothing, "AllUsers", Nothing, Nothing, Nothing, JK_Bibliotekax_4.JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst, Nothing, "Aktualizacja tabel").ToString.Trim.ToUpper <> "TAK" Then

            JK_Bibliotekax_4.JK_Form_Aktualizacja_Tabel_AddInfo("Aktualizacja tabeli MisaLin...", False)

            ' Creates the table with its key column if it is missing. A -1 result jumps to wyjscie
            ' with pRet still False. That skips both the flag write, so the next start retries,
            ' and the closing of the info window below.
            If Tabela_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_ID") = -1 Then : GoTo wyjscie : End If
            ' Lets the message loop run between schema steps so the info window can repaint while
            ' the statements execute.
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_Guid", "[nvarchar](250)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_Stanowisko", "[nvarchar](250)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_KntID", "[int]", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_KntNazwa", "[nvarchar](250)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_TwrID", "[int]", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_TwrNazwa", "[nvarchar](250)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_WagaBrutto", "[decimal](18,2)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_Tara", "[decimal](18,2)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_WagaNetto", "[decimal](18,2)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_NrRejestracyjny", "[nvarchar](250)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_Kierowca", "[nvarchar](250)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_Zapach", "[nvarchar](250)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_Szkodniki", "[nvarchar](250)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_Zanieczyszczenia", "[nvarchar](250)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_Bialko", "[decimal](18,2)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_Wilgotnosc", "[decimal](18,2)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_Gestosc", "[decimal](18,2)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_LiczbaOpadania", "[decimal](18,2)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_Gluten", "[decimal](18,2)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_Kielkowanie", "[decimal](18,2)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_MagID", "[int]", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_MagNazwa", "[nvarchar](250)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_Nrprotokolu", "[nvarchar](250)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_DataPartii", "[nvarchar](250)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            ' getdate() as the default makes SQL Server fill in the timestamp itself when a row is
            ' inserted.
            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_TS", "[datetime]", False, "getdate()") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            ' New rows start with 0 here and in MisaLin_w_Optimie_TrnID.
            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_w_Optimie", "[int]", False, "0") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_w_Optimie_TrnID", "[int]", False, "0") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            ' The price column keeps four decimal places, while the weight and quality columns
            ' keep two.
            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_Cena", "[decimal](18,4)", False, "0") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            ' 4000 is the largest fixed length an nvarchar column allows.
            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "MisaLin_Uwagi", "[nvarchar](4000)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            ' This column has no MisaLin_ prefix, so any code that looks up the table's columns by
            ' that prefix will miss it.
            If Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", NazwaBazaDanych, "MisaLin", "JK_Nazwa_Ceny", "[nvarchar](250)", False, "''") = -1 Then : GoTo wyjscie : End If
            System.Windows.Forms.Application.DoEvents()

            JK_Bibliotekax_4.JK_Form_Aktualizacja_Tabel_AddInfo("Zakończono aktualizację tabeli MisaLin.", False)

            ' Written only after every step above succeeded. The key must match the one read above
            ' character for character, or the update will run again on every start.
            JK_Bibliotekax_4.JK_CFG.JK_CFG_Zapisz("Aktualizacja tabeli MisaLin [" & NazwaBazaDanych & "] " & My.Application.Info.Version.ToString, "Tak", "", Nothing, Nothing, "AllUsers", Nothing, Nothing, Nothing, JK_Bibliotekax_4.JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst, Nothing, "Aktualizacja tabel")

        End If


        ' Reached whether the update ran or was skipped. It closes the info window only if that
        ' window was created.
        If Not IsNothing(JK_Bibliotekax_4.JK_Form_Aktualizacja_Tabel_Form) Then
            JK_Bibliotekax_4.JK_Form_Aktualizacja_Tabel_Form.Close()
        End If


        ' Only reached on the success path; every failing step jumps past this line to wyjscie.
        pRet = True

wyjscie:

        Return pRet

    End Function

#End Region

#Region " Controls "

    ''' <summary>
    ''' Declared WithEvents so that handlers elsewhere in the class can attach to it with a Handles
    ''' clause.
    ''' </summary>
    Public WithEvents Button_Kasuj As System.Windows.Forms.Button
#End Region

    Dim _load As Boolean = True

    Dim AppGuidKey As String = ""
    Dim pWhere As String = ""

    Dim Nazwa_Ceny As String = "Detaliczna"
    Dim Nazwa_Ceny2 As String = "Detaliczna"

    Dim pZmianaMagazynu As Boolean = False

    Dim Mag_Zaznaczony As Boolean = False 'Pobrane z Optimy dla zaznaczonego operatora.


End Class
