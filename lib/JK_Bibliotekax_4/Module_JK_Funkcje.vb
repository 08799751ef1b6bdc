Public Module Module_JK_Funkcje

    ''' <summary>Miejsce na punkt przerwania.</summary>
    Public Sub oo()
    End Sub

    ''' <summary>Pokazuje bieżący błąd (wywoływane w bloku Catch).</summary>
    Public Sub Blad()
        Dim ex As Exception = Err.GetException()
        If ex IsNot Nothing Then Trace.WriteLine("Błąd: " & ex.ToString)
    End Sub

    ''' <summary>Dopisuje znak na końcu tekstu, jeśli go tam nie ma.</summary>
    Public Function JK_LastChar(Tekst As String, Znak As String) As String
        Return If(Tekst.EndsWith(Znak), Tekst, Tekst & Znak)
    End Function

End Module
