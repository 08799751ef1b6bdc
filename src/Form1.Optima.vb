' Handlers on the main form that write a weighed goods receipt into the ERP, reprint a stored
' document, and keep the net weight in step with the gross and tare fields. The save handler logs
' in and opens a session. It builds one document line from the form: the net weight as quantity,
' the price, and attributes whose codes come from the registry or from pAtr_ fields. It then
' creates the trade document, gives its first element a single delivery whose feature slots are
' filled from that element's attributes, saves the session and passes the new document ID to
' Zapisz_Elewator. The weight handlers recompute net weight and field colours whenever gross or
' tare changes.
Imports CDNHLMN
Imports CDNBase
Imports CDNHeal
Imports OP_KASBOLib

Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.JK_Rejestry
Imports JK_Bibliotekax_4.Form_Pusta_Module
Imports JK_Bibliotekax_4.JK_Struktury
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.Module_JK_Licencja
Imports JK_Bibliotekax_4.Module_Form_Status
Imports JK_Bibliotekax_4.module_jk_progres
Imports JK_Bibliotekax_4.JK_Module_Optima

Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

#Region "Zmienne"

#End Region

    ''' <summary>
    ''' The whole save runs between showing and hiding JK_Progres. Every step after a successful
    ''' login sits inside a Try, so any failure becomes a status-bar message instead of an
    ''' exception.
    ''' </summary>
    Private Sub Button_ZapiszOPT_Click(sender As Object, e As EventArgs) Handles Button_ZapiszOPT.Click
        ' The demo check comes before the progress window is shown, so leaving here needs no
        ' cleanup.
        If _Czy_Wersja_Demo Then Exit Sub
        Form_Status_Kasuj_Poprzedne_Statusy()

        JK_Progres.Label.Text = "Zapis dokumentu do Optimy..."
        JK_Progres_Pokaz_Center_Form(Me, JK_Progres)

        ' The login name and a new application object go to JK_CDN_Logowanie_OPT. When it returns
        ' False, nothing reaches the ERP and the handler only hides the progress window.
        Dim _CDN_Nazwa_Logowania As String = "KB;HA"
        Dim _CDN_Aplikacja As New ApplicationClass
        If JK_CDN_Logowanie_OPT(_CDN_Nazwa_Logowania, Nothing, _CDN_Aplikacja, JK_OPT_Login, False, Nothing, True) Then
            'Sesja
            JK_OPT_Sesja = JK_OPT_Login.CreateSession
            ' Everything up to JK_OPT_Sesja.Save changes only the in-memory session. If an
            ' exception leaves this block first, Save is skipped and nothing from this attempt is
            ' written.
            Try
                oo()
                'Pozycja dokumentu handlowego
                Dim _Pozycja_HA As New Dokument_HA_Class
                Dim _Pozycja As New Dokument_HA_Class.Pozycja_HA
                oo()
                'Pozycja - bierzemy WAGE NETTO!
                _Pozycja.Ilosc = CDbl(NumericUpDown_WagaNetto.Value)
                ' The goods ID and, further down, the contractor ID are read from the Tag of their
                ' text boxes, not from the visible text.
                _Pozycja.TwrID = TextBox_Towar.Tag
                'Cena
                _Pozycja.CenaT = CDbl(NumericUpDown_Cena.Value)


                With _Pozycja.Atrybuty
                    Dim Atr As New Atrybuty_Class.Atrybut
                    'Waga Brutto
                    Atr.Kod = Rejestr_Odczytaj("Kod atrybutu: Waga Brutto", False).ToString.Trim
                    Atr.Wartosc = NumericUpDown_WagaBrutto.Value
                    .DodajAtrybut(Atr)
                End With
                With _Pozycja.Atrybuty
                    Dim Atr As New Atrybuty_Class.Atrybut
                    'Tara
                    Atr.Kod = Rejestr_Odczytaj("Kod atrybutu: Tara", False).ToString.Trim
                    Atr.Wartosc = NumericUpDown_Tara.Value
                    .DodajAtrybut(Atr)
                End With
                With _Pozycja.Atrybuty
                    Dim Atr As New Atrybuty_Class.Atrybut
                    'NrRejestracyjny

                    Atr.Kod = Rejestr_Odczytaj("Kod atrybutu: Nr Rejestracyjny", False).ToString.Trim
                    ' Both values go into one attribute separated by a space. For example,
                    ' registration "AB123" and driver "Nowak" give "AB123 Nowak".
                    Atr.Wartosc = TextBox_NrRejestracyjny.Text & " " & TextBox_Kierowca.Text
                    .DodajAtrybut(Atr)
                End With
                ' The quality attributes from here through sprouting are added only when their
                ' input control is enabled. Their codes come from the pAtr_ fields, not from the
                ' registry.
                If TextBox_Zapach.Enabled Then
                    With _Pozycja.Atrybuty
                        Dim Atr As New Atrybuty_Class.Atrybut
                        'Zapach
                        Atr.Kod = pAtr_Zapach
                        Atr.Wartosc = TextBox_Zapach.Text
                        .DodajAtrybut(Atr)
                    End With
                End If
                If TextBox_Szkodniki.Enabled Then
                    With _Pozycja.Atrybuty
                        Dim Atr As New Atrybuty_Class.Atrybut
                        'Szkodniki
                        Atr.Kod = pAtr_Szkodniki

                        Atr.Wartosc = TextBox_Szkodniki.Text
                        .DodajAtrybut(Atr)
                    End With
                End If
                If TextBox_Zanieczyszczenia.Enabled Then
                    With _Pozycja.Atrybuty
                        Dim Atr As New Atrybuty_Class.Atrybut
                        'Zanieczyszczenia
                        Atr.Kod = pAtr_Zanieczyszczenia

                        Atr.Wartosc = TextBox_Zanieczyszczenia.Text
                        .DodajAtrybut(Atr)
                    End With
                End If
                If NumericUpDown_Bialko.Enabled Then
                    With _Pozycja.Atrybuty
                        Dim Atr As New Atrybuty_Class.Atrybut
                        'Bialko
                        Atr.Kod = pAtr_Bialko

                        Atr.Wartosc = NumericUpDown_Bialko.Value
                        .DodajAtrybut(Atr)
                    End With
                End If
                If NumericUpDown_Wilgotnosc.Enabled Then
                    With _Pozycja.Atrybuty
                        Dim Atr As New Atrybuty_Class.Atrybut
                        'Wilgotnosc
                        Atr.Kod = pAtr_Wilgotnosc

                        Atr.Wartosc = NumericUpDown_Wilgotnosc.Value
                        .DodajAtrybut(Atr)
                    End With
                End If
                If NumericUpDown_Gestosc.Enabled Then
                    With _Pozycja.Atrybuty
                        Dim Atr As New Atrybuty_Class.Atrybut
                        'Gestosc
                        Atr.Kod = pAtr_Gestosc

                        Atr.Wartosc = NumericUpDown_Gestosc.Value
                        .DodajAtrybut(Atr)
                    End With
                End If
                If NumericUpDown_LiczbaOpadania.Enabled Then
                    With _Pozycja.Atrybuty
                        Dim Atr As New Atrybuty_Class.Atrybut
                        'Liczba opadania
                        Atr.Kod = pAtr_LiczbaOpadania

                        Atr.Wartosc = NumericUpDown_LiczbaOpadania.Value
                        .DodajAtrybut(Atr)
                    End With
                End If
                If NumericUpDown_Gluten.Enabled Then
                    With _Pozycja.Atrybuty
                        Dim Atr As New Atrybuty_Class.Atrybut
                        'Gluten
                        Atr.Kod = pAtr_Gluten

                        Atr.Wartosc = NumericUpDown_Gluten.Value
                        .DodajAtrybut(Atr)
                    End With
                End If
                If NumericUpDown_Kielkowanie.Enabled Then
                    With _Pozycja.Atrybuty
                        Dim Atr As New Atrybuty_Class.Atrybut
                        'Kielkowanie
                        Atr.Kod = pAtr_kielkujace

                        Atr.Wartosc = NumericUpDown_Kielkowanie.Value
                        .DodajAtrybut(Atr)
                    End With
                End If
                With _Pozycja.Atrybuty
                    Dim Atr As New Atrybuty_Class.Atrybut
                    'Dla numeru protokolu
                    Atr.Kod = Rejestr_Odczytaj("Kod atrybutu: Nr Protokołu", False).ToString.Trim
                    Atr.Wartosc = TextBox_NrProtokolu.Text
                    .DodajAtrybut(Atr)
                End With
                'Dla daty partii 
                With _Pozycja.Atrybuty
                    Dim Atr As New Atrybuty_Class.Atrybut
                    Atr.Kod = Rejestr_Odczytaj("Kod atrybutu: data partii", False).ToString.Trim
                    Atr.Wartosc = TextBox_DataProdukcjiPartii.Text
                    .DodajAtrybut(Atr)
                End With
                With _Pozycja.Atrybuty
                    Dim Atr As New Atrybuty_Class.Atrybut
                    'Dla uwag 
                    Atr.Kod = Rejestr_Odczytaj("Kod atrybutu: Uwagi", False).ToString.Trim

                    Atr.Wartosc = TextBox_Uwagi.Text
                    .DodajAtrybut(Atr)
                End With

                ' Exactly one line is added, so the finished document has a single element. The
                ' delivery step below relies on that when it uses element 0.
                _Pozycja_HA.DodajPozycje(_Pozycja)

                ' AddNew creates the document inside the session, and nothing is written until
                ' Save.
                Dim _DokumentHa As DokumentHaMag = JK_OPT_Sesja.CreateObject("CDN.DokumentyHaMag").Addnew()

                Dim _Definicja_dokumentu_Optimy As New DefinicjaDokumentuClass
                'Definicja dokumentu 
                'Rodzaj_dokumentu
                If CheckBox_Mag1.Checked Then
                    ' The checkboxes are tested in the order Mag1, Mag2, Mag3, and the first
                    ' checked one picks the registry key for the definition symbol. The warehouse
                    ' ID below is chosen in the same order from the checkbox Tag, so definition
                    ' and warehouse always come from the same checkbox.
                    _Definicja_dokumentu_Optimy = JK_OPT_Sesja.CreateObject("CDN.DefinicjeDokumentow").item("DDf_Symbol = '" & Rejestr_Odczytaj("Symbol dokumentu przyjęcia w Optimie dla magazynu 1", False).ToString.Trim & "' ")
                ElseIf CheckBox_Mag2.Checked Then
                    _Definicja_dokumentu_Optimy = JK_OPT_Sesja.CreateObject("CDN.DefinicjeDokumentow").item("DDf_Symbol = '" & Rejestr_Odczytaj("Symbol dokumentu przyjęcia w Optimie dla magazynu 2", False).ToString.Trim & "' ")

                ElseIf CheckBox_Mag3.Checked Then
                    _Definicja_dokumentu_Optimy = JK_OPT_Sesja.CreateObject("CDN.DefinicjeDokumentow").item("DDf_Symbol = '" & Rejestr_Odczytaj("Symbol dokumentu przyjęcia w Optimie dla magazynu 3", False).ToString.Trim & "' ")
                End If
                ' Both the document kind and its type are derived from the chosen definition's
                ' Klasa: the kind is Klasa times 1000, and the type is Klasa itself.
                _DokumentHa.Rodzaj = _Definicja_dokumentu_Optimy.Klasa * 1000
                _DokumentHa.TypDokumentu = _Definicja_dokumentu_Optimy.Klasa
                'numer obcy
                _DokumentHa.NumerObcy = TextBox_NrProtokolu.Text
                'data
                _DokumentHa.DataDok = Now
                'numerator
                Dim _Numerator As NumeratorClass = _DokumentHa.Numerator
                ' Linking the numerator to the same definition makes the document number follow
                ' that definition's numbering scheme.
                _Numerator.DefinicjaDokumentu = _Definicja_dokumentu_Optimy
                'kontrahent
                _DokumentHa.Podmiot = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").item(" Knt_KntID = " & TextBox_Kontrahent.Tag)
                'Magazyn Optimy
                If CheckBox_Mag1.Checked Then
                    ' The warehouse ID is kept in the Tag of the matching checkbox.
                    _DokumentHa.MagazynZrodlowyID = CheckBox_Mag1.Tag

                ElseIf CheckBox_Mag2.Checked Then
                    _DokumentHa.MagazynZrodlowyID = CheckBox_Mag2.Tag

                ElseIf CheckBox_Mag3.Checked Then
                    _DokumentHa.MagazynZrodlowyID = CheckBox_Mag3.Tag

                End If
                ' The prepared line list is handed to the module helper, which adds the lines to
                ' the document in this session.
                JK_Module_Optima.JK_OPT_Dodaj_Pozycje_HA2(JK_OPT_Sesja, _DokumentHa, _Pozycja_HA.Pozycje, Me, True, True, False)

                ' This inner Try isolates the delivery features. When it fails, the error is shown
                ' and the handler still goes on to Save, so the document is stored without its
                ' features.
                Try
                    Dim Element_Ha As ElementHaMag = _DokumentHa.Elementy.Item(0)
                    Element_Ha.UstawDostawy()
                    ' The deliveries the ERP allocated are dropped before the one that carries the
                    ' features is added.
                    Element_Ha.UsunDostawy()
                    ' A fresh delivery covering the element's full quantity replaces the ones that
                    ' were removed.
                    Dim Dostawa As DostawaElemClass = CType(Element_Ha.Dostawy.AddNew, DostawaElemClass)
                    Dostawa.Ilosc = Element_Ha.IloscJM

                    Dim Cechy_Dostawy As Object = Element_Ha.Atrybuty
                    Dim Atrybut_Dostawy As ElementAtrybutClass
                    ' Slots 1 to 10 are handled the same way. A slot with a positive definition ID
                    ' takes its value from the element attribute whose TrA_DeAId matches. For
                    ' example, Cecha1_DeAId = 5 looks up " TrA_DeAId  = 5". Slots with an ID of 0
                    ' or less stay empty.
                    If Dostawa.Cecha1_DeAId > 0 Then
                        Atrybut_Dostawy = Cechy_Dostawy.item(" TrA_DeAId  = " & Dostawa.Cecha1_DeAId)
                        Dostawa.Cecha1_Wartosc = Atrybut_Dostawy.Wartosc
                    End If
                    If Dostawa.Cecha2_DeAId > 0 Then
                        Atrybut_Dostawy = Cechy_Dostawy.item(" TrA_DeAId  = " & Dostawa.Cecha2_DeAId)
                        Dostawa.Cecha2_Wartosc = Atrybut_Dostawy.Wartosc
                    End If
                    If Dostawa.Cecha3_DeAId > 0 Then
                        Atrybut_Dostawy = Cechy_Dostawy.item(" TrA_DeAId  = " & Dostawa.Cecha3_DeAId)
                        Dostawa.Cecha3_Wartosc = Atrybut_Dostawy.Wartosc
                    End If
                    If Dostawa.Cecha4_DeAId > 0 Then
                        Atrybut_Dostawy = Cechy_Dostawy.item(" TrA_DeAId  = " & Dostawa.Cecha4_DeAId)
                        Dostawa.Cecha4_Wartosc = Atrybut_Dostawy.Wartosc
                    End If
                    If Dostawa.Cecha5_DeAId > 0 Then
                        Atrybut_Dostawy = Cechy_Dostawy.item(" TrA_DeAId  = " & Dostawa.Cecha5_DeAId)
                        Dostawa.Cecha5_Wartosc = Atrybut_Dostawy.Wartosc
                    End If
                    If Dostawa.Cecha6_DeAId > 0 Then
                        Atrybut_Dostawy = Cechy_Dostawy.item(" TrA_DeAId  = " & Dostawa.Cecha6_DeAId)
                        Dostawa.Cecha6_Wartosc = Atrybut_Dostawy.Wartosc
                    End If
                    If Dostawa.Cecha7_DeAId > 0 Then
                        Atrybut_Dostawy = Cechy_Dostawy.item(" TrA_DeAId  = " & Dostawa.Cecha7_DeAId)
                        Dostawa.Cecha7_Wartosc = Atrybut_Dostawy.Wartosc
                    End If
                    If Dostawa.Cecha8_DeAId > 0 Then
                        Atrybut_Dostawy = Cechy_Dostawy.item(" TrA_DeAId  = " & Dostawa.Cecha8_DeAId)
                        Dostawa.Cecha8_Wartosc = Atrybut_Dostawy.Wartosc
                    End If
                    If Dostawa.Cecha9_DeAId > 0 Then
                        Atrybut_Dostawy = Cechy_Dostawy.item(" TrA_DeAId  = " & Dostawa.Cecha9_DeAId)
                        Dostawa.Cecha9_Wartosc = Atrybut_Dostawy.Wartosc
                    End If
                    If Dostawa.Cecha10_DeAId > 0 Then
                        Atrybut_Dostawy = Cechy_Dostawy.item(" TrA_DeAId  = " & Dostawa.Cecha10_DeAId)
                        Dostawa.Cecha10_Wartosc = Atrybut_Dostawy.Wartosc
                    End If


                Catch ex As Exception
                    ' A lookup with no matching attribute, or any other error in the delivery
                    ' step, lands here and is reported with the delivery-feature text.
                    Form_Status_Dodaj_Opis("#CBlad ustalania cech dostawy! => " & ex.Message, False, "", False, False)
                    TSL_Status_Ustaw_IkoneTekst(Me, My.Resources.Resources.FLAGA_CZERWONA_16x16, "Blad ustalania cech dostawy!: " & ex.Message, False, False)
                End Try
                ' Saving commits the document, and the elevator record is then written with
                ' _DokumentHa.ID after that save.
                JK_OPT_Sesja.Save()

                'Elewator Zapis
                Zapisz_Elewator(True, _DokumentHa.ID)

                ' Automatic printing needs the registry value to read TAK after trimming and
                ' upper-casing, so "tak" and " Tak " also enable it.
                If Rejestr_Odczytaj("Drukuj automatycznie dokument po zapisie do Optimy", False).ToString.Trim.ToUpper = "TAK" Then
                    JK_Progres.Label.Text = "Wydruk dokumentu..."
                    ' DoEvents lets the progress label repaint before printing starts.
                    System.Windows.Forms.Application.DoEvents()
                    Dim JK_Wydruki As New JK_Wydruki_Class(__OPT_Operator)
                    ' Printing uses the same call and arguments as Button_Drukuj_Protokol_Click,
                    ' filtered to the ID of the document just saved.
                    Dim Wydrukowano As String = JK_Wydruki.Wydrukuj_Asynchronicznie(Me, 2, True, "Trn_TrnID = " & _DokumentHa.ID, 1, 245, "", Nothing, Nothing, JK_Wydruki_Class.Rodzaj_Dokumentu.Handlowy, Nothing)
                End If

                Form_Status_Dodaj_Opis_Debug("#NZapisano dokument: " & _DokumentHa.NumerPelny & " do Optimy.", False, "", False)
                TSL_Status_Ustaw_IkoneTekst(Me, My.Resources.Resources.FLAGA_ZIELONA_16x16, "Zapisano do Optimy dokument: " & _DokumentHa.NumerPelny, False, False)
            Catch ex As Exception
                ' Failures from session creation onward end up here. The success messages above
                ' are skipped and the error text is shown instead.
                Form_Status_Dodaj_Opis("#CBlad! => " & ex.Message, False, "", False, False)
                TSL_Status_Ustaw_IkoneTekst(Me, My.Resources.Resources.FLAGA_CZERWONA_16x16, "Błąd zapisu do Optimy: " & ex.Message, False, False)

            End Try
            ' Logout and the grid refresh run after the outer Try on both success and failure, but
            ' only when the login succeeded.
            Wylogowanie(Nothing, True)
            JKDGV.Usun_Filtry_DGV()
            JKDGV.Odswiez_DGV(True, Nothing, False)

        End If
        ' The progress window is hidden on every path that showed it.
        JK_Progres_Ukryj(JK_Progres)

    End Sub

    ''' <summary>
    ''' Reprints an existing document using the ID stored in the grid, with no new ERP session
    ''' opened here.
    ''' </summary>
    Private Sub Button_Drukuj_Protokol_Click(sender As Object, e As EventArgs) Handles Button_Drukuj_Protokol.Click

        JK_Progres.Label.Text = "Drukowanie..."
        JK_Progres_Pokaz_Center_Form(Me, JK_Progres)

        System.Windows.Forms.Application.DoEvents()

        ' The document ID comes from the MisaLin_w_Optimie_TrnID column of the row that holds the
        ' first selected cell, so a cell must be selected.
        Dim Trn_TrnID As Integer = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_w_Optimie_TrnID").Value

        Dim JK_Wydruki As New JK_Wydruki_Class(__OPT_Operator)
        ' The print filter uses the trade-document ID with the same fixed arguments as the
        ' automatic print after saving.
        Dim Wydrukowano As String = JK_Wydruki.Wydrukuj_Asynchronicznie(Me, 2, True, "Trn_TrnID = " & Trn_TrnID, 1, 245, "", Nothing, Nothing, JK_Wydruki_Class.Rodzaj_Dokumentu.Handlowy, Nothing)

        JK_Progres_Ukryj(JK_Progres)

    End Sub

    Private Sub Button_Drukuj_Awizo_Click(sender As Object, e As EventArgs) Handles Button_Drukuj_Awizo.Click

    End Sub

    ''' <summary>
    ''' Selecting the whole text on focus lets typing replace the value instead of inserting digits
    ''' into it. The call is late-bound on sender.
    ''' </summary>
    Private Sub NumericUpDown_Tara_GotFocus(sender As Object, e As EventArgs) Handles NumericUpDown_Tara.GotFocus
        sender.Select(0, sender.text.ToString.Length)
    End Sub
    ''' <summary>
    ''' Recomputes net weight when tare changes. For example, gross 25000 and tare 10000 give net
    ''' 15000 on a neutral background.
    ''' </summary>
    Private Sub NumericUpDown_Tara_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Tara.ValueChanged
        ' While _load is set, values filled in during loading trigger no recalculation.
        If _load Then Exit Sub
        ' A tare equal to or above the gross weight forces net to 0 and marks it red. For example,
        ' gross 8000 with tare 9000 gives 0 rather than a negative weight.
        If NumericUpDown_WagaBrutto.Value > NumericUpDown_Tara.Value Then
            NumericUpDown_WagaNetto.Value = NumericUpDown_WagaBrutto.Value - NumericUpDown_Tara.Value
            NumericUpDown_WagaNetto.BackColor = Color.WhiteSmoke
        Else
            NumericUpDown_WagaNetto.Value = 0
            NumericUpDown_WagaNetto.BackColor = Color.Red
        End If
        ' A zero tare is flagged orange and also forces net to 0, even when the gross weight is
        ' positive.
        If NumericUpDown_Tara.Value = 0 Then
            NumericUpDown_Tara.BackColor = Color.Orange
            NumericUpDown_WagaNetto.Value = 0
        Else
            NumericUpDown_Tara.BackColor = Color.White
        End If
        ' Ustaw_Enabled runs last, after the net value and colours are final.
        Ustaw_Enabled()
    End Sub

    ''' <summary>
    ''' Same whole-text selection on focus as the tare field.
    ''' </summary>
    Private Sub NumericUpDown_WagaBrutto_GotFocus(sender As Object, e As EventArgs) Handles NumericUpDown_WagaBrutto.GotFocus
        sender.Select(0, sender.text.ToString.Length)
    End Sub
    ''' <summary>
    ''' Recomputes net weight when gross changes, using the same rules as the tare handler plus a
    ''' minimum gross weight.
    ''' </summary>
    Private Sub NumericUpDown_WagaBrutto_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_WagaBrutto.ValueChanged
        If _load Then Exit Sub

        ' A gross weight of 0.01 or less is marked red as missing.
        If Convert.ToDouble(NumericUpDown_WagaBrutto.Value) <= 0.01 Then
            NumericUpDown_WagaBrutto.BackColor = Color.Red
        Else
            NumericUpDown_WagaBrutto.BackColor = Color.White
        End If
        ' Net is 0 when gross does not exceed tare or is 0.01 or less. Otherwise net is gross
        ' minus tare, for example 25000 − 10000 = 15000.
        If NumericUpDown_WagaBrutto.Value <= NumericUpDown_Tara.Value Or
        Convert.ToDouble(NumericUpDown_WagaBrutto.Value) <= 0.01 Then
            NumericUpDown_WagaNetto.Value = 0
            NumericUpDown_WagaNetto.BackColor = Color.Red
        Else
            NumericUpDown_WagaNetto.Value = NumericUpDown_WagaBrutto.Value - NumericUpDown_Tara.Value
            NumericUpDown_WagaNetto.BackColor = Color.WhiteSmoke
        End If

        ' As in the tare handler, a zero tare keeps net at 0 whatever the gross weight is.
        If NumericUpDown_Tara.Value = 0 Then NumericUpDown_WagaNetto.Value = 0

        Ustaw_Enabled()
    End Sub
End Class
