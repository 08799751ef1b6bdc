''' <summary>Pomocnicze procedury formularza bazowego Form_Pusta.</summary>
Public Module Form_Pusta_Module

    ''' <summary>Ikona i tekst etykiety statusu (TSL_Status) na dolnym pasku formularza; z innego wątku przez Invoke.</summary>
    Public Sub TSL_Status_Ustaw_IkoneTekst(f As Form, Ikona As Image, Tekst As String, Czy_Komunikat As Boolean, Czy_Log As Boolean)
        Dim fp = TryCast(f, Form_Pusta)
        If fp Is Nothing OrElse fp.IsDisposed Then Exit Sub
        If fp.InvokeRequired Then
            fp.BeginInvoke(Sub() TSL_Status_Ustaw_IkoneTekst(fp, Ikona, Tekst, Czy_Komunikat, Czy_Log))
            Exit Sub
        End If
        fp.TSL_Status.Image = Ikona
        fp.TSL_Status.Text = Tekst
        fp.SS_Dolny.Refresh()
    End Sub

End Module
