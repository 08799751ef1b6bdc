' Stand-in for the Optima ERP's COM API used only on this machine: application, login, session, prints.
Imports System.Configuration
Imports System.Text.RegularExpressions

Namespace CDNBase

    ''' <summary>Company database of the stand-in: its own connection from the program's config ("JK_Baza").</summary>
    Friend Module Baza

        Private Function Polaczenie() As DbConnection
            Dim pUstawienia = ConfigurationManager.ConnectionStrings("JK_Baza")
            Dim c = DbProviderFactories.GetFactory(pUstawienia.ProviderName).CreateConnection()
            c.ConnectionString = pUstawienia.ConnectionString
            c.Open()
            Return c
        End Function

        Private Function Polecenie(c As DbConnection, sql As String, p As Object()) As DbCommand
            Dim k = c.CreateCommand()
            k.CommandText = sql
            For i = 0 To p.Length - 1
                Dim pr = k.CreateParameter()
                pr.ParameterName = "@p" & i
                pr.Value = If(p(i), DBNull.Value)
                k.Parameters.Add(pr)
            Next
            Return k
        End Function

        Friend Function Zapytanie(sql As String, ParamArray p As Object()) As DataTable
            Using c = Polaczenie(), k = Polecenie(c, sql, p), r = k.ExecuteReader()
                Dim dt As New DataTable
                dt.Load(r)
                Return dt
            End Using
        End Function

        ''' <summary>Runs the statement and returns the first cell (e.g. SCOPE_IDENTITY()).</summary>
        Friend Function Skalar(sql As String, ParamArray p As Object()) As Object
            Using c = Polaczenie(), k = Polecenie(c, sql, p)
                Return k.ExecuteScalar()
            End Using
        End Function

        ''' <summary>Filter "Column = value" (quotes and spaces optional) → column and value.</summary>
        Friend Function Filtr(tekst As String) As KeyValuePair(Of String, String)
            Dim m = Regex.Match(If(tekst, ""), "^\s*([A-Za-z_][A-Za-z0-9_]*)\s*=\s*'?(.*?)'?\s*$")
            If Not m.Success Then Throw New ArgumentException("Nieobsługiwany filtr: " & tekst)
            Return New KeyValuePair(Of String, String)(m.Groups(1).Value, m.Groups(2).Value)
        End Function

        ''' <summary>First row of the table matching the filter, limited to the allowed columns.</summary>
        Friend Function Wiersz(tabela As String, tekst As String, ParamArray kolumny As String()) As DataRow
            Dim f = Filtr(tekst)
            Dim pKolumna = kolumny.FirstOrDefault(Function(k) String.Equals(k, f.Key, StringComparison.OrdinalIgnoreCase))
            If pKolumna Is Nothing Then Throw New ArgumentException("Nieobsługiwana kolumna filtra: " & f.Key)
            Dim dt = Zapytanie("SELECT * FROM " & tabela & " WHERE " & pKolumna & " = @p0", f.Value)
            If dt.Rows.Count = 0 Then Throw New InvalidOperationException("Nie znaleziono obiektu: " & tekst.Trim)
            Return dt.Rows(0)
        End Function

    End Module

    Public Class Application
        ''' <summary>Logs in: the operator and password must match dbo.JK_Operatorzy.</summary>
        Public Function Login(Operator_ As String, Haslo As String, Firma As String, Moduly As String) As Login
            If Zapytanie("SELECT Ope_Kod FROM dbo.JK_Operatorzy WHERE Ope_Kod = @p0 AND Ope_Haslo = @p1", If(Operator_, ""), If(Haslo, "")).Rows.Count = 0 Then
                Throw New UnauthorizedAccessException("Nieprawidłowy operator lub hasło Optimy (" & Operator_ & ").")
            End If
            Return New Login With {.Operator_ = Operator_, .Firma = Firma, .Moduly = Moduly}
        End Function
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Login
        Public Property Operator_ As String
        Public Property Firma As String
        Public Property Moduly As String
        Public Function CreateSession() As Session
            Return New Session
        End Function
    End Class

    Public Class Session
        Friend ReadOnly Dokumenty As New List(Of CDNHlmn.DokumentHaMag)

        Public Function CreateObject(ProgID As String) As Object
            Select Case ProgID
                Case "CDN.DokumentyHaMag" : Return New CDNHlmn.DokumentyHaMag(Me)
                Case "CDN.DefinicjeDokumentow" : Return New CDNHeal.DefinicjeDokumentow
                Case "CDN.Kontrahenci" : Return New CDNHeal.Kontrahenci
                Case "CDNLib.Dictionary" : Return New CDNLib.Dictionary
                Case "CDN.WydrFormat" : Return New WydrFormat
                Case "CDN.ZmiennaDyn" : Return New ZmiennaDyn
            End Select
            ' Only these six ProgIDs are known to this stub, and any other name throws, whereas
            ' Optima's own session creates many more objects.
            Throw New NotSupportedException("Stand-in Optimy nie zna obiektu " & ProgID)
        End Function

        ''' <summary>Writes the new documents of this session and sets their ID and full number.</summary>
        Public Sub Save()
            ' Only documents made by AddNew and not yet written (ID = 0) are stored. Anything read
            ' through an Item call is outside Dokumenty, so edits to it are lost here, while
            ' Optima's Save also stores changes to objects the session loaded.
            For Each d In Dokumenty.Where(Function(x) x.ID = 0).ToList
                d.Zapisz()
            Next
        End Sub
    End Class

    Public Class ZmiennaDyn
        Public Property Nazwa As String
        Public Property Wartosc As Object
    End Class

    ''' <summary>Print definition. Wykonaj to a file (Urzadzenie 4) writes a small text file naming the document.</summary>
    Public Class WydrFormat
        Public Property OptimaObjectTypeInfo As Object
        Public Property DokumentTyp As Integer
        Public Property DokumentID As Integer
        Public Property WatekID As Integer
        Public Property FiltrTPS As String = ""
        Public Property FiltrSQL As String = ""
        Public Property ZrodloID As Integer
        Public Property ID As Integer
        Public Property Sortowanie As String = ""
        Public Property FormatPlikuDocelowego As Integer
        Public Property PlikDocelowy As String = ""
        Public Property EMAIL_ATTACHFILEPREFIX As String = ""
        Public Property IloscKopii As Integer = 1
        Public Property Urzadzenie As Integer
        Public ReadOnly Zapytania As New List(Of String)

        Public Sub DodajZapytanieAktualizacjiDanychRecordsetu(sql As String)
            Zapytania.Add(sql)
        End Sub

        ''' <summary>Printer (2): no printer here, nothing happens. File (4): the text file at PlikDocelowy.</summary>
        Public Sub Wykonaj(Zmienne As CDNLib.Dictionary)
            If Urzadzenie <> 4 Then Exit Sub
            ' PlikDocelowy is a Windows path; "\" separates folders here too.
            Dim pPlik As String = PlikDocelowy.Replace("\"c, IO.Path.DirectorySeparatorChar)
            Dim pFolder = IO.Path.GetDirectoryName(IO.Path.GetFullPath(pPlik))
            IO.Directory.CreateDirectory(pFolder)
            Dim d = TryCast(OptimaObjectTypeInfo, CDNHlmn.DokumentHaMag)
            Dim t As New Text.StringBuilder
            t.AppendLine("Wydruk (stand-in Optimy)")
            If d IsNot Nothing Then t.AppendLine("Dokument: " & d.NumerPelny & " (Trn_TrnID = " & d.ID & ")")
            t.AppendLine("Wydruk: ID = " & ID & ", ZrodloID = " & ZrodloID & ", format = " & FormatPlikuDocelowego)
            t.AppendLine("Filtr: " & FiltrTPS)
            For Each k In Zmienne.Klucze
                t.AppendLine("Zmienna: " & k & " = " & Convert.ToString(Zmienne.Item(k).Wartosc))
            Next
            IO.File.WriteAllText(pPlik, t.ToString)
        End Sub
    End Class

End Namespace

Namespace CDNLib
    ''' <summary>Named print variables; adding a name again replaces its value.</summary>
    Public Class Dictionary
        Private ReadOnly pZmienne As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Public Sub Add(Klucz As Object, Wartosc As Object)
            pZmienne(Convert.ToString(Klucz)) = Wartosc
        End Sub
        Default Public ReadOnly Property Item(Klucz As String) As Object
            Get
                Return pZmienne(Klucz)
            End Get
        End Property
        Public ReadOnly Property Klucze As IEnumerable(Of String)
            Get
                Return pZmienne.Keys.ToList
            End Get
        End Property
    End Class
End Namespace
