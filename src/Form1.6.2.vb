' Keeps the form's save and print buttons in step with the quality fields and the grid selection,
' and deletes the selected grid rows from the database. Each TextChanged or ValueChanged handler
' only reruns Ustaw_Enabled. That method recolours every required field and recomputes all button
' states from scratch, so the outcome never depends on which control fired. Button_Kasuj_Click
' walks the rows returned by JKDGV.Oddaj_Zaznaczone_Wiersze. It issues one delete per row, keyed
' on that row's MisaLin_Guid, and refreshes the grid only once all deletes are done.
Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    Private Sub Ustaw_Enabled()
        ' Saving starts allowed only when nothing is selected or the selected row's
        ' MisaLin_w_Optimie is not 1, so a row flagged 1 keeps both save buttons off whatever
        ' the fields hold. Only the row of the first selected cell is checked.
        Dim Ok As Boolean =
            (DGV.SelectedCells.Count = 0) OrElse
            (DGV.SelectedCells.Count > 0 AndAlso DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_w_Optimie").Value <> 1)

        ' Each checked field follows the same three-state pattern. A disabled field turns
        ' WhiteSmoke and is ignored. An enabled field that is blank after Trim turns red and
        ' clears Ok. Any other field turns white. A text box holding only spaces therefore counts
        ' as blank.
        If TextBox_Zapach.Enabled = True Then
            If TextBox_Zapach.Text.Trim = "" Then
                TextBox_Zapach.BackColor = Color.Red
                Ok = False
            Else
                TextBox_Zapach.BackColor = Color.White
            End If
        Else
            TextBox_Zapach.BackColor = Color.WhiteSmoke
        End If

        If TextBox_Szkodniki.Enabled = True Then
            If TextBox_Szkodniki.Text.Trim = "" Then
                TextBox_Szkodniki.BackColor = Color.Red
                Ok = False
            Else
                TextBox_Szkodniki.BackColor = Color.White
            End If
        Else
            TextBox_Szkodniki.BackColor = Color.WhiteSmoke
        End If

        If TextBox_Zanieczyszczenia.Enabled = True Then
            If TextBox_Zanieczyszczenia.Text.Trim = "" Then
                TextBox_Zanieczyszczenia.BackColor = Color.Red
                Ok = False
            Else
                TextBox_Zanieczyszczenia.BackColor = Color.White
            End If
        Else
            TextBox_Zanieczyszczenia.BackColor = Color.WhiteSmoke
        End If

        ' The numeric fields treat exactly zero as unfilled, so a reading of 0 keeps the field red
        ' and the save buttons off. Any other value passes this check.
        If NumericUpDown_Bialko.Enabled = True Then
            If NumericUpDown_Bialko.Value = 0 Then
                NumericUpDown_Bialko.BackColor = Color.Red
                Ok = False
            Else
                NumericUpDown_Bialko.BackColor = Color.White
            End If
        Else
            NumericUpDown_Bialko.BackColor = Color.WhiteSmoke
        End If

        If NumericUpDown_Wilgotnosc.Enabled = True Then
            If NumericUpDown_Wilgotnosc.Value = 0 Then
                NumericUpDown_Wilgotnosc.BackColor = Color.Red
                Ok = False
            Else
                NumericUpDown_Wilgotnosc.BackColor = Color.White
            End If
        Else
            NumericUpDown_Wilgotnosc.BackColor = Color.WhiteSmoke
        End If

        If NumericUpDown_Gestosc.Enabled = True Then
            If NumericUpDown_Gestosc.Value = 0 Then
                NumericUpDown_Gestosc.BackColor = Color.Red
                Ok = False
            Else
                NumericUpDown_Gestosc.BackColor = Color.White
            End If
        Else
            NumericUpDown_Gestosc.BackColor = Color.WhiteSmoke
        End If

        If NumericUpDown_LiczbaOpadania.Enabled = True Then
            If NumericUpDown_LiczbaOpadania.Value = 0 Then
                NumericUpDown_LiczbaOpadania.BackColor = Color.Red
                Ok = False
            Else
                NumericUpDown_LiczbaOpadania.BackColor = Color.White
            End If
        Else
            NumericUpDown_LiczbaOpadania.BackColor = Color.WhiteSmoke
        End If

        If NumericUpDown_Gluten.Enabled = True Then
            If NumericUpDown_Gluten.Value = 0 Then
                NumericUpDown_Gluten.BackColor = Color.Red
                Ok = False
            Else
                NumericUpDown_Gluten.BackColor = Color.White
            End If
        Else
            NumericUpDown_Gluten.BackColor = Color.WhiteSmoke
        End If


        ' Button_Zapisz needs Ok, a non-blank production date text and gross weight strictly above
        ' tare. It also needs gross above 0.01, Mag_Zaznaczony set and a non-blank protocol
        ' number. For example, gross 10 with tare 10 fails, because equal is not greater.
        Button_Zapisz.Enabled = (Ok = True) And
                                (TextBox_DataProdukcjiPartii.Text.Trim <> "") And
                                (NumericUpDown_WagaBrutto.Value > NumericUpDown_Tara.Value) And
                                (CDbl(NumericUpDown_WagaBrutto.Value) > 0.01) And
                                (Mag_Zaznaczony = True) And
                                (TextBox_NrProtokolu.Text.Trim <> "")

        ' These are the same conditions as Button_Zapisz plus one extra rule: tare must be above
        ' zero. So gross 10 with tare 0 enables Button_Zapisz but not Button_ZapiszOPT.
        Button_ZapiszOPT.Enabled = (Ok = True) And
                               (TextBox_DataProdukcjiPartii.Text.Trim <> "") And
                               (NumericUpDown_WagaBrutto.Value > NumericUpDown_Tara.Value) And
                               (NumericUpDown_Tara.Value > 0) And
                               (CDbl(NumericUpDown_WagaBrutto.Value) > 0.01) And
                               (Mag_Zaznaczony = True) And
                               (TextBox_NrProtokolu.Text.Trim <> "")

        ' Protocol printing needs a selected row whose MisaLin_w_Optimie_TrnID is above zero;
        ' any selection is enough for Button_Drukuj_Awizo.
        Button_Drukuj_Protokol.Enabled = If((DGV.SelectedCells.Count > 0 AndAlso DGV.Rows(DGV.SelectedCells(0).RowIndex).Cells("MisaLin_w_Optimie_TrnID").Value > 0), True, False)
        Button_Drukuj_Awizo.Enabled = DGV.SelectedCells.Count > 0
    End Sub

#Region "Zdarzenia_CellChanged, ValueChanged, TexBoxChanged, ComboBoxChanged, DatePickerChanged"
    ''' <summary>
    ''' Every handler in this region just reruns Ustaw_Enabled. NumericUpDown_Kielkowanie has no
    ''' check of its own in that method, so its changes only refresh the states of the other fields
    ''' and buttons.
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
    Private Sub NumericUpDown_Gluten_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Gluten.ValueChanged
        Ustaw_Enabled()
    End Sub
    Private Sub NumericUpDown_Kielkowanie_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Kielkowanie.ValueChanged
        Ustaw_Enabled()
    End Sub
#End Region

#Region "Button_Usun"
    Private Sub Button_Kasuj_Click(sender As Object, e As EventArgs)
        ' The returned collection is enumerated as pairs whose integer key is a grid row index.
        ' Each key is used directly as an index into DGV.Rows.
        Dim Di_ As Object = JKDGV.Oddaj_Zaznaczone_Wiersze()

        For Each Zaznaczony_Wiersz As KeyValuePair(Of Integer, JK_Bibliotekax_4.JKDGV_Class.JK_Dictionary_DataGridViewRow.DataGridViewRow_DataRow_Class) In Di_
            Dim Nr_Wiersza As Integer = Zaznaczony_Wiersz.Key
            With DGV.Rows(Nr_Wiersza)
                Dim Guid As String = .Cells("MisaLin_Guid").Value
                ' Single quotes in the Guid are doubled so the value stays inside the SQL string
                ' literal; for example a'b becomes a''b.
                JK_Bibliotekax_4.Tabela_WykonajPolecenie("delete from dbo.MisaLin where MisaLin_Guid = '" & Replace(Guid, "'", "''") & "'", False, 0)
                JK_Bibliotekax_4.oo()
            End With
        Next
        ' The grid is refreshed once, after the loop, so the row indexes taken from Di_ still
        ' point at the same rows while the deletes run.
        JKDGV.Odswiez_DGV(True, Nothing, False)

    End Sub

#End Region

End Class
