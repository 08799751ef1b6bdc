' Stand-in for the Optima ERP's COM API used only on this machine: trade/warehouse documents (cdn.TraNag and siblings).
Imports CDNBase

Namespace CDNHlmn

    Public Class DokumentyHaMag
        Private ReadOnly pSesja As Session
        Friend Sub New(s As Session)
            pSesja = s
        End Sub

        ''' <summary>A new document, written by the session's Save.</summary>
        Public Function AddNew() As DokumentHaMag
            Dim d As New DokumentHaMag
            pSesja.Dokumenty.Add(d)
            Return d
        End Function

        ''' <summary>A saved document: Item("Trn_TrnID = 12") or Item("Trn_NumerPelny = 'PW/1/2026'").</summary>
        Public Function Item(Filtr As String) As DokumentHaMag
            ' The document read here is not added to the session's Dokumenty and has no positions,
            ' and its DataDok is the current time rather than the stored date. In Optima, a loaded
            ' document comes with its positions and its stored fields.
            Dim r = Baza.Wiersz("cdn.TraNag", Filtr, "Trn_TrnID", "Trn_NumerPelny")
            Return New DokumentHaMag With {.ID = CInt(r("Trn_TrnID")), .NumerPelny = r("Trn_NumerPelny").ToString, .Rodzaj = CInt(r("Trn_Rodzaj")),
                .TypDokumentu = CInt(r("Trn_TypDokumentu")), .NumerObcy = r("Trn_NumerObcy").ToString, .PodID = CInt(r("Trn_PodID")), .MagazynZrodlowyID = CInt(r("Trn_MagZrdId"))}
        End Function
    End Class

    Public Class DokumentHaMag
        Public Property ID As Integer
        Public Property NumerPelny As String = ""
        Public Property Rodzaj As Integer
        Public Property TypDokumentu As Integer
        Public Property NumerObcy As String = ""
        Public Property DataDok As Date = Date.Now
        Public Property MagazynZrodlowyID As Integer
        Public Property PodID As Integer
        Public ReadOnly Property Numerator As New OP_KASBOLib.NumeratorClass
        Public ReadOnly Property Elementy As New ElementyHaMag

        Private pPodmiot As Object
        ''' <summary>The contractor (from CDN.Kontrahenci); sets PodID.</summary>
        Public Property Podmiot As Object
            Get
                Return pPodmiot
            End Get
            Set(value As Object)
                pPodmiot = value
                PodID = If(value Is Nothing, 0, CInt(value.ID))
            End Set
        End Property

        ''' <summary>Writes the header, positions, their attributes and delivery features; sets ID and NumerPelny.</summary>
        Friend Sub Zapisz()
            Dim pDef = Numerator.DefinicjaDokumentu
            If pDef Is Nothing OrElse pDef.ID = 0 Then Throw New InvalidOperationException("Dokument nie ma definicji (numeratora).")
            If PodID = 0 Then Throw New InvalidOperationException("Dokument nie ma kontrahenta.")
            If MagazynZrodlowyID = 0 Then Throw New InvalidOperationException("Dokument nie ma magazynu.")
            If Elementy.Count = 0 Then Throw New InvalidOperationException("Dokument nie ma pozycji.")
            ' Numbered per symbol and year: PW/1/2026, PW/2/2026, ...
            Dim pKoniec = "/" & DataDok.Year
            Dim pNr = 0
            For Each r As DataRow In Baza.Zapytanie("SELECT Trn_NumerPelny FROM cdn.TraNag WHERE Trn_NumerPelny LIKE @p0", pDef.Symbol & "/%" & pKoniec).Rows
                Dim s = r(0).ToString
                Dim n As Integer
                If s.EndsWith(pKoniec) AndAlso Integer.TryParse(s.Substring(pDef.Symbol.Length + 1, s.Length - pDef.Symbol.Length - 1 - pKoniec.Length), n) Then pNr = Math.Max(pNr, n)
            Next
            Dim pNumer = pDef.Symbol & "/" & (pNr + 1) & pKoniec
            ID = CInt(Baza.Skalar("INSERT INTO cdn.TraNag (Trn_NumerPelny, Trn_Rodzaj, Trn_TypDokumentu, Trn_DDfId, Trn_DataDok, Trn_NumerObcy, Trn_PodID, Trn_MagZrdId) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7); SELECT SCOPE_IDENTITY()",
                                  pNumer, Rodzaj, TypDokumentu, pDef.ID, DataDok, If(NumerObcy, ""), PodID, MagazynZrodlowyID))
            NumerPelny = pNumer
            For Each e In Elementy.Lista
                Dim pTrE = CInt(Baza.Skalar("INSERT INTO cdn.TraElem (TrE_TrNID, TrE_TwrId, TrE_Ilosc, TrE_Cena) VALUES (@p0, @p1, @p2, @p3); SELECT SCOPE_IDENTITY()", ID, e.TowarID, e.IloscJM, e.CenaT))
                For Each a In e.Atrybuty.Lista
                    Baza.Skalar("INSERT INTO cdn.TraElemAtr (TrA_TrEId, TrA_DeAId, TrA_Kod, TrA_Wartosc) VALUES (@p0, @p1, @p2, @p3)", pTrE, a.DeAId, a.Kod, If(a.Wartosc, ""))
                Next
                For Each d In e.Dostawy.Lista
                    For lp = 1 To 10
                        Dim pDeA As Integer = d.Cecha_DeAId(lp)
                        If pDeA > 0 Then Baza.Skalar("INSERT INTO cdn.TraDostawyCechy (TrD_TrEId, TrD_Lp, TrD_DeAId, TrD_Wartosc) VALUES (@p0, @p1, @p2, @p3)", pTrE, lp, pDeA, If(d.Cecha_Wartosc(lp), ""))
                    Next
                Next
            Next
        End Sub
    End Class

    Public Class ElementyHaMag
        Friend ReadOnly Lista As New List(Of ElementHaMag)
        Public Function AddNew() As ElementHaMag
            Dim e As New ElementHaMag
            Lista.Add(e)
            Return e
        End Function
        Default Public ReadOnly Property Item(Indeks As Integer) As ElementHaMag
            Get
                Return Lista(Indeks)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return Lista.Count
            End Get
        End Property
    End Class

    ''' <summary>A document position: goods, quantity, price, attributes, deliveries.</summary>
    Public Class ElementHaMag
        Public Property TowarID As Integer
        Public Property IloscJM As Double
        Public Property CenaT As Double
        Public ReadOnly Property Atrybuty As New ElementAtrybuty
        Public ReadOnly Property Dostawy As New DostawyElem

        ''' <summary>Allocates the position's own delivery: the whole quantity, without features.</summary>
        Public Sub UstawDostawy()
            Dostawy.Lista.Add(New DostawaElemClass With {.Ilosc = IloscJM})
        End Sub

        ''' <summary>Drops all deliveries of the position.</summary>
        Public Sub UsunDostawy()
            Dostawy.Lista.Clear()
        End Sub
    End Class

    Public Class ElementAtrybuty
        Friend ReadOnly Lista As New List(Of ElementAtrybutClass)
        Public Function AddNew() As ElementAtrybutClass
            Dim a As New ElementAtrybutClass
            Lista.Add(a)
            Return a
        End Function
        Public Sub Remove(a As ElementAtrybutClass)
            Lista.Remove(a)
        End Sub
        ''' <summary>Item("TrA_DeAId = 7").</summary>
        Public Function Item(Filtr As String) As ElementAtrybutClass
            Dim f = Baza.Filtr(Filtr)
            Dim a As ElementAtrybutClass = Nothing
            If String.Equals(f.Key, "TrA_DeAId", StringComparison.OrdinalIgnoreCase) Then
                a = Lista.FirstOrDefault(Function(x) x.DeAId.ToString = f.Value)
            End If
            If a Is Nothing Then Throw New InvalidOperationException("Pozycja nie ma atrybutu: " & Filtr.Trim)
            Return a
        End Function
    End Class

    ''' <summary>An attribute of a position; setting Kod finds its definition in cdn.DefAtrybuty.</summary>
    Public Class ElementAtrybutClass
        Public Property DeAId As Integer
        Public Property Wartosc As String = ""
        Private pKod As String = ""
        Public Property Kod As String
            Get
                Return pKod
            End Get
            Set(value As String)
                Dim dt = Baza.Zapytanie("SELECT DeA_DeAId FROM cdn.DefAtrybuty WHERE DeA_Kod = @p0", value)
                If dt.Rows.Count = 0 Then Throw New InvalidOperationException("Brak definicji atrybutu: " & value)
                pKod = value
                DeAId = CInt(dt.Rows(0)(0))
            End Set
        End Property
    End Class

    Public Class DostawyElem
        Friend ReadOnly Lista As New List(Of DostawaElemClass)
        ''' <summary>A new delivery whose feature slots 1..10 carry the definitions marked DeA_CechaLp = slot.</summary>
        Public Function AddNew() As Object
            Dim d As New DostawaElemClass
            For Each r As DataRow In Baza.Zapytanie("SELECT DeA_CechaLp, DeA_DeAId FROM cdn.DefAtrybuty WHERE DeA_CechaLp BETWEEN 1 AND 10").Rows
                d.Cecha_DeAId(CInt(r(0))) = CInt(r(1))
            Next
            Lista.Add(d)
            Return d
        End Function
    End Class

    ''' <summary>A delivery of a position: quantity and ten features (definition id and value).</summary>
    Public Class DostawaElemClass
        Private ReadOnly pDeA(10) As Integer
        Private ReadOnly pWartosc(10) As String
        Public Property Ilosc As Double

        Friend Property Cecha_DeAId(lp As Integer) As Integer
            Get
                Return pDeA(lp)
            End Get
            Set(value As Integer)
                pDeA(lp) = value
            End Set
        End Property
        Friend Property Cecha_Wartosc(lp As Integer) As String
            Get
                Return pWartosc(lp)
            End Get
            Set(value As String)
                pWartosc(lp) = value
            End Set
        End Property

        Public Property Cecha1_DeAId As Integer
            Get
                Return pDeA(1)
            End Get
            Set(v As Integer)
                pDeA(1) = v
            End Set
        End Property
        Public Property Cecha1_Wartosc As String
            Get
                Return pWartosc(1)
            End Get
            Set(v As String)
                pWartosc(1) = v
            End Set
        End Property
        Public Property Cecha2_DeAId As Integer
            Get
                Return pDeA(2)
            End Get
            Set(v As Integer)
                pDeA(2) = v
            End Set
        End Property
        Public Property Cecha2_Wartosc As String
            Get
                Return pWartosc(2)
            End Get
            Set(v As String)
                pWartosc(2) = v
            End Set
        End Property
        Public Property Cecha3_DeAId As Integer
            Get
                Return pDeA(3)
            End Get
            Set(v As Integer)
                pDeA(3) = v
            End Set
        End Property
        Public Property Cecha3_Wartosc As String
            Get
                Return pWartosc(3)
            End Get
            Set(v As String)
                pWartosc(3) = v
            End Set
        End Property
        Public Property Cecha4_DeAId As Integer
            Get
                Return pDeA(4)
            End Get
            Set(v As Integer)
                pDeA(4) = v
            End Set
        End Property
        Public Property Cecha4_Wartosc As String
            Get
                Return pWartosc(4)
            End Get
            Set(v As String)
                pWartosc(4) = v
            End Set
        End Property
        Public Property Cecha5_DeAId As Integer
            Get
                Return pDeA(5)
            End Get
            Set(v As Integer)
                pDeA(5) = v
            End Set
        End Property
        Public Property Cecha5_Wartosc As String
            Get
                Return pWartosc(5)
            End Get
            Set(v As String)
                pWartosc(5) = v
            End Set
        End Property
        Public Property Cecha6_DeAId As Integer
            Get
                Return pDeA(6)
            End Get
            Set(v As Integer)
                pDeA(6) = v
            End Set
        End Property
        Public Property Cecha6_Wartosc As String
            Get
                Return pWartosc(6)
            End Get
            Set(v As String)
                pWartosc(6) = v
            End Set
        End Property
        Public Property Cecha7_DeAId As Integer
            Get
                Return pDeA(7)
            End Get
            Set(v As Integer)
                pDeA(7) = v
            End Set
        End Property
        Public Property Cecha7_Wartosc As String
            Get
                Return pWartosc(7)
            End Get
            Set(v As String)
                pWartosc(7) = v
            End Set
        End Property
        Public Property Cecha8_DeAId As Integer
            Get
                Return pDeA(8)
            End Get
            Set(v As Integer)
                pDeA(8) = v
            End Set
        End Property
        Public Property Cecha8_Wartosc As String
            Get
                Return pWartosc(8)
            End Get
            Set(v As String)
                pWartosc(8) = v
            End Set
        End Property
        Public Property Cecha9_DeAId As Integer
            Get
                Return pDeA(9)
            End Get
            Set(v As Integer)
                pDeA(9) = v
            End Set
        End Property
        Public Property Cecha9_Wartosc As String
            Get
                Return pWartosc(9)
            End Get
            Set(v As String)
                pWartosc(9) = v
            End Set
        End Property
        Public Property Cecha10_DeAId As Integer
            Get
                Return pDeA(10)
            End Get
            Set(v As Integer)
                pDeA(10) = v
            End Set
        End Property
        Public Property Cecha10_Wartosc As String
            Get
                Return pWartosc(10)
            End Get
            Set(v As String)
                pWartosc(10) = v
            End Set
        End Property
    End Class

End Namespace
