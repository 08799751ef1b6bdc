Imports JK_Bibliotekax_4

''' <summary>Kroki wspólne testów Optimy i wydruków: folder Optimy zastępczej, wpis w siatce, kliknięcia.</summary>
Public Module Optima_Pomoc

    ''' <summary>Folder Optimy (zastępczej) w rejestrze = folder testów, który ma jej DLL; obok GenRap.</summary>
    Private pPoprzednia_Sciezka As Object
    ''' <summary>
    ''' Set only by Przygotuj_Optime, so Przywroc_Optime writes to the registry only after a
    ''' preparation and only once per preparation.
    ''' </summary>
    Private pPrzygotowano As Boolean

    Public Sub Przygotuj_Optime()
        ' The test run's working directory becomes the configured folder, so the GenRap subfolder
        ' is created beside the test binaries.
        Dim pFolder = Environment.CurrentDirectory
        ' GetValue returns Nothing when the key or the value is absent; Przywroc_Optime then
        ' deletes the value instead of writing it back.
        pPoprzednia_Sciezka = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JK_Bibliotekax_4", "Sciezka_Optima", Nothing)
        pPrzygotowano = True
        ' Creates the GenRap subfolder and a file named GenRapClient.exe in it, so that path
        ' exists under the configured folder.
        IO.Directory.CreateDirectory(IO.Path.Combine(pFolder, "GenRap"))
        IO.File.WriteAllText(IO.Path.Combine(pFolder, "GenRap", "GenRapClient.exe"), "GenRap stand-in")
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\JK_Bibliotekax_4")
            k.SetValue("Sciezka_Optima", pFolder)
        End Using
        ' Automatic printing after save is set to "Nie" and warehouse 1's document symbol to PW; a
        ' test may override the symbol, as the save test does with PZ.
        JK_Rejestry.Rejestr_Zapisz("Drukuj automatycznie dokument po zapisie do Optimy", "Nie")
        JK_Rejestry.Rejestr_Zapisz("Symbol dokumentu przyjęcia w Optimie dla magazynu 1", "PW")
    End Sub

    ''' <summary>Wpis: Kowalski (1), pszenica (1), brutto 25000, tara 11000, magazyn 1, cena 0,95, protokół P/7.</summary>
    Public Sub Dodaj_Wpis()
        ' Fixed values used by the save test: gross 25000 minus tare 11000 gives the stored net
        ' 14000, the later document quantity; price 0.95; quality results 12.5 and 14.2; the row
        ' starts unlinked with w_Optimie 0 and TrnID 0.
        Module_JK_Tabele.Tabela_WykonajPolecenie("INSERT INTO dbo.MisaLin (MisaLin_Guid, MisaLin_Stanowisko, MisaLin_KntID, MisaLin_KntNazwa, MisaLin_TwrID, MisaLin_TwrNazwa, MisaLin_WagaBrutto, MisaLin_Tara, MisaLin_WagaNetto, " &
            "MisaLin_NrRejestracyjny, MisaLin_Kierowca, MisaLin_Zapach, MisaLin_Szkodniki, MisaLin_Zanieczyszczenia, MisaLin_Bialko, MisaLin_Wilgotnosc, MisaLin_Gestosc, MisaLin_LiczbaOpadania, MisaLin_Gluten, MisaLin_Kielkowanie, " &
            "MisaLin_MagID, MisaLin_MagNazwa, MisaLin_Nrprotokolu, MisaLin_DataPartii, MisaLin_w_Optimie, MisaLin_w_Optimie_TrnID, MisaLin_Cena, MisaLin_Uwagi, JK_Nazwa_Ceny) VALUES " &
            "('g1', 'test', 1, 'Gospodarstwo Rolne', 1, 'Pszenica konsumpcyjna', 25000, 11000, 14000, 'AB123', 'Kowal', 'swoisty', 'brak', 'brak', 12.5, 14.2, 76, 310, 27, 2, " &
            "1, 'Magazyn główny', 'P/7', 'żniwa 2025', 0, 0, 0.95, 'uwagi', 'Detaliczna')", False, 0)
    End Sub

    ''' <summary>Przywraca folder Optimy zapisany w rejestrze przed testem (np. ten z start.sh).</summary>
    Public Sub Przywroc_Optime()
        If Not pPrzygotowano Then Exit Sub
        ' The flag is cleared before the registry write, so a second call, e.g. from a later
        ' TearDown, returns at once.
        pPrzygotowano = False
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\JK_Bibliotekax_4")
            ' DeleteValue with False does not throw when the value is already missing.
            If pPoprzednia_Sciezka Is Nothing Then k.DeleteValue("Sciezka_Optima", False) Else k.SetValue("Sciezka_Optima", pPoprzednia_Sciezka)
        End Using
    End Sub

    ''' <summary>Odświeża siatkę i zaznacza pierwszy wpis (wypełnia formularz).</summary>
    Public Sub Zaznacz_Pierwszy(f As Form)
        ' The grid stays empty until refreshed, so the row inserted after startup only appears
        ' after this click.
        Pole(Of Button)(f, "Button_Odswiez").PerformClick()
        Dim dgv = Pole(Of DataGridView)(f, "DGV")
        dgv.ClearSelection()
        ' CurrentCell is set in the first visible column because the grid refuses an invisible
        ' current cell; making row 0 current is what fills the form.
        dgv.CurrentCell = dgv.Rows(0).Cells(dgv.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index)
        ' Lets the selection-change handlers run before the test reads the form fields.
        Application.DoEvents()
    End Sub

    ''' <summary>Klika włączony przycisk formularza.</summary>
    Public Sub Kliknij(f As Form, przycisk As String)
        Dim b = Pole(Of Button)(f, przycisk)
        ' PerformClick silently does nothing on a disabled button, so this assertion turns a
        ' missed click into a clear failure.
        Assert.That(b.Enabled, [Is].True, przycisk & " włączony")
        b.PerformClick()
        Application.DoEvents()
    End Sub

    Public Function Tekst_Statusu(f As Form) As String
        ' Reads the first item of the first StatusStrip directly on the form; First throws when
        ' there is none.
        Return f.Controls.OfType(Of StatusStrip).First.Items(0).Text
    End Function

End Module

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class Optima_Testy

    Private f As MisaLin.Form1

    <SetUp>
    Public Sub Przygotuj()
        Nowa_Baza()
        Przygotuj_Optime()
        Dodaj_Operatora("ADMIN", Haslo_Admina, "Tak")
        f = Uruchom_Form1()
        ' The row is inserted after Form1 has started, so Zaznacz_Pierwszy must refresh the grid
        ' before selecting it.
        Dodaj_Wpis()
        Zaznacz_Pierwszy(f)
    End Sub

    <TearDown>
    Public Sub Zamknij()
        ' Restores the demo flag to True, the state Wersja_demo_nic_nie_zapisuje asserts at its
        ' start, since other tests switch it off.
        Module_JK_Licencja._Czy_Wersja_Demo = True
        Przywroc_Optime()
        If f IsNot Nothing Then f.Close()
    End Sub

    <Test>
    Public Sub Zapisz_do_Optimy_tworzy_dokument_z_pozycja_atrybutami_i_laczy_wpis()
        Module_JK_Licencja._Czy_Wersja_Demo = False
        ' Changing warehouse 1's symbol from PW to PZ must pick definition 2 and the PZ number
        ' prefix asserted below.
        JK_Rejestry.Rejestr_Zapisz("Symbol dokumentu przyjęcia w Optimie dla magazynu 1", "PZ")
        ' A disabled test field must be left out of the document attributes, as asserted for
        ' Zapach.
        Pole(Of TextBox)(f, "TextBox_Zapach").Enabled = False
        Kliknij(f, "Button_ZapiszOPT")

        ' The number follows the pattern symbol/1/current year, e.g. PZ/1/ followed by the year,
        ' as the first document in an empty table.
        Dim rok = Date.Now.Year
        Dim nag = Module_JK_Tabele.Tabela_Select("*", "cdn.TraNag", "", "", False, 0)
        Assert.That(nag.Rows, Has.Count.EqualTo(1))
        Dim n = nag.Rows(0)
        Assert.That(n("Trn_NumerPelny"), [Is].EqualTo("PZ/1/" & rok))
        Assert.That(CInt(n("Trn_DDfId")), [Is].EqualTo(2), "definicja PZ z symbolu magazynu 1")
        Assert.That(CInt(n("Trn_PodID")), [Is].EqualTo(1))
        Assert.That(CInt(n("Trn_MagZrdId")), [Is].EqualTo(1))
        Assert.That(n("Trn_NumerObcy"), [Is].EqualTo("P/7"))
        Dim el = Module_JK_Tabele.Tabela_Select("*", "cdn.TraElem", "TrE_TrNID = " & n("Trn_TrnID"), "", False, 0).Rows(0)
        Assert.That(CInt(el("TrE_TwrId")), [Is].EqualTo(1))
        ' The quantity is the stored net weight: 25000 − 11000 = 14000.
        Assert.That(CDbl(el("TrE_Ilosc")), [Is].EqualTo(14000), "ilość = waga netto")
        Assert.That(CDbl(el("TrE_Cena")), [Is].EqualTo(0.95).Within(0.0001))
        ' Attribute codes become dictionary keys; ToDictionary would throw if a code occurred
        ' twice.
        Dim atr = Module_JK_Tabele.Tabela_Select("TrA_Kod, TrA_Wartosc", "cdn.TraElemAtr", "TrA_TrEId = " & el("TrE_TrEID"), "", False, 0).Rows.Cast(Of DataRow).ToDictionary(Function(r) r(0).ToString, Function(r) r(1).ToString)
        Assert.That(atr.Keys, Has.No.Member("Zapach"), "wyłączone badanie nie trafia do dokumentu")
        Assert.That(atr("Białko"), [Is].EqualTo("12.5"))
        Assert.That(atr("Wilgotność"), [Is].EqualTo("14.2"))
        ' The registration number and the driver field are joined with one space.
        Assert.That(atr("NrRejestracyjny"), [Is].EqualTo("AB123 Kowal"))
        Assert.That(atr("NrProtokołu"), [Is].EqualTo("P/7"))
        Assert.That(atr("WagaBrutto"), [Is].EqualTo("25000"))
        Assert.That(Wartosc("SELECT TrD_Wartosc FROM cdn.TraDostawyCechy WHERE TrD_Lp = 1 AND TrD_TrEId = " & el("TrE_TrEID")), [Is].EqualTo("12.5"), "cecha dostawy 1 = Białko")

        ' The entry is linked back: w_Optimie becomes 1 and the stored TrnID equals the new header
        ' ID.
        Dim wpis = Module_JK_Tabele.Tabela_Select("MisaLin_w_Optimie, MisaLin_w_Optimie_TrnID", "dbo.MisaLin", "", "", False, 0).Rows(0)
        Assert.That(CInt(wpis(0)), [Is].EqualTo(1))
        Assert.That(CInt(wpis(1)), [Is].EqualTo(CInt(n("Trn_TrnID"))))
        Assert.That(Tekst_Statusu(f), Does.Contain("PZ/1/" & rok))
        Dim dgv = Pole(Of DataGridView)(f, "DGV")
        ' The grid row is updated in place with the document number and "Tak", without another
        ' refresh.
        Assert.That(dgv.Rows(0).Cells("MisaLin_NrOptima").Value, [Is].EqualTo("PZ/1/" & rok))
        Assert.That(dgv.Rows(0).Cells("w_Optimie").Value, [Is].EqualTo("Tak"))
    End Sub

    <Test>
    Public Sub Wersja_demo_nic_nie_zapisuje()
        Assert.That(Module_JK_Licencja._Czy_Wersja_Demo, [Is].True)
        Kliknij(f, "Button_ZapiszOPT")
        Assert.That(CInt(Wartosc("SELECT COUNT(*) FROM cdn.TraNag")), [Is].EqualTo(0))
        Assert.That(CInt(Wartosc("SELECT MisaLin_w_Optimie FROM dbo.MisaLin")), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub Zle_haslo_operatora_nic_nie_zapisuje_i_pokazuje_blad()
        Module_JK_Licencja._Czy_Wersja_Demo = False
        ' The operator password held in memory is overwritten, so the login made during the save
        ' fails; nothing may be written and the status bar must report the login error.
        Module_JK_Tabele.__OPT_Haslo = "złe"
        Kliknij(f, "Button_ZapiszOPT")
        Assert.That(CInt(Wartosc("SELECT COUNT(*) FROM cdn.TraNag")), [Is].EqualTo(0))
        Assert.That(CInt(Wartosc("SELECT MisaLin_w_Optimie FROM dbo.MisaLin")), [Is].EqualTo(0))
        Assert.That(Tekst_Statusu(f), Does.Contain("Błąd logowania do Optimy"))
    End Sub

    <Test>
    Public Sub Waga_netto_to_brutto_minus_tara_a_inaczej_zero()
        ' Wpis ma już magazyn i numer protokołu; brutto poprawione po tarze liczy netto od nowa.
        Dim brutto = Pole(Of NumericUpDown)(f, "NumericUpDown_WagaBrutto")
        Dim tara = Pole(Of NumericUpDown)(f, "NumericUpDown_Tara")
        Dim netto = Pole(Of NumericUpDown)(f, "NumericUpDown_WagaNetto")
        ' Trace: tare 12000, gross 30000 gives net 18000 on WhiteSmoke; tare 31000 exceeds gross,
        ' so net is 0 in red; tare 0 also gives net 0 and turns the tare field orange.
        tara.Value = 12000
        brutto.Value = 30000
        Assert.That(netto.Value, [Is].EqualTo(18000D))
        Assert.That(netto.BackColor, [Is].EqualTo(Drawing.Color.WhiteSmoke))
        tara.Value = 31000
        Assert.That(netto.Value, [Is].EqualTo(0D))
        Assert.That(netto.BackColor, [Is].EqualTo(Drawing.Color.Red))
        tara.Value = 0
        Assert.That(netto.Value, [Is].EqualTo(0D))
        Assert.That(tara.BackColor, [Is].EqualTo(Drawing.Color.Orange))
    End Sub

End Class
