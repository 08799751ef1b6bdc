Imports System.Drawing.Drawing2D
Imports JK_Bibliotekax_4
Imports System.Runtime.InteropServices.Marshal
Imports ICDNLib.TCDNGRUP
Imports IOP_KASBOLib
Imports System.Data.SqlClient
Imports MisaLin.Form1
Imports ICDNHlmn
Imports JK_Bibliotekax_4.Module_JK_Baza_Danych
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.Module_EXTRA
Imports JK_Bibliotekax_4.Module_String
Imports JK_Bibliotekax_4.Module_Komunikaty
Imports ICDNHeal

Partial Public Class Form1
    Inherits Form_Pusta

    ''' <summary>
    ''' Saves the weighing record shown on the form into the MisaLin table, and reloads the grid on
    ''' request. The save button calls the main routine without an Optima transaction. Other callers
    ''' can pass True with a TrnID to flag the row and store that id. The routine builds an UPDATE
    ''' and an INSERT from the same controls by string concatenation. It runs the UPDATE against the
    ''' id kept in Button_Zapisz.Tag and falls back to the INSERT when that returns 0. Afterwards it
    ''' refreshes the grid and recomputes control states.
    ''' </summary>
    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click
        Zapisz_Elewator(False, 0)
    End Sub

    ''' <summary>
    ''' Upserts one MisaLin row. When _Czy_Do_Optimy is True, w_Optimie becomes 1 and TrnID is
    ''' written to MisaLin_w_Optimie_TrnID in both the insert and the update. Otherwise w_Optimie is
    ''' 0 and the TrnID column is left out.
    ''' </summary>
    Public Sub Zapisz_Elewator(_Czy_Do_Optimy As Boolean, TrnID As Integer)
        Dim tabela As String = "MisaLin"
        Dim pola As String = ""
        Dim pola_values As String = ""
        Dim update As String = ""

        ' The column list must match pola_values one to one and in order, because Tabela_Insert
        ' receives them as two separate strings. There are 28 columns, plus the optional TrnID
        ' column.
        pola = "MisaLin_Guid,MisaLin_Stanowisko,MisaLin_KntID,MisaLin_KntNazwa,MisaLin_TwrID,MisaLin_TwrNazwa,MisaLin_WagaBrutto,"
        pola += "MisaLin_Tara,MisaLin_WagaNetto,MisaLin_NrRejestracyjny,MisaLin_Kierowca,MisaLin_Zapach,MisaLin_Szkodniki,MisaLin_Zanieczyszczenia,"
        pola += "MisaLin_Bialko,MisaLin_Wilgotnosc,MisaLin_Gestosc,MisaLin_LiczbaOpadania,MisaLin_Gluten,MisaLin_Kielkowanie,MisaLin_MagID,"
        pola += "MisaLin_MagNazwa,MisaLin_Nrprotokolu,MisaLin_DataPartii,MisaLin_w_Optimie,MisaLin_Cena,MisaLin_Uwagi,JK_Nazwa_Ceny"

        If _Czy_Do_Optimy = True Then
            pola += ", MisaLin_w_Optimie_TrnID "
        End If


        ' The Stanowisko column receives the current Windows user name. Every text value has its
        ' single quotes doubled so it can sit inside a SQL literal, so O'Brien becomes O''Brien.
        pola_values = "'" & AppGuidKey & "','" & My.User.Name.Replace("'", "''") & "',"
        ' Contractor and product ids come from the text boxes' Tag and are inserted unquoted, as
        ' numbers.
        pola_values &= "" & TextBox_Kontrahent.Tag & ","
        pola_values += "'" & TextBox_Kontrahent.Text.Replace("'", "''") & "',"
        pola_values &= "" & TextBox_Towar.Tag & ","
        pola_values += "'" & TextBox_Towar.Text.Replace("'", "''") & "',"
        ' Decimal.ToString follows the current culture, so under a Polish culture 12,5 would be
        ' written as 12.5. Swapping the comma for a dot keeps the SQL number literal valid.
        pola_values += NumericUpDown_WagaBrutto.Value.ToString.Replace(",", ".") & ","
        pola_values += NumericUpDown_Tara.Value.ToString.Replace(",", ".") & ","
        pola_values += NumericUpDown_WagaNetto.Value.ToString.Replace(",", ".") & ","
        pola_values += "'" & TextBox_NrRejestracyjny.Text.Replace("'", "''") & "',"
        pola_values += "'" & TextBox_Kierowca.Text.Replace("'", "''") & "',"
        pola_values += "'" & TextBox_Zapach.Text.Replace("'", "''") & "',"
        pola_values += "'" & TextBox_Szkodniki.Text.Replace("'", "''") & "',"
        pola_values += "'" & TextBox_Zanieczyszczenia.Text.Replace("'", "''") & "',"
        pola_values += NumericUpDown_Bialko.Value.ToString.Replace(",", ".") & ","
        pola_values += NumericUpDown_Wilgotnosc.Value.ToString.Replace(",", ".") & ","
        pola_values += NumericUpDown_Gestosc.Value.ToString.Replace(",", ".") & ","
        pola_values += NumericUpDown_LiczbaOpadania.Value.ToString.Replace(",", ".") & ","
        pola_values += NumericUpDown_Gluten.Value.ToString.Replace(",", ".") & ","
        pola_values += NumericUpDown_Kielkowanie.Value.ToString.Replace(",", ".") & ","
        ' Only the first checked warehouse box is used, in the order Mag1, Mag2, Mag3. Its Tag
        ' supplies MagID and its Text supplies MagNazwa.
        If CheckBox_Mag1.Checked = True Then
            pola_values += CheckBox_Mag1.Tag.ToString.Replace(",", ".") & ","
            pola_values += "'" & CheckBox_Mag1.Text.Replace("'", "''") & "',"
        ElseIf CheckBox_Mag2.Checked = True Then
            pola_values += CheckBox_Mag2.Tag.ToString.Replace(",", ".") & ","
            pola_values += "'" & CheckBox_Mag2.Text.Replace("'", "''") & "',"
        ElseIf CheckBox_Mag3.Checked = True Then
            pola_values += CheckBox_Mag3.Tag.ToString.Replace(",", ".") & ","
            pola_values += "'" & CheckBox_Mag3.Text.Replace("'", "''") & "',"
        End If

        pola_values += "'" & TextBox_NrProtokolu.Text.Replace("'", "''") & "',"
        pola_values += "'" & TextBox_DataProdukcjiPartii.Text.Replace("'", "''") & "',"
        ' Writes 1 or 0 into MisaLin_w_Optimie, following the mode flag.
        pola_values &= "" & IIf(_Czy_Do_Optimy = True, "1", "0") & ","
        pola_values += NumericUpDown_Cena.Value.ToString.Replace(",", ".") & ","
        pola_values += "'" & TextBox_Uwagi.Text.Replace("'", "''") & "',"
        ' The price name is taken from the price control's Tag rather than from any text box.
        pola_values &= "'" & Convert.ToString(NumericUpDown_Cena.Tag).Replace("'", "''") & "'"

        ' Pairs with the optional column added to pola, so both lists stay the same length.
        If _Czy_Do_Optimy = True Then
            pola_values += ", " & TrnID
        End If

        'aktualizacja
        update = "Update MisaLin set "
        ' The SET list repeats the insert values except Guid and Stanowisko, which are written
        ' only when the row is first inserted.
        update &= "MisaLin_KntID = " & TextBox_Kontrahent.Tag & ", MisaLin_KntNazwa = '" & TextBox_Kontrahent.Text.Replace("'", "''") & "', MisaLin_TwrID = " & TextBox_Towar.Tag & ", MisaLin_TwrNazwa = '" & TextBox_Towar.Text.Replace("'", "''") & "',"
        update += "MisaLin_WagaBrutto = " & NumericUpDown_WagaBrutto.Value.ToString.Replace(",", ".") & ", MisaLin_Tara = " & NumericUpDown_Tara.Value.ToString.Replace(",", ".") & ",MisaLin_WagaNetto = " & NumericUpDown_WagaNetto.Value.ToString.Replace(",", ".") & ","
        update += "MisaLin_NrRejestracyjny = '" & TextBox_NrRejestracyjny.Text.Replace("'", "''") & "',MisaLin_Kierowca = '" & TextBox_Kierowca.Text.Replace("'", "''") & "',"
        update += "MisaLin_Zapach = '" & TextBox_Zapach.Text.Replace("'", "''") & "',MisaLin_Szkodniki = '" & TextBox_Szkodniki.Text.Replace("'", "''") & "',MisaLin_Zanieczyszczenia = '" & TextBox_Zanieczyszczenia.Text.Replace("'", "''") & "',"
        update += "MisaLin_Bialko = " & NumericUpDown_Bialko.Value.ToString.Replace(",", ".") & ",MisaLin_Wilgotnosc = " & NumericUpDown_Wilgotnosc.Value.ToString.Replace(",", ".") & ","
        update += "MisaLin_Gestosc = " & NumericUpDown_Gestosc.Value.ToString.Replace(",", ".") & ",MisaLin_LiczbaOpadania = " & NumericUpDown_LiczbaOpadania.Value.ToString.Replace(",", ".") & ","
        update += "MisaLin_Gluten = " & NumericUpDown_Gluten.Value.ToString.Replace(",", ".") & ",MisaLin_Kielkowanie = " & NumericUpDown_Kielkowanie.Value.ToString.Replace(",", ".") & ","
        If CheckBox_Mag1.Checked = True Then
            update += "MisaLin_MagID = " & CheckBox_Mag1.Tag.ToString.Replace(",", ".") & ",MisaLin_MagNazwa = '" & CheckBox_Mag1.Text.Replace("'", "''") & "',"
        ElseIf CheckBox_Mag2.Checked = True Then
            update += "MisaLin_MagID = " & CheckBox_Mag2.Tag.ToString.Replace(",", ".") & ",MisaLin_MagNazwa = '" & CheckBox_Mag2.Text.Replace("'", "''") & "',"
        ElseIf CheckBox_Mag3.Checked = True Then
            update += "MisaLin_MagID = " & CheckBox_Mag3.Tag.ToString.Replace(",", ".") & ",MisaLin_MagNazwa = '" & CheckBox_Mag3.Text.Replace("'", "''") & "',"
        End If

        update += "MisaLin_Nrprotokolu = '" & TextBox_NrProtokolu.Text.Replace("'", "''") & "',MisaLin_DataPartii = '" & TextBox_DataProdukcjiPartii.Text.Replace("'", "''") & "',"
        update += "MisaLin_w_Optimie = " & If(_Czy_Do_Optimy = True, "1", "0") & ","
        update += "MisaLin_Cena = " & NumericUpDown_Cena.Value.ToString.Replace(",", ".") & ","
        update += "MisaLin_Uwagi = '" & TextBox_Uwagi.Text.Replace("'", "''") & "',"
        update &= "JK_Nazwa_Ceny = '" & Convert.ToString(NumericUpDown_Cena.Tag).Replace("'", "''") & "'"

        If _Czy_Do_Optimy = True Then
            update += ", MisaLin_w_Optimie_TrnID = " & TrnID
        End If

        ' With no saved id, Tag is Nothing and the WHERE clause targets MisaLin_ID = -1. That
        ' matches no row, so the update returns 0 and the insert below runs.
        update &= " where MisaLin_ID = " & IIf(IsNothing(Button_Zapisz.Tag) = True, -1, Button_Zapisz.Tag)

        ' A result of 0 from the update is taken to mean no existing row. The id returned by
        ' Tabela_Insert is kept in Button_Zapisz.Tag, so the next save updates this row instead of
        ' inserting another.
        If Tabela_WykonajPolecenie(update, False, 0) = 0 Then
            Button_Zapisz.Tag = Tabela_Insert(tabela, pola, pola_values, "MisaLin_ID", "MisaLin_ID", False, 0)
        End If

        ' Reloads the grid so it shows the row just saved or changed.
        JKDGV.Odswiez_DGV(True, Nothing, False)

        ' Called last, after Button_Zapisz.Tag holds the saved id.
        Ustaw_Enabled()
    End Sub
    Private Sub DGV_Listy_CellClick(sender As Object, e As DataGridViewCellEventArgs)
    End Sub

    Private Sub DGV_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles DGV.RowPrePaint
    End Sub

    ''' <summary>
    ''' Filters are removed before the reload so the refreshed grid is not narrowed by earlier
    ''' filtering.
    ''' </summary>
    Private Sub Button_Odswiez_Click(sender As Object, e As EventArgs) Handles Button_Odswiez.Click
        JKDGV.Usun_Filtry_DGV()

        JKDGV.Odswiez_DGV(True, Nothing, False)
    End Sub
End Class
