' Stand-in for the Optima ERP's COM API used only on this machine: document definitions, contractors, numerator.
Imports CDNBase

Namespace CDNHeal

    ''' <summary>A document definition (cdn.DokDefinicje).</summary>
    Public Class DefinicjaDokumentuClass
        Public Property ID As Integer
        Public Property Symbol As String = ""
        Public Property Klasa As Integer
        Public Property Nazwa As String = ""
    End Class

    Public Class DefinicjeDokumentow
        ''' <summary>Item("DDf_Symbol = 'PW'") or Item("DDf_DDfID = 1").</summary>
        Public Function Item(Filtr As String) As DefinicjaDokumentuClass
            Dim r = Baza.Wiersz("cdn.DokDefinicje", Filtr, "DDf_Symbol", "DDf_DDfID")
            Return New DefinicjaDokumentuClass With {.ID = CInt(r("DDf_DDfID")), .Symbol = r("DDf_Symbol").ToString, .Klasa = CInt(r("DDf_Klasa")), .Nazwa = r("DDf_Nazwa").ToString}
        End Function
    End Class

    ''' <summary>A contractor (cdn.Kontrahenci).</summary>
    Public Class Kontrahent
        Public Property ID As Integer
        Public Property Kod As String = ""
        Public Property Nazwa1 As String = ""
    End Class

    Public Class Kontrahenci
        ''' <summary>Item("Knt_KntID = 5") or Item("Knt_Kod = 'X'").</summary>
        Public Function Item(Filtr As String) As Kontrahent
            Dim r = Baza.Wiersz("cdn.Kontrahenci", Filtr, "Knt_KntID", "Knt_Kod")
            Return New Kontrahent With {.ID = CInt(r("Knt_KntID")), .Kod = r("Knt_Kod").ToString, .Nazwa1 = r("Knt_Nazwa1").ToString}
        End Function
    End Class

End Namespace

Namespace OP_KASBOLib
    ''' <summary>Numbers a document from its definition's symbol when the session saves it.</summary>
    Public Class NumeratorClass
        Public Property DefinicjaDokumentu As CDNHeal.DefinicjaDokumentuClass
    End Class
End Namespace
