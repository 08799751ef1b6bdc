''' <summary>Bufor pozycji dokumentu handlowo-magazynowego (HA) przed dodaniem do dokumentu Optimy.</summary>
Public Class Dokument_HA_Class

    Public ReadOnly Pozycje As New List(Of Pozycja_HA)

    Public Sub DodajPozycje(Pozycja As Pozycja_HA)
        Pozycje.Add(Pozycja)
    End Sub

    ''' <summary>Pozycja: towar, ilość, cena i atrybuty.</summary>
    Public Class Pozycja_HA
        Public TwrID As Integer
        Public Ilosc As Double
        Public CenaT As Double
        Public Atrybuty As New Atrybuty_Class
    End Class

End Class

''' <summary>Atrybuty pozycji dokumentu (kod atrybutu Optimy i wartość).</summary>
Public Class Atrybuty_Class

    Public ReadOnly Lista As New List(Of Atrybut)

    Public Sub DodajAtrybut(a As Atrybut)
        Lista.Add(a)
    End Sub

    Public Class Atrybut
        Public Kod As String = ""
        Public Wartosc As Object
    End Class

End Class
