Imports JK_Bibliotekax_4

''' <summary>
''' Runs on an STA thread because the tests create a Windows Forms form and click its buttons.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class Wydruki_Testy

    Private f As MisaLin.Form1
    ''' <summary>
    ''' Name template for output files. The tests expect it to produce an upper-case name with the
    ''' slashes of the document number turned into underscores; for example, PW/1/&lt;year&gt; with
    ''' TrnID 1 gives PROTOKOL_PW_1_&lt;year&gt;_1.PDF.
    ''' </summary>
    Private Const Szablon As String = "Protokol_@@NR_PELNY@@_@@TRNID@@.pdf"

    ''' <summary>Wpis zapisany do Optimy (PW/1/rok) i ustawienia wydruków operatora: folder i szablon nazwy.</summary>
    <SetUp>
    Public Sub Przygotuj()
        Nowa_Baza()
        Przygotuj_Optime()
        Dodaj_Operatora("ADMIN", Haslo_Admina, "Tak")
        Dim typ = JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.MyApp_CFG_Parametry_Type_2
        ' The relative folder "wydruki_testy" is stored for operator ADMIN. Plik looks for the
        ' files under the current directory in WYDRUKI_TESTY.
        JK_CFG.JK_CFG_Zapisz("Domyślna ścieżka plików wydruków PDF", "wydruki_testy", "", Nothing, Nothing, "ADMIN", Nothing, Nothing, Nothing, typ, Nothing, "Wydruki")
        JK_CFG.JK_CFG_Zapisz("Domyślna nazwa pliku, dostępne macro: @@RODZAJ_WYDRUKU@@ ; @@FIRMA@@ ; @@DATA_CZAS@@ ; @@NR_PELNY@@ ; @@TRNID@@ ; @@PODID@@ ; @@PRAID@@", Szablon, "", Nothing, Nothing, "ADMIN", Nothing, Nothing, Nothing, typ, Nothing, "Wydruki")
        Dim folder = IO.Path.Combine(Environment.CurrentDirectory, "WYDRUKI_TESTY")
        ' Removes files left by earlier runs, so that neither Czekaj_Na nor the _B suffix test can
        ' pass on a stale file.
        If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        f = Uruchom_Form1()
        Dodaj_Wpis()
        Zaznacz_Pierwszy(f)
        ' The demo flag is cleared only around the save click. Zamknij sets it back as well, in
        ' case Kliknij throws.
        Module_JK_Licencja._Czy_Wersja_Demo = False
        Kliknij(f, "Button_ZapiszOPT")
        Module_JK_Licencja._Czy_Wersja_Demo = True
        ' Every expected file name below depends on this document number and on TrnID 1.
        Assert.That(Wartosc("SELECT Trn_NumerPelny FROM cdn.TraNag WHERE Trn_TrnID = 1"), [Is].EqualTo("PW/1/" & Date.Now.Year))
    End Sub

    <TearDown>
    Public Sub Zamknij()
        Module_JK_Licencja._Czy_Wersja_Demo = True
        Przywroc_Optime()
        ' f is still Nothing if Przygotuj failed before the form was started.
        If f IsNot Nothing Then f.Close()
    End Sub

    Private Function Plik(nazwa As String) As String
        Return IO.Path.Combine(Environment.CurrentDirectory, "WYDRUKI_TESTY", nazwa)
    End Function

    Private Function Czekaj_Na(plik As String) As Boolean
        ' Polls up to 200 times at 50 ms, about 10 seconds in all. DoEvents lets the form keep
        ' handling messages while the file is written. It returns False on timeout.
        For i = 1 To 200
            If IO.File.Exists(plik) Then Return True
            Threading.Thread.Sleep(50)
            Application.DoEvents()
        Next
        Return False
    End Function

    <Test>
    Public Sub Drukuj_protokol_zapisuje_plik_dokumentu_zaznaczonego_wpisu()
        Zaznacz_Pierwszy(f)
        Kliknij(f, "Button_Drukuj_Protokol")
        Dim p = Plik("PROTOKOL_PW_1_" & Date.Now.Year & "_1.PDF")
        ' The path is passed as the failure message, so a timeout shows which file was missing.
        Assert.That(Czekaj_Na(p), [Is].True, p)
        Assert.That(IO.File.ReadAllText(p), Does.Contain("Dokument: PW/1/" & Date.Now.Year))
    End Sub

    <Test>
    Public Sub Drukuj_Asynchronicznie_drukuje_z_definicja_PZ_a_bez_niej_zwraca_pusty_tekst()
        Dim sql = "INSERT INTO dbo.JK_CFG (CFG_Aplikacja, CFG_Stanowisko, CFG_Uzytkownik, CFG_SessionID, CFG_Profil, CFG_Uwagi, CFG_Typ, CFG_Parametr, CFG_Wartosc, CFG_ListaWartosci, CFG_GrupaPar) VALUES ('MisaLin', '', 'ADMIN', '', 'Podstawowy', '', 'tekst', '_Dokumenty_Definicje_Wydrukow', '{0}', '', 'Wydruki')"
        ' The definition holds only the FA entry, so the call is expected to return an empty
        ' string.
        Module_JK_Tabele.Tabela_WykonajPolecenie(String.Format(sql, "1^FA^0^1834^Identyfikator~Trn_TrnID^\\localhost\Drukarka1"), False, 0)
        Assert.That(MisaLin.JK_Asynchroniczne_Class.Drukuj_Asynchronicznie(f, "ADMIN", 1), [Is].EqualTo(""))

        ' Appends a second, PZ entry after the "#" separator. With it, the call returns "OK - "
        ' followed by the file name.
        Module_JK_Tabele.Tabela_WykonajPolecenie("UPDATE dbo.JK_CFG SET CFG_Wartosc = '1^FA^0^1834^Identyfikator~Trn_TrnID^#1^PZ^0^1^Identyfikator~Trn_TrnID^' WHERE CFG_Aplikacja = 'MisaLin' AND CFG_Parametr = '_Dokumenty_Definicje_Wydrukow'", False, 0)
        Dim nazwa = "PROTOKOL_PW_1_" & Date.Now.Year & "_1.PDF"
        Assert.That(MisaLin.JK_Asynchroniczne_Class.Drukuj_Asynchronicznie(f, "ADMIN", 1), [Is].EqualTo("OK - " & nazwa))
        Assert.That(IO.File.ReadAllText(Plik(nazwa)), Does.Contain("Trn_TrnID = 1"))
    End Sub

    <Test>
    Public Sub Blad_wydruku_wraca_jako_status()
        Dim w As New MisaLin.JK_Wydruki_Class("ADMIN")
        ' A missing transaction (TrnID 99) comes back as a status string starting with "Message:"
        ' instead of an exception.
        Assert.That(w.Wydrukuj(f, 0, True, "Trn_TrnID = 99"), Does.StartWith("Message: Nie znaleziono obiektu"))
    End Sub

    <Test>
    Public Sub Drugi_plik_tej_samej_instancji_dostaje_litere_B()
        Dim w As New MisaLin.JK_Wydruki_Class("ADMIN")
        ' Both calls use the same instance. The second file gets "_B" before the extension.
        ' _Pliki_Wynikowe keeps both paths in call order, so index 1 is the second file.
        Assert.That(w.Wydruk_do_PDF(f, "ADMIN", "Trn_TrnID = 1", ""), Does.StartWith("OK"))
        Assert.That(w.Wydruk_do_PDF(f, "ADMIN", "Trn_TrnID = 1", ""), Does.StartWith("OK"))
        Assert.That(w._Pliki_Wynikowe, Has.Count.EqualTo(2))
        Assert.That(w._Pliki_Wynikowe(1).ToString, Does.EndWith("PROTOKOL_PW_1_" & Date.Now.Year & "_1_B.PDF"))
        Assert.That(IO.File.Exists(Plik("PROTOKOL_PW_1_" & Date.Now.Year & "_1_B.PDF")), [Is].True)
    End Sub

End Class
