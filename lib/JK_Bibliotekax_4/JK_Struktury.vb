''' <summary>Struktury wspólne biblioteki.</summary>
Public Module JK_Struktury

    ''' <summary>Dodatkowe parametry programu (Konfiguracja): nazwa, wartość domyślna, grupa, rodzaj.</summary>
    Public Class MyApp_Par_Dodatkowe_Class
        Inherits List(Of Par_Dodatkowy)

        ''' <summary>
        ''' One entry shown on the Konfiguracja form.
        ''' </summary>
        Public Class Par_Dodatkowy
            Public Enum MyApp_Par_Dodatkowe_Enum_Typ_Elementow
                Tekst
                Lista_do_wyboru
            End Enum

            Public Ukryty As Boolean
            Public Nazwa As String
            Public Domyslna As String
            Public Grupa As String
            Public Typ As MyApp_Par_Dodatkowe_Enum_Typ_Elementow
            ''' <summary>
            ''' Items for Lista_do_wyboru. When it is Nothing, the form shows an empty list.
            ''' </summary>
            Public Lista As String()
        End Class

        Public Sub AddNew(Ukryty As Boolean, Nazwa As String, Domyslna As String, Optional Grupa As String = "", Optional Typ As Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow = Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.Tekst, Optional Lista As String() = Nothing)
            ' Adding a name again replaces the old entry, so names stay unique. The new entry goes
            ' to the end, which changes its position on the tab.
            RemoveAll(Function(p) p.Nazwa = Nazwa)
            Add(New Par_Dodatkowy With {.Ukryty = Ukryty, .Nazwa = Nazwa, .Domyslna = Domyslna, .Grupa = Grupa, .Typ = Typ, .Lista = Lista})
        End Sub
    End Class

    Public Class MyApp_CFG_Parametry_Class
        Public Enum MyApp_CFG_Parametry_Enum_Typ
            Tekst
            MyApp_CFG_Parametry_Type_2
        End Enum
    End Class

End Module
