' Fills an edit panel from the selected grid row, or from the Form2 dialog for a new entry. The
' panel covers counterparty, goods, weights, quality tests, price, warehouse, protocol number and
' batch date. After the goods ID is known, an attribute query enables only the test fields defined
' for that item. Ustaw_Enabled then colours missing fields red and enables the save and print
' buttons only when every rule holds, so it must run after the Enabled flags are set.
' Ustaw_Magazyn keeps the three warehouse checkboxes exclusive, using the pZmianaMagazynu guard
' and the Mag_Zaznaczony flag it shares with Ustaw_Enabled.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports JK_Bibliotekax_4.JK_Rejestry
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.JK_Konfiguracja
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports JK_Bibliotekax_4.LaczenieBaz
Imports JK_Bibliotekax_4.Proby
Imports JK_Bibliotekax_4.Partia_Towaru
Imports JK_Bibliotekax_4.JK_Dziennik
Imports MisaLin.Operacje

Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    ''' <summary>
    ''' Copies every column of the row owning the first selected cell into the panel, or resets the
    ''' panel when nothing is selected. Either way it then re-enables the test fields and re-checks
    ''' the buttons. Each numeric cell must fit within the target NumericUpDown's Minimum and
    ''' Maximum, because the Value setter rejects anything outside that range.
    ''' </summary>
    Private Sub DGV_SelectionChanged(sender As Object, e As EventArgs) Handles DGV.SelectionChanged
        If DGV.SelectedCells.Count > 0 Then
            ' The Tag of the counterparty and goods boxes holds the row's IDs. TextBox_Towar.Tag
            ' is later inserted into the attribute query.
            TextBox_Kontrahent.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_KntNazwa").Value
            TextBox_Kontrahent.Tag = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_KntID").Value
            TextBox_Towar.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_TwrNazwa").Value
            TextBox_Towar.Tag = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_TwrID").Value
            NumericUpDown_WagaBrutto.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_WagaBrutto").Value
            NumericUpDown_Tara.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Tara").Value
            TextBox_NrRejestracyjny.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_NrRejestracyjny").Value
            TextBox_Kierowca.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Kierowca").Value

            TextBox_Zapach.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Zapach").Value
            TextBox_Szkodniki.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Szkodniki").Value
            TextBox_Zanieczyszczenia.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Zanieczyszczenia").Value
            NumericUpDown_Bialko.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Bialko").Value
            NumericUpDown_Wilgotnosc.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Wilgotnosc").Value
            NumericUpDown_Gestosc.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Gestosc").Value
            NumericUpDown_LiczbaOpadania.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_LiczbaOpadania").Value
            NumericUpDown_Gluten.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Gluten").Value
            NumericUpDown_Kielkowanie.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Kielkowanie").Value
            NumericUpDown_Cena.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Cena").Value

            TextBox_Uwagi.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Uwagi").Value

            ' Each warehouse checkbox Tag holds an ID to compare with MisaLin_MagID as text, or
            ' BRAK (any case, trimmed) to mean it is not in use. The first match wins. For
            ' example, with MagID 5, Mag1 tagged BRAK and Mag2 tagged 5, warehouse 2 is selected.
            ' With no match, all three are cleared.
            If CheckBox_Mag1.Tag.ToString.Trim.ToUpper <> "BRAK" AndAlso CheckBox_Mag1.Tag.ToString = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_MagID").Value.ToString Then
                Ustaw_Magazyn(1)
            ElseIf CheckBox_Mag2.Tag.ToString.Trim.ToUpper <> "BRAK" AndAlso CheckBox_Mag2.Tag.ToString = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_MagID").Value.ToString Then
                Ustaw_Magazyn(2)
            ElseIf CheckBox_Mag3.Tag.ToString.Trim.ToUpper <> "BRAK" AndAlso CheckBox_Mag3.Tag.ToString = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_MagID").Value.ToString Then
                Ustaw_Magazyn(3)
            Else
                Ustaw_Magazyn(0)
            End If
            TextBox_NrProtokolu.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Nrprotokolu").Value
            TextBox_DataProdukcjiPartii.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_DataPartii").Value
            ' The price control's Tag keeps the price name, which is also shown in the group
            ' caption.
            NumericUpDown_Cena.Tag = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("JK_Nazwa_Ceny").Value
            GroupBox8.Text = "Towar / Cena " & NumericUpDown_Cena.Tag
            ' The save button's Tag carries MisaLin_ID of the selected row.
            Button_Zapisz.Tag = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_ID").Value
        Else
            ' With no selection, -1 in both Tags marks no counterparty and no goods. The attribute
            ' query below then filters on TwA_TwrId = -1.
            Button_Zapisz.Tag = Nothing
            Button_Zapisz.Enabled = False
            TextBox_Kontrahent.Text = ""
            TextBox_Kontrahent.Tag = -1
            TextBox_Towar.Text = ""
            TextBox_Towar.Tag = -1
            NumericUpDown_WagaBrutto.Value = 0
            NumericUpDown_Tara.Value = 0
            TextBox_NrRejestracyjny.Text = ""
            TextBox_Kierowca.Text = ""

            TextBox_Zapach.Text = ""
            TextBox_Szkodniki.Text = ""
            TextBox_Zanieczyszczenia.Text = ""
            NumericUpDown_Bialko.Value = 0
            NumericUpDown_Wilgotnosc.Value = 0
            NumericUpDown_Gestosc.Value = 0
            NumericUpDown_LiczbaOpadania.Value = 0
            NumericUpDown_Gluten.Value = 0
            NumericUpDown_Kielkowanie.Value = 0
            Ustaw_Magazyn(0)
            TextBox_NrProtokolu.Text = ""
            ' The default batch date is the trimmed registry value followed by the current time in
            ' brackets, formatted yyyy-MM-dd HH:mm. Because it is never blank, it does not block
            ' saving.
            TextBox_DataProdukcjiPartii.Text = Rejestr_Odczytaj("Domyślna data partii", False).ToString.Trim & " [" & Format(Now, "yyyy-MM-dd HH:mm") + "]"

        End If
        ' Lists the distinct attribute codes assigned to the current goods item. Each test control
        ' below is enabled only when its code appears in this list.
        Dim Dt = Tabela_Select("DISTINCT DeA_Kod", "CDN.TwrAtrybuty INNER JOIN CDN.DefAtrybuty ON CDN.TwrAtrybuty.TwA_DeAId = CDN.DefAtrybuty.DeA_DeAId", "(CDN.TwrAtrybuty.TwA_TwrId = " & TextBox_Towar.Tag & ")", "", False, 0)

        ' DataTable.Select with a filter string returns the matching rows. Length > 0 means the
        ' code is present, so the field applies to this item.
        TextBox_Zapach.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_Zapach + "' ").Length > 0
        TextBox_Szkodniki.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_Szkodniki + "' ").Length > 0
        TextBox_Zanieczyszczenia.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_Zanieczyszczenia + "' ").Length > 0
        NumericUpDown_Bialko.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_Bialko + "' ").Length > 0
        NumericUpDown_Wilgotnosc.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_Wilgotnosc + "' ").Length > 0
        NumericUpDown_Gestosc.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_Gestosc + "' ").Length > 0
        NumericUpDown_LiczbaOpadania.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_LiczbaOpadania + "' ").Length > 0
        NumericUpDown_Gluten.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_Gluten + "' ").Length > 0
        NumericUpDown_Kielkowanie.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_kielkujace + "' ").Length > 0
        ' Runs last because it validates only enabled fields. Calling it before the Enabled flags
        ' are set would judge the fields against the previous item.
        Ustaw_Enabled()
    End Sub

    ''' <summary>
    ''' Drops the grid filters and refreshes the grid, then pre-fills default test texts and a fresh
    ''' batch date and clears the warehouse. It then opens Form2 modally with both price names. The
    ''' chosen counterparty, goods and price are copied in only on OK; on cancel the defaults stay.
    ''' </summary>
    Private Sub Button_NowyWpis_Click(sender As Object, e As EventArgs) Handles Button_NowyWpis.Click
        JKDGV.Usun_Filtry_DGV()
        JKDGV.Odswiez_DGV(True, Nothing, False)

        ' These defaults fill the three text tests, so they do not start out red when enabled.
        TextBox_Zapach.Text = "swoisty"
        TextBox_Szkodniki.Text = "brak"
        TextBox_Zanieczyszczenia.Text = "brak"
        Ustaw_Magazyn(0)
        TextBox_DataProdukcjiPartii.Text = Rejestr_Odczytaj("Domyślna data partii", False).ToString.Trim & " [" & Format(Now, "yyyy-MM-dd HH:mm") + "]"

        Dim fDodaj As New Form2
        Module_JK_Funkcje.oo()
        fDodaj.NazwaCeny = Me.Nazwa_Ceny
        fDodaj.NazwaCeny2 = Me.Nazwa_Ceny2
        If fDodaj.ShowDialog(Me) = DialogResult.OK Then
            TextBox_Kontrahent.Text = fDodaj.Wybrany_KntNazwa
            TextBox_Kontrahent.Tag = fDodaj.Wybrany_KntID
            TextBox_Towar.Text = fDodaj.Wybrany_TwrNazwa
            ' The price from the dialog must lie within this control's range, or the Value setter
            ' throws.
            NumericUpDown_Cena.Value = fDodaj.Wybrana_Cena
            NumericUpDown_Cena.Tag = fDodaj.Wybrana_Cena_Nazwa
            GroupBox8.Text = "Towar / Cena " & fDodaj.Wybrana_Cena_Nazwa
            TextBox_Towar.Tag = fDodaj.Wybrany_TwrID

            ' The same attribute query as in the selection handler, run for the goods item just
            ' chosen in the dialog.
            Dim Dt = Tabela_Select("DISTINCT DeA_Kod", "CDN.TwrAtrybuty INNER JOIN CDN.DefAtrybuty ON CDN.TwrAtrybuty.TwA_DeAId = CDN.DefAtrybuty.DeA_DeAId", "(CDN.TwrAtrybuty.TwA_TwrId = " & TextBox_Towar.Tag & ")", "", False, 0)

            TextBox_Zapach.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_Zapach + "' ").Length > 0
            TextBox_Szkodniki.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_Szkodniki + "' ").Length > 0
            TextBox_Zanieczyszczenia.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_Zanieczyszczenia + "' ").Length > 0
            NumericUpDown_Bialko.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_Bialko + "' ").Length > 0
            NumericUpDown_Wilgotnosc.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_Wilgotnosc + "' ").Length > 0
            NumericUpDown_Gestosc.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_Gestosc + "' ").Length > 0
            NumericUpDown_LiczbaOpadania.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_LiczbaOpadania + "' ").Length > 0
            NumericUpDown_Gluten.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_Gluten + "' ").Length > 0
            NumericUpDown_Kielkowanie.Enabled = Dt.Select(" DeA_Kod = '" + pAtr_kielkujace + "' ").Length > 0
            Ustaw_Enabled()
        End If
    End Sub

    ''' <summary>
    ''' Each GotFocus handler selects the whole text, so typing replaces the value instead of
    ''' appending to it. The calls on sender are late-bound because sender is typed as Object.
    ''' </summary>
    Private Sub NumericUpDown_Bialko_GotFocus(sender As Object, e As EventArgs) Handles NumericUpDown_Bialko.GotFocus
        sender.Select(0, sender.text.ToString.Length)
    End Sub
    Private Sub NumericUpDown_Wilgotnosc_GotFocus(sender As Object, e As EventArgs) Handles NumericUpDown_Wilgotnosc.GotFocus
        sender.Select(0, sender.text.ToString.Length)
    End Sub
    Private Sub NumericUpDown_Gestosc_GotFocus(sender As Object, e As EventArgs) Handles NumericUpDown_Gestosc.GotFocus
        sender.Select(0, sender.text.ToString.Length)
    End Sub
    Private Sub NumericUpDown_LiczbaOpadania_GotFocus(sender As Object, e As EventArgs) Handles NumericUpDown_LiczbaOpadania.GotFocus
        sender.Select(0, sender.text.ToString.Length)
    End Sub
    Private Sub NumericUpDown_Gluten_GotFocus(sender As Object, e As EventArgs) Handles NumericUpDown_Gluten.GotFocus
        sender.Select(0, sender.text.ToString.Length)
    End Sub
    Private Sub NumericUpDown_Kielkowanie_GotFocus(sender As Object, e As EventArgs) Handles NumericUpDown_Kielkowanie.GotFocus
        sender.Select(0, sender.text.ToString.Length)
    End Sub
    Private Sub TextBox_Zapach_GotFocus(sender As Object, e As EventArgs) Handles TextBox_Zapach.GotFocus
        sender.Select(0, sender.text.ToString.Length)
    End Sub
    Private Sub TextBox_NrRejestracyjny_GotFocus(sender As Object, e As EventArgs) Handles TextBox_NrRejestracyjny.GotFocus
        sender.Select(0, sender.text.ToString.Length)
    End Sub
    Private Sub TextBox_Kierowca_GotFocus(sender As Object, e As EventArgs) Handles TextBox_Kierowca.GotFocus
        sender.Select(0, sender.text.ToString.Length)
    End Sub
    Private Sub TextBox_Szkodniki_GotFocus(sender As Object, e As EventArgs) Handles TextBox_Szkodniki.GotFocus
        sender.Select(0, sender.text.ToString.Length)
    End Sub
    Private Sub TextBox_Zanieczyszczenia_GotFocus(sender As Object, e As EventArgs) Handles TextBox_Zanieczyszczenia.GotFocus
        sender.Select(0, sender.text.ToString.Length)
    End Sub
    Private Sub TextBox_NrProtokolu_GotFocus(sender As Object, e As EventArgs) Handles TextBox_NrProtokolu.GotFocus
        sender.Select(0, sender.text.ToString.Length)
    End Sub
    Private Sub TextBox_DataProdukcjiPartii_GotFocus(sender As Object, e As EventArgs) Handles TextBox_DataProdukcjiPartii.GotFocus
        sender.Select(0, sender.text.ToString.Length)
    End Sub
    ''' <summary>
    ''' Checking a warehouse box selects only that warehouse. Unchecking it clears every warehouse,
    ''' leaving none selected.
    ''' </summary>
    Private Sub CheckBox_Mag1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Mag1.CheckedChanged
        If CheckBox_Mag1.Checked Then
            Ustaw_Magazyn(1)
        Else
            Ustaw_Magazyn(0)
        End If
    End Sub
    Private Sub CheckBox_Mag2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Mag2.CheckedChanged
        If CheckBox_Mag2.Checked Then
            Ustaw_Magazyn(2)
        Else
            Ustaw_Magazyn(0)
        End If
    End Sub
    Private Sub CheckBox_Mag3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Mag3.CheckedChanged
        If CheckBox_Mag3.Checked Then
            Ustaw_Magazyn(3)
        Else
            Ustaw_Magazyn(0)
        End If
    End Sub
    ''' <summary>
    ''' LP 1 to 3 selects that warehouse alone, and 0 clears all three. Setting Checked raises
    ''' CheckedChanged, which calls back here; pZmianaMagazynu turns those nested calls into no-ops.
    ''' For example, clicking Mag2 calls Ustaw_Magazyn(2), which unchecks Mag1. Mag1's handler then
    ''' calls Ustaw_Magazyn(0), which returns at once because the flag is set.
    ''' </summary>
    Private Sub Ustaw_Magazyn(LP As Integer)
        If pZmianaMagazynu = False Then
            pZmianaMagazynu = True
            CheckBox_Mag1.Checked = (LP = 1)
            ' IIf evaluates both branches, so both images are fetched before one is chosen. The
            ' result is cast back to Image because IIf returns Object.
            CheckBox_Mag1.Image = CType(IIf(LP = 1, My.Resources.Resources.CheckBox_Checked_16x16, My.Resources.Resources.CheckBox_UnChecked_16x16), Global.System.Drawing.Image)

            CheckBox_Mag2.Checked = (LP = 2)
            CheckBox_Mag2.Image = CType(IIf(LP = 2, My.Resources.Resources.CheckBox_Checked_16x16, My.Resources.Resources.CheckBox_UnChecked_16x16), Global.System.Drawing.Image)

            CheckBox_Mag3.Checked = (LP = 3)
            CheckBox_Mag3.Image = CType(IIf(LP = 3, My.Resources.Resources.CheckBox_Checked_16x16, My.Resources.Resources.CheckBox_UnChecked_16x16), Global.System.Drawing.Image)

            ' Mag_Zaznaczony is the flag Ustaw_Enabled reads. Without a warehouse, neither save
            ' button can be enabled.
            Mag_Zaznaczony = CheckBox_Mag1.Checked Or CheckBox_Mag2.Checked Or CheckBox_Mag3.Checked
            GroupBox6.BackgroundImageLayout = ImageLayout.Stretch
            If Mag_Zaznaczony Then
                GroupBox6.BackColor = Color.Transparent
            Else
                ' A red group box marks the missing warehouse, matching the red used for missing
                ' test fields.
                GroupBox6.BackColor = Color.Red
            End If
            Ustaw_Enabled()
            ' The guard is cleared only here. If anything above throws, the flag stays True and
            ' later calls do nothing.
            pZmianaMagazynu = False
        End If
    End Sub

    ''' <summary>
    ''' Changes to the protocol number and batch date re-check the buttons, because both must be
    ''' non-blank to save.
    ''' </summary>
    Private Sub TextBox_NrProtokolu_TextChanged(sender As Object, e As EventArgs) Handles TextBox_NrProtokolu.TextChanged
        Ustaw_Enabled()
    End Sub

    Private Sub TextBox_DataProdukcjiPartii_TextChanged(sender As Object, e As EventArgs) Handles TextBox_DataProdukcjiPartii.TextChanged
        Ustaw_Enabled()
    End Sub

    Private Sub CheckBox_Archiwalne_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Archiwalne.CheckedChanged
        ' Skipped while _load is set, so the grid is not refreshed while the form is still
        ' loading.
        If _load Then Return

        If CheckBox_Archiwalne.Checked Then
            JKDGV.DataSource_Where = ""
            CheckBox_Archiwalne.Image = My.Resources.Resources.Zawiera_16x16
        Else
            ' Unchecked, rows with MisaLin_w_Optimie equal to 1 are left out. Checked, the
            ' filter is dropped and all rows load.
            JKDGV.DataSource_Where = " MisaLin_w_Optimie <> 1 "
            CheckBox_Archiwalne.Image = My.Resources.Resources.NieZawiera_16x16
        End If
        ' Reloads the grid so the new DataSource_Where takes effect at once.
        JKDGV.Odswiez_DGV(True, Nothing, False)
    End Sub

    Private Sub Ustaw_Enabled() 'Sprawdza czy są wypełnione wszystkie potrzebne pola - jeżeli nie pokazują się na czerwono
        ' Rows with MisaLin_w_Optimie equal to 1 keep both save buttons off. With no row
        ' selected, editing is allowed. AndAlso keeps the row lookup from running when nothing is
        ' selected.
        Dim Proby_Do_Edycji As Boolean = DGV.SelectedCells.Count = 0 OrElse (DGV.SelectedCells.Count > 0 AndAlso DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_w_Optimie").Value <> 1)

        ' An enabled text test counts as missing when it is blank after trimming. It then turns
        ' red and blocks saving. A disabled field turns WhiteSmoke and is never required.
        If TextBox_Zapach.Enabled Then
            If TextBox_Zapach.Text.Trim = "" Then
                TextBox_Zapach.BackColor = Color.Red
                Proby_Do_Edycji = False
            Else
                TextBox_Zapach.BackColor = Color.White
            End If
        Else
            TextBox_Zapach.BackColor = Color.WhiteSmoke
        End If
        If TextBox_Szkodniki.Enabled Then
            If TextBox_Szkodniki.Text.Trim = "" Then
                TextBox_Szkodniki.BackColor = Color.Red
                Proby_Do_Edycji = False
            Else
                TextBox_Szkodniki.BackColor = Color.White
            End If
        Else
            TextBox_Szkodniki.BackColor = Color.WhiteSmoke
        End If
        If TextBox_Zanieczyszczenia.Enabled Then
            If TextBox_Zanieczyszczenia.Text.Trim = "" Then
                TextBox_Zanieczyszczenia.BackColor = Color.Red
                Proby_Do_Edycji = False
            Else
                TextBox_Zanieczyszczenia.BackColor = Color.White
            End If
        Else
            TextBox_Zanieczyszczenia.BackColor = Color.WhiteSmoke
        End If

        ' For the numeric tests, zero counts as missing, so an enabled test left at 0 turns red
        ' and blocks saving. Kielkowanie has no such check here, so its value never affects the
        ' buttons.
        If NumericUpDown_Bialko.Enabled Then
            If NumericUpDown_Bialko.Value = 0 Then
                NumericUpDown_Bialko.BackColor = Color.Red
                Proby_Do_Edycji = False
            Else
                NumericUpDown_Bialko.BackColor = Color.White
            End If
        Else
            NumericUpDown_Bialko.BackColor = Color.WhiteSmoke
        End If
        If NumericUpDown_Wilgotnosc.Enabled Then
            If NumericUpDown_Wilgotnosc.Value = 0 Then
                NumericUpDown_Wilgotnosc.BackColor = Color.Red
                Proby_Do_Edycji = False
            Else
                NumericUpDown_Wilgotnosc.BackColor = Color.White
            End If
        Else
            NumericUpDown_Wilgotnosc.BackColor = Color.WhiteSmoke
        End If
        If NumericUpDown_Gestosc.Enabled Then
            If NumericUpDown_Gestosc.Value = 0 Then
                NumericUpDown_Gestosc.BackColor = Color.Red
                Proby_Do_Edycji = False
            Else
                NumericUpDown_Gestosc.BackColor = Color.White
            End If
        Else
            NumericUpDown_Gestosc.BackColor = Color.WhiteSmoke
        End If
        If NumericUpDown_LiczbaOpadania.Enabled Then
            If NumericUpDown_LiczbaOpadania.Value = 0 Then
                NumericUpDown_LiczbaOpadania.BackColor = Color.Red
                Proby_Do_Edycji = False
            Else
                NumericUpDown_LiczbaOpadania.BackColor = Color.White
            End If
        Else
            NumericUpDown_LiczbaOpadania.BackColor = Color.WhiteSmoke
        End If
        If NumericUpDown_Gluten.Enabled Then
            If NumericUpDown_Gluten.Value = 0 Then
                NumericUpDown_Gluten.BackColor = Color.Red
                Proby_Do_Edycji = False
            Else
                NumericUpDown_Gluten.BackColor = Color.White
            End If
        Else
            NumericUpDown_Gluten.BackColor = Color.WhiteSmoke
        End If

        ' And evaluates every operand. Saving needs all of these: editable and complete tests, a
        ' batch date, gross above tare, gross above 0.01, a warehouse and a protocol number. For
        ' example, gross 25.40 and tare 10.00 pass the weight checks. Gross 8 with tare 8 fails
        ' them because gross must be strictly greater.
        Button_Zapisz.Enabled = Proby_Do_Edycji And TextBox_DataProdukcjiPartii.Text.Trim <> "" And NumericUpDown_WagaBrutto.Value > NumericUpDown_Tara.Value And Convert.ToDouble(NumericUpDown_WagaBrutto.Value) > 0.01 And Mag_Zaznaczony And TextBox_NrProtokolu.Text.Trim <> ""
        ' Adds one rule on top of Button_Zapisz: the tare must be above zero. For example, gross
        ' 25.40 with tare 0 enables Button_Zapisz but leaves Button_ZapiszOPT off.
        Button_ZapiszOPT.Enabled = Proby_Do_Edycji And TextBox_DataProdukcjiPartii.Text.Trim <> "" And NumericUpDown_WagaBrutto.Value > NumericUpDown_Tara.Value And NumericUpDown_Tara.Value > 0 And Convert.ToDouble(NumericUpDown_WagaBrutto.Value) > 0.01 And Mag_Zaznaczony And TextBox_NrProtokolu.Text.Trim <> ""

        ' The protocol button needs a row with MisaLin_w_Optimie_TrnID above 0. The notice
        ' button needs only a selected row.
        Button_Drukuj_Protokol.Enabled = DGV.SelectedCells.Count > 0 AndAlso DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_w_Optimie_TrnID").Value > 0
        Button_Drukuj_Awizo.Enabled = DGV.SelectedCells.Count > 0
    End Sub

    ''' <summary>
    ''' Every edit of a required text or numeric test re-runs the validation, so the red marks and
    ''' buttons follow the input as it is typed.
    ''' </summary>
    Private Sub TextBox_Zapach_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Zapach.TextChanged
        Ustaw_Enabled()
    End Sub

    Private Sub TextBox_Szkodniki_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Szkodniki.TextChanged
        Ustaw_Enabled()
    End Sub

    Private Sub TextBox_Zanieczyszczenia_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Zanieczyszczenia.TextChanged
        Ustaw_Enabled()
    End Sub

    Private Sub NumericUpDown_Bialko_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Bialko.ValueChanged
        Ustaw_Enabled()
    End Sub

    Private Sub NumericUpDown_Wilgotnosc_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Wilgotnosc.ValueChanged
        Ustaw_Enabled()
    End Sub

    Private Sub NumericUpDown_Gestosc_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Gestosc.ValueChanged
        Ustaw_Enabled()
    End Sub

    Private Sub NumericUpDown_LiczbaOpadania_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_LiczbaOpadania.ValueChanged
        Ustaw_Enabled()
    End Sub
End Class
