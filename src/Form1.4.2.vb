' Saves a weighed intake as a warehouse document in Optima through its COM objects, can print it,
' and keeps the net weight in step with gross weight and tare. The save handler logs in, builds
' one position from the form's weights, price, goods and quality fields, and lets a library
' routine add it to a new document. It then fills the delivery features from the element's
' attributes, saves the session, logs out and refreshes the grid. Three warehouse checkboxes are
' tested in the order 1, 2, 3, and that same order picks both the document definition and the
' warehouse ID. The protocol print handler prints the document whose ID is stored in the selected
' grid row.
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports JK_Bibliotekax_4.JK_Module_Czas
Imports JK_Bibliotekax_4.Form_Pusta_Module
Imports JK_Bibliotekax_4.Module_Form_Status
Imports JK_Bibliotekax_4.Module_JK_Licencja
Imports JK_Bibliotekax_4.Module_JK_Format_LOGO
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.JK_Module_Optima
Imports JK_Bibliotekax_4.JK_Rejestry
Imports JK_Bibliotekax_4.module_jk_progres
Imports JK_Bibliotekax_4.JK_Struktury


Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta


    ''' <summary>
    ''' Writes the current weighing to Optima as a new document and reports the outcome in the
    ''' status list and status strip.
    ''' </summary>
    Private Sub Button_ZapiszOPT_Click(sender As Object, e As EventArgs) Handles Button_ZapiszOPT.Click
        ' In the demo version the click does nothing and shows no message.
        If Not _Czy_Wersja_Demo Then
            Form_Status_Kasuj_Poprzedne_Statusy()

            JK_Progres.Label.Text = "Zapis dokumentu do Optimy..."
            JK_Progres_Pokaz_Center_Form(Me, JK_Progres)
            ' The rest runs only when login succeeds. On failure the handler just hides the
            ' progress window.
            If JK_CDN_Logowanie_OPT("KB;HA", Nothing, New CDNBase.ApplicationClass, JK_OPT_Login, False, Nothing, True) Then
                JK_OPT_Sesja = JK_OPT_Login.CreateSession

                Try
                    oo()
                    Dim Dokument_HA As New Dokument_HA_Class
                    Dim poz As Dokument_HA_Class.Pozycja_HA
                    ' The quantity is the net weight, so when tare is at least the gross weight
                    ' the position is written with quantity 0.
                    poz.Ilosc = NumericUpDown_WagaNetto.Value
                    poz.TwrID = TextBox_Towar.Tag
                    poz.CenaT = NumericUpDown_Cena.Value
                    ' Attribute codes come from stored settings and are trimmed, not fixed in the
                    ' code.
                    poz.Atrybuty.DodajAtrybut(New Atrybuty_Class.Atrybut With {.Kod = Rejestr_Odczytaj("Kod atrybutu: Waga Brutto", False).ToString.Trim, .Wartosc = NumericUpDown_WagaBrutto.Value})
                    poz.Atrybuty.DodajAtrybut(New Atrybuty_Class.Atrybut With {.Kod = Rejestr_Odczytaj("Kod atrybutu: Tara", False).ToString.Trim, .Wartosc = NumericUpDown_Tara.Value})
                    ' Registration and driver are stored in one attribute joined by a space, e.g.
                    ' "ABC123" and "Driver" give "ABC123 Driver".
                    poz.Atrybuty.DodajAtrybut(New Atrybuty_Class.Atrybut With {.Kod = Rejestr_Odczytaj("Kod atrybutu: Nr Rejestracyjny", False).ToString.Trim, .Wartosc = TextBox_NrRejestracyjny.Text & " " & TextBox_Kierowca.Text})

                    ' Each quality attribute is sent only while its control is enabled, so the
                    ' enabled state of the fields decides what reaches the document.
                    If TextBox_Zapach.Enabled Then poz.Atrybuty.DodajAtrybut(New Atrybuty_Class.Atrybut With {.Kod = pAtr_Zapach, .Wartosc = TextBox_Zapach.Text})
                    If TextBox_Szkodniki.Enabled Then poz.Atrybuty.DodajAtrybut(New Atrybuty_Class.Atrybut With {.Kod = pAtr_Szkodniki, .Wartosc = TextBox_Szkodniki.Text})
                    If TextBox_Zanieczyszczenia.Enabled Then poz.Atrybuty.DodajAtrybut(New Atrybuty_Class.Atrybut With {.Kod = pAtr_Zanieczyszczenia, .Wartosc = TextBox_Zanieczyszczenia.Text})
                    If NumericUpDown_Bialko.Enabled Then poz.Atrybuty.DodajAtrybut(New Atrybuty_Class.Atrybut With {.Kod = pAtr_Bialko, .Wartosc = NumericUpDown_Bialko.Value})
                    If NumericUpDown_Wilgotnosc.Enabled Then poz.Atrybuty.DodajAtrybut(New Atrybuty_Class.Atrybut With {.Kod = pAtr_Wilgotnosc, .Wartosc = NumericUpDown_Wilgotnosc.Value})
                    If NumericUpDown_Gestosc.Enabled Then poz.Atrybuty.DodajAtrybut(New Atrybuty_Class.Atrybut With {.Kod = pAtr_Gestosc, .Wartosc = NumericUpDown_Gestosc.Value})
                    If NumericUpDown_LiczbaOpadania.Enabled Then poz.Atrybuty.DodajAtrybut(New Atrybuty_Class.Atrybut With {.Kod = pAtr_LiczbaOpadania, .Wartosc = NumericUpDown_LiczbaOpadania.Value})
                    If NumericUpDown_Gluten.Enabled Then poz.Atrybuty.DodajAtrybut(New Atrybuty_Class.Atrybut With {.Kod = pAtr_Gluten, .Wartosc = NumericUpDown_Gluten.Value})
                    If NumericUpDown_Kielkowanie.Enabled Then poz.Atrybuty.DodajAtrybut(New Atrybuty_Class.Atrybut With {.Kod = pAtr_kielkujace, .Wartosc = NumericUpDown_Kielkowanie.Value})

                    poz.Atrybuty.DodajAtrybut(New Atrybuty_Class.Atrybut With {.Kod = Rejestr_Odczytaj("Kod atrybutu: Nr Protokołu", False).ToString.Trim, .Wartosc = TextBox_NrProtokolu.Text})
                    poz.Atrybuty.DodajAtrybut(New Atrybuty_Class.Atrybut With {.Kod = Rejestr_Odczytaj("Kod atrybutu: data partii", False).ToString.Trim, .Wartosc = TextBox_DataProdukcjiPartii.Text})
                    poz.Atrybuty.DodajAtrybut(New Atrybuty_Class.Atrybut With {.Kod = Rejestr_Odczytaj("Kod atrybutu: Uwagi", False).ToString.Trim, .Wartosc = TextBox_Uwagi.Text})
                    Dokument_HA.DodajPozycje(poz)

                    Dim doc As CDNHlmn.DokumentHaMag = JK_OPT_Sesja.CreateObject("CDN.DokumentyHaMag").Addnew
                    Dim DefinicjaDokumentu As New CDNHeal.DefinicjaDokumentuClass

                    ' The first checked warehouse wins. If none is checked, the definition stays
                    ' the freshly created object and no symbol is looked up.
                    If CheckBox_Mag1.Checked Then
                        ' Apostrophes are doubled so a symbol containing one does not break the
                        ' quoted filter expression.
                        DefinicjaDokumentu = JK_OPT_Sesja.CreateObject("CDN.DefinicjeDokumentow").item("DDf_Symbol = '" & Rejestr_Odczytaj("Symbol dokumentu przyjęcia w Optimie dla magazynu 1", False).ToString.Trim.Replace("'", "''") & "' ")
                    ElseIf CheckBox_Mag2.Checked Then
                        DefinicjaDokumentu = JK_OPT_Sesja.CreateObject("CDN.DefinicjeDokumentow").item("DDf_Symbol = '" & Rejestr_Odczytaj("Symbol dokumentu przyjęcia w Optimie dla magazynu 2", False).ToString.Trim.Replace("'", "''") & "' ")
                    ElseIf CheckBox_Mag3.Checked Then
                        DefinicjaDokumentu = JK_OPT_Sesja.CreateObject("CDN.DefinicjeDokumentow").item("DDf_Symbol = '" & Rejestr_Odczytaj("Symbol dokumentu przyjęcia w Optimie dla magazynu 3", False).ToString.Trim.Replace("'", "''") & "' ")
                    End If

                    ' The kind is the definition's class times 1000, e.g. class 307 gives 307000,
                    ' and the type is the class itself.
                    doc.Rodzaj = DefinicjaDokumentu.Klasa * 1000
                    doc.TypDokumentu = DefinicjaDokumentu.Klasa
                    doc.NumerObcy = TextBox_NrProtokolu.Text
                    doc.DataDok = Now()

                    Dim Numerator As OP_KASBOLib.NumeratorClass = doc.Numerator
                    ' The numerator is bound to the chosen definition so the document is numbered
                    ' from it.
                    Numerator.DefinicjaDokumentu = DefinicjaDokumentu

                    ' The contractor is found by the ID kept in the text box's Tag.
                    doc.Podmiot = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").item(" Knt_KntID = " & TextBox_Kontrahent.Tag)
                    ' Same priority order as the definition choice, so the warehouse ID and the
                    ' document symbol come from the same checkbox.
                    If CheckBox_Mag1.Checked Then
                        doc.MagazynZrodlowyID = CheckBox_Mag1.Tag
                    ElseIf CheckBox_Mag2.Checked Then
                        doc.MagazynZrodlowyID = CheckBox_Mag2.Tag
                    ElseIf CheckBox_Mag3.Checked Then
                        doc.MagazynZrodlowyID = CheckBox_Mag3.Tag
                    End If

                    JK_OPT_Dodaj_Pozycje_HA2(JK_OPT_Sesja, doc, Dokument_HA.Pozycje, Me, True, True, False)
                    Try
                        ' Only the first element is handled, which matches the single position
                        ' added above.
                        Dim el As CDNHlmn.ElementHaMag = doc.Elementy(0)
                        el.UstawDostawy()
                        ' The deliveries the ERP allocated are dropped before the one that carries
                        ' the features is added.
                        el.UsunDostawy()
                        Dim d As CDNHlmn.DostawaElemClass = el.Dostawy.AddNew
                        d.Ilosc = el.IloscJM
                        Dim at As Object = el.Atrybuty
                        ' Each of the ten feature slots with a definition ID above 0 takes the
                        ' value of the element attribute with the same definition ID. A slot with
                        ' 0 is left empty. If a lookup fails, the later slots are skipped.
                        If d.Cecha1_DeAId > 0 Then
                            Dim wr As CDNHlmn.ElementAtrybutClass = at.item(" TrA_DeAId  = " & d.Cecha1_DeAId)
                            d.Cecha1_Wartosc = wr.Wartosc
                        End If
                        If d.Cecha2_DeAId > 0 Then
                            Dim wr As CDNHlmn.ElementAtrybutClass = at.item(" TrA_DeAId  = " & d.Cecha2_DeAId)
                            d.Cecha2_Wartosc = wr.Wartosc
                        End If
                        If d.Cecha3_DeAId > 0 Then
                            Dim wr As CDNHlmn.ElementAtrybutClass = at.item(" TrA_DeAId  = " & d.Cecha3_DeAId)
                            d.Cecha3_Wartosc = wr.Wartosc
                        End If
                        If d.Cecha4_DeAId > 0 Then
                            Dim wr As CDNHlmn.ElementAtrybutClass = at.item(" TrA_DeAId  = " & d.Cecha4_DeAId)
                            d.Cecha4_Wartosc = wr.Wartosc
                        End If
                        If d.Cecha5_DeAId > 0 Then
                            Dim wr As CDNHlmn.ElementAtrybutClass = at.item(" TrA_DeAId  = " & d.Cecha5_DeAId)
                            d.Cecha5_Wartosc = wr.Wartosc
                        End If
                        If d.Cecha6_DeAId > 0 Then
                            Dim wr As CDNHlmn.ElementAtrybutClass = at.item(" TrA_DeAId  = " & d.Cecha6_DeAId)
                            d.Cecha6_Wartosc = wr.Wartosc
                        End If
                        If d.Cecha7_DeAId > 0 Then
                            Dim wr As CDNHlmn.ElementAtrybutClass = at.item(" TrA_DeAId  = " & d.Cecha7_DeAId)
                            d.Cecha7_Wartosc = wr.Wartosc
                        End If
                        If d.Cecha8_DeAId > 0 Then
                            Dim wr As CDNHlmn.ElementAtrybutClass = at.item(" TrA_DeAId  = " & d.Cecha8_DeAId)
                            d.Cecha8_Wartosc = wr.Wartosc
                        End If
                        If d.Cecha9_DeAId > 0 Then
                            Dim wr As CDNHlmn.ElementAtrybutClass = at.item(" TrA_DeAId  = " & d.Cecha9_DeAId)
                            d.Cecha9_Wartosc = wr.Wartosc
                        End If
                        If d.Cecha10_DeAId > 0 Then
                            Dim wr As CDNHlmn.ElementAtrybutClass = at.item(" TrA_DeAId  = " & d.Cecha10_DeAId)
                            d.Cecha10_Wartosc = wr.Wartosc
                        End If
                    Catch ex As Exception
                        ' Errors in the delivery features are only reported; the document is still
                        ' saved below.
                        Form_Status_Dodaj_Opis("#CBlad ustalania cech dostawy! => " & ex.Message, False, "", False, False)
                        TSL_Status_Ustaw_IkoneTekst(Me, My.Resources.Resources.FLAGA_CZERWONA_16x16, "Blad ustalania cech dostawy!: " & ex.Message, False, False)
                    End Try
                    ' The save must come before the ID and full number are read for the elevator
                    ' record, printing and status text.
                    JK_OPT_Sesja.Save()

                    ' Receives the ID of the document just saved.
                    Zapisz_Elewator(True, doc.ID)

                    ' The setting is trimmed and upper-cased, so "tak" and " TAK " both enable
                    ' printing.
                    If Rejestr_Odczytaj("Drukuj automatycznie dokument po zapisie do Optimy", False).ToString.Trim.ToUpper = "TAK" Then
                        JK_Progres.Label.Text = "Wydruk dokumentu..."
                        ' Lets the progress label repaint before printing starts.
                        Application.DoEvents()
                        ' The print result is not checked here.
                        Dim wynik As String = JK_Asynchroniczne_Class.Drukuj_Asynchronicznie(Me, __OPT_Operator, doc.ID)
                    End If

                    Form_Status_Dodaj_Opis_Debug("#NZapisano dokument: " & doc.NumerPelny & " do Optimy.", False, "", False)
                    TSL_Status_Ustaw_IkoneTekst(Me, My.Resources.Resources.FLAGA_ZIELONA_16x16, "Zapisano do Optimy dokument: " & doc.NumerPelny, False, False)


                Catch ex As Exception
                    ' Catches failures in any step from building the position through saving and
                    ' printing. Logout and the grid refresh still follow.
                    Form_Status_Dodaj_Opis("#CBlad! => " & ex.Message, False, "", False, False)
                    TSL_Status_Ustaw_IkoneTekst(Me, My.Resources.Resources.FLAGA_CZERWONA_16x16, "Błąd zapisu do Optimy: " & ex.Message, False, False)
                End Try
                ' Runs after both success and failure, but only when login succeeded.
                Wylogowanie(Nothing, True)
                JKDGV.Usun_Filtry_DGV()
                JKDGV.Odswiez_DGV(True, Nothing, False)
            End If
            ' Hidden whether or not login succeeded.
            JK_Progres_Ukryj(JK_Progres)
        End If
    End Sub


    ''' <summary>
    ''' Prints the Optima document linked to the grid row holding the first selected cell.
    ''' </summary>
    Private Sub Button_Drukuj_Protokol_Click(sender As Object, e As EventArgs) Handles Button_Drukuj_Protokol.Click
        JK_Progres.Label.Text = "Drukowanie..."
        JK_Progres_Pokaz_Center_Form(Me, JK_Progres)
        Application.DoEvents()

        ' Needs at least one selected cell. The row's MisaLin_w_Optimie_TrnID column must hold a
        ' value convertible to Integer.
        Dim te_id As Integer = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_w_Optimie_TrnID").Value

        Dim wynik As String = JK_Asynchroniczne_Class.Drukuj_Asynchronicznie(Me, __OPT_Operator, te_id)
        If Mid(wynik, 1, 2) = "OK" Then
        End If

        JK_Progres_Ukryj(JK_Progres)
    End Sub

    Private Sub Button_Drukuj_Awizo_Click(sender As Object, e As EventArgs) Handles Button_Drukuj_Awizo.Click

    End Sub

    Private Sub NumericUpDown_Tara_GotFocus(sender As Object, e As EventArgs) Handles NumericUpDown_Tara.GotFocus
        ' Selects the whole text on focus so typed digits replace the old value. The late-bound
        ' call relies on the sender being the NumericUpDown.
        sender.Select(0, sender.text.ToString.Length)
    End Sub

    ''' <summary>
    ''' Recalculates net weight from gross weight and tare and colours the fields to flag invalid or
    ''' missing values.
    ''' </summary>
    Private Sub NumericUpDown_Tara_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Tara.ValueChanged
        ' Skipped while the form is loading, so values set during loading do not trigger
        ' recalculation.
        If _load Then Exit Sub
        ' Example: gross 25000, tare 11000 gives net 14000. Gross 10000 with tare 10000 gives net
        ' 0 shown in red.
        If NumericUpDown_WagaBrutto.Value <= NumericUpDown_Tara.Value Then
            NumericUpDown_WagaNetto.Value = 0
            NumericUpDown_WagaNetto.BackColor = Color.Red
        Else
            NumericUpDown_WagaNetto.Value = NumericUpDown_WagaBrutto.Value - NumericUpDown_Tara.Value
            NumericUpDown_WagaNetto.BackColor = Color.WhiteSmoke
        End If

        ' A zero tare turns the field orange and forces net to 0, overriding the difference
        ' computed above.
        If NumericUpDown_Tara.Value = 0 Then
            NumericUpDown_Tara.BackColor = Color.Orange
            NumericUpDown_WagaNetto.Value = 0
        Else
            NumericUpDown_Tara.BackColor = Color.White
        End If
        ' Runs after the weights change, so whatever it sets enabled reflects the new values.
        Ustaw_Enabled()
    End Sub

    Private Sub NumericUpDown_WagaBrutto_GotFocus(sender As Object, e As EventArgs) Handles NumericUpDown_WagaBrutto.GotFocus
        ' Same whole-text selection as for tare, so a new gross weight can be typed straight over
        ' the old one.
        sender.Select(0, sender.text.ToString.Length)
    End Sub


End Class
