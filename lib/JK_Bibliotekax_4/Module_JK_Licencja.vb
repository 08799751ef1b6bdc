''' <summary>Licencja programu. Bez licencji program działa jako wersja demonstracyjna.</summary>
Public Module Module_JK_Licencja

    ''' <summary>Wersja demonstracyjna: zapis do Optimy nic nie robi. Tu nie ma licencji, więc zostaje True.</summary>
    Public _Czy_Wersja_Demo As Boolean = True

End Module
