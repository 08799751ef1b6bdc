Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.JK_FB_MODULE
Imports JK_Bibliotekax_4.JK_Module_Wspolny

Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

#Region "DGV"

#Region "Zapis"

    ''' <summary>
    ''' Saves the record as a plain save: the flag is False and TrnID is 0, so MisaLin_w_Optimie
    ''' becomes 0 and the MisaLin_w_Optimie_TrnID column is left out.
    ''' </summary>
    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click
        Zapisz_Elewator(False, 0)
    End Sub

    ''' <summary>
    ''' Builds an UPDATE and a matching INSERT from the same form fields, runs the update first and
    ''' inserts only when that call returns 0, then refreshes the grid and the control states.
    ''' </summary>
    Sub Zapisz_Elewator(_Czy_Do_Optimy As Boolean, TrnID As Integer)

        Dim Query As String
        Dim NazwyKolumn_DO_BD As String
        Dim Wartosci_DO_BD As String

        ' Column names for the INSERT; their order must match the value list built below, field
        ' for field.
        NazwyKolumn_DO_BD = "MisaLin_Guid,MisaLin_Stanowisko,MisaLin_KntID,MisaLin_KntNazwa,MisaLin_TwrID,MisaLin_TwrNazwa,MisaLin_WagaBrutto,"
        NazwyKolumn_DO_BD &= "MisaLin_Tara,MisaLin_WagaNetto,MisaLin_NrRejestracyjny,MisaLin_Kierowca,MisaLin_Zapach,MisaLin_Szkodniki,MisaLin_Zanieczyszczenia,"
        NazwyKolumn_DO_BD &= "MisaLin_Bialko,MisaLin_Wilgotnosc,MisaLin_Gestosc,MisaLin_LiczbaOpadania,MisaLin_Gluten,MisaLin_Kielkowanie,MisaLin_MagID,"
        NazwyKolumn_DO_BD &= "MisaLin_MagNazwa,MisaLin_Nrprotokolu,MisaLin_DataPartii,MisaLin_w_Optimie,MisaLin_Cena,MisaLin_Uwagi,JK_Nazwa_Ceny"

        ' When the record goes to Optima, the TrnID column is added to the end of both the column
        ' list and the value list, keeping them aligned.
        If _Czy_Do_Optimy = True Then
            NazwyKolumn_DO_BD &= ", MisaLin_w_Optimie_TrnID "
        End If

        ' AppGuidKey and the current user name fill MisaLin_Guid and MisaLin_Stanowisko; these two
        ' columns are written only on insert, because the UPDATE never sets them.
        Wartosci_DO_BD = "'" & AppGuidKey & "','" & My.User.Name & "',"
        ' The Tag values of the contractor and goods boxes go in unquoted as the numeric KntID and
        ' TwrID.
        Wartosci_DO_BD &= TextBox_Kontrahent.Tag & ","
        ' Single quotes are doubled so the text stays one SQL string literal, e.g. a'b becomes
        ' 'a''b'.
        Wartosci_DO_BD &= "'" & TextBox_Kontrahent.Text.Replace("'", "''") & "',"
        Wartosci_DO_BD &= TextBox_Towar.Tag & ","
        Wartosci_DO_BD &= "'" & TextBox_Towar.Text.Replace("'", "''") & "',"

        ' Decimal values are formatted with the current culture, so a comma separator is turned
        ' into a dot, e.g. 12,5 becomes 12.5, giving SQL one number rather than two values.
        Wartosci_DO_BD &= NumericUpDown_WagaBrutto.Value.ToString.Replace(",", ".") & ","
        Wartosci_DO_BD &= NumericUpDown_Tara.Value.ToString.Replace(",", ".") & ","
        Wartosci_DO_BD &= NumericUpDown_WagaNetto.Value.ToString.Replace(",", ".") & ","
        Wartosci_DO_BD &= "'" & TextBox_NrRejestracyjny.Text.Replace("'", "''") & "',"
        Wartosci_DO_BD &= "'" & TextBox_Kierowca.Text.Replace("'", "''") & "',"
        Wartosci_DO_BD &= "'" & TextBox_Zapach.Text.Replace("'", "''") & "',"
        Wartosci_DO_BD &= "'" & TextBox_Szkodniki.Text.Replace("'", "''") & "',"
        Wartosci_DO_BD &= "'" & TextBox_Zanieczyszczenia.Text.Replace("'", "''") & "',"
        Wartosci_DO_BD &= NumericUpDown_Bialko.Value.ToString.Replace(",", ".") & ","
        Wartosci_DO_BD &= NumericUpDown_Wilgotnosc.Value.ToString.Replace(",", ".") & ","
        Wartosci_DO_BD &= NumericUpDown_Gestosc.Value.ToString.Replace(",", ".") & ","
        Wartosci_DO_BD &= NumericUpDown_LiczbaOpadania.Value.ToString.Replace(",", ".") & ","
        Wartosci_DO_BD &= NumericUpDown_Gluten.Value.ToString.Replace(",", ".") & ","
        Wartosci_DO_BD &= NumericUpDown_Kielkowanie.Value.ToString.Replace(",", ".") & ","

        ' Only the first checked box of the three supplies MagID (its Tag) and MagNazwa (its
        ' Text), filling the pair of columns that follows MisaLin_Kielkowanie.
        If CheckBox_Mag1.Checked = True Then
            Wartosci_DO_BD &= CheckBox_Mag1.Tag.ToString.Replace(",", ".") & ","
            Wartosci_DO_BD &= "'" & CheckBox_Mag1.Text.Replace("'", "''") & "',"
        ElseIf CheckBox_Mag2.Checked = True Then
            Wartosci_DO_BD &= CheckBox_Mag2.Tag.ToString.Replace(",", ".") & ","
            Wartosci_DO_BD &= "'" & CheckBox_Mag2.Text.Replace("'", "''") & "',"
        ElseIf CheckBox_Mag3.Checked = True Then
            Wartosci_DO_BD &= CheckBox_Mag3.Tag.ToString.Replace(",", ".") & ","
            Wartosci_DO_BD &= "'" & CheckBox_Mag3.Text.Replace("'", "''") & "',"
        End If

        Wartosci_DO_BD &= "'" & TextBox_NrProtokolu.Text.Replace("'", "''") & "',"

        Wartosci_DO_BD &= "'" & TextBox_DataProdukcjiPartii.Text.Replace("'", "''") & "',"
        Wartosci_DO_BD &= IIf(_Czy_Do_Optimy = True, "1", "0") & ","
        Wartosci_DO_BD &= "" & NumericUpDown_Cena.Value.ToString.Replace(",", ".") & ","
        Wartosci_DO_BD &= "'" & TextBox_Uwagi.Text.Replace("'", "''") & "',"
        ' Convert.ToString returns an empty string for a Nothing Tag, so JK_Nazwa_Ceny is then
        ' stored as ''.
        Wartosci_DO_BD &= "'" & Convert.ToString(NumericUpDown_Cena.Tag).Replace("'", "''") & "'"

        If _Czy_Do_Optimy = True Then
            Wartosci_DO_BD &= ", " & TrnID
        End If

        ' The UPDATE sets the same fields with the same escaping as the INSERT values, apart from
        ' Guid and Stanowisko.
        Query = "Update MisaLin set "

        Query &= "MisaLin_KntID = " & TextBox_Kontrahent.Tag & ", MisaLin_KntNazwa = '" & TextBox_Kontrahent.Text.Replace("'", "''") & "', MisaLin_TwrID = " & TextBox_Towar.Tag & ", MisaLin_TwrNazwa = '" & TextBox_Towar.Text.Replace("'", "''") & "',"
        Query &= "MisaLin_WagaBrutto = " & NumericUpDown_WagaBrutto.Value.ToString.Replace(",", ".") & ", MisaLin_Tara = " & NumericUpDown_Tara.Value.ToString.Replace(",", ".") & ",MisaLin_WagaNetto = " & NumericUpDown_WagaNetto.Value.ToString.Replace(",", ".") & ","
        Query &= "MisaLin_NrRejestracyjny = '" & TextBox_NrRejestracyjny.Text.Replace("'", "''") & "',MisaLin_Kierowca = '" & TextBox_Kierowca.Text.Replace("'", "''") & "',"
        Query &= "MisaLin_Zapach = '" & TextBox_Zapach.Text.Replace("'", "''") & "',MisaLin_Szkodniki = '" & TextBox_Szkodniki.Text.Replace("'", "''") & "',MisaLin_Zanieczyszczenia = '" & TextBox_Zanieczyszczenia.Text.Replace("'", "''") & "',"
        Query &= "MisaLin_Bialko = " & NumericUpDown_Bialko.Value.ToString.Replace(",", ".") & ",MisaLin_Wilgotnosc = " & NumericUpDown_Wilgotnosc.Value.ToString.Replace(",", ".") & ","
        Query &= "MisaLin_Gestosc = " & NumericUpDown_Gestosc.Value.ToString.Replace(",", ".") & ",MisaLin_LiczbaOpadania = " & NumericUpDown_LiczbaOpadania.Value.ToString.Replace(",", ".") & ","
        Query &= "MisaLin_Gluten = " & NumericUpDown_Gluten.Value.ToString.Replace(",", ".") & ",MisaLin_Kielkowanie = " & NumericUpDown_Kielkowanie.Value.ToString.Replace(",", ".") & ","

        If CheckBox_Mag1.Checked = True Then
            Query &= "MisaLin_MagID = " & CheckBox_Mag1.Tag.ToString.Replace(",", ".") & ",MisaLin_MagNazwa = '" & CheckBox_Mag1.Text.Replace("'", "''") & "',"
        ElseIf CheckBox_Mag2.Checked = True Then
            Query &= "MisaLin_MagID = " & CheckBox_Mag2.Tag.ToString.Replace(",", ".") & ",MisaLin_MagNazwa = '" & CheckBox_Mag2.Text.Replace("'", "''") & "',"
        ElseIf CheckBox_Mag3.Checked = True Then
            Query &= "MisaLin_MagID = " & CheckBox_Mag3.Tag.ToString.Replace(",", ".") & ",MisaLin_MagNazwa = '" & CheckBox_Mag3.Text.Replace("'", "''") & "',"
        End If

        Query &= "MisaLin_Nrprotokolu = '" & TextBox_NrProtokolu.Text.Replace("'", "''") & "',MisaLin_DataPartii = '" & TextBox_DataProdukcjiPartii.Text.Replace("'", "''") & "',"
        Query &= "MisaLin_w_Optimie = " & If(_Czy_Do_Optimy = True, "1", "0") & ","
        Query &= "MisaLin_Cena = " & NumericUpDown_Cena.Value.ToString.Replace(",", ".") & ","
        Query &= "MisaLin_Uwagi = '" & TextBox_Uwagi.Text.Replace("'", "''") & "',"
        Query &= "JK_Nazwa_Ceny = '" & Convert.ToString(NumericUpDown_Cena.Tag).Replace("'", "''") & "'"

        If _Czy_Do_Optimy = True Then
            Query &= ", MisaLin_w_Optimie_TrnID = " & TrnID
        End If

        ' Button_Zapisz.Tag holds the MisaLin_ID of the row being edited; when it is Nothing the
        ' filter becomes MisaLin_ID = -1, which matches no row, so the insert branch runs.
        Query &= " where MisaLin_ID = " & IIf(IsNothing(Button_Zapisz.Tag) = True, -1, Button_Zapisz.Tag)

        ' When the update call returns 0, a new row is inserted, and the value Tabela_Insert
        ' returns is kept in Button_Zapisz.Tag, so the next save updates that row instead of
        ' adding another.
        If Tabela_WykonajPolecenie(Query, False, 0) = 0 Then
            Button_Zapisz.Tag = Tabela_Insert("MisaLin", NazwyKolumn_DO_BD, Wartosci_DO_BD, "MisaLin_ID", "MisaLin_ID", False, 0)
        End If

        ' Reloads the grid after the save so it shows the changed or new row.
        JKDGV.Odswiez_DGV(True, Nothing, False)

        ' Runs after the refresh, so control states are set with the new Button_Zapisz.Tag in
        ' place.
        Ustaw_Enabled()

    End Sub

#End Region

    Private Sub DGV_Listy_CellClick(sender As Object, e As DataGridViewCellEventArgs)

    End Sub

    ''' <summary>
    ''' Empty handler, so rows are painted with the grid's own styling.
    ''' </summary>
    Private Sub DGV_RowPrePaint(sender As Object, e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles DGV.RowPrePaint

    End Sub

#End Region

    Private Sub Button_Odswiez_Click(sender As Object, e As EventArgs) Handles Button_Odswiez.Click
        ' Filters are cleared before the reload, so the refreshed grid shows rows without the
        ' earlier filtering.
        JKDGV.Usun_Filtry_DGV()
        JKDGV.Odswiez_DGV(True, Nothing, False)
    End Sub

End Class
