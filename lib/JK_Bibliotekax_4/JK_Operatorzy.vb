''' <summary>Operatorzy programu w tabeli dbo.JK_Operatorzy: kod, hasło i parametry Ope_ParamT_1…5.</summary>
Public Module JK_Operatorzy

    ''' <summary>
    ''' The number of Ope_ParamT_ columns that are created and written. The operator form also shows
    ''' at most this many parameter fields.
    ''' </summary>
    Friend Const Liczba_Parametrow As Integer = 5

    Friend Sub JK_Operatorzy_Utworz_Tabele()
        ' Columns are added only when the table was just created (result 1). An existing table (0)
        ' or an error (-1) skips them.
        If Tabela_Dodaj_Jak_Nie_Ma("dbo", __OPT_Baza, "JK_Operatorzy", "Ope_ID") = 1 Then
            ' Each column is added NOT NULL with a '' default.
            Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", __OPT_Baza, "JK_Operatorzy", "Ope_Kod", "[nvarchar](50)", False, "''")
            Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", __OPT_Baza, "JK_Operatorzy", "Ope_Haslo", "[nvarchar](250)", False, "''")
            For i As Integer = 1 To Liczba_Parametrow
                Tabela_Kolumna_Zmien_Dodaj_Jak_Nie_Ma("dbo", __OPT_Baza, "JK_Operatorzy", "Ope_ParamT_" & i, "[nvarchar](250)", False, "''")
            Next
        End If
    End Sub

    Friend Function Operatorzy_Lista() As DataTable
        Return Zapytanie("SELECT * FROM dbo.JK_Operatorzy ORDER BY Ope_Kod")
    End Function

    ''' <summary>Sprawdza hasło operatora; przy zgodności ustawia Logowanie_ParamT_1.</summary>
    Friend Function Operator_Sprawdz_Haslo(Kod As String, Haslo As String) As Boolean
        ' Both code and password must match in SQL. On a match the first parameter is returned.
        Dim dt As DataTable = Zapytanie("SELECT Ope_ParamT_1 FROM dbo.JK_Operatorzy WHERE Ope_Kod = @p0 AND Ope_Haslo = @p1", Kod, Haslo)
        If dt.Rows.Count = 0 Then Return False
        ' If several rows match, the first one is used.
        Logowanie_ParamT_1 = dt.Rows(0)(0).ToString
        Return True
    End Function

    ''' <summary>Czy kod ma już inny operator niż ten o Ope_ID (0 = nowy).</summary>
    Friend Function Operator_Kod_Zajety(Kod As String, Ope_ID As Integer) As Boolean
        ' Ope_ID <> @p1 excludes the operator being edited. With 0, every operator is counted.
        Return CInt(Zapytanie("SELECT COUNT(*) FROM dbo.JK_Operatorzy WHERE Ope_Kod = @p0 AND Ope_ID <> @p1", Kod, Ope_ID).Rows(0)(0)) > 0
    End Function

    ''' <summary>Ope_ID = 0 dodaje operatora, inaczej go zmienia; i-ty parametr trafia do Ope_ParamT_i.</summary>
    Friend Sub Operator_Zapisz(Ope_ID As Integer, Kod As String, Haslo As String, Parametry As String())
        ' Columns and values are kept in parallel lists, so position i binds to @p i.
        Dim pKolumny As New List(Of String) From {"Ope_Kod", "Ope_Haslo"}
        Dim pWartosci As New List(Of Object) From {Kod, Haslo}
        ' Array entries past the fifth are ignored. With fewer entries, the remaining columns keep
        ' their value on update or get the '' default on insert.
        For i As Integer = 1 To Math.Min(Parametry.Length, Liczba_Parametrow)
            pKolumny.Add("Ope_ParamT_" & i)
            pWartosci.Add(Parametry(i - 1))
        Next
        If Ope_ID = 0 Then
            ' With two parameters this builds INSERT INTO dbo.JK_Operatorzy (Ope_Kod, Ope_Haslo,
            ' Ope_ParamT_1, Ope_ParamT_2) VALUES (@p0, @p1, @p2, @p3).
            Polecenie("INSERT INTO dbo.JK_Operatorzy (" & String.Join(", ", pKolumny) & ") VALUES (" & String.Join(", ", pKolumny.Select(Function(k, i) "@p" & i)) & ")", pWartosci.ToArray)
        Else
            pWartosci.Add(Ope_ID)
            ' Ope_ID is appended last, so its index equals pKolumny.Count. With five parameters
            ' there are seven columns (@p0..@p6) and the key binds as @p7.
            Polecenie("UPDATE dbo.JK_Operatorzy SET " & String.Join(", ", pKolumny.Select(Function(k, i) k & " = @p" & i)) & " WHERE Ope_ID = @p" & pKolumny.Count, pWartosci.ToArray)
        End If
    End Sub

    Friend Sub Operator_Zmien_Haslo(Kod As String, Haslo As String)
        ' Matches by code, so every row with that code gets the new password.
        Polecenie("UPDATE dbo.JK_Operatorzy SET Ope_Haslo = @p0 WHERE Ope_Kod = @p1", Haslo, Kod)
    End Sub

End Module
