' Helps the runtime find assemblies it cannot locate by searching the directory returned by
' Rejestr_Odczytaj_Sciezka_Optima, subfolders included. The shared constructor hooks the handler
' in only when that directory exists.
Imports System.IO
Imports System.Reflection

Public Module OptimaLoader_Module

  Public JK_OptimaLoader As New MisaLin.OptimaLoader_Class

End Module

Public Class OptimaLoader_Class

  Private Shared _sciezkaOptima As String = String.Empty

  Shared Sub New()

    _sciezkaOptima = JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj_Sciezka_Optima()

    If Not String.IsNullOrEmpty(_sciezkaOptima) AndAlso IO.Directory.Exists(_sciezkaOptima) Then

      AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf DopasujBibliotekeOptima

    End If

  End Sub

  Private Shared Function DopasujBibliotekeOptima(ByVal sender As Object, ByVal args As ResolveEventArgs) As Assembly

    Dim nazwaBiblioteki As String = New AssemblyName(args.Name).Name
    Dim szukana As String = nazwaBiblioteki & ".dll"

    Try

      For Each plik As String In IO.Directory.EnumerateFiles(_sciezkaOptima, szukana, SearchOption.AllDirectories)

        Try

          ' The first match that loads wins; a failure tries the next.
          Return Assembly.LoadFrom(plik)

        Catch ex As Exception

          JK_Bibliotekax_4.Module_JK_Funkcje.oo()

        End Try

      Next

    Catch ex As Exception

      JK_Bibliotekax_4.Module_JK_Funkcje.oo()

    End Try

    ' Nothing lets the runtime report its usual load failure.
    Return Nothing

  End Function

End Class
