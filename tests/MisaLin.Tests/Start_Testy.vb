Imports JK_Bibliotekax_4

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class Start_Testy

    <SetUp>
    Public Sub Przygotuj()
        Nowa_Baza()
        Dodaj_Operatora("ADMIN", Haslo_Admina, "Tak")
    End Sub

    <Test>
    Public Sub Pierwszy_start_tworzy_tabele_MisaLin_i_zapisuje_znacznik_a_drugi_ja_pomija()
        Dim f = Uruchom_Form1()
        Dim kolumny = Module_JK_Tabele.Tabela_Select("*", "dbo.MisaLin", "", "", False, 0).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToList
        ' The first start must create the table with 31 columns, including the Optima link, price
        ' name and timestamp columns.
        Assert.That(kolumny, Has.Count.EqualTo(31))
        Assert.That(kolumny, Has.Member("MisaLin_w_Optimie_TrnID").And.Member("JK_Nazwa_Ceny").And.Member("MisaLin_TS"))
        ' In LIKE the underscores match any single character; the marker row for all users must
        ' read "Tak".
        Assert.That(Wartosc("SELECT CFG_Wartosc FROM dbo.JK_CFG WHERE CFG_Parametr LIKE 'Aktualizacja tabeli MisaLin _MisaLin_Test_ %' AND CFG_Uzytkownik = 'AllUsers'"), [Is].EqualTo("Tak"))
        Assert.That(Module_JK_Tabele.JK_Form_Aktualizacja_Tabel_Form, [Is].Not.Null, "okno aktualizacji przy pierwszym starcie")
        f.Close()

        ' The window reference is reset so the second start can show that it created no update
        ' window.
        Module_JK_Tabele.JK_Form_Aktualizacja_Tabel_Form = Nothing
        f = Uruchom_Form1()
        Assert.That(Module_JK_Tabele.JK_Form_Aktualizacja_Tabel_Form, [Is].Null, "drugi start pomija aktualizację")
        f.Close()
    End Sub

    <Test>
    Public Sub Start_pokazuje_nazwy_magazynow_a_BRAK_wylacza_pole()
        ' Only warehouse 2 gets an ID; warehouse 3 keeps the default BRAK and must be disabled,
        ' while warehouse 1 is enabled with no stored value.
        Rejestr_Zapisz("ID magazynu 2", "2")
        Dim f = Uruchom_Form1()
        Dim mag1 = CType(f.Controls.Find("CheckBox_Mag1", True)(0), CheckBox)
        Dim mag2 = CType(f.Controls.Find("CheckBox_Mag2", True)(0), CheckBox)
        Dim mag3 = CType(f.Controls.Find("CheckBox_Mag3", True)(0), CheckBox)
        Assert.That(mag1.Text, [Is].EqualTo(Wartosc("SELECT Mag_Nazwa FROM cdn.Magazyny WHERE Mag_MagId = 1")))
        Assert.That(mag2.Text, [Is].EqualTo(Wartosc("SELECT Mag_Nazwa FROM cdn.Magazyny WHERE Mag_MagId = 2")))
        Assert.That(mag1.Enabled And mag2.Enabled, [Is].True)
        Assert.That(mag3.Enabled, [Is].False)
        f.Close()
    End Sub

End Class
