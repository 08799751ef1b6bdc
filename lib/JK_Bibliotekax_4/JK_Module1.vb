''' <summary>Globalne dane programu: parametry dodatkowe, parametry operatorów, zalogowany operator.</summary>
Public Module JK_Module1

    Public MyApp_Par_Dodatkowe As New JK_Struktury.MyApp_Par_Dodatkowe_Class
    ''' <summary>Nazwy parametrów operatora; i-ty zapisuje się w kolumnie Ope_ParamT_i.</summary>
    Public Operatorzy_Parametry As New List(Of String)
    ''' <summary>Wartość 1. parametru zalogowanego operatora.</summary>
    Public Logowanie_ParamT_1 As String = ""
    Public _Bledy_Do_Logu As Boolean

End Module
