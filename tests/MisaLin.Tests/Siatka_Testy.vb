Imports JK_Bibliotekax_4

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class Siatka_Testy

    Private f As MisaLin.Form1

    <SetUp>
    Public Sub Przygotuj()
        Nowa_Baza()
        Dodaj_Operatora("ADMIN", Haslo_Admina, "Tak")
        f = Uruchom_Form1()
        ' Three rows; only the third has w_Optimie = 1, i.e. it is already saved, and it is the
        ' one the archive checkbox hides.
        For Each w In {"'Kowalski', 0", "'Nowak', 0", "'Zieliński', 1"}
            Module_JK_Tabele.Tabela_WykonajPolecenie("INSERT INTO dbo.MisaLin (MisaLin_KntNazwa, MisaLin_w_Optimie) VALUES (" & w & ")", False, 0)
        Next
    End Sub

    <TearDown>
    Public Sub Zamknij()
        f.Close()
    End Sub

    Private Function Wiersze() As List(Of String)
        ' The new-row placeholder is skipped because its cell Value is Nothing and ToString would
        ' throw.
        Return Pole(Of DataGridView)(f, "DGV").Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("MisaLin_KntNazwa").Value.ToString).ToList
    End Function

    <Test>
    Public Sub Odswiez_wczytuje_wpisy_a_szukanie_je_zaweza()
        ' Rows inserted after startup are not shown until the grid is refreshed.
        Assert.That(Wiersze(), [Is].Empty)
        Pole(Of Button)(f, "Button_Odswiez").PerformClick()
        Assert.That(Wiersze(), [Is].EquivalentTo({"Kowalski", "Nowak", "Zieliński"}))

        ' Setting the text filters at once and ignores case: lowercase "nowa" must still match the
        ' capitalised name.
        Pole(Of TextBox)(f, "TextBox_Szukaj").Text = "nowa"
        Assert.That(Wiersze(), [Is].EquivalentTo({"Nowak"}))
        Pole(Of Button)(f, "Button_Filtruj_Kasuj").PerformClick()
        Assert.That(Wiersze(), Has.Count.EqualTo(3))
    End Sub

    <Test>
    Public Sub Archiwalne_pokazuje_lub_ukrywa_wpisy_zapisane_w_Optimie()
        Dim archiwalne = Pole(Of CheckBox)(f, "CheckBox_Archiwalne")
        ' No refresh precedes this, so the expected rows come from the checkbox change alone.
        archiwalne.Checked = False
        Assert.That(Wiersze(), [Is].EquivalentTo({"Kowalski", "Nowak"}))
        archiwalne.Checked = True
        Assert.That(Wiersze(), [Is].EquivalentTo({"Kowalski", "Nowak", "Zieliński"}))
    End Sub

End Class
