''' <summary>
''' Logowanie do Optimy (przez jej API COM) jako zalogowany operator programu, sesja i dodawanie
''' pozycji dokumentów handlowo-magazynowych.
''' </summary>
Public Module JK_Module_Optima

    ''' <summary>Bieżące logowanie do Optimy (obiekt z CreateSession).</summary>
    Public JK_OPT_Login As Object
    ''' <summary>Sesja Optimy (CreateObject, Save).</summary>
    Public JK_OPT_Sesja As Object

    ''' <summary>
    ''' Loguje do Optimy operatora __OPT_Operator z hasłem __OPT_Haslo w firmie __OPT_Baza (albo w podanej).
    ''' Przy powodzeniu ustawia Login (i JK_OPT_Login); błąd trafia do statusu (#C).
    ''' </summary>
    Public Function JK_CDN_Logowanie_OPT(Moduly As String, Firma As Object, Aplikacja As CDNBase.Application, ByRef Login As Object, Czy_Komunikat As Boolean, Operator_ As Object, Czy_Status As Boolean) As Boolean
        Try
            Dim pOperator As String = If(Operator_ Is Nothing, __OPT_Operator, Operator_.ToString)
            Dim pFirma As String = If(Firma Is Nothing, __OPT_Baza, Firma.ToString)
            Dim pLogin As Object = Aplikacja.Login(pOperator, __OPT_Haslo, pFirma, Moduly)
            Login = pLogin
            JK_OPT_Login = pLogin
            Return True
        Catch ex As Exception
            Form_Status_Dodaj_Opis("#CBłąd logowania do Optimy: " & ex.Message, False, "", False, False)
            If Czy_Komunikat Then MessageBox.Show(ex.Message, "Logowanie do Optimy", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>Dodaje do dokumentu każdą pozycję z bufora: towar, ilość, cena i jej atrybuty.</summary>
    Public Sub JK_OPT_Dodaj_Pozycje_HA2(Sesja As Object, Dokument As CDNHlmn.DokumentHaMag, Pozycje As List(Of Dokument_HA_Class.Pozycja_HA), f As Form, Czy_Atrybuty As Boolean, Czy_Status As Boolean, Czy_Komunikat As Boolean)
        For Each pPozycja In Pozycje
            Dim pElement = Dokument.Elementy.AddNew()
            pElement.TowarID = pPozycja.TwrID
            pElement.IloscJM = pPozycja.Ilosc
            pElement.CenaT = pPozycja.CenaT
            If Not Czy_Atrybuty Then Continue For
            For Each pAtr In pPozycja.Atrybuty.Lista
                If String.IsNullOrWhiteSpace(pAtr.Kod) Then Continue For
                Dim a = pElement.Atrybuty.AddNew()
                Try
                    a.Kod = pAtr.Kod
                    a.Wartosc = Convert.ToString(pAtr.Wartosc, Globalization.CultureInfo.InvariantCulture)
                Catch ex As Exception
                    ' An attribute the ERP does not know is reported; the position keeps the others.
                    pElement.Atrybuty.Remove(a)
                    If Czy_Status Then Form_Status_Dodaj_Opis("#CAtrybut " & pAtr.Kod & ": " & ex.Message, False, "", False, False)
                End Try
            Next
        Next
    End Sub

    ''' <summary>Kończy pracę z Optimą: zwalnia sesję (logowanie zostaje dla wydruków w tle do następnego logowania).</summary>
    Public Sub Wylogowanie(f As Object, Czy_Sesja As Boolean)
        JK_OPT_Sesja = Nothing
    End Sub

End Module
