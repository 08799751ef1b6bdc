Option Explicit On
Imports JK_Bibliotekax_4.JK_Module_Optima
Imports JK_Bibliotekax_4.JK_Rejestry
Imports JK_Bibliotekax_4.JK_Zmienne_Globalne_Module
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports JK_Bibliotekax_4.Module_JK_Tabele

Partial Public Class JK_Wydruki_Class

    ' Akcje Eksportu plików do różnych programów
    Enum UrzadzenieWydrukuFormatEksportu As Integer
        ' Brak profilu eksportu.
        NoFormat = 0
        ' Plik tekstowy.
        TextFile = 1
        '	Format Portable Document Format programu Acrobat Reader.
        PortableDocFormat = 2
        ' Format HTML 3.2
        HTML = 3
        ' Format HTML 4.0
        HTML40 = 4
        ' Dokument XML.
        XML = 5
        ' Arkusz kalkulacyjny MS Excel.
        Excel = 6
        '	Dokument edytora tekstu MS Word.
        WordForWindows = 7
        ' Raport programu Crystal Reports.
        CrystalReport = 8
        ' Dokument edytowalnego formatu DOC.
        RichText = 9
        ' Arkusz kalkulacyjny MS Excel (same dane).
        ExcelDataOnly = 10
        ' Edytowalny do formatu DOC.
        EditableRichText = 11
    End Enum

    ''' <summary>
    ''' Keeps the print engine next to the program. If GenRapClient.exe is missing from the
    ''' application folder, or its file version differs from the copy in the Optima folder, the
    ''' whole GenRap folder is copied over. Kopiuj_Folder puts the contents of GenRap straight into
    ''' the application folder rather than into a GenRap subfolder, which is why the existence check
    ''' looks for GenRapClient.exe directly in the application folder.
    ''' </summary>
    Private Sub JK_Wydruki_Inicjuj_GenRap()
        Dim _Path_App As String = My.Application.Info.DirectoryPath
        Try
            ' The flag is set only at the end of a successful pass. An exception before that
            ' leaves it False, so the check runs again on the next call.
            If Not Czy_Byl_JK_Wydruki_Inicjuj_GenRap Then
                ' Sprawdzenie czy jest folder GenRap, bo jeśli nie ma to jest kopiowany z komputera
                If Not System.IO.File.Exists(JK_LastChar(_Path_App, "\") & "GenRapClient.exe") Then
                    ' Copying overwrites existing files, so a partly copied folder is simply
                    ' copied again on the next attempt.
                    Kopiuj_Folder(JK_LastChar(Rejestr_Odczytaj_Sciezka_Optima(), "\") & "GenRap", _Path_App)
                Else
                    ' Versions are compared as FileVersion strings. Any difference, older or
                    ' newer, triggers a full copy from the Optima folder.
                    Dim _versionInfo_Optima As FileVersionInfo = FileVersionInfo.GetVersionInfo(JK_LastChar(Rejestr_Odczytaj_Sciezka_Optima(), "\") & "GenRap\GenRapClient.exe")
                    Dim _versionInfo_MisaLin As FileVersionInfo = FileVersionInfo.GetVersionInfo(JK_LastChar(_Path_App, "\") & "GenRapClient.exe")
                    ' If the Optima copy of GenRapClient.exe does not exist, this throws before
                    ' the flag is set.
                    If _versionInfo_Optima.FileVersion <> _versionInfo_MisaLin.FileVersion Then Kopiuj_Folder(JK_LastChar(Rejestr_Odczytaj_Sciezka_Optima(), "\") & "GenRap", _Path_App)
                End If
                ' Later calls in the same session skip the version check entirely.
                Czy_Byl_JK_Wydruki_Inicjuj_GenRap = True
            End If
            ' -------------------------------------------------------------------------------------------------------
        Catch ex As Exception
            ' Failures are swallowed here. Printing then continues with whatever GenRap files are
            ' present.
            oo()
        End Try
    End Sub

    ''' <summary>
    ''' Logs in to Optima and loads print settings from dbo.JK_CFG, caching them in class fields. It
    ''' then loads the Optima object that FiltrTPS points to for the given document kind and
    ''' collects named dynamic variables into a dictionary. It builds a PDF file name from macros
    ''' and runs the print format twice. The result is "OK - " plus the file name, an error text, or
    ''' Nothing when login fails; callers can tell success only by the "OK - " prefix.
    ''' </summary>
    Function Wydruk_do_PDF(ByVal _Page As Object, ByVal _User As String, ByVal FiltrTPS As String, ByVal _Adres_Drukarki As String, Optional ZrodloID As Integer = -1, Optional ID As Integer = -1, Optional ByVal _Plik_Wynikowy_Sciezka As String = "", Optional ByVal _Plik_Wynikowy_Nazwa As String = "", Optional ByVal _Rodzaj_Dokumentu As Rodzaj_Dokumentu? = Nothing, Optional ByVal Param As Object = Nothing)
        ' Stays Nothing if the login below fails, because no other path sets it.
        Dim _Retrun As Object = Nothing
        ' Logowanie do Optimy
        If JK_CDN_Logowanie_OPT("KB;HA", Nothing, New CDNBase.ApplicationClass, JK_OPT_Login, False, Nothing, True) Then

            ' GenRap must be in place before the print format object is executed.
            Call JK_Wydruki_Inicjuj_GenRap()
            _Retrun = "Błąd"

            Try
                Dim _Temp_TRNID As Integer
                Dim _Temp_PODID As Integer
                Dim _Temp_PRAID As Integer
                Dim _Temp_TOWID As Integer
                Dim _Opis_Parametru As String = ""
                Dim _TempDT As DataTable
                ' Single quotes are doubled so the user name can sit inside the SQL string literal
                ' below; for example O'Brien becomes O''Brien.
                Dim _User_SQL As String = Replace(_User, "'", "''")
                ' Every setting below is read from rows matching this assembly name, this user and
                ' the group 'Wydruki'.
                Dim _select_filtr_CFG As String = " CFG_Aplikacja = '" & My.Application.Info.AssemblyName & "' and CFG_Uzytkownik = '" & _User_SQL & "' and CFG_GrupaPar = 'Wydruki' "
                ' --------------------- BEGIN ------------------ Pobranie parametrów!!!
                ' - ŚCIEŻKA PDF
                If _Domyslna_Sciezka_PDF.Trim = "" Then
                    ' Read only while the cached field is empty, so the database is queried once
                    ' and later calls reuse the value. If no row exists the field stays empty, and
                    ' creating a directory with an empty path throws into the outer Catch, so a
                    ' PDF folder must be configured.
                    _Opis_Parametru = "Domyślna ścieżka plików wydruków PDF"
                    _TempDT = Module_JK_Tabele.Tabela_Select("CFG_Wartosc", "dbo.JK_CFG", _select_filtr_CFG & "  and CFG_Parametr = '" & _Opis_Parametru & "' ", "", False, 0)
                    If _TempDT.Rows.Count > 0 Then _Domyslna_Sciezka_PDF = _TempDT.Rows(0)("CFG_Wartosc")
                End If
                If Not System.IO.Directory.Exists(_Domyslna_Sciezka_PDF) Then System.IO.Directory.CreateDirectory(_Domyslna_Sciezka_PDF)
                ' - NAZWA PLIKU PDF
                If _Domyslna_Nazwa_Pliku.Trim = "" Then
                    ' This text, macro list included, is the lookup key and must match the stored
                    ' CFG_Parametr exactly.
                    _Opis_Parametru = "Domyślna nazwa pliku, dostępne macro: @@RODZAJ_WYDRUKU@@ ; @@FIRMA@@ ; @@DATA_CZAS@@ ; @@NR_PELNY@@ ; @@TRNID@@ ; @@PODID@@ ; @@PRAID@@"
                    _TempDT = Module_JK_Tabele.Tabela_Select("CFG_Wartosc", "dbo.JK_CFG", _select_filtr_CFG & "  and CFG_Parametr = '" & _Opis_Parametru & "' ", "", False, 0)
                    If _TempDT.Rows.Count > 0 Then _Domyslna_Nazwa_Pliku = _TempDT.Rows(0)("CFG_Wartosc")
                End If
                ' - Domyślny wydruk: ID wydruku i czy standardowy
                ' -- Czy standardowy
                If _Domyslny_Wydruk_Standardowy = -1 Then
                    ' -1 marks "not read yet". A stored value that trims and upper-cases to "TAK"
                    ' gives 0, any other value gives 1, and a missing row leaves -1. The result
                    ' becomes the default ZrodloID.
                    _Opis_Parametru = "Domyślny wydruk: czy standardowy"
                    _TempDT = Module_JK_Tabele.Tabela_Select("CFG_Wartosc", "dbo.JK_CFG", _select_filtr_CFG & "  and CFG_Parametr = '" & _Opis_Parametru & "' ", "", False, 0)
                    If _TempDT.Rows.Count > 0 Then _Domyslny_Wydruk_Standardowy = IIf(_TempDT.Rows(0)("CFG_Wartosc").ToString.Trim.ToUpper = "TAK", 0, 1)
                End If
                ' -- ID wydruku
                If _Domyslny_ID_Wydruku = -1 Then
                    ' This key is matched character for character against CFG_Parametr, so its
                    ' spelling must stay exactly as stored.
                    _Opis_Parametru = "Domyślny wydruk: ID wydrukuy"
                    _TempDT = Module_JK_Tabele.Tabela_Select("CFG_Wartosc", "dbo.JK_CFG", _select_filtr_CFG & "  and CFG_Parametr = '" & _Opis_Parametru & "' ", "", False, 0)
                    ' CInt throws on a non-numeric value, which ends in the outer Catch and
                    ' returns the message.
                    If _TempDT.Rows.Count > 0 Then _Domyslny_ID_Wydruku = CInt(_TempDT.Rows(0)("CFG_Wartosc"))
                End If

                If _Param_IMIR.Trim = "" Then
                    ' This stored query is only the fallback for IMIR printing, used when the
                    ' query passed in Param cannot be run.
                    _Opis_Parametru = "IMIR - Zapytanie SQL zwracające MiesOd, RokOd, MiesDo, RokDo"
                    _TempDT = Module_JK_Tabele.Tabela_Select("CFG_Wartosc", "dbo.JK_CFG", _select_filtr_CFG & "  and CFG_Parametr = '" & _Opis_Parametru & "' ", "", False, 0)
                    If _TempDT.Rows.Count > 0 Then _Param_IMIR = _TempDT.Rows(0)("CFG_Wartosc")
                End If
                ' --------------------- END ------------------ Pobranie parametrów!!!

                ' Jeśli Rodzaj wydruku nie został podany, pobierany jest z JK_CFG; nieznane rodzaje otrzymują Rodzaj_Dokumentu.Nieokreslony
                If IsNothing(_Rodzaj_Dokumentu) Then
                    ' Used only when the caller passes no kind. Without a config row the kind is
                    ' Handlowy; a text that matches no Case gives Nieokreslony, which skips all
                    ' object setup below.
                    Dim _Rodzaj As String = "Handlowy"
                    ' 1) Najpierw pobieranie JK_CFG 
                    _Opis_Parametru = "Domyślny rodzaj wydruku"
                    _TempDT = Module_JK_Tabele.Tabela_Select("CFG_Wartosc", "dbo.JK_CFG", _select_filtr_CFG & "  and CFG_Parametr = '" & _Opis_Parametru & "' ", "", False, 0)
                    If _TempDT.Rows.Count > 0 Then _Rodzaj = _TempDT.Rows(0)("CFG_Wartosc")
                    ' Sprawdzenie
                    Select Case _Rodzaj
                        Case "Handlowy"
                            _Rodzaj_Dokumentu = Rodzaj_Dokumentu.Handlowy
                        Case "PIT"
                            _Rodzaj_Dokumentu = Rodzaj_Dokumentu.PIT
                        Case "Lista Płac"
                            _Rodzaj_Dokumentu = Rodzaj_Dokumentu.LP
                        Case "Potwierdzenie Salda"
                            _Rodzaj_Dokumentu = Rodzaj_Dokumentu.PS
                        Case "IMIR"
                            _Rodzaj_Dokumentu = Rodzaj_Dokumentu.IMIR
                        Case "EAN_Towaru"
                            _Rodzaj_Dokumentu = Rodzaj_Dokumentu.EAN_Towaru
                        Case Else
                            _Rodzaj_Dokumentu = Rodzaj_Dokumentu.Nieokreslony
                    End Select
                End If
                ' Set only for EAN_Towaru and Handlowy. For other kinds @@NR_PELNY@@ is replaced
                ' by an empty string.
                Dim Dokument_Nr_Pelny As String = ""

                ' --- Tworzenie Sesji (Nowa)
                Dim Session As Object = JK_OPT_Login.CreateSession()
                ' Holds every dynamic variable keyed by its Nazwa. The same dictionary is passed
                ' to both Wykonaj calls at the end.
                Dim _Temp_Dictionary_Atrybuty As CDNLib.Dictionary = Session.CreateObject("CDNLib.Dictionary")
                ' --- tworzenie agenta
                Dim _Temp_Obj_WYDR As Object = Session.CreateObject("CDN.WydrFormat") ' - Wydruk
                Dim OptimaObject As Object = New Object
                ' The first variable is reused by each Case as its main identifier. Only its Nazwa
                ' and Wartosc change per kind.
                Dim TempObject_CDN_ZmiennaDyn As Object = Session.CreateObject("CDN.ZmiennaDyn")
                ' Definicja Dokumentowania zależnie od rodzaju wydruku
                If _Rodzaj_Dokumentu <> Rodzaj_Dokumentu.Nieokreslony Then
                    ' Each branch looks up its object with FiltrTPS used as a filter expression
                    ' padded with spaces, and records the IDs later used for file-name macros.
                    Select Case _Rodzaj_Dokumentu
                        Case Rodzaj_Dokumentu.EAN_Towaru
                            oo()
                            ' The product found by the filter supplies the ID and the code used as
                            ' the full number.
                            OptimaObject = Session.CreateObject("CDN.Towary").Item(" " & FiltrTPS & " ")
                            _Temp_TOWID = OptimaObject.id
                            ' "/" becomes "_" so the code can be used inside a file name, for
                            ' example "A/1" gives "A_1".
                            Dokument_Nr_Pelny = OptimaObject.Kod.ToString.Replace("/", "_")
                            _Temp_Obj_WYDR.OptimaObjectTypeInfo = OptimaObject
                            ' Definiuejmy Identyfikator do wydruku
                            TempObject_CDN_ZmiennaDyn.Nazwa = "IDENTYFIKATOR"
                            ' This identifier carries the raw filter text, not the product ID.
                            TempObject_CDN_ZmiennaDyn.Wartosc = FiltrTPS

                            ' The next variable is added under the same name "IDENTYFIKATOR", this
                            ' time with the numeric product ID.
                            _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn.Nazwa, TempObject_CDN_ZmiennaDyn)

                            Dim TempObject_CDN_ZmiennaDyn_TowID = Session.CreateObject("CDN.ZmiennaDyn")
                            TempObject_CDN_ZmiennaDyn_TowID.Nazwa = "IDENTYFIKATOR"
                            TempObject_CDN_ZmiennaDyn_TowID.Wartosc = _Temp_TOWID

                            _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn_TowID.Nazwa, TempObject_CDN_ZmiennaDyn_TowID)

                            Dim TempObject_CDN_ZmiennaDyn_FiltrCeny = Session.CreateObject("CDN.ZmiennaDyn")
                            TempObject_CDN_ZmiennaDyn_FiltrCeny.Nazwa = "FILTRCENY"
                            TempObject_CDN_ZmiennaDyn_FiltrCeny.Wartosc = 0

                            _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn_FiltrCeny.Nazwa, TempObject_CDN_ZmiennaDyn_FiltrCeny)

                            ' Ręczne przekazanie liczby etykiet
                            Dim TempObject_CDN_ZmiennaDyn_IleEtykiet = Session.CreateObject("CDN.ZmiennaDyn")
                            TempObject_CDN_ZmiennaDyn_IleEtykiet.Nazwa = "ILEETYKIET"
                            ' The label count is fixed at six here rather than taken from any
                            ' setting.
                            TempObject_CDN_ZmiennaDyn_IleEtykiet.Wartosc = 6

                            _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn_IleEtykiet.Nazwa, TempObject_CDN_ZmiennaDyn_IleEtykiet)

                            ' Ręczne przekazanie długości nazwy towaru
                            Dim TempObject_CDN_ZmiennaDyn_IleZnakow = Session.CreateObject("CDN.ZmiennaDyn")
                            TempObject_CDN_ZmiennaDyn_IleZnakow.Nazwa = "ILEZNAKOWNAZWATOWARU"
                            ' The product name length passed to the print is fixed at 50
                            ' characters.
                            TempObject_CDN_ZmiennaDyn_IleZnakow.Wartosc = 50

                            _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn_IleZnakow.Nazwa, TempObject_CDN_ZmiennaDyn_IleZnakow)

                            oo()
                        Case Rodzaj_Dokumentu.PS
                            ' Pobieranie Dokumentu w oparciu o zwartość FiltrTPS
                            OptimaObject = Session.CreateObject("CDN.DokumentyKK").Item(" " & FiltrTPS & " ")
                            ' The contractor ID is read from PodmiotID here but from PodID in the
                            ' Handlowy branch; both feed @@PODID@@.
                            _Temp_PODID = OptimaObject.PodmiotID
                            _Temp_TRNID = OptimaObject.id
                            _Temp_Obj_WYDR.OptimaObjectTypeInfo = OptimaObject
                            ' Only this branch sets a fixed DokumentTyp together with a
                            ' DokumentID.
                            _Temp_Obj_WYDR.DokumentTyp = 223
                            _Temp_Obj_WYDR.DokumentID = OptimaObject.ID

                            ' Definiuejmy Identyfikator do wydruku
                            TempObject_CDN_ZmiennaDyn.Nazwa = "Identyfikator"
                            TempObject_CDN_ZmiennaDyn.Wartosc = OptimaObject.ID

                            _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn.Nazwa, TempObject_CDN_ZmiennaDyn)

                        Case Rodzaj_Dokumentu.Handlowy
                            ' Pobieranie Faktury w oparciu o zwartość Define Identyfikator~TRN_TrnID/DokId
                            OptimaObject = Session.CreateObject("CDN.DokumentyHaMag").Item(" " & FiltrTPS & " ")
                            ' Contractor and document IDs are kept for the @@PODID@@ and @@TRNID@@
                            ' macros in a SELECT-based file name.
                            _Temp_PODID = OptimaObject.PodID
                            _Temp_TRNID = OptimaObject.id
                            ' For example a full number "PZ/12/A" becomes "PZ_12_A" for
                            ' @@NR_PELNY@@.
                            Dokument_Nr_Pelny = OptimaObject.numerpelny.ToString.Replace("/", "_")
                            _Temp_Obj_WYDR.OptimaObjectTypeInfo = OptimaObject

                            ' Definiuejmy Identyfikator do wydruku
                            TempObject_CDN_ZmiennaDyn.Nazwa = "Identyfikator"
                            TempObject_CDN_ZmiennaDyn.Wartosc = _Temp_TRNID

                            _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn.Nazwa, TempObject_CDN_ZmiennaDyn)

                            Dim TempObject_CDN_ZmiennaDyn_Id = Session.CreateObject("CDN.ZmiennaDyn")
                            ' A second variable with the same name "Identyfikator" and the same ID
                            ' value is added to the dictionary.
                            TempObject_CDN_ZmiennaDyn_Id.Nazwa = "Identyfikator"
                            TempObject_CDN_ZmiennaDyn_Id.Wartosc = _Temp_TRNID

                            _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn_Id.Nazwa, TempObject_CDN_ZmiennaDyn_Id)

                            oo()

                        Case Rodzaj_Dokumentu.IMIR
                            ' Defaults cover January to December of the current year and are kept
                            ' whenever both queries return no rows.
                            Dim MiesOd As Integer = 1
                            Dim RokOd As Integer = Year(Now)
                            Dim MiesDo As Integer = 12
                            Dim RokDo As Integer = Year(Now)

                            Try
                                ' Param must be a String array whose index 20 holds a query
                                ' returning MiesOd, RokOd, MiesDo and RokDo. If Param is Nothing
                                ' or shorter, or the query fails, the Catch falls back to the
                                ' stored IMIR query.
                                Dim _Params() As String = Param
                                Dim _dt_execute As DataTable = Tabela_WykonajPolecenie_ExecuteReader(_Params(20), False, 0)
                                If _dt_execute.Rows.Count > 0 Then
                                    MiesOd = _dt_execute.Rows(0)("MiesOd")
                                    RokOd = _dt_execute.Rows(0)("RokOd")
                                    MiesDo = _dt_execute.Rows(0)("MiesDo")
                                    RokDo = _dt_execute.Rows(0)("RokDo")
                                End If
                            Catch ex As Exception
                                Try
                                    Dim _dt_execute_IMIR As DataTable = Tabela_WykonajPolecenie_ExecuteReader(_Param_IMIR, False, 0)
                                    If _dt_execute_IMIR.Rows.Count > 0 Then
                                        MiesOd = _dt_execute_IMIR.Rows(0)("MiesOd")
                                        RokOd = _dt_execute_IMIR.Rows(0)("RokOd")
                                        MiesDo = _dt_execute_IMIR.Rows(0)("MiesDo")
                                        RokDo = _dt_execute_IMIR.Rows(0)("RokDo")
                                    End If
                                Catch ex2 As Exception
                                    ' When the fallback query also fails, its message is returned
                                    ' and nothing is printed.
                                    _Retrun = ex2.Message
                                    Return _Retrun
                                End Try
                            End Try

                            ' The employee found by the filter drives the print through
                            ' DokumentID, WatekID and the PracownikID variable.
                            Dim Pracownik = Session.CreateObject("CDN.Pracownicy").Item(" " & FiltrTPS & " ")

                            _Temp_Obj_WYDR.OptimaObjectTypeInfo = Pracownik
                            _Temp_Obj_WYDR.DokumentID = Pracownik.ID
                            _Temp_Obj_WYDR.WatekID = Pracownik.ID

                            ' Wymagane pobranie ID Pracownika do cursor
                            _Temp_Obj_WYDR.DodajZapytanieAktualizacjiDanychRecordsetu("SELECT * FROM cdn.PracEtaty WHERE year(Pre_DataDo)=2999 and Pre_Praid =" & Pracownik.ID)

                            TempObject_CDN_ZmiennaDyn.Nazwa = "PracownikID"
                            TempObject_CDN_ZmiennaDyn.Wartosc = Pracownik.ID

                            ' Kept for the @@PRAID@@ macro in the file name.
                            _Temp_PRAID = Pracownik.ID

                            ' --------------------------------------------

                            _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn.Nazwa, TempObject_CDN_ZmiennaDyn)

                            '  ------------ IMIR ----------------- BEGIN
                            ' --- Oznaczenie pustym ciągiem "" jest dozowlone można wyłączyć filtr
                            FiltrTPS = ""
                            _Temp_Obj_WYDR.FiltrTPS = FiltrTPS
                            _Temp_Obj_WYDR.FiltrSQL = _Temp_Obj_WYDR.FiltrTPS

                            Dim TempObject_CDN_ZmiennaDyn1 = Session.CreateObject("CDN.ZmiennaDyn")
                            ' The four period bounds are passed as separate variables, for example
                            ' MIESOD 1, ROKOD current year, MIESDO 12, ROKDO current year.
                            TempObject_CDN_ZmiennaDyn1.Nazwa = "MIESOD"
                            TempObject_CDN_ZmiennaDyn1.Wartosc = MiesOd
                            _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn1.Nazwa, TempObject_CDN_ZmiennaDyn1)

                            Dim TempObject_CDN_ZmiennaDyn2 = Session.CreateObject("CDN.ZmiennaDyn")
                            TempObject_CDN_ZmiennaDyn2.Nazwa = "ROKOD"
                            TempObject_CDN_ZmiennaDyn2.Wartosc = RokOd
                            _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn2.Nazwa, TempObject_CDN_ZmiennaDyn2)


                            Dim TempObject_CDN_ZmiennaDyn3 = Session.CreateObject("CDN.ZmiennaDyn")
                            TempObject_CDN_ZmiennaDyn3.Nazwa = "MIESDO"
                            TempObject_CDN_ZmiennaDyn3.Wartosc = MiesDo
                            _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn3.Nazwa, TempObject_CDN_ZmiennaDyn3)


                            Dim TempObject_CDN_ZmiennaDyn4 = Session.CreateObject("CDN.ZmiennaDyn")
                            TempObject_CDN_ZmiennaDyn4.Nazwa = "ROKDO"
                            TempObject_CDN_ZmiennaDyn4.Wartosc = RokDo
                            _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn4.Nazwa, TempObject_CDN_ZmiennaDyn4)

                        Case Rodzaj_Dokumentu.PIT
                            Dim Deklaracja = Session.CreateObject("CDNDeklaracje.Deklaracje").Item(" " & FiltrTPS & " ")
                            ' Only the employee ID is taken from the declaration, for the
                            ' @@PRAID@@ macro.
                            _Temp_PRAID = Deklaracja.Pracownik.ID

                            ' Definiuejmy Identyfikator do wydruku
                            TempObject_CDN_ZmiennaDyn.Nazwa = "Identyfikator"
                            ' The identifier for this kind carries the filter text itself.
                            TempObject_CDN_ZmiennaDyn.Wartosc = FiltrTPS

                            _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn.Nazwa, TempObject_CDN_ZmiennaDyn)

                        Case Rodzaj_Dokumentu.LP
                            Try
                                ' Any failure while loading the payout or adding its variables
                                ' returns a message prefixed with "Błąd wydruku: (Wydruk_do_PDF):
                                ' " and prints nothing.
                                Dim Wyplata = Session.CreateObject("CDNWyplaty.Wyplaty").Item(" " & FiltrTPS & " ")
                                _Temp_Obj_WYDR.OptimaObjectTypeInfo = Wyplata

                                Dim TempObject_CDN_ZmiennaDyn_CZASP = Session.CreateObject("CDN.ZmiennaDyn")
                                ' The payroll print receives fixed flags: CZASP, AKORD, STREFY1,
                                ' WSKAZNIK and ZALICZKA are 0; ZERO, CZYSTAWKA and CZYAKRONIM are
                                ' 1.
                                TempObject_CDN_ZmiennaDyn_CZASP.Nazwa = "CZASP"
                                TempObject_CDN_ZmiennaDyn_CZASP.Wartosc = 0
                                _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn_CZASP.Nazwa, TempObject_CDN_ZmiennaDyn_CZASP)

                                Dim TempObject_CDN_ZmiennaDyn_ZERO = Session.CreateObject("CDN.ZmiennaDyn")
                                TempObject_CDN_ZmiennaDyn_ZERO.Nazwa = "ZERO"
                                TempObject_CDN_ZmiennaDyn_ZERO.Wartosc = 1
                                _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn_ZERO.Nazwa, TempObject_CDN_ZmiennaDyn_ZERO)

                                Dim TempObject_CDN_ZmiennaDyn_AKORD = Session.CreateObject("CDN.ZmiennaDyn")
                                TempObject_CDN_ZmiennaDyn_AKORD.Nazwa = "AKORD"
                                TempObject_CDN_ZmiennaDyn_AKORD.Wartosc = 0
                                _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn_AKORD.Nazwa, TempObject_CDN_ZmiennaDyn_AKORD)

                                Dim TempObject_CDN_ZmiennaDyn_STREFY1 = Session.CreateObject("CDN.ZmiennaDyn")
                                TempObject_CDN_ZmiennaDyn_STREFY1.Nazwa = "STREFY1"
                                TempObject_CDN_ZmiennaDyn_STREFY1.Wartosc = 0
                                _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn_STREFY1.Nazwa, TempObject_CDN_ZmiennaDyn_STREFY1)

                                Dim TempObject_CDN_ZmiennaDyn_WSKAZNIK = Session.CreateObject("CDN.ZmiennaDyn")
                                TempObject_CDN_ZmiennaDyn_WSKAZNIK.Nazwa = "WSKAZNIK"
                                TempObject_CDN_ZmiennaDyn_WSKAZNIK.Wartosc = 0
                                _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn_WSKAZNIK.Nazwa, TempObject_CDN_ZmiennaDyn_WSKAZNIK)

                                Dim TempObject_CDN_ZmiennaDyn_ZALICZKA = Session.CreateObject("CDN.ZmiennaDyn")
                                TempObject_CDN_ZmiennaDyn_ZALICZKA.Nazwa = "ZALICZKA"
                                TempObject_CDN_ZmiennaDyn_ZALICZKA.Wartosc = 0
                                _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn_ZALICZKA.Nazwa, TempObject_CDN_ZmiennaDyn_ZALICZKA)

                                Dim TempObject_CDN_ZmiennaDyn_CZYSTAWKA = Session.CreateObject("CDN.ZmiennaDyn")
                                TempObject_CDN_ZmiennaDyn_CZYSTAWKA.Nazwa = "CZYSTAWKA"
                                TempObject_CDN_ZmiennaDyn_CZYSTAWKA.Wartosc = 1
                                _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn_CZYSTAWKA.Nazwa, TempObject_CDN_ZmiennaDyn_CZYSTAWKA)

                                Dim TempObject_CDN_ZmiennaDyn_CZYAKRONIM = Session.CreateObject("CDN.ZmiennaDyn")
                                TempObject_CDN_ZmiennaDyn_CZYAKRONIM.Nazwa = "CZYAKRONIM"
                                TempObject_CDN_ZmiennaDyn_CZYAKRONIM.Wartosc = 1
                                _Temp_Dictionary_Atrybuty.Add(TempObject_CDN_ZmiennaDyn_CZYAKRONIM.Nazwa, TempObject_CDN_ZmiennaDyn_CZYAKRONIM)
                            Catch ex As Exception
                                _Retrun = "Błąd wydruku: (Wydruk_do_PDF): " & ex.Message
                                Return _Retrun
                            End Try
                    End Select
                End If


                ' --- Oznaczenie pustym ciągiem "" jest dozowlone można wyłączyć filtr
                _Temp_Obj_WYDR.ZrodloID = IIf(ZrodloID <> -1, ZrodloID, _Domyslny_Wydruk_Standardowy) ' 0 ; 1
                ' An argument of -1 means "use the configured default". For example ZrodloID -1
                ' with the setting "TAK" gives 0. An ID of -1 with no config row stays -1.
                _Temp_Obj_WYDR.ID = IIf(ID <> -1, ID, _Domyslny_ID_Wydruku)
                ' Jeśli pusty filtr => Brak filtrowania Dokumentu
                If FiltrTPS.Trim <> "" Then
                    _Temp_Obj_WYDR.FiltrTPS = FiltrTPS
                    _Temp_Obj_WYDR.FiltrSQL = _Temp_Obj_WYDR.FiltrTPS
                End If

                _Temp_Obj_WYDR.Sortowanie = ""
                ' The first run uses two copies on device 2. The second run below switches to one
                ' copy on device 4.
                _Temp_Obj_WYDR.IloscKopii = 2
                _Temp_Obj_WYDR.Urzadzenie = 2


                ' ---- BEGIN ------------------------------------------------------------
                _Temp_Obj_WYDR.FormatPlikuDocelowego = UrzadzenieWydrukuFormatEksportu.PortableDocFormat

                Dim _Sciezka As String = ""
                ' A caller's folder takes precedence over the configured one. The result is then
                ' upper-cased and @@FIRMA@@ is replaced by the Optima database name. The directory
                ' is created with quotes turned into apostrophes and "/" into "_", while the path
                ' string itself keeps them until the file path is built.
                If _Plik_Wynikowy_Sciezka.Trim <> "" Then
                    _Sciezka = JK_LastChar(_Plik_Wynikowy_Sciezka.Trim, "\")
                Else
                    _Sciezka = JK_LastChar(_Domyslna_Sciezka_PDF.Trim, "\")
                End If

                ' - - Zmiana macro dla Sciezka
                _Sciezka = _Sciezka.ToUpper.Replace("@@FIRMA@@", __OPT_Baza)
                ' - Jeśli ściezka nie istnieje utwórz ją
                If Not System.IO.Directory.Exists(_Sciezka.Replace("""", "'").Replace("/", "_")) Then System.IO.Directory.CreateDirectory(_Sciezka.Replace("""", "'").Replace("/", "_"))

                Dim _Nazwa_Pliku As String = ""

                Try
                    ' A name containing "SELECT" anywhere is run as a query, and the first column
                    ' of the first row becomes the name. A caller's plain name is used as given,
                    ' so only the macros replaced after the Select Case below are filled in.
                    If _Plik_Wynikowy_Nazwa.Trim <> "" Then
                        If InStr(_Plik_Wynikowy_Nazwa.ToUpper, "SELECT") > 0 Then
                            ' -- Select !!!!
                            _Nazwa_Pliku = Module_JK_Tabele.Tabela_WykonajPolecenie_ExecuteReader(_Plik_Wynikowy_Nazwa.Trim.ToUpper.Replace("@@PODID@@", _Temp_PODID).Replace("@@PRAID@@", _Temp_PRAID).Replace("@@TRNID@@", _Temp_TRNID), False, 0).rows(0).item(0)
                        Else
                            ' - - Nie Select => to plik
                            _Nazwa_Pliku = _Plik_Wynikowy_Nazwa.Trim
                        End If
                    Else
                        If InStr(_Domyslna_Nazwa_Pliku.ToUpper, "SELECT") > 0 Then
                            _Nazwa_Pliku = Module_JK_Tabele.Tabela_WykonajPolecenie_ExecuteReader(_Domyslna_Nazwa_Pliku.Trim.ToUpper.Replace("@@PODID@@", _Temp_PODID).Replace("@@PRAID@@", _Temp_PRAID).Replace("@@TRNID@@", _Temp_TRNID), False, 0).rows(0).item(0)
                        Else
                            ' A plain configured template is upper-cased and gets the ID macros,
                            ' for example "@@TRNID@@.pdf" with TRNID 57 gives "57.PDF".
                            _Nazwa_Pliku = _Domyslna_Nazwa_Pliku.Trim.ToUpper.Replace("@@PODID@@", _Temp_PODID).Replace("@@PRAID@@", _Temp_PRAID).Replace("@@TRNID@@", _Temp_TRNID)
                        End If
                    End If

                    ' Dobieranie nazw macro
                    Dim _String_Rodzaj_Wydruku = "Inny"
                    ' Gives the text for @@RODZAJ_WYDRUKU@@, using the same names as the config
                    ' values read above.
                    Select Case _Rodzaj_Dokumentu
                        Case Rodzaj_Dokumentu.Handlowy
                            _String_Rodzaj_Wydruku = "Handlowy"
                        Case Rodzaj_Dokumentu.PIT
                            _String_Rodzaj_Wydruku = "PIT"
                        Case Rodzaj_Dokumentu.LP
                            _String_Rodzaj_Wydruku = "Lista Płac"
                        Case Rodzaj_Dokumentu.PS
                            _String_Rodzaj_Wydruku = "Potwierdzenie Salda"
                        Case Rodzaj_Dokumentu.IMIR
                            _String_Rodzaj_Wydruku = "IMIR"
                        Case Rodzaj_Dokumentu.EAN_Towaru
                            _String_Rodzaj_Wydruku = "EAN_Towaru"
                        Case Else
                            _String_Rodzaj_Wydruku = "Inny"
                    End Select
                    ' Make Nazway last
                    _Nazwa_Pliku = _Nazwa_Pliku.Replace("@@RODZAJ_WYDRUKU@@", _String_Rodzaj_Wydruku).Replace("@@DATA_CZAS@@", Format(Now, "yyyyMMdd_HHmmss")).Replace("@@FIRMA@@", __OPT_Baza)
                    Try
                        ' Replace is case-sensitive, so these macros match only when written in
                        ' upper case. @@DATA_CZAS@@ uses the yyyyMMdd_HHmmss pattern.
                        _Nazwa_Pliku = _Nazwa_Pliku.Replace("@@NR_PELNY@@", Dokument_Nr_Pelny)
                    Catch ex As Exception
                        oo()
                    End Try

                Catch ex As Exception
                    ' Any naming failure, such as a SELECT returning no rows, returns this message
                    ' before anything is printed.
                    _Retrun = "Błąd wydruku: (Ustalenie_Nazwy_Pliku) " & ex.Message
                    Return _Retrun
                End Try
                ' The folder and name are joined and every "/" becomes "_" so the path has only
                ' one kind of separator.
                Dim _Sciezka_plik As String = (_Sciezka & _Nazwa_Pliku).ToString.Replace("/", "_")
                ' Rozszerzenie pliku za ostatnią kropką, przed nim litera kolejnego pliku
                If InStrRev(_Sciezka_plik, ".") > 0 Then
                    _Sciezka_plik = Mid(_Sciezka_plik, 1, InStrRev(_Sciezka_plik, ".") - 1) & IIf(_Pliki_Wynikowe.Count > 0, "_" & Chr(Asc("A") + _Pliki_Wynikowe.Count), "") & Mid(_Sciezka_plik, InStrRev(_Sciezka_plik, "."))
                Else
                    _Sciezka_plik &= IIf(_Pliki_Wynikowe.Count > 0, "_" & Chr(Asc("A") + _Pliki_Wynikowe.Count), "")
                End If
                ' --- Dodanie ARRYA
                _Pliki_Wynikowe.Add(_Sciezka_plik.ToString.Replace("/", "_"))
                ' The same target file is used for both runs below, and the path is recorded in
                ' _Pliki_Wynikowe first so the next call picks the next letter.
                _Temp_Obj_WYDR.PlikDocelowy = _Sciezka_plik.ToString.Replace("/", "_")
                ' The prefix is the bare name without the folder or letter suffix.
                _Temp_Obj_WYDR.EMAIL_ATTACHFILEPREFIX = _Nazwa_Pliku
                ' Drukujemy oryginał
                _Temp_Obj_WYDR.Wykonaj(_Temp_Dictionary_Atrybuty)
                ' The second run reuses the same dictionary and target file with one copy on
                ' device 4.
                _Temp_Obj_WYDR.IloscKopii = 1
                _Temp_Obj_WYDR.Urzadzenie = 4
                ' Drukujemy kopie
                _Temp_Obj_WYDR.Wykonaj(_Temp_Dictionary_Atrybuty)

                ' ---- END --------------------------------------------------------------
                _Retrun = "OK - " & _Nazwa_Pliku.Replace("/", "_")

            Catch ex As Exception
                ' Any other failure returns only the exception text.
                _Retrun = ex.Message
            End Try
        End If
        ' Nothing when login failed, otherwise the OK text or an error message.
        Return _Retrun
    End Function
    ''' <summary>
    ''' Copies a folder tree recursively, creating each destination folder and overwriting files
    ''' that already exist.
    ''' </summary>
    Private Sub Kopiuj_Folder(ByVal _SourcePath As String, ByVal _DestinationPath As String)
        ' Create the destination directory.
        If Not System.IO.Directory.Exists(_DestinationPath) Then
            System.IO.Directory.CreateDirectory(_DestinationPath)
        End If
        ' Ensure destination path has a trailing "\".
        _DestinationPath = JK_LastChar(_DestinationPath, "\")
        ' Copy all the files.
        For Each File As String In System.IO.Directory.GetFiles(_SourcePath, "*.*")
            ' The file name is the part after the last "\", so each file keeps its name in the
            ' destination.
            Dim SplitArray() As String = File.Split("\"c)
            System.IO.File.Copy(File, _DestinationPath & SplitArray(SplitArray.Length - 1), True)
        Next
        ' Process subdirectories.
        For Each Directory As String In System.IO.Directory.GetDirectories(_SourcePath)
            ' Get the subdirectory.
            Dim SplitArray() As String = Directory.Split("\"c)
            ' Each subfolder is copied into a destination subfolder of the same name, which the
            ' recursive call creates first.
            If SplitArray.Length > 1 Then
                Kopiuj_Folder(Directory, _DestinationPath & SplitArray(SplitArray.Length - 1))
            Else
                Kopiuj_Folder(Directory, _DestinationPath & SplitArray(0))
            End If
        Next
    End Sub

End Class
