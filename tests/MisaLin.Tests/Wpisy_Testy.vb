Imports JK_Bibliotekax_4

''' <summary>Nowy wpis przez okno wyboru (Form2), edycja, zapis i kasowanie wpisów.</summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class Wpisy_Testy

    Private f As MisaLin.Form1

    <SetUp>
    Public Sub Przygotuj()
        Nowa_Baza()
        Dodaj_Operatora("ADMIN", Haslo_Admina, "Tak")
    End Sub

    <TearDown>
    Public Sub Zamknij()
        ' f stays Nothing when a test fails before Uruchom_Form1, hence the check.
        If f IsNot Nothing Then f.Close()
    End Sub

    Private Shared Sub Zaznacz(dgv As DataGridView, kolumna As String, wartosc As Object)
        dgv.ClearSelection()
        ' First throws when no row has that value, so a missing contractor or product code fails
        ' the test.
        dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(kolumna).Value.ToString = wartosc.ToString).Selected = True
    End Sub

    ''' <summary>"Nowy wpis": w oknie wyboru zaznacza kontrahenta i towar i wybiera cenę przyciskiem nr_ceny.</summary>
    Private Function Nowy_Wpis(knt_kod As String, twr_kod As String, nr_ceny As Integer) As List(Of String)
        Dim towary As New List(Of String)
        Dim odp = Odpowiadaj_Oknu(Of MisaLin.Form2)(
            Sub(okno)
                ' The price button name ends with nr_ceny; before any selection it must be
                ' disabled.
                Dim cena = Pole(Of Button)(okno, "Button_Wybierz_Cena" & nr_ceny)
                Assert.That(cena.Enabled, [Is].False, "cena bez zaznaczenia")
                Dim twr = Pole(Of DataGridView)(okno, "DGV_TWR")
                ' Product codes are captured before selecting, so callers can compare the full
                ' offered list.
                towary.AddRange(twr.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Twr_Kod").Value.ToString))
                Zaznacz(Pole(Of DataGridView)(okno, "DGV_KNT"), "Knt_Kod", knt_kod)
                Zaznacz(twr, "Twr_Kod", twr_kod)
                cena.PerformClick()
            End Sub)
        Pole(Of Button)(f, "Button_NowyWpis").PerformClick()
        odp.Sprawdz()
        Return towary
    End Function

    Private Sub Wypelnij_Badania()
        ' Only enabled fields get 11.5; fields disabled because the product lacks the attribute
        ' are left untouched.
        For Each nazwa In {"NumericUpDown_Bialko", "NumericUpDown_Wilgotnosc", "NumericUpDown_Gestosc", "NumericUpDown_LiczbaOpadania", "NumericUpDown_Gluten", "NumericUpDown_Kielkowanie"}
            Dim n = Pole(Of NumericUpDown)(f, nazwa)
            If n.Enabled Then n.Value = 11.5D
        Next
        ' Gross 24.5 minus tare 10.25 gives the stored net 14.25 checked after save.
        Pole(Of NumericUpDown)(f, "NumericUpDown_WagaBrutto").Value = 24.5D
        Pole(Of NumericUpDown)(f, "NumericUpDown_Tara").Value = 10.25D
        Pole(Of TextBox)(f, "TextBox_NrRejestracyjny").Text = "LU 12345"
        Pole(Of TextBox)(f, "TextBox_NrProtokolu").Text = "P/1"
    End Sub

    Private Function Kod(tabela As String, kolumna_id As String, kolumna_kod As String, kod_ As String) As Integer
        Return CInt(Wartosc("SELECT " & kolumna_id & " FROM " & tabela & " WHERE " & kolumna_kod & " = '" & kod_ & "'"))
    End Function

    <Test>
    Public Sub Nowy_wpis_z_okna_wyboru_zapisuje_kontrahenta_towar_cene_i_magazyn()
        f = Uruchom_Form1()
        Dim towary = Nowy_Wpis("KOWALSKI", "PSZENICA", 2)
        ' Product code OWIES must not be offered; the test treats it as inactive.
        Assert.That(towary, Has.None.EqualTo("OWIES"), "towary nieaktywne pominięte")
        Assert.That(Pole(Of TextBox)(f, "TextBox_Zapach").Text, [Is].EqualTo("swoisty"))
        Wypelnij_Badania()
        Dim zapisz = Pole(Of Button)(f, "Button_Zapisz")
        ' Save stays disabled until a warehouse is ticked.
        Assert.That(zapisz.Enabled, [Is].False, "bez magazynu nie ma zapisu")
        Pole(Of CheckBox)(f, "CheckBox_Mag1").Checked = True
        Assert.That(zapisz.Enabled, [Is].True)
        zapisz.PerformClick()

        Dim wpis = Module_JK_Tabele.Tabela_Select("*", "dbo.MisaLin", "", "", False, 0)
        Assert.That(wpis.Rows, Has.Count.EqualTo(1))
        Dim w = wpis.Rows(0)
        Dim twr_id = Kod("cdn.Towary", "Twr_TwrID", "Twr_Kod", "PSZENICA")
        Assert.That(w("MisaLin_KntID"), [Is].EqualTo(Kod("cdn.Kontrahenci", "Knt_KntID", "Knt_Kod", "KOWALSKI")))
        Assert.That(w("MisaLin_TwrID"), [Is].EqualTo(twr_id))
        ' Price button 2 maps to price number 2 in cdn.TwrCeny and stores its name "Hurtowa 1".
        Assert.That(w("JK_Nazwa_Ceny"), [Is].EqualTo("Hurtowa 1"))
        Assert.That(w("MisaLin_Cena"), [Is].EqualTo(Wartosc("SELECT TwC_Wartosc FROM cdn.TwrCeny WHERE TwC_TwCNumer = 2 AND TwC_TwrID = " & twr_id)))
        Assert.That(w("MisaLin_MagID"), [Is].EqualTo(1))
        Assert.That(w("MisaLin_WagaNetto"), [Is].EqualTo(14.25D))
        Assert.That(w("MisaLin_Gluten"), [Is].EqualTo(11.5D))
    End Sub

    <Test>
    Public Sub Badania_wlacza_atrybut_towaru_a_puste_wlaczone_badanie_blokuje_zapis()
        f = Uruchom_Form1()
        Nowy_Wpis("KOWALSKI", "RZEPAK", 1)
        ' Rapeseed has no Gluten attribute, so that field is disabled while moisture is enabled.
        Assert.That(Pole(Of NumericUpDown)(f, "NumericUpDown_Gluten").Enabled, [Is].False, "rzepak nie ma atrybutu Gluten")
        Assert.That(Pole(Of NumericUpDown)(f, "NumericUpDown_Wilgotnosc").Enabled, [Is].True)
        Wypelnij_Badania()
        Pole(Of CheckBox)(f, "CheckBox_Mag1").Checked = True
        Assert.That(Pole(Of Button)(f, "Button_Zapisz").Enabled, [Is].True)
        ' An enabled test set to zero counts as empty: save is disabled and the field turns red.
        Pole(Of NumericUpDown)(f, "NumericUpDown_Wilgotnosc").Value = 0
        Assert.That(Pole(Of Button)(f, "Button_Zapisz").Enabled, [Is].False)
        Assert.That(Pole(Of NumericUpDown)(f, "NumericUpDown_Wilgotnosc").BackColor, [Is].EqualTo(Drawing.Color.Red))
    End Sub

    <Test>
    Public Sub Grupa_towarowa_z_ustawien_ogranicza_towary_w_oknie_wyboru()
        ' From "12; 15, x" the test expects groups 12 and 15, with the non-number x ignored.
        Rejestr_Zapisz("Ogranicz towary do grupy towarowej (ID Grupy)", "12; 15, x")
        f = Uruchom_Form1()
        Dim towary = Nowy_Wpis("KOWALSKI", "RZEPAK", 1)
        Dim w_grupie = Module_JK_Tabele.Tabela_Select("Twr_Kod", "cdn.Towary", "Twr_TwGGIDNumer IN (12, 15) AND Twr_Nieaktywny = 0", "", False, 0).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString)
        Assert.That(towary, [Is].EquivalentTo(w_grupie))

        ' With no valid group ID every active product is offered; the same Form1 is reused for the
        ' second new entry.
        Rejestr_Zapisz("Ogranicz towary do grupy towarowej (ID Grupy)", "x")
        towary = Nowy_Wpis("KOWALSKI", "RZEPAK", 1)
        Dim aktywne = Module_JK_Tabele.Tabela_Select("Twr_Kod", "cdn.Towary", "Twr_Nieaktywny = 0", "", False, 0).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString)
        Assert.That(towary, [Is].EquivalentTo(aktywne), "bez poprawnego ID grupy wszystkie aktywne")
    End Sub

    <Test>
    Public Sub Cena_z_okna_wyboru_nie_zalezy_od_kultury_a_brak_ceny_daje_zero()
        f = Uruchom_Form1()
        Dim kultura = Threading.Thread.CurrentThread.CurrentCulture
        ' Under en-US the price must still read 0.95, so the conversion must not depend on the
        ' thread culture; the original culture is restored in Finally.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Nowy_Wpis("KOWALSKI", "PSZENICA", 1)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = kultura
        End Try
        Assert.That(Pole(Of NumericUpDown)(f, "NumericUpDown_Cena").Value, [Is].EqualTo(0.95D))

        ' With price number 2 of product ID 2 deleted, picking price 2 for rye must give 0; the
        ' test relies on that being rye's row.
        Module_JK_Tabele.Tabela_WykonajPolecenie("DELETE FROM cdn.TwrCeny WHERE TwC_TwrID = 2 AND TwC_TwCNumer = 2", False, 0)
        Nowy_Wpis("NOWAK", "ŻYTO", 2)
        Assert.That(Pole(Of TextBox)(f, "TextBox_Towar").Text, [Is].EqualTo("Żyto"))
        Assert.That(Pole(Of NumericUpDown)(f, "NumericUpDown_Cena").Value, [Is].EqualTo(0D))
    End Sub

    <Test>
    Public Sub Zapis_zaznaczonego_wpisu_zmienia_go_a_Kasuj_go_usuwa()
        f = Uruchom_Form1()
        Nowy_Wpis("KOWALSKI", "PSZENICA", 1)
        Wypelnij_Badania()
        Pole(Of CheckBox)(f, "CheckBox_Mag1").Checked = True
        Pole(Of Button)(f, "Button_Zapisz").PerformClick()

        Dim dgv = Pole(Of DataGridView)(f, "DGV")
        ' Selecting the saved row fills the form, so the next save changes that row: the count
        ' stays 1.
        dgv.Rows(0).Selected = True
        Assert.That(Pole(Of TextBox)(f, "TextBox_NrRejestracyjny").Text, [Is].EqualTo("LU 12345"), "zaznaczenie wypełnia formularz")
        Pole(Of TextBox)(f, "TextBox_NrRejestracyjny").Text = "WA 999"
        Pole(Of Button)(f, "Button_Zapisz").PerformClick()
        Assert.That(Wartosc("SELECT COUNT(*) FROM dbo.MisaLin"), [Is].EqualTo(1))
        Assert.That(Wartosc("SELECT MisaLin_NrRejestracyjny FROM dbo.MisaLin"), [Is].EqualTo("WA 999"))

        dgv.Rows(0).Selected = True
        Dim kasuj = Pole(Of Button)(f, "Button_Kasuj")
        ' ADMIN is an administrator, so the delete button is visible and enabled for the selected
        ' row.
        Assert.That(kasuj.Visible And kasuj.Enabled, [Is].True)
        kasuj.PerformClick()
        Assert.That(Wartosc("SELECT COUNT(*) FROM dbo.MisaLin"), [Is].EqualTo(0))
        ' After deleting, the grid must also be empty, not just the table.
        Assert.That(dgv.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow), [Is].EqualTo(0))
    End Sub

End Class
