' Prints records from a CDN session to a printer, to PDF files or to both, using a WydrFormat
' print definition. The constructor reads per-user settings (output folder, file-name template,
' default document kind, standard flag, print ID and the IMIR period query), writes a default for
' any that is missing, and keeps the values in private fields. Wydrukuj logs in, loads the record
' named by FiltrTPS according to Rodzaj_Dokumentu, and fills a dictionary of named dynamic
' variables. It then builds the output file name from the template, runs the definition once per
' requested device and returns a status string that starts with "OK" on success. Each produced
' path is appended to _Pliki_Wynikowe, whose count adds a letter suffix to later names until
' Wyczysc_Pliki_Wynikowe resets it. Drukuj_Asynchronicznie1 and Wydrukuj_Asynchronicznie both call
' Wydrukuj, the latter on a thread-pool task.
Imports JK_Bibliotekax_4

Partial Public Class JK_Wydruki_Class
    ''' <summary>
    ''' Both hold -1 until the constructor loads them from configuration; Wydrukuj falls back to
    ''' them whenever its matching argument is -1.
    ''' </summary>
    Private _Domyslny_Wydruk_Standardowy As Integer = -1
    Private _Domyslny_ID_Wydruku As Integer = -1

    Private _Domyslna_Sciezka_PDF As String = Nothing
    Private _Domyslna_Nazwa_Pliku As String = Nothing
    Private _Domyslny_Rodzaj_Dokumentu As String = Nothing
    Private _Param_IMIR As String = Nothing
    ''' <summary>
    ''' Full paths named by Wydrukuj since the last reset; Wydrukuj reads its Count to choose the
    ''' letter suffix of the next name.
    ''' </summary>
    Public _Pliki_Wynikowe As New ArrayList 'Kolekcja plików wynikowych z ostatniego uruchomienia wydruku 

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    ''' <param name="_User"></param>
    Public Sub New(_User As String)
        ' Each setting below follows one pattern: read the value stored for _User under the
        ' description text, and if it is Nothing or empty, store a default for that user and use
        ' the same default in memory. The description text is the key for both the read and the
        ' write, so editing that text stops the old stored value from being read.
        Dim _Opis_Parametru As String = ""
        Dim _Wartosc As String = ""
        _Opis_Parametru = "Domyślna ścieżka plików wydruków PDF"
        _Wartosc = JK_CFG_Odczytaj_Wartosc(_Opis_Parametru, _User)
        If IsNothing(_Wartosc) OrElse _Wartosc = "" Then
            ' The default folder is the application base directory followed by "Wydruki"; Wydrukuj
            ' creates it when it does not exist.
            JK_CFG_Zapisz(_Opis_Parametru, AppDomain.CurrentDomain.BaseDirectory & "Wydruki", "", Nothing, Nothing, _User, Nothing, Nothing, Nothing, JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.MyApp_CFG_Parametry_Type_2, Nothing, "Wydruki")
            _Domyslna_Sciezka_PDF = AppDomain.CurrentDomain.BaseDirectory & "Wydruki"
        Else
            _Domyslna_Sciezka_PDF = _Wartosc
        End If
        _Opis_Parametru = "Domyślna nazwa pliku, dostępne macro: @@RODZAJ_WYDRUKU@@ ; @@FIRMA@@ ; @@DATA_CZAS@@ ; @@NR_PELNY@@ ; @@TRNID@@ ; @@PODID@@ ; @@PRAID@@"
        _Wartosc = JK_CFG_Odczytaj_Wartosc(_Opis_Parametru, _User)
        If IsNothing(_Wartosc) OrElse _Wartosc = "" Then
            JK_CFG_Zapisz(_Opis_Parametru, "Wydruk_@@RODZAJ_WYDRUKU@@_@@FIRMA@@_@@DATA_CZAS@@.pdf", "", Nothing, Nothing, _User, Nothing, Nothing, Nothing, JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.MyApp_CFG_Parametry_Type_2, Nothing, "Wydruki")
            _Domyslna_Nazwa_Pliku = "Wydruk_@@RODZAJ_WYDRUKU@@_@@FIRMA@@_@@DATA_CZAS@@.pdf"
        Else
            _Domyslna_Nazwa_Pliku = _Wartosc
        End If

        _Opis_Parametru = "Domyślny rodzaj wydruku"
        _Wartosc = JK_CFG_Odczytaj_Wartosc(_Opis_Parametru, _User)
        If IsNothing(_Wartosc) OrElse _Wartosc = "" Then
            JK_CFG_Zapisz(_Opis_Parametru, "Handlowy", "", Nothing, Nothing, _User, Nothing, Nothing, Nothing, JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.MyApp_CFG_Parametry_Type_2, Nothing, "Wydruki")
            _Domyslny_Rodzaj_Dokumentu = "Handlowy"
        Else
            _Domyslny_Rodzaj_Dokumentu = _Wartosc
        End If

        'Czy wydruk standardowy
        _Opis_Parametru = "Domyślny wydruk: czy standardowy"
        _Wartosc = JK_CFG_Odczytaj_Wartosc(_Opis_Parametru, _User)
        If IsNothing(_Wartosc) OrElse _Wartosc = "" Then
            JK_CFG_Zapisz(_Opis_Parametru, "Tak", "", Nothing, Nothing, _User, Nothing, Nothing, Nothing, JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.MyApp_CFG_Parametry_Type_2, Nothing, "Wydruki")
            _Domyslny_Wydruk_Standardowy = 1
        Else
            ' Only the exact text "Tak" yields 1; any other stored value, such as "Nie", yields 0.
            _Domyslny_Wydruk_Standardowy = If(_Wartosc = "Tak", 1, 0)
        End If

        'ID wydruku
        _Opis_Parametru = "Domyślny wydruk: ID wydrukuy"
        _Wartosc = JK_CFG_Odczytaj_Wartosc(_Opis_Parametru, _User)
        If IsNothing(_Wartosc) OrElse _Wartosc = "" Then
            JK_CFG_Zapisz(_Opis_Parametru, "1834", "", Nothing, Nothing, _User, Nothing, Nothing, Nothing, JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.MyApp_CFG_Parametry_Type_2, Nothing, "Wydruki")
            _Domyslny_ID_Wydruku = 1834
        Else
            ' The stored text is converted implicitly to Integer, so "1834" gives 1834, and
            ' non-numeric text throws out of the constructor.
            _Domyslny_ID_Wydruku = _Wartosc
        End If
        '*******************************************************************************    
        'IMIR - miesionc - rok
        _Opis_Parametru = "IMIR - Zapytanie SQL zwracające MiesOd, RokOd, MiesDo, RokDo"
        _Wartosc = JK_CFG_Odczytaj_Wartosc(_Opis_Parametru, _User)
        If IsNothing(_Wartosc) OrElse _Wartosc = "" Then
            JK_CFG_Zapisz(_Opis_Parametru, "Select MiesOd=1, RokOd=2020, MiesDo=12, RokDo=2020", "", Nothing, Nothing, _User, Nothing, Nothing, Nothing, JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.MyApp_CFG_Parametry_Type_2, Nothing, "Wydruki")
            _Param_IMIR = "Select MiesOd=1, RokOd=2020, MiesDo=12, RokDo=2020"
        Else
            ' Wydrukuj runs this query only when the query passed in Parametry_Dodatkowe cannot be
            ' run; it has to return the columns MiesOd, RokOd, MiesDo and RokDo.
            _Param_IMIR = _Wartosc
        End If
        '*******************************************************************************    
        'Definicja wydruku, ID, rodzaj, drukarka
        _Opis_Parametru = "_Dokumenty_Definicje_Wydrukow"
        _Wartosc = JK_CFG_Odczytaj_Wartosc(_Opis_Parametru, _User)
        If IsNothing(_Wartosc) OrElse _Wartosc = "" Then
            JK_CFG_Zapisz(_Opis_Parametru, "1^FA^0^1834^Identyfikator~Trn_TrnID^\\localhost\Drukarka1", "", Nothing, Nothing, _User, Nothing, Nothing, Nothing, JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.MyApp_CFG_Parametry_Type_2, Nothing, "Wydruki")
            _Wartosc = "1^FA^0^1834^Identyfikator~Trn_TrnID^\\localhost\Drukarka1"
        End If

        ' Wydrukuj also calls JK_Wydruki_Inicjuj_GenRap after it changes the working directory, so
        ' it runs again on every print.
        JK_Wydruki_Inicjuj_GenRap()

        Wyczysc_Pliki_Wynikowe()
    End Sub
    ''' <summary>
    ''' Replacing the list rather than clearing it means the next Wydrukuj name gets no letter
    ''' suffix, while a caller still holding the old list keeps its contents.
    ''' </summary>
    Public Sub Wyczysc_Pliki_Wynikowe()
        _Pliki_Wynikowe = New ArrayList
    End Sub
    ''' <summary>
    ''' Drukuj raport
    ''' </summary>
    ''' <param name="_Me">Modul wywolujacy</param>
    ''' <param name="_ile_kopi_na_Drukarke">Ilosc kopi, jesli 0 lub ponizej to tym wylacza ta opcje</param>
    ''' <param name="_do_Pliku">Czy ma wygenerować plik wynikowy</param>
    ''' <param name="FiltrTPS">Filtr TPS do definicji wydruku</param>
    ''' <param name="_Czy_Standardowy">-1 wybranie z wartosci konfiguracyjnej</param>
    ''' <param name="_ID_Wydruku">-1 wybranie z wartosci konfiguracyjnej</param>
    ''' <param name="_Adres_Drukarki">Adres drukarki: % wybranie z wartosci konfiguracyjnej, -1 wyłączenie drukowania na drukarke</param>
    ''' <param name="_Plik_Wynikowy_Sciezka">Sciezka do pliku wynikowego, jesli Nothing to wybranie z wartosci konfiguracyjnej</param>
    ''' <param name="_Plik_Wynikowy_Nazwa">Nazwa pliku wynikowego</param>
    ''' <returns></returns>
    Public Function Wydrukuj(_Me As Object,
                             _ile_kopi_na_Drukarke As Integer,
                             _do_Pliku As Boolean,
                             FiltrTPS As String,
                             Optional _Czy_Standardowy As Integer = -1,
                             Optional _ID_Wydruku As Integer = -1,
                             Optional _Adres_Drukarki As String = "",
                             Optional _Plik_Wynikowy_Sciezka As String = Nothing,
                             Optional _Plik_Wynikowy_Nazwa As String = Nothing,
                             Optional _Rodzaj_Dokumentu As JK_Wydruki_Class.Rodzaj_Dokumentu? = Nothing,
                             Optional Parametry_Dodatkowe As Object = Nothing) As String

        ' Only some branches set these: Dokument_PodID and Dokument_ID for PS and Handlowy,
        ' PracownikID for IMIR and PIT. Elsewhere they stay 0, and @@PODID@@, @@TRNID@@ and
        ' @@PRAID@@ expand to that 0.
        Dim Dokument_PodID As Integer
        Dim Dokument_ID As Integer
        Dim PracownikID As Integer
        ' Stays "Błąd" when login fails, so the caller then gets that word with no detail; every
        ' other exit sets its own message.
        Dim _Status As String = "Błąd"
        Dim _Skroty As String = "KB;HA" 'KB;HA;FK
        Dim Optima As New CDNBase.Application
        ' The login fills the shared JK_OPT_Login, from which the session below is created; if it
        ' returns False, nothing else runs.
        If JK_CDN_Logowanie_OPT(_Skroty, Nothing, Optima, JK_OPT_Login, False, Nothing, True) Then
            ' Environment.CurrentDirectory is process-wide, so moving it to the registry path
            ' affects every relative path in the process, including prints running in background
            ' tasks.
            Environment.CurrentDirectory = Rejestr_Odczytaj_Sciezka_Optima()
            My.Computer.FileSystem.CurrentDirectory = Environment.CurrentDirectory
            JK_Wydruki_Inicjuj_GenRap()

            _Status = "Błąd"
            Try
                Dim _Err As String = "" 'Komunikaty o błędnym definicji
                'Filtr do definicji 

                If Not IO.Directory.Exists(_Domyslna_Sciezka_PDF) Then
                    IO.Directory.CreateDirectory(_Domyslna_Sciezka_PDF)
                End If

                Dim WydrukDef As Object
                Dim FilterDictionary As CDNLib.Dictionary
                Dim Session As Object
                Dim OptimaFilterVar As Object
                Dim OptimaObject As Object

                ' With no kind passed, the configured text picks it: the six listed names map to
                ' their members. Any other text goes through CType, so a numeric string such as
                ' "3" gives LP, while other text fails and ends in the outer Catch.
                If IsNothing(_Rodzaj_Dokumentu) Then
                    Select Case _Domyslny_Rodzaj_Dokumentu
                        Case "Handlowy"
                            _Rodzaj_Dokumentu = JK_Wydruki_Class.Rodzaj_Dokumentu.Handlowy
                        Case "PIT"
                            _Rodzaj_Dokumentu = JK_Wydruki_Class.Rodzaj_Dokumentu.PIT
                        Case "Lista Płac"
                            _Rodzaj_Dokumentu = JK_Wydruki_Class.Rodzaj_Dokumentu.LP
                        Case "Potwierdzenie Salda"
                            _Rodzaj_Dokumentu = JK_Wydruki_Class.Rodzaj_Dokumentu.PS
                        Case "IMIR"
                            _Rodzaj_Dokumentu = JK_Wydruki_Class.Rodzaj_Dokumentu.IMIR
                        Case "EAN_Towaru"
                            _Rodzaj_Dokumentu = JK_Wydruki_Class.Rodzaj_Dokumentu.EAN_Towaru
                        Case Else
                            _Rodzaj_Dokumentu = CType(_Domyslny_Rodzaj_Dokumentu, JK_Wydruki_Class.Rodzaj_Dokumentu)
                    End Select
                End If
                Dim Dokument_Nr_Pelny As String = ""

                ' One session creates all the CDN objects below: the print definition, the filter
                ' dictionary and one ZmiennaDyn per variable that the report reads by name.
                Session = JK_Bibliotekax_4.JK_OPT_Login.CreateSession
                FilterDictionary = Session.CreateObject("CDNLib.Dictionary")
                WydrukDef = Session.CreateObject("CDN.WydrFormat")
                ' Keeps the variable from being Nothing; each branch replaces it with the loaded
                ' record, which PIT does not hand to WydrukDef.
                OptimaObject = New Object
                OptimaFilterVar = Session.CreateObject("CDN.ZmiennaDyn")

                '-------------------------
                '-Dla elementu wskazanego po ID potrzeby filtrowania
                '-------------------------
                If _Rodzaj_Dokumentu = JK_Wydruki_Class.Rodzaj_Dokumentu.EAN_Towaru Then
                    OptimaObject = Session.CreateObject("CDN.Towary").Item(" " & FiltrTPS & " ")
                    Dim TwrId As Integer = OptimaObject.id
                    ' The product code, with / replaced by _, becomes @@NR_PELNY@@; FILTRCENY,
                    ' ILEETYKIET and ILEZNAKOWNAZWATOWARU below get fixed values.
                    Dokument_Nr_Pelny = OptimaObject.Kod.ToString.Replace("/", "_")
                    WydrukDef.OptimaObjectTypeInfo = OptimaObject
                    OptimaFilterVar.Nazwa = "IDENTYFIKATOR"
                    OptimaFilterVar.Wartosc = FiltrTPS
                    FilterDictionary.Add(OptimaFilterVar.Nazwa, OptimaFilterVar)
                    Dim ZmiennaIdentyfikator As Object
                    ZmiennaIdentyfikator = Session.CreateObject("CDN.ZmiennaDyn")
                    ZmiennaIdentyfikator.Nazwa = "IDENTYFIKATOR"
                    ZmiennaIdentyfikator.Wartosc = TwrId
                    FilterDictionary.Add(ZmiennaIdentyfikator.Nazwa, ZmiennaIdentyfikator)
                    Dim ZmienniaFiltrCeny As Object
                    ZmienniaFiltrCeny = Session.CreateObject("CDN.ZmiennaDyn")
                    ZmienniaFiltrCeny.Nazwa = "FILTRCENY"
                    ZmienniaFiltrCeny.Wartosc = 0
                    FilterDictionary.Add(ZmienniaFiltrCeny.Nazwa, ZmienniaFiltrCeny)
                    Dim ZmienniaIleEtykiet As Object
                    ZmienniaIleEtykiet = Session.CreateObject("CDN.ZmiennaDyn")
                    ZmienniaIleEtykiet.Nazwa = "ILEETYKIET"
                    ZmienniaIleEtykiet.Wartosc = 6
                    FilterDictionary.Add(ZmienniaIleEtykiet.Nazwa, ZmienniaIleEtykiet)
                    Dim ZmienniaIleZnakowNazwyTowaru As Object
                    ZmienniaIleZnakowNazwyTowaru = Session.CreateObject("CDN.ZmiennaDyn")
                    ZmienniaIleZnakowNazwyTowaru.Nazwa = "ILEZNAKOWNAZWATOWARU"
                    ZmienniaIleZnakowNazwyTowaru.Wartosc = 50
                    FilterDictionary.Add(ZmienniaIleZnakowNazwyTowaru.Nazwa, ZmienniaIleZnakowNazwyTowaru)

                ElseIf _Rodzaj_Dokumentu = JK_Wydruki_Class.Rodzaj_Dokumentu.PS Then
                    ' A failed lookup here, or in the Handlowy, IMIR and PIT branches, is not
                    ' caught locally and ends in the outer Catch with its message; only LP wraps
                    ' its lookup in its own handler.
                    OptimaObject = Session.CreateObject("CDN.DokumentyKK").Item(" " & FiltrTPS & " ")
                    Dokument_PodID = OptimaObject.PodmiotID
                    Dokument_ID = OptimaObject.id
                    WydrukDef.OptimaObjectTypeInfo = OptimaObject
                    WydrukDef.DokumentTyp = 223 '225 - Faktura sprzedaży 223 - Paragon fiskalny
                    WydrukDef.DokumentID = OptimaObject.ID
                    OptimaFilterVar.Nazwa = "Identyfikator"
                    OptimaFilterVar.Wartosc = OptimaObject.ID
                    FilterDictionary.Add(OptimaFilterVar.Nazwa, OptimaFilterVar)
                ElseIf _Rodzaj_Dokumentu = JK_Wydruki_Class.Rodzaj_Dokumentu.Handlowy Then
                    OptimaObject = Session.CreateObject("CDN.DokumentyHaMag").Item(" " & FiltrTPS & " ")
                    Dokument_PodID = OptimaObject.PodID
                    Dokument_ID = OptimaObject.id
                    ' Replacing / with _ keeps the full document number from adding a folder level
                    ' when it fills @@NR_PELNY@@; only this branch and EAN_Towaru set that value,
                    ' so elsewhere it is empty.
                    Dokument_Nr_Pelny = OptimaObject.numerpelny.ToString.Replace("/", "_")
                    WydrukDef.OptimaObjectTypeInfo = OptimaObject

                    OptimaFilterVar.Nazwa = "Identyfikator"
                    OptimaFilterVar.Wartosc = Dokument_ID
                    FilterDictionary.Add(OptimaFilterVar.Nazwa, OptimaFilterVar)
                    Dim ZmiennaIdentyfikator As Object
                    ZmiennaIdentyfikator = Session.CreateObject("CDN.ZmiennaDyn")
                    ZmiennaIdentyfikator.Nazwa = "Identyfikator"
                    ZmiennaIdentyfikator.Wartosc = Dokument_ID
                    FilterDictionary.Add(ZmiennaIdentyfikator.Nazwa, ZmiennaIdentyfikator)
                ElseIf _Rodzaj_Dokumentu = JK_Wydruki_Class.Rodzaj_Dokumentu.IMIR Then
                    ' The defaults cover months 1 to 12 of the current year and are kept if the
                    ' chosen query returns no rows.
                    Dim MiesOd As Integer = 1
                    Dim RokOd As Integer = Year(Now)
                    Dim MiesDo As Integer = 12
                    Dim RokDo As Integer = Year(Now)
                    Try
                        ' Parametry_Dodatkowe has to be a String array whose element 20 holds the
                        ' period query. If it is Nothing, shorter or of another type, the
                        ' exception sends control to the configured _Param_IMIR query instead.
                        Dim _Param_Wyst() As String = Parametry_Dodatkowe
                        Dim _Tab As DataTable = Tabela_WykonajPolecenie_ExecuteReader(_Param_Wyst(20), False, 0)
                        If _Tab.Rows.Count > 0 Then
                            MiesOd = _Tab.Rows(0).Item("MiesOd")
                            RokOd = _Tab.Rows(0).Item("RokOd")
                            MiesDo = _Tab.Rows(0).Item("MiesDo")
                            RokDo = _Tab.Rows(0).Item("RokDo")
                        End If
                    Catch ex As Exception
                        Try
                            Dim _Tab As DataTable = Tabela_WykonajPolecenie_ExecuteReader(_Param_IMIR, False, 0)
                            If _Tab.Rows.Count > 0 Then
                                MiesOd = _Tab.Rows(0).Item("MiesOd")
                                RokOd = _Tab.Rows(0).Item("RokOd")
                                MiesDo = _Tab.Rows(0).Item("MiesDo")
                                RokDo = _Tab.Rows(0).Item("RokDo")
                            End If
                        Catch ex2 As Exception
                            ' When both queries fail, the status carries the fallback query's
                            ' message.
                            _Status = ex2.Message
                            GoTo Do_Wyjscia
                        End Try
                    End Try

                    ' The employee ID serves as DokumentID, WatekID, the PracownikID variable and
                    ' @@PRAID@@.
                    OptimaObject = Session.CreateObject("CDN.Pracownicy").Item(" " & FiltrTPS & " ")
                    WydrukDef.OptimaObjectTypeInfo = OptimaObject

                    'Pracownik
                    WydrukDef.DokumentID = OptimaObject.ID
                    WydrukDef.WatekID = OptimaObject.ID
                    ' Adds a recordset refresh query limited to this employee's cdn.PracEtaty
                    ' rows, built by appending the numeric ID to the SQL text.
                    WydrukDef.DodajZapytanieAktualizacjiDanychRecordsetu("SELECT * FROM cdn.PracEtaty WHERE year(Pre_DataDo)=2999 and Pre_Praid =" & OptimaObject.ID)
                    OptimaFilterVar.Nazwa = "PracownikID"
                    OptimaFilterVar.Wartosc = OptimaObject.ID
                    PracownikID = OptimaObject.ID
                    FilterDictionary.Add(OptimaFilterVar.Nazwa, OptimaFilterVar)

                    ' Clearing FiltrTPS makes the check after the branches skip it, so an IMIR
                    ' print keeps the empty TPS and SQL filter set here.
                    FiltrTPS = ""
                    WydrukDef.FiltrTPS = FiltrTPS
                    WydrukDef.FiltrSQL = WydrukDef.FiltrTPS

                    Dim ZmiennaMiesOd As Object
                    ZmiennaMiesOd = Session.CreateObject("CDN.ZmiennaDyn")
                    ZmiennaMiesOd.Nazwa = "MIESOD"
                    ZmiennaMiesOd.Wartosc = MiesOd
                    FilterDictionary.Add(ZmiennaMiesOd.Nazwa, ZmiennaMiesOd)

                    Dim ZmiennaRokOd As Object
                    ZmiennaRokOd = Session.CreateObject("CDN.ZmiennaDyn")
                    ZmiennaRokOd.Nazwa = "ROKOD"
                    ZmiennaRokOd.Wartosc = RokOd
                    FilterDictionary.Add(ZmiennaRokOd.Nazwa, ZmiennaRokOd)

                    Dim ZmiennaMiesDo As Object
                    ZmiennaMiesDo = Session.CreateObject("CDN.ZmiennaDyn")
                    ZmiennaMiesDo.Nazwa = "MIESDO"
                    ZmiennaMiesDo.Wartosc = MiesDo
                    FilterDictionary.Add(ZmiennaMiesDo.Nazwa, ZmiennaMiesDo)

                    Dim ZmiennaRokDo As Object
                    ZmiennaRokDo = Session.CreateObject("CDN.ZmiennaDyn")
                    ZmiennaRokDo.Nazwa = "ROKDO"
                    ZmiennaRokDo.Wartosc = RokDo
                    FilterDictionary.Add(ZmiennaRokDo.Nazwa, ZmiennaRokDo)
                ElseIf _Rodzaj_Dokumentu = JK_Wydruki_Class.Rodzaj_Dokumentu.PIT Then
                    ' The declaration is loaded only to read its employee ID for @@PRAID@@; the
                    ' filter variable carries the raw FiltrTPS text.
                    OptimaObject = Session.CreateObject("CDNDeklaracje.Deklaracje").Item(" " & FiltrTPS & " ")
                    PracownikID = OptimaObject.Pracownik.ID

                    OptimaFilterVar.Nazwa = "Identyfikator"
                    OptimaFilterVar.Wartosc = FiltrTPS
                    FilterDictionary.Add(OptimaFilterVar.Nazwa, OptimaFilterVar)
                ElseIf _Rodzaj_Dokumentu = JK_Wydruki_Class.Rodzaj_Dokumentu.LP Then

                    ' Any failure while loading the payroll or adding its variables returns a
                    ' status tagged (Wydruk_do_PDF) instead of reaching the outer Catch.
                    Try
                        OptimaObject = Session.CreateObject("CDNWyplaty.Wyplaty").Item(" " & FiltrTPS & " ")
                        WydrukDef.OptimaObjectTypeInfo = OptimaObject

                        Dim ZmiennaDyn3 As Object
                        ZmiennaDyn3 = Session.CreateObject("CDN.ZmiennaDyn")
                        ZmiennaDyn3.Nazwa = "CZASP"
                        ZmiennaDyn3.Wartosc = 0
                        FilterDictionary.Add(ZmiennaDyn3.Nazwa, ZmiennaDyn3)

                        Dim ZmiennaDyn4 As Object
                        ZmiennaDyn4 = Session.CreateObject("CDN.ZmiennaDyn")
                        ZmiennaDyn4.Nazwa = "ZERO"
                        ZmiennaDyn4.Wartosc = 1
                        FilterDictionary.Add(ZmiennaDyn4.Nazwa, ZmiennaDyn4)

                        Dim ZmiennaDyn5 As Object
                        ZmiennaDyn5 = Session.CreateObject("CDN.ZmiennaDyn")
                        ZmiennaDyn5.Nazwa = "AKORD"
                        ZmiennaDyn5.Wartosc = 0
                        FilterDictionary.Add(ZmiennaDyn5.Nazwa, ZmiennaDyn5)

                        Dim ZmiennaDyn6 As Object
                        ZmiennaDyn6 = Session.CreateObject("CDN.ZmiennaDyn")
                        ZmiennaDyn6.Nazwa = "STREFY1"
                        ZmiennaDyn6.Wartosc = 0
                        FilterDictionary.Add(ZmiennaDyn6.Nazwa, ZmiennaDyn6)

                        Dim ZmiennaDyn7 As Object
                        ZmiennaDyn7 = Session.CreateObject("CDN.ZmiennaDyn")
                        ZmiennaDyn7.Nazwa = "WSKAZNIK"
                        ZmiennaDyn7.Wartosc = 0
                        FilterDictionary.Add(ZmiennaDyn7.Nazwa, ZmiennaDyn7)

                        Dim ZmiennaDyn8 As Object
                        ZmiennaDyn8 = Session.CreateObject("CDN.ZmiennaDyn")
                        ZmiennaDyn8.Nazwa = "ZALICZKA"
                        ZmiennaDyn8.Wartosc = 0
                        FilterDictionary.Add(ZmiennaDyn8.Nazwa, ZmiennaDyn8)

                        Dim ZmiennaDyn9 As Object
                        ZmiennaDyn9 = Session.CreateObject("CDN.ZmiennaDyn")
                        ZmiennaDyn9.Nazwa = "CZYSTAWKA"
                        ZmiennaDyn9.Wartosc = 1
                        FilterDictionary.Add(ZmiennaDyn9.Nazwa, ZmiennaDyn9)

                        Dim ZmiennaDyn10 As Object
                        ZmiennaDyn10 = Session.CreateObject("CDN.ZmiennaDyn")
                        ZmiennaDyn10.Nazwa = "CZYAKRONIM"
                        ZmiennaDyn10.Wartosc = 1
                        FilterDictionary.Add(ZmiennaDyn10.Nazwa, ZmiennaDyn10)

                    Catch ex As Exception
                        _Status = "Błąd wydruku: (Wydruk_do_PDF): " & ex.Message
                        GoTo Do_Wyjscia
                    End Try
                End If

                ' -1 selects the constructor's value: with _Czy_Standardowy = -1 and the setting
                ' "Tak", ZrodloID becomes 1, while passing 0 gives 0 whatever the configuration
                ' says.
                WydrukDef.ZrodloID = IIf(_Czy_Standardowy <> -1, _Czy_Standardowy, _Domyslny_Wydruk_Standardowy)
                WydrukDef.ID = IIf(_ID_Wydruku <> -1, _ID_Wydruku, _Domyslny_ID_Wydruku)

                If FiltrTPS.Trim <> "" Then
                    WydrukDef.FiltrTPS = FiltrTPS
                    WydrukDef.FiltrSQL = WydrukDef.FiltrTPS
                End If
                WydrukDef.Sortowanie = ""
                ' Both device passes below share this PDF target format.
                WydrukDef.FormatPlikuDocelowego = JK_Wydruki_Class.UrzadzenieWydrukuFormatEksportu.PortableDocFormat

                Dim Plik_Wynikowy_Katalog As String = ""
                ' A Nothing or blank path falls back to the configured folder. The path is
                ' uppercased before @@FIRMA@@ is replaced, so the macro matches in whatever case
                ' it was typed, and the base name keeps its own case.
                If Not IsNothing(_Plik_Wynikowy_Sciezka) AndAlso _Plik_Wynikowy_Sciezka.Trim <> "" Then
                    Plik_Wynikowy_Katalog = _Plik_Wynikowy_Sciezka.Trim
                Else
                    Plik_Wynikowy_Katalog = _Domyslna_Sciezka_PDF.Trim
                End If
                Plik_Wynikowy_Katalog = Plik_Wynikowy_Katalog.ToUpper().Replace("@@FIRMA@@", Module_JK_Tabele.__OPT_Baza)
                ' The folder checked and created has each " turned into ' and each / into _.
                If Not IO.Directory.Exists(Plik_Wynikowy_Katalog.Replace("""", "'").Replace("/", "_")) Then
                    IO.Directory.CreateDirectory(Plik_Wynikowy_Katalog.Replace("""", "'").Replace("/", "_"))
                End If

                Dim Plik_Wynikowy_Nazwa_Pliku As String = ""
                Try

                    ' The caller's name is used if it is not blank, otherwise the configured
                    ' template. A text containing SELECT in any case is uppercased, has @@PODID@@,
                    ' @@PRAID@@ and @@TRNID@@ replaced by the numbers and runs as a query whose
                    ' first cell becomes the name. A query with no rows throws and ends with the
                    ' (Ustalenie_Nazwy_Pliku) status.
                    If Not IsNothing(_Plik_Wynikowy_Nazwa) AndAlso _Plik_Wynikowy_Nazwa.Trim() <> "" Then
                        If InStr(_Plik_Wynikowy_Nazwa.ToUpper(), "SELECT") > 0 Then
                            Plik_Wynikowy_Nazwa_Pliku = Tabela_WykonajPolecenie_ExecuteReader(_Plik_Wynikowy_Nazwa.Trim.ToUpper().Replace("@@PODID@@", CStr(Dokument_PodID)).Replace("@@PRAID@@", CStr(PracownikID)).Replace("@@TRNID@@", CStr(Dokument_ID)), False, 0).rows(0).item(0)
                        Else
                            ' A caller name that is not a query keeps its case, so only the macros
                            ' replaced further down apply to it, and they match only when written
                            ' in uppercase.
                            Plik_Wynikowy_Nazwa_Pliku = _Plik_Wynikowy_Nazwa.Trim()
                        End If
                    Else
                        If InStr(_Domyslna_Nazwa_Pliku.ToUpper(), "SELECT") > 0 Then
                            Plik_Wynikowy_Nazwa_Pliku = Tabela_WykonajPolecenie_ExecuteReader(_Domyslna_Nazwa_Pliku.Trim.ToUpper().Replace("@@PODID@@", CStr(Dokument_PodID)).Replace("@@PRAID@@", CStr(PracownikID)).Replace("@@TRNID@@", CStr(Dokument_ID)), False, 0).rows(0).item(0)
                        Else
                            ' The template is uppercased before its macros are replaced, so
                            ' literal text changes case but substituted values do not:
                            ' "Wydruk_@@RODZAJ_WYDRUKU@@_@@FIRMA@@_@@DATA_CZAS@@.pdf" for a
                            ' Handlowy print becomes "WYDRUK_Handlowy_", then the base name, "_",
                            ' the yyyyMMdd_HHmmss time and ".PDF".
                            Plik_Wynikowy_Nazwa_Pliku = _Domyslna_Nazwa_Pliku.Trim().ToUpper().Replace("@@PODID@@", CStr(Dokument_PodID)).Replace("@@PRAID@@", CStr(PracownikID)).Replace("@@TRNID@@", CStr(Dokument_ID))
                        End If
                    End If

                    ' This text fills @@RODZAJ_WYDRUKU@@; a kind without a case, such as
                    ' Nieokreslony, gives "Inny".
                    Dim _Rodzaj_Wydruku As String = "Inny"
                    Select Case _Rodzaj_Dokumentu
                        Case JK_Wydruki_Class.Rodzaj_Dokumentu.Handlowy
                            _Rodzaj_Wydruku = "Handlowy"
                        Case JK_Wydruki_Class.Rodzaj_Dokumentu.PIT
                            _Rodzaj_Wydruku = "PIT"
                        Case JK_Wydruki_Class.Rodzaj_Dokumentu.LP
                            _Rodzaj_Wydruku = "Lista Płac"
                        Case JK_Wydruki_Class.Rodzaj_Dokumentu.PS
                            _Rodzaj_Wydruku = "Potwierdzenie Salda"
                        Case JK_Wydruki_Class.Rodzaj_Dokumentu.IMIR
                            _Rodzaj_Wydruku = "IMIR"
                        Case JK_Wydruki_Class.Rodzaj_Dokumentu.EAN_Towaru
                            _Rodzaj_Wydruku = "EAN_Towaru"
                        Case Else
                            _Rodzaj_Wydruku = "Inny"
                    End Select
                    ' The timestamp has one-second resolution, so two prints of the same template
                    ' within one second differ only by the letter suffix added below.
                    Plik_Wynikowy_Nazwa_Pliku = Plik_Wynikowy_Nazwa_Pliku.Replace("@@RODZAJ_WYDRUKU@@", _Rodzaj_Wydruku).Replace("@@DATA_CZAS@@", Format(Now, "yyyyMMdd_HHmmss")).Replace("@@FIRMA@@", Module_JK_Tabele.__OPT_Baza)
                    Try
                        Plik_Wynikowy_Nazwa_Pliku = Plik_Wynikowy_Nazwa_Pliku.Replace("@@NR_PELNY@@", Dokument_Nr_Pelny)
                    Catch ex As Exception
                        Blad()
                    End Try
                Catch ex As Exception
                    _Status = "Błąd wydruku: (Ustalenie_Nazwy_Pliku) " & ex.Message
                    GoTo Do_Wyjscia
                End Try

                Dim Plik_Wynikowy_Nazwa As String
                ' Folder and name are joined through JK_LastChar with "\", and every / in the full
                ' path becomes _.
                Plik_Wynikowy_Nazwa = (JK_LastChar(Plik_Wynikowy_Katalog, "\") & Plik_Wynikowy_Nazwa_Pliku).ToString.Replace("/", "_")
                ' From the second file on, a letter goes before the last dot of the full path:
                ' with one earlier file, C:\OUT\FA.PDF becomes C:\OUT\FA_B.PDF, and with two,
                ' FA_C.PDF. The first file gets no suffix, so A never appears, and after 25 files
                ' the character passes Z to [. A path with no dot gets the suffix at its end.
                If InStrRev(Plik_Wynikowy_Nazwa, ".") > 0 Then
                    Plik_Wynikowy_Nazwa = Mid(Plik_Wynikowy_Nazwa, 1, InStrRev(Plik_Wynikowy_Nazwa, ".") - 1) & IIf(_Pliki_Wynikowe.Count > 0, "_" & Chr(Asc("A") + _Pliki_Wynikowe.Count), "") & Mid(Plik_Wynikowy_Nazwa, InStrRev(Plik_Wynikowy_Nazwa, "."))
                Else
                    Plik_Wynikowy_Nazwa = Plik_Wynikowy_Nazwa & IIf(_Pliki_Wynikowe.Count > 0, "_" & Chr(Asc("A") + _Pliki_Wynikowe.Count), "")
                End If
                ' The path is recorded before any output runs, so it is listed even if Wykonaj
                ' later throws or no output is requested.
                _Pliki_Wynikowe.Add(Plik_Wynikowy_Nazwa.ToString().Replace("/", "_"))
                WydrukDef.PlikDocelowy = Plik_Wynikowy_Nazwa.ToString().Replace("/", "_")

                ' The attachment prefix gets the bare file name, without the folder or the letter
                ' suffix.
                WydrukDef.EMAIL_ATTACHFILEPREFIX = Plik_Wynikowy_Nazwa_Pliku
                ' The printer pass runs first, with the requested copy count. A count of 0 or
                ' below, or the printer address -1, skips it.
                If _ile_kopi_na_Drukarke > 0 AndAlso _Adres_Drukarki <> "-1" Then
                    ' _Adres_Drukarki is compared with "-1" only; no other value of it reaches
                    ' WydrukDef.
                    WydrukDef.IloscKopii = _ile_kopi_na_Drukarke
                    WydrukDef.Urzadzenie = 2
                    'Drukarka
                    WydrukDef.Wykonaj(FilterDictionary)
                End If
                ' The file pass reuses the same definition and variables and resets the copy count
                ' to 1, so it writes one PDF to PlikDocelowy whatever was printed before.
                If _do_Pliku Then
                    WydrukDef.IloscKopii = 1
                    WydrukDef.Urzadzenie = 4
                    WydrukDef.Wykonaj(FilterDictionary)
                End If


                ' The status reports the bare file name and is also returned when neither output
                ' was requested; callers treat any status whose first two characters are "OK" as
                ' success.
                _Status = "OK - " & Plik_Wynikowy_Nazwa_Pliku.Replace("/", "_")
            Catch ex As Exception
                ' Reads a MessageId property by reflection when the exception type has one;
                ' otherwise the null-conditional gives Nothing and that part of the text stays
                ' empty.
                Dim _MessageId = ex.GetType.GetProperty("MessageId")?.GetValue(ex)
                _Status = "Message: " & ex.Message & " InnerException: " & ex.InnerException?.ToString & " MessageId: " & _MessageId

            End Try
        End If

' Every early exit jumps here carrying its own status.
Do_Wyjscia:
        Return _Status

    End Function
    ''' <summary>
    ''' Synchronicznie wysyla zapytanie
    ''' </summary>
    ''' <param name="_Me"></param>
    ''' <param name="_na_Drukarke"></param>
    ''' <param name="_do_Pliku"></param>
    ''' <param name="_Dokument_ID">ID dokumentu, jesli Pracownicy to 0</param>
    Private Function Drukuj_Asynchronicznie(_Me As Object,
                                           _na_Drukarke As Boolean,
                                           _do_Pliku As Boolean,
                                           _Dokument_ID As Integer) As String

    End Function
    ''' <summary>
    ''' Runs Wydrukuj on the calling thread, turning _na_Drukarke into one copy or none. It passes
    ''' no output path, file name or Parametry_Dodatkowe, so the configured values apply and an IMIR
    ''' print takes the _Param_IMIR query. A status not starting with "OK" comes back with a "Błąd
    ''' wydruku: " prefix.
    ''' </summary>
    Private Function Drukuj_Asynchronicznie1(_Me As Object,
                                           _na_Drukarke As Boolean,
                                           _do_Pliku As Boolean,
                                           _FiltrTPS As String,
                                           _Adres_Drukarki As String,
                                           pZrodloID As Integer,
                                           pID As Integer,
                                            _Rodzaj_Dokumentu As Rodzaj_Dokumentu
                                           ) As String

        Dim Status As String = Wydrukuj(_Me,
                                        _ile_kopi_na_Drukarke:=If(_na_Drukarke, 1, 0),
                                        _do_Pliku:=_do_Pliku,
                                        FiltrTPS:=_FiltrTPS,
                                        _Adres_Drukarki:=_Adres_Drukarki,
                                        _Czy_Standardowy:=pZrodloID,
                                        _ID_Wydruku:=pID,
                                        _Rodzaj_Dokumentu:=_Rodzaj_Dokumentu)
        If Mid(Status, 1, 2) = "OK" Then
            Return Status
        Else
            Return "Błąd wydruku: " & Status
        End If

    End Function
    ''' <summary>
    ''' Uruchamia wydruk w tle
    ''' </summary>
    Public Function Wydrukuj_Asynchronicznie(_Me As Object,
                                             _ile_kopi_na_Drukarke As Integer,
                                             _do_Pliku As Boolean,
                                             _FiltrTPS As String,
                                             _Czy_Standardowy As Integer,
                                             _ID_Wydruku As Integer,
                                             Optional _Adres_Drukarki As String = "",
                                             Optional _Plik_Wynikowy_Sciezka As String = Nothing,
                                             Optional _Plik_Wynikowy_Nazwa As String = Nothing,
                                             Optional _Rodzaj_Dokumentu As JK_Wydruki_Class.Rodzaj_Dokumentu? = Nothing,
                                             Optional Parametry_Dodatkowe As Object = Nothing) As String
        ' The task is neither awaited nor returned, so the caller gets only the fixed message
        ' below and never the print status, and an exception inside the task goes to Blad.
        ' Concurrent tasks share this instance's _Pliki_Wynikowe and the process working
        ' directory.
        Task.Run(Sub()
                     Try
                         Dim Status As String = Wydrukuj(_Me, _ile_kopi_na_Drukarke, _do_Pliku, _FiltrTPS, _Czy_Standardowy, _ID_Wydruku, _Adres_Drukarki, _Plik_Wynikowy_Sciezka, _Plik_Wynikowy_Nazwa, _Rodzaj_Dokumentu, Parametry_Dodatkowe)
                         If Mid(Status, 1, 2) <> "OK" Then
                             Dim _Komunikat As String = "Błąd wydruku: " & Status
                         End If
                     Catch ex As Exception
                         Blad()
                     End Try
                 End Sub)
        Return "Uruchomiono proces drukowania w tle."
    End Function


    ''' <summary>
    ''' Rodzaj Dokumentu
    ''' </summary>
    Public Enum Rodzaj_Dokumentu
        ''' <summary>
        ''' Wydrukuj compares against these members and, through CType on the configured kind,
        ''' against their numbers, so "6" maps to EAN_Towaru. Nieokreslony has no branch: no record
        ''' is loaded, no variable is added and the definition runs with an empty dictionary.
        ''' </summary>
        Nieokreslony = 0
        Handlowy = 1
        PIT = 2
        LP = 3
        PS = 4
        IMIR = 5
        EAN_Towaru = 6
    End Enum



End Class
