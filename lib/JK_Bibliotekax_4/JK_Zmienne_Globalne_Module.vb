''' <summary>Zmienne globalne biblioteki.</summary>
Public Module JK_Zmienne_Globalne_Module

    ''' <summary>Czy w tym procesie przygotowano już GenRap (silnik wydruków Optimy).</summary>
    Public Czy_Byl_JK_Wydruki_Inicjuj_GenRap As Boolean

End Module
