' Lets the user edit intake entries on this form: gross weight, tare, net weight, quality fields,
' price and a choice of one of three warehouses. Selecting a grid row copies that row's cells into
' the edit controls. The new-entry button instead clears the grid filters, fills in defaults and
' takes the contractor, goods and price from a Form2 dialog. Both paths then query the goods'
' attribute codes to decide which quality fields are enabled. Ustaw_Magazyn keeps the three
' warehouse checkboxes mutually exclusive, using the pZmianaMagazynu flag to stop re-entry. Most
' handlers end with Ustaw_Enabled so that control availability follows the current state.
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.JK_Rejestry
Imports JK_Bibliotekax_4.Module_JK_Tabele


Partial Public Class Form1
    Inherits Form_Pusta
    '
    '
    '
    '
    '
    '
    Private Sub NumericUpDown_WagaBrutto_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown_WagaBrutto.ValueChanged

        ' While _load is True the handler returns before any recalculation, so values set during
        ' loading leave net weight and the colours untouched.
        If _load = True Then Exit Sub

        '********  logika dla tara/waga netto *******************************************************
        If NumericUpDown_WagaBrutto.Value <= 0.01 Then NumericUpDown_WagaBrutto.BackColor = System.Drawing.Color.Red Else NumericUpDown_WagaBrutto.BackColor = System.Drawing.Color.White
        ' Net weight is forced to 0 if gross is not above tare or gross is 0.01 or less. Otherwise
        ' net = gross - tare, e.g. 25000 - 12000 = 13000.
        If NumericUpDown_WagaBrutto.Value <= NumericUpDown_Tara.Value Or NumericUpDown_WagaBrutto.Value <= 0.01 Then
            '
            NumericUpDown_WagaNetto.Value = 0
            ' The net field shows 0 rather than a negative value, and red marks that no valid net
            ' weight exists.
            NumericUpDown_WagaNetto.BackColor = Color.Red
            '
        Else
            '
            NumericUpDown_WagaNetto.Value = NumericUpDown_WagaBrutto.Value - NumericUpDown_Tara.Value
            ' The tare check after this block can still zero the net weight, but it keeps this
            ' colour: gross 25000 with tare 0 first gives net 25000 and WhiteSmoke, then net
            ' becomes 0 and stays WhiteSmoke.
            NumericUpDown_WagaNetto.BackColor = Color.WhiteSmoke
            '
        End If
        '
        If NumericUpDown_Tara.Value = 0 Then NumericUpDown_WagaNetto.Value = 0
        '
        Ustaw_Enabled()
        '
    End Sub
    '
    Private Sub DGV_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGV.SelectionChanged
        ' Holds the distinct attribute codes linked to the goods whose ID is in TextBox_Towar.Tag;
        ' it is filled after either branch below.
        Dim AtrTab As DataTable
        '
        If DGV.SelectedCells.Count > 0 Then
            '
            TextBox_Kontrahent.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_KntNazwa").Value
            ' The Tag fields hold the IDs, and the Text fields hold the names shown to the user;
            ' TextBox_Towar.Tag is later joined into the attribute query.
            TextBox_Kontrahent.Tag = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_KntID").Value
            TextBox_Towar.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_TwrNazwa").Value
            TextBox_Towar.Tag = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_TwrID").Value
            ' Assigning Value raises ValueChanged when the value differs, which reruns the
            ' net-weight calculation above with whatever tare is set at that moment.
            NumericUpDown_WagaBrutto.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_WagaBrutto").Value
            NumericUpDown_Tara.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Tara").Value
            '
            TextBox_NrRejestracyjny.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_NrRejestracyjny").Value
            TextBox_Kierowca.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Kierowca").Value
            '
            TextBox_Zapach.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Zapach").Value
            TextBox_Szkodniki.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Szkodniki").Value
            TextBox_Zanieczyszczenia.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Zanieczyszczenia").Value
            '
            NumericUpDown_Bialko.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Bialko").Value
            NumericUpDown_Wilgotnosc.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Wilgotnosc").Value
            NumericUpDown_Gestosc.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Gestosc").Value
            NumericUpDown_LiczbaOpadania.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_LiczbaOpadania").Value
            NumericUpDown_Gluten.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Gluten").Value
            NumericUpDown_Kielkowanie.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Kielkowanie").Value
            '
            NumericUpDown_Cena.Value = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Cena").Value
            TextBox_Uwagi.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Uwagi").Value
            '
            ' ustawianie magazynow przy edycji
            If CheckBox_Mag1.Tag.ToString.Trim.ToUpper <> "BRAK" AndAlso CheckBox_Mag1.Tag.ToString = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_MagID").Value.ToString Then
                Ustaw_Magazyn(1)
            ElseIf CheckBox_Mag2.Tag.ToString.Trim.ToUpper <> "BRAK" AndAlso CheckBox_Mag2.Tag.ToString = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_MagID").Value.ToString Then
                Ustaw_Magazyn(2)
            ElseIf CheckBox_Mag3.Tag.ToString.Trim.ToUpper <> "BRAK" AndAlso CheckBox_Mag3.Tag.ToString = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_MagID").Value.ToString Then
                Ustaw_Magazyn(3)
            Else
                ' If no box matches, all three are cleared and Ustaw_Magazyn paints the warehouse
                ' group red.
                Ustaw_Magazyn(0)
            End If
            '
            TextBox_NrProtokolu.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_Nrprotokolu").Value
            TextBox_DataProdukcjiPartii.Text = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_DataPartii").Value

            '
            NumericUpDown_Cena.Tag = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("JK_Nazwa_Ceny").Value
            GroupBox8.Text = "Towar / Cena " & NumericUpDown_Cena.Tag
            '
            Button_Zapisz.Tag = DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_ID").Value
            '
        Else
            ' With nothing selected, the fields return to blank or zero values, the contractor and
            ' goods IDs become -1, and the save button is disabled.
            Button_Zapisz.Tag = Nothing
            Button_Zapisz.Enabled = False
            '
            TextBox_Kontrahent.Text = ""
            ' -1 marks "no contractor" and "no goods"; the attribute query below then filters on
            ' TwA_TwrId = -1.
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
            '
            TextBox_NrProtokolu.Text = ""
            ' The default batch text is the registry value "Domyślna data partii", trimmed,
            ' followed by the current time in yyyy-MM-dd HH:mm format inside square brackets.
            TextBox_DataProdukcjiPartii.Text = JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Domyślna data partii", False).ToString.Trim & " [" & Format(Now, "yyyy-MM-dd HH:mm") & "]"
            '
        End If
        '
        '***** zapachy, cechy i atrybuty towarowe
        AtrTab = Tabela_Select("DISTINCT DeA_Kod", "CDN.TwrAtrybuty INNER JOIN CDN.DefAtrybuty ON CDN.TwrAtrybuty.TwA_DeAId = CDN.DefAtrybuty.DeA_DeAId", "(CDN.TwrAtrybuty.TwA_TwrId = " & TextBox_Towar.Tag & ")", "", False, 0)
        '
        TextBox_Zapach.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_Zapach & "' ").Length > 0
        TextBox_Szkodniki.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_Szkodniki & "' ").Length > 0
        TextBox_Zanieczyszczenia.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_Zanieczyszczenia & "' ").Length > 0
        '
        NumericUpDown_Bialko.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_Bialko & "' ").Length > 0
        NumericUpDown_Wilgotnosc.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_Wilgotnosc & "' ").Length > 0
        NumericUpDown_Gestosc.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_Gestosc & "' ").Length > 0
        NumericUpDown_LiczbaOpadania.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_LiczbaOpadania & "' ").Length > 0
        NumericUpDown_Gluten.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_Gluten & "' ").Length > 0
        NumericUpDown_Kielkowanie.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_kielkujace & "' ").Length > 0

        '
        Ustaw_Enabled()
    End Sub
    '
    Private Sub Button_NowyWpis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_NowyWpis.Click
        '
        JKDGV.Usun_Filtry_DGV()
        JKDGV.Odswiez_DGV(True, Nothing, False)
        '
        TextBox_Zapach.Text = "swoisty"
        TextBox_Szkodniki.Text = "brak"
        TextBox_Zanieczyszczenia.Text = "brak"
        Ustaw_Magazyn(0)
        '
        TextBox_DataProdukcjiPartii.Text = JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Domyślna data partii", False).ToString.Trim & " [" & Format(Now, "yyyy-MM-dd HH:mm") & "]"
        '
        Dim form As New Form2
        form.NazwaCeny = Nazwa_Ceny
        form.NazwaCeny2 = Nazwa_Ceny2
        '
        If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            '
            TextBox_Kontrahent.Text = form.Wybrany_KntNazwa
            TextBox_Kontrahent.Tag = form.Wybrany_KntID
            TextBox_Towar.Text = form.Wybrany_TwrNazwa
            NumericUpDown_Cena.Value = form.Wybrana_Cena
            NumericUpDown_Cena.Tag = form.Wybrana_Cena_Nazwa
            GroupBox8.Text = "Towar / Cena " & form.Wybrana_Cena_Nazwa
            ' The goods ID must be stored before the attribute query below, because the query
            ' reads it from this Tag.
            TextBox_Towar.Tag = form.Wybrany_TwrID
            '
            '***** zapachy, cechy i atrybuty towarowe
            Dim AtrTab As DataTable
            ' This repeats the attribute check from the selection handler, for goods just chosen
            ' in the dialog.
            AtrTab = Tabela_Select("DISTINCT DeA_Kod", "CDN.TwrAtrybuty INNER JOIN CDN.DefAtrybuty ON CDN.TwrAtrybuty.TwA_DeAId = CDN.DefAtrybuty.DeA_DeAId", "(CDN.TwrAtrybuty.TwA_TwrId = " & TextBox_Towar.Tag & ")", "", False, 0)
            '
            TextBox_Zapach.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_Zapach & "' ").Length > 0
            TextBox_Szkodniki.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_Szkodniki & "' ").Length > 0
            TextBox_Zanieczyszczenia.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_Zanieczyszczenia & "' ").Length > 0
            '
            NumericUpDown_Bialko.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_Bialko & "' ").Length > 0
            NumericUpDown_Wilgotnosc.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_Wilgotnosc & "' ").Length > 0
            NumericUpDown_Gestosc.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_Gestosc & "' ").Length > 0
            NumericUpDown_LiczbaOpadania.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_LiczbaOpadania & "' ").Length > 0
            NumericUpDown_Gluten.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_Gluten & "' ").Length > 0
            NumericUpDown_Kielkowanie.Enabled = AtrTab.Select(" DeA_Kod = '" & pAtr_kielkujace & "' ").Length > 0

            '
            Ustaw_Enabled()
            '
        End If
        '
    End Sub
    '
    Private Sub NumericUpDown_Bialko_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown_Bialko.GotFocus
        ' Selecting the whole text on focus makes typing replace the old value. sender is used
        ' late-bound, so Select(start, length) is resolved at run time.
        sender.Select(0, sender.text.ToString().Length)
    End Sub
    Private Sub NumericUpDown_Wilgotnosc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown_Wilgotnosc.GotFocus
        sender.Select(0, sender.text.ToString().Length)
    End Sub
    Private Sub NumericUpDown_Gestosc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown_Gestosc.GotFocus
        sender.Select(0, sender.text.ToString().Length)
    End Sub
    Private Sub NumericUpDown_LiczbaOpadania_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown_LiczbaOpadania.GotFocus
        sender.Select(0, sender.text.ToString().Length)
    End Sub
    Private Sub NumericUpDown_Gluten_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown_Gluten.GotFocus
        sender.Select(0, sender.text.ToString().Length)
    End Sub
    Private Sub NumericUpDown_Kielkowanie_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown_Kielkowanie.GotFocus
        sender.Select(0, sender.text.ToString().Length)
    End Sub
    '
    Private Sub TextBox_Zapach_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_Zapach.GotFocus
        ' Uses the same select-all-on-focus behaviour as the numeric fields, here for the text
        ' boxes.
        sender.Select(0, sender.text.ToString().Length)
    End Sub
    Private Sub TextBox_NrRejestracyjny_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_NrRejestracyjny.GotFocus
        sender.Select(0, sender.text.ToString().Length)
    End Sub
    Private Sub TextBox_Kierowca_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_Kierowca.GotFocus
        sender.Select(0, sender.text.ToString().Length)
    End Sub
    Private Sub TextBox_Szkodniki_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_Szkodniki.GotFocus
        sender.Select(0, sender.text.ToString().Length)
    End Sub
    Private Sub TextBox_Zanieczyszczenia_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_Zanieczyszczenia.GotFocus
        sender.Select(0, sender.text.ToString().Length)
    End Sub
    Private Sub TextBox_NrProtokolu_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_NrProtokolu.GotFocus
        sender.Select(0, sender.text.ToString().Length)
    End Sub
    Private Sub TextBox_DataProdukcjiPartii_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_DataProdukcjiPartii.GotFocus
        sender.Select(0, sender.text.ToString().Length)
    End Sub
    '
    Private Sub CheckBox_Mag1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If CheckBox_Mag1.Checked Then
            Ustaw_Magazyn(1)
        Else
            Ustaw_Magazyn(0)
        End If
    End Sub
    Private Sub CheckBox_Mag2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If CheckBox_Mag2.Checked Then
            Ustaw_Magazyn(2)
        Else
            Ustaw_Magazyn(0)
        End If
    End Sub
    Private Sub CheckBox_Mag3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If CheckBox_Mag3.Checked Then
            Ustaw_Magazyn(3)
        Else
            Ustaw_Magazyn(0)
        End If
    End Sub
    ''' <summary>
    ''' LP 1 to 3 selects that warehouse, and any other value (0 is used) selects none. Setting
    ''' Checked below raises CheckedChanged, which calls back into this method. The pZmianaMagazynu
    ''' flag turns those nested calls into no-ops; for example, Ustaw_Magazyn(2) unchecking Mag1
    ''' does not lead to a nested Ustaw_Magazyn(0) undoing the choice.
    ''' </summary>
    Private Sub Ustaw_Magazyn(ByVal LP As Integer)
        '
        If pZmianaMagazynu = False Then
            pZmianaMagazynu = True
            '
            CheckBox_Mag1.Checked = LP = 1
            ' IIf evaluates both resources and returns Object, so the icon is assigned through
            ' late binding. The image mirrors the checked state.
            CheckBox_Mag1.Image = IIf(LP = 1, My.Resources.Resources.CheckBox_Checked_16x16, My.Resources.Resources.CheckBox_UnChecked_16x16)
            CheckBox_Mag2.Checked = LP = 2
            CheckBox_Mag2.Image = IIf(LP = 2, My.Resources.Resources.CheckBox_Checked_16x16, My.Resources.Resources.CheckBox_UnChecked_16x16)
            CheckBox_Mag3.Checked = LP = 3
            CheckBox_Mag3.Image = IIf(LP = 3, My.Resources.Resources.CheckBox_Checked_16x16, My.Resources.Resources.CheckBox_UnChecked_16x16)
            '
            Mag_Zaznaczony = CheckBox_Mag1.Checked Or CheckBox_Mag2.Checked Or CheckBox_Mag3.Checked
            GroupBox6.BackgroundImageLayout = ImageLayout.Stretch
            If Mag_Zaznaczony = True Then
                GroupBox6.BackColor = Color.Transparent
            Else
                GroupBox6.BackColor = Color.Red
            End If
            '
            Ustaw_Enabled()
            '
            pZmianaMagazynu = False
            '
        End If
        '
    End Sub
    '
    Private Sub TextBox_NrProtokolu_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_NrProtokolu.TextChanged
        ' Protocol number and batch date edits re-evaluate which controls are enabled on every
        ' keystroke.
        Ustaw_Enabled()
    End Sub
    Private Sub TextBox_DataProdukcjiPartii_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_DataProdukcjiPartii.TextChanged
        Ustaw_Enabled()
    End Sub
    '
    ' pokazywanie archiwalnych
    Private Sub CheckBox_Archiwalne_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        '
        If _load = True Then Exit Sub
        '
        If CheckBox_Archiwalne.Checked = True Then
            ' An empty DataSource_Where removes the filter, so archived rows are listed too. The
            ' icon shows which mode is active, and the grid is refreshed afterwards in both cases.
            JKDGV.DataSource_Where = ""
            CheckBox_Archiwalne.Image = My.Resources.Resources.Zawiera_16x16
        Else
            ' Rows with MisaLin_w_Optimie = 1 are the archived ones hidden here.
            JKDGV.DataSource_Where = " MisaLin_w_Optimie <> 1 "
            CheckBox_Archiwalne.Image = My.Resources.Resources.NieZawiera_16x16
        End If
        '
        JKDGV.Odswiez_DGV(True, Nothing, False)
        '
    End Sub
    '
#Region " DESIGNER CODE "
    '
    '
#End Region
    '
End Class
