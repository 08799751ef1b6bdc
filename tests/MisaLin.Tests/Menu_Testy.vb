Imports JK_Bibliotekax_4

''' <summary>Ekrany górnego menu (Konfiguracja, Operatorzy, Zmiana hasła) otwierane jego pozycjami.</summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class Menu_Testy

    <SetUp>
    Public Sub Przygotuj()
        Nowa_Baza()
        Dodaj_Operatora("ADMIN", Haslo_Admina, "Tak")
        Dodaj_Operatora("JAN", "jan1", "Nie")
    End Sub

    <Test>
    Public Sub Konfiguracja_zapisuje_wartosci_ktore_czyta_nastepny_start()
        Dim f = Uruchom_Form1()
        ' Nowa_Baza clears the stored parameters, so the warehouse 2 checkbox starts disabled,
        ' just as warehouse 3 later reads back as BRAK.
        Assert.That(Pole(Of CheckBox)(f, "CheckBox_Mag2").Enabled, [Is].False, "domyślnie BRAK")
        Dim zakladki As String() = Nothing, lista As String() = Nothing
        ' The responder is armed before the menu click so its timer tick can work in the window
        ' during that click; values are copied into outer variables and asserted only after
        ' Sprawdz, which rethrows any exception raised inside the action.
        Dim odp = Odpowiadaj_Oknu(Of JK_Form_Konfiguracja)(
            Sub(okno)
                zakladki = okno.TabControl_Grupy.TabPages.Cast(Of TabPage).Select(Function(t) t.Text).ToArray
                ' Pola is keyed by the parameter name, the same key that Rejestr_Odczytaj reads
                ' back after the save.
                okno.Pola("ID magazynu 2").Text = "2"
                Dim wydruk = CType(okno.Pola("Drukuj automatycznie dokument po zapisie do Optimy"), ComboBox)
                lista = wydruk.Items.Cast(Of String).ToArray
                wydruk.SelectedItem = "Nie"
                okno.Button_Zapisz.PerformClick()
            End Sub)
        Pozycja_Menu(f, "Konfiguracja").PerformClick()
        odp.Sprawdz()
        Assert.That(zakladki, [Is].EqualTo({"Ogólne", "Atrybuty dokumentu", "Wydruki"}))
        Assert.That(lista, [Is].EqualTo({"Tak", "Nie"}))
        Assert.That(Rejestr_Odczytaj("ID magazynu 2", False), [Is].EqualTo("2"))
        Assert.That(Rejestr_Odczytaj("Drukuj automatycznie dokument po zapisie do Optimy", False), [Is].EqualTo("Nie"))
        ' A parameter not edited in the window still reads back as the default BRAK.
        Assert.That(Rejestr_Odczytaj("ID magazynu 3", False), [Is].EqualTo("BRAK"))
        f.Close()

        ' A second start of Form1 reads the saved warehouse 2 ID at load time, so the checkbox
        ' that was disabled before is now enabled.
        f = Uruchom_Form1()
        Assert.That(Pole(Of CheckBox)(f, "CheckBox_Mag2").Enabled, [Is].True, "następny start czyta zapisane ID magazynu 2")
        f.Close()
    End Sub

    <Test>
    Public Sub Operator_zrobiony_administratorem_widzi_menu_administratora()
        Dim f = Uruchom_Form1()
        Dim etykieta As Boolean, komunikaty As New List(Of String)
        Dim odp = Odpowiadaj_Oknu(Of JK_Form_Operatorzy)(
            Sub(okno)
                etykieta = okno.Controls.OfType(Of Label).Any(Function(l) l.Text = "Czy operator jest administratorem <Tak / Nie>")
                ' The first parameter text box edits the admin flag (Ope_ParamT_1), so setting it
                ' to "Tak" promotes JAN.
                okno.ListBox_Operatorzy.SelectedItem = "JAN"
                okno.TextBox_Parametry(0).Text = "Tak"
                okno.Button_Zapisz.PerformClick()
                komunikaty.Add(okno.Label_Komunikat.Text)
                ' A new operator with the existing code ADMIN must be rejected; the count query
                ' below checks that no second row was written.
                okno.Button_Nowy.PerformClick()
                okno.TextBox_Kod.Text = "ADMIN"
                okno.Button_Zapisz.PerformClick()
                komunikaty.Add(okno.Label_Komunikat.Text)
                ' The same new-operator form is reused after the rejection, now with an unused
                ' code, so this save succeeds.
                okno.TextBox_Kod.Text = "EWA"
                okno.TextBox_Haslo.Text = "ewa1"
                okno.TextBox_Parametry(0).Text = "Nie"
                okno.Button_Zapisz.PerformClick()
                komunikaty.Add(okno.Label_Komunikat.Text)
                okno.Button_Zamknij.PerformClick()
            End Sub)
        Pozycja_Menu(f, "Operatorzy").PerformClick()
        odp.Sprawdz()
        Assert.That(etykieta, [Is].True, "pole opisane nazwą parametru")
        Assert.That(komunikaty, [Is].EqualTo({"Zapisano operatora JAN.", "Operator ADMIN już istnieje.", "Zapisano operatora EWA."}))
        Assert.That(Wartosc("SELECT COUNT(*) FROM dbo.JK_Operatorzy WHERE Ope_Kod = 'ADMIN'"), [Is].EqualTo(1))
        Assert.That(Wartosc("SELECT Ope_Haslo FROM dbo.JK_Operatorzy WHERE Ope_Kod = 'EWA'"), [Is].EqualTo("ewa1"))
        f.Close()

        ' JAN logs in again with an unchanged password; once promoted, JAN must see both admin
        ' menu items.
        Odpowiadaj_Logowaniu("JAN", "jan1")
        f = New MisaLin.Form1
        f.Show()
        Application.DoEvents()
        Assert.That(Pozycja_Menu(f, "Operatorzy").Visible And Pozycja_Menu(f, "Konfiguracja").Visible, [Is].True)
        f.Close()
    End Sub

    <Test>
    Public Sub Po_zmianie_hasla_stare_jest_odrzucane_a_nowe_loguje()
        Odpowiadaj_Logowaniu("JAN", "jan1")
        Dim f As New MisaLin.Form1
        f.Show()
        Application.DoEvents()
        Dim komunikaty As New List(Of String), wynik As DialogResult
        Dim odp = Odpowiadaj_Oknu(Of JK_Form_ZmianaHasla)(
            Sub(okno)
                ' Three attempts: wrong old password, mismatched new passwords, then a valid
                ' change; the label is cleared before each click, so only messages from that click
                ' are recorded and the valid attempt adds none.
                For Each proba In {({"zle", "nowe1", "nowe1"}), ({"jan1", "nowe1", "inne"}), ({"jan1", "nowe1", "nowe1"})}
                    okno.TextBox_Stare.Text = proba(0)
                    okno.TextBox_Nowe.Text = proba(1)
                    okno.TextBox_Powtorz.Text = proba(2)
                    okno.Label_Komunikat.Text = ""
                    okno.Button_OK.PerformClick()
                    If okno.Label_Komunikat.Text <> "" Then komunikaty.Add(okno.Label_Komunikat.Text)
                Next
                ' DialogResult is read inside the action, while the window is still reachable;
                ' because it is then OK, Odpowiadaj_Oknu does not close the window itself.
                wynik = okno.DialogResult
            End Sub)
        Pozycja_Menu(f, "Zmiana hasła").PerformClick()
        odp.Sprawdz()
        Assert.That(komunikaty, [Is].EqualTo({"Błędne stare hasło.", "Nowe hasła się różnią."}))
        Assert.That(wynik, [Is].EqualTo(DialogResult.OK))
        f.Close()

        ' At the next login the old password is tried first and must be the only rejection before
        ' the new one is accepted.
        komunikaty = Odpowiadaj_Logowaniu("JAN", "jan1", "nowe1")
        f = New MisaLin.Form1
        f.Show()
        Assert.That(komunikaty, Has.Count.EqualTo(1), "stare hasło odrzucone")
        Assert.That(Module_JK_Tabele.__OPT_Haslo, [Is].EqualTo("nowe1"))
        f.Close()
    End Sub

    ''' <summary>Pozycja górnego menu po tekście (pola TSMI_ są chronione w bibliotece).</summary>
    Private Shared Function Pozycja_Menu(f As Form, tekst As String) As ToolStripMenuItem
        ' Single throws when no top-level item or more than one has this exact text, so a renamed
        ' or duplicated menu entry fails the test.
        Return f.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).Single(Function(i) i.Text = tekst)
    End Function

End Class
