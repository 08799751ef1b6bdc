' Prints one stored document through JK_Wydruki_Class, using a print definition stored in the
' JK_CFG table. Drukuj_Asynchronicznie reads that definition for the running assembly and the
' current operator and splits it into entries. It picks the first "PZ" entry with form id 1 and
' builds a "field = id" filter from it. It then hands the filter, printer address, source and
' print id to Drukuj_Asynchronicznie1, which runs Wydruk_do_PDF. An empty string comes back when
' the id is not positive, when no entry matches, or when anything throws.
Imports JK_Bibliotekax_4

Public Module JK_Asynchroniczne_Class
#Region "JK_Asynchroniczne_Class Path: Projekt\JK_Asynchroniczne_Class.vb"
    Public Function Drukuj_Asynchronicznie(ByVal _Me As Object, ByVal USER_Kod As String, ByVal _Dokument_ID As Integer) As String
        ' The empty result set here is what callers see after every early exit and after the
        ' Catch.
        Drukuj_Asynchronicznie = ""
        Try

            '==********************************************
            '==********************************************
            '===
            Dim Wydruk_Ciagly As Boolean = False
            Dim Folder_Dokumenty_Akceptowane As Boolean = True
            '===
            Dim ID_Temp As String
            Dim TabelaZapytania As DataTable
            Dim Dokumenty_Definicje_Wydrukow As String
            Dim tablica As String()
            '===
            '==********************************************
            '==********************************************

            '==================================
            '===
            If Wydruk_Ciagly = True Or Folder_Dokumenty_Akceptowane = True Then
                '==================================
                ID_Temp = -1
                ' With the flags as set above, this branch takes the id from _Dokument_ID.
                If Wydruk_Ciagly = True Then
                Else
                    If (Folder_Dokumenty_Akceptowane = True) Then
                        ID_Temp = _Dokument_ID
                    End If
                End If
                '==================================
                If CDbl(ID_Temp) > 0 Then
                    '==================================
                    Dim Typ_Dokumetu_Temp As String = "PZ"
                    '==================================
                    TabelaZapytania = Tabela_Select("CFG_Wartosc", "dbo.JK_CFG", "CFG_Aplikacja = '" & My.Application.Info.AssemblyName & "' and CFG_Uzytkownik = '" & Replace(__OPT_Operator, "'", "''") & "'  and CFG_Parametr = '_Dokumenty_Definicje_Wydrukow' ", "", False, 0)
                    ' If the query returns no row, Rows(0) throws and the function returns an
                    ' empty string.
                    Dokumenty_Definicje_Wydrukow = TabelaZapytania.Rows(0).Item("CFG_Wartosc")
                    ' Entries are separated by "#". Each entry holds "^"-separated fields.
                    tablica = Dokumenty_Definicje_Wydrukow.Split("#")
                    Dim lZrodloID As Integer = 0
                    Dim lID_Wydruku As Integer = 0
                    Dim lFiltr As String = ""
                    Dim lFormularz_Istnieje As Boolean = False
                    Dim lAdres_Drukarki As String = ""
                    For Each Definicja_Wydruku As String In tablica
                        Dim Tablica_Dane As String()
                        ' Fields by position are 0 form id, 1 document type, 2 print source, 3
                        ' print id, 4 key~value list, 5 printer address. An entry with fewer than
                        ' six fields throws and ends in the Catch.
                        Tablica_Dane = Definicja_Wydruku.Split("^")
                        '================================================
                        '== STOSUJEMY OD 2026 WYLACZNIE WYDRUK O ID='1'
                        If Tablica_Dane(1).ToUpper = Typ_Dokumetu_Temp.ToUpper Then
                            ' This compares a string with a number, so a non-numeric form id
                            ' throws instead of being skipped.
                            If Tablica_Dane(0) = 1 Then
                                lFormularz_Istnieje = True
                                ' Any value other than exactly "1" gives source 0.
                                lZrodloID = IIf(Tablica_Dane(2) = "1", 1, 0)
                                ' A non-numeric print id in field 3 throws here.
                                lID_Wydruku = Tablica_Dane(3)
                                Dim Klucze_Wartosci As String() = Tablica_Dane(4).Split("~")
                                Dim lNazwa_Pola As String = ""
                                '=========================================================
                                '= USTAWIANIE ZMIENNEJ  "lNazwa_Pola"
                                For intA As Integer = 0 To Klucze_Wartosci.Count - 1
                                    ' Keys sit at even positions and their values follow them.
                                    ' With "A~x~Identyfikator~Pole", index 0 does not match and
                                    ' the extra increment plus Next move to index 2, so the field
                                    ' is "Pole". If "Identyfikator" is the last item, reading intA
                                    ' + 1 throws. If the key is absent, the filter starts with an
                                    ' empty field name.
                                    If Klucze_Wartosci(intA).ToUpper = "Identyfikator".ToUpper Then
                                        lNazwa_Pola = Klucze_Wartosci(intA + 1)
                                        Exit For
                                    End If
                                    ' This extra step makes the loop advance by two, so only key
                                    ' positions are tested.
                                    intA = intA + 1
                                Next
                                '=========================================================
                                If Tablica_Dane(5).Trim <> "" Then
                                    ' A blank address field leaves the printer address empty.
                                    lAdres_Drukarki = Tablica_Dane(5)
                                End If
                                lFiltr = lNazwa_Pola
                                ' Only the first matching entry is used, and later duplicates are
                                ' ignored.
                                Exit For
                            End If
                        End If
                    Next
                    If lFormularz_Istnieje = True Then
                        '==================================
                        If Folder_Dokumenty_Akceptowane = True Then
                            ' With field "Pole" and id 15, the filter passed on is "Pole = 15".
                            Drukuj_Asynchronicznie = (Drukuj_Asynchronicznie1(_Me, USER_Kod, lFiltr & " = " & ID_Temp, lAdres_Drukarki, lZrodloID, lID_Wydruku, JK_Wydruki_Class.Rodzaj_Dokumentu.Handlowy))
                        Else
                        End If
                        '==================================
                    End If
                    '==================================
                End If
                '==================================
            End If
            '==================================
        Catch ex As Exception
            ' The exception is not rethrown, so the caller gets the empty string set at the start.
            Call oo()
        End Try
    End Function

    Private Function Drukuj_Asynchronicznie1(ByVal _Me As Object, ByVal _USER_Kod As String, ByVal _FiltrTPS As String, ByVal _Adres_Drukarki As String, ByVal pZrodloID As Integer, ByVal pID As Integer,
                                             ByVal _Rodzaj_Dokumentu As JK_Wydruki_Class.Rodzaj_Dokumentu) As String
        Dim Wydruki_TMP As New JK_Wydruki_Class(_USER_Kod)
        Dim OK_PDF As String = Wydruki_TMP.Wydruk_do_PDF(_Me, _USER_Kod, _FiltrTPS, _Adres_Drukarki, pZrodloID, pID, , , _Rodzaj_Dokumentu)
        ' Only a result starting with "OK" is passed back unchanged. Any other result becomes the
        ' fixed error text.
        If Mid(OK_PDF, 1, 2) = "OK" Then
            Drukuj_Asynchronicznie1 = OK_PDF
        Else
            Drukuj_Asynchronicznie1 = "Błąd wydruku"
        End If
    End Function
#End Region


End Module
