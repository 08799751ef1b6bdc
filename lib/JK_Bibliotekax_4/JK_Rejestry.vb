Imports Microsoft.Win32

''' <summary>Parametry programu w rejestrze bieżącego użytkownika (Software\JK_Bibliotekax_4\…).</summary>
Public Module JK_Rejestry

    ''' <summary>
    ''' Each application gets its own subkey, and value names are the parameter names.
    ''' </summary>
    Private Function Klucz_Aplikacji() As String
        Return "Software\JK_Bibliotekax_4\" & Nazwa_Aplikacji()
    End Function

    ''' <summary>Zapisana wartość parametru albo jego wartość domyślna z MyApp_Par_Dodatkowe.</summary>
    Public Function Rejestr_Odczytaj(Nazwa As String, Czy_Globalny As Boolean) As String
        ' OpenSubKey opens read-only and gives Nothing when the key is missing.
        Using pKlucz As RegistryKey = Registry.CurrentUser.OpenSubKey(Klucz_Aplikacji())
            Dim pWartosc As Object = If(pKlucz Is Nothing, Nothing, pKlucz.GetValue(Nazwa))
            ' A stored value wins even when it is an empty string. Only a missing value falls back
            ' to the default.
            If pWartosc IsNot Nothing Then Return pWartosc.ToString
        End Using
        Dim pPar = MyApp_Par_Dodatkowe.Find(Function(p) p.Nazwa = Nazwa)
        ' An unknown name with no stored value gives "".
        Return If(pPar Is Nothing, "", pPar.Domyslna)
    End Function

    Public Sub Rejestr_Zapisz(Nazwa As String, Wartosc As String)
        ' CreateSubKey opens the key writable, creating it if needed.
        Using pKlucz As RegistryKey = Registry.CurrentUser.CreateSubKey(Klucz_Aplikacji())
            pKlucz.SetValue(Nazwa, Wartosc)
        End Using
    End Sub

    ''' <summary>Folder programu Optima (wartość Sciezka_Optima w Software\JK_Bibliotekax_4).</summary>
    Public Function Rejestr_Odczytaj_Sciezka_Optima() As String
        ' Reads the shared key, not the per-application subkey. A missing key gives "", and a
        ' missing value also gives "" through Convert.ToString(Nothing).
        Using pKlucz As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\JK_Bibliotekax_4")
            Return If(pKlucz Is Nothing, "", Convert.ToString(pKlucz.GetValue("Sciezka_Optima")))
        End Using
    End Function

End Module
