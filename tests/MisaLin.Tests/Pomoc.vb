Imports JK_Bibliotekax_4

''' <summary>Wspólne kroki testów: świeża baza zastępcza, operator, start Form1 z logowaniem.</summary>
Public Module Pomoc

    ''' <summary>
    ''' The setups add ADMIN with this password and Uruchom_Form1 logs in with it for every
    ''' operator, so the two must match.
    ''' </summary>
    Public Const Haslo_Admina As String = "tajne"

    ''' <summary>Zamyka połączenie, usuwa pliki bazy testów i parametry zapisane w rejestrze.</summary>
    Public Sub Nowa_Baza()
        ' The open forms are copied to a list first, because disposing a form removes it from
        ' Application.OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            f.Dispose()
        Next
        ' The connection is closed before the misalin_test* files are deleted, so they are not
        ' held open.
        If Module_JK_Tabele.Connection_Baza IsNot Nothing Then Module_JK_Tabele.Connection_Baza.Close()
        For Each plik In IO.Directory.GetFiles(Environment.CurrentDirectory, "misalin_test*")
            IO.File.Delete(plik)
        Next
        ' Parameters live under a subkey named after the entry assembly, or after the library
        ' assembly when there is no entry assembly; False makes a missing subkey no error.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\JK_Bibliotekax_4\" & If(Reflection.Assembly.GetEntryAssembly(), GetType(Module_JK_Tabele).Assembly).GetName().Name, False)
        JK_Module1.Operatorzy_Parametry.Clear()
        ' Cleared so Start_Testy can tell whether a start created the update window.
        Module_JK_Tabele.JK_Form_Aktualizacja_Tabel_Form = Nothing
        Dim f0 As New Form
        Module_JK_Tabele.Ustal_Connection(f0, False, "", True)
        ' The test treats f0.Tag set to True by Ustal_Connection as a successful connection.
        Assert.That(f0.Tag, [Is].True, "połączenie z bazą zastępczą")
    End Sub

    Public Sub Dodaj_Operatora(kod As String, haslo As String, admin As String)
        ' The first parameter column holds the admin flag ("Tak"/"Nie"); the other four are left
        ' empty.
        Module_JK_Tabele.Tabela_WykonajPolecenie("INSERT INTO dbo.JK_Operatorzy (Ope_Kod, Ope_Haslo, Ope_ParamT_1, Ope_ParamT_2, Ope_ParamT_3, Ope_ParamT_4, Ope_ParamT_5) VALUES ('" & kod & "', '" & haslo & "', '" & admin & "', '', '', '', '')", False, 0)
    End Sub

    ''' <summary>Przy najbliższych taktach zegara wpisuje kolejne hasła w otwartym oknie logowania i klika OK.</summary>
    Public Function Odpowiadaj_Logowaniu(operator_ As String, ParamArray hasla As String()) As List(Of String)
        Dim komunikaty As New List(Of String)
        Dim kolejka As New Queue(Of String)(hasla)
        ' A WinForms timer ticks on the UI thread only while messages are pumped, e.g. inside the
        ' modal login loop opened by Form1's Show.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim okno = Application.OpenForms.OfType(Of JK_Form_Logowanie).FirstOrDefault
                               If okno Is Nothing OrElse Not okno.Visible Then Return
                               ' Each distinct message is recorded once, so a repeated identical
                               ' rejection counts only once.
                               If okno.Label_Komunikat.Text <> "" AndAlso Not komunikaty.Contains(okno.Label_Komunikat.Text) Then komunikaty.Add(okno.Label_Komunikat.Text)
                               ' When the passwords run out the timer stops, leaving the dialog
                               ' open.
                               If kolejka.Count = 0 Then t.Stop() : Return
                               okno.ComboBox_Operator.SelectedItem = operator_
                               okno.TextBox_Haslo.Text = kolejka.Dequeue
                               okno.Button_OK.PerformClick()
                               ' Stops as soon as a password is accepted, so remaining passwords
                               ' are never typed.
                               If okno.DialogResult = DialogResult.OK Then t.Stop()
                           End Sub
        t.Start()
        ' The list is returned empty and filled by later ticks, so callers read it only after
        ' showing the form.
        Return komunikaty
    End Function

    ''' <summary>Start programu jak MyApplication: New Form1, pokazanie okna (Form1_Load z logowaniem).</summary>
    Public Function Uruchom_Form1(Optional operator_ As String = "ADMIN") As MisaLin.Form1
        ' Must be armed before Show, because Form1's load opens the login dialog.
        Odpowiadaj_Logowaniu(operator_, Haslo_Admina)
        Dim f As New MisaLin.Form1
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Public Function Pole(Of T As Control)(f As Form, nazwa As String) As T
        ' Find searches nested controls too; indexing (0) throws when no control has this name,
        ' and CType throws when it is another type.
        Return CType(f.Controls.Find(nazwa, True)(0), T)
    End Function

    Public Function Wartosc(sql As String) As Object
        ' Returns the first column of the first row; a query that returns no rows throws.
        Return Module_JK_Tabele.Tabela_WykonajPolecenie_ExecuteReader(sql, False, 0).Rows(0)(0)
    End Function

    Public Class Odpowiedz
        Public Zegar As New Timer With {.Interval = 50}
        Public Otwarte As Boolean
        Public Blad As Exception

        ''' <summary>Po powrocie z menu: okno musiało się otworzyć, a błąd z akcji wraca do testu.</summary>
        Public Sub Sprawdz()
            ' Stopping the timer keeps a leftover tick from acting on a window opened later in the
            ' test.
            Zegar.Stop()
            Assert.That(Otwarte, [Is].True, "okno otwarte z menu")
            ' ExceptionDispatchInfo rethrows with the original stack trace, so an assertion
            ' failing inside the action fails the test.
            If Blad IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Blad).Throw()
        End Sub
    End Class

    ''' <summary>Przy pierwszym takcie zegara z otwartym oknem T wykonuje w nim akcję; potem okno zamyka, jeśli jeszcze jest otwarte.</summary>
    Public Function Odpowiadaj_Oknu(Of T As Form)(akcja As Action(Of T)) As Odpowiedz
        Dim odp As New Odpowiedz
        AddHandler odp.Zegar.Tick, Sub()
                                       Dim okno = Application.OpenForms.OfType(Of T).FirstOrDefault
                                       If okno Is Nothing OrElse Not okno.Visible Then Return
                                       ' Stopping before the action means it runs only once, even
                                       ' when its clicks pump messages and let the timer tick
                                       ' again.
                                       odp.Zegar.Stop()
                                       odp.Otwarte = True
                                       Try
                                           akcja(okno)
                                       Catch ex As Exception
                                           odp.Blad = ex
                                       End Try
                                       ' The window is closed only if the action left it visible
                                       ' without a DialogResult, so windows the action already
                                       ' closed or accepted are left alone.
                                       If okno.Visible AndAlso okno.DialogResult = DialogResult.None Then okno.Close()
                                   End Sub
        odp.Zegar.Start()
        Return odp
    End Function

End Module
