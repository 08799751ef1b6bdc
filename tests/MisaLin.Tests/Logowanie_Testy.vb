Imports JK_Bibliotekax_4

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class Logowanie_Testy

    <SetUp>
    Public Sub Przygotuj()
        Nowa_Baza()
        Dodaj_Operatora("ADMIN", Haslo_Admina, "Tak")
        Dodaj_Operatora("JAN", "jan1", "Nie")
    End Sub

    <Test>
    Public Sub Bledne_haslo_jest_odrzucane_a_wlasciwe_loguje_operatora()
        ' The login responder is armed before Form1 exists, because showing the form opens the
        ' login dialog; its timer ticks first type a wrong password and then the correct one,
        ' recording each distinct rejection message.
        Dim komunikaty = Odpowiadaj_Logowaniu("JAN", "zle", "jan1")
        Dim f As New MisaLin.Form1
        f.Show()
        Assert.That(komunikaty, Has.Count.EqualTo(1), "jedno odrzucone hasło")
        Assert.That(Module_JK_Tabele.__OPT_Operator, [Is].EqualTo("JAN"))
        Assert.That(Module_JK_Tabele.__OPT_Haslo, [Is].EqualTo("jan1"))
        ' JAN was added with the admin flag "Nie", so the delete button must stay hidden.
        Assert.That(f.Controls.Find("Button_Kasuj", True)(0).Visible, [Is].False, "Kasuj tylko dla administratora")
        f.Close()
    End Sub

End Class
