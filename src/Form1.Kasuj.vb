' Handles form events: either numeric input's change re-runs Ustaw_Enabled, and the delete button
' removes the database record of each selected grid line, then refreshes the grid once.
Imports JK_Bibliotekax_4

Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

#Region "JK_Kontrolki"

#End Region

#Region "Form"

    Private Sub NumericUpDown_Gluten_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Gluten.ValueChanged
        Ustaw_Enabled()
    End Sub

    Private Sub NumericUpDown_Kielkowanie_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Kielkowanie.ValueChanged
        Ustaw_Enabled()
    End Sub

    Private Sub Button_Kasuj_Click(sender As Object, e As EventArgs) Handles Button_Kasuj.Click
        For Each Linia_Zaznaczona As KeyValuePair(Of Integer, JKDGV_Class.JK_Dictionary_DataGridViewRow.DataGridViewRow_DataRow_Class) In JKDGV.Oddaj_Zaznaczone_Wiersze
            ' The selection's key is used as the row index into DGV.
            Dim Wiersz As DataGridViewRow = DGV.Rows(Linia_Zaznaczona.Key)

            Dim MisaLin_Guid As String = Wiersz.Cells("MisaLin_Guid").Value
            ' Doubling single quotes keeps the Guid inside the SQL string literal.
            Tabela_WykonajPolecenie("delete from dbo.MisaLin where MisaLin_Guid = '" & Replace(MisaLin_Guid, "'", "''") & "'", False, 0)
            oo()
        Next Linia_Zaznaczona

        ' Refreshing after the loop reloads the grid only once.
        JKDGV.Odswiez_DGV(True, Nothing, False)
    End Sub

#End Region

End Class
