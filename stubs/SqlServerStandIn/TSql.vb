' Stand-in for SQL Server used only on this machine.
' Rewrites the T-SQL the program and its library send into SQLite's dialect.
Imports System.Text
Imports System.Text.RegularExpressions

Friend Enum Rodzaj_Tokenu
    Spacja      ' whitespace, comments and removed tokens
    Tekst       ' 'string literal' (N prefix already dropped)
    Slowo       ' keyword or identifier ([x] and "x" included)
    Liczba
    Parametr    ' @name
    Znak        ' ( ) , ; . + and other operators
End Enum

Friend Class Token
    Public R As Rodzaj_Tokenu
    Public T As String
    Public Przed As String = ""   ' text emitted before the token (LIMIT n)
    Sub New(r As Rodzaj_Tokenu, t As String)
        Me.R = r : Me.T = t
    End Sub
    Function Jest(s As String) As Boolean
        Return R <> Rodzaj_Tokenu.Spacja AndAlso String.Equals(T, s, StringComparison.OrdinalIgnoreCase)
    End Function
    Sub Usun()
        R = Rodzaj_Tokenu.Spacja : T = ""
    End Sub
End Class

' What a command turned into.
Friend Class Polecenie
    Public Sql As String
    Public Nic As Boolean               ' nothing to run in SQLite (ALTER COLUMN)
    Public Przebuduj As Boolean         ' ADD of a column with a non-constant default
    Public Schemat As String = "main"   ' of the altered table
    Public Tabela As String
    Public Kolumna As String            ' the column definition for Przebuduj
End Class

Friend Module TSql

    Private ReadOnly Typy_Liczbowe As String() = {"int", "bigint", "smallint", "tinyint", "bit", "decimal", "numeric", "float", "real", "money"}
    Private ReadOnly Funkcje_Tekstowe As String() = {"rtrim", "ltrim", "upper", "lower", "replace", "substring"}

    Function Tokeny(sql As String) As List(Of Token)
        Dim l As New List(Of Token)
        Dim i = 0
        While i < sql.Length
            Dim c = sql(i)
            Dim n = If(i + 1 < sql.Length, sql(i + 1), ChrW(0))
            Dim j = i + 1
            Dim r = Rodzaj_Tokenu.Znak
            Dim t As String = Nothing
            If Char.IsWhiteSpace(c) Then
                While j < sql.Length AndAlso Char.IsWhiteSpace(sql(j)) : j += 1 : End While
                r = Rodzaj_Tokenu.Spacja
            ElseIf c = "-"c AndAlso n = "-"c Then
                j = sql.IndexOf(vbLf, i) : If j < 0 Then j = sql.Length
                r = Rodzaj_Tokenu.Spacja
            ElseIf c = "/"c AndAlso n = "*"c Then
                j = sql.IndexOf("*/", i + 2) : j = If(j < 0, sql.Length, j + 2)
                r = Rodzaj_Tokenu.Spacja
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso n = "'"c) Then
                Dim p = sql.IndexOf("'"c, i)
                j = p + 1
                Do
                    Dim k = sql.IndexOf("'"c, j)
                    If k < 0 Then j = sql.Length : Exit Do
                    If k + 1 < sql.Length AndAlso sql(k + 1) = "'"c Then
                        j = k + 2
                    Else
                        j = k + 1 : Exit Do
                    End If
                Loop
                r = Rodzaj_Tokenu.Tekst
                t = sql.Substring(p, j - p)
            ElseIf c = "["c OrElse c = """"c Then
                Dim k = sql.IndexOf(If(c = "["c, "]"c, """"c), i + 1)
                j = If(k < 0, sql.Length, k + 1)
                Dim nazwa = sql.Substring(i + 1, Math.Max(0, j - i - 2))
                r = Rodzaj_Tokenu.Slowo
                t = If(Regex.IsMatch(nazwa, "^\w+$"), nazwa, """" & nazwa.Replace("""", """""") & """")
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                While j < sql.Length AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse "_@#$".IndexOf(sql(j)) >= 0) : j += 1 : End While
                r = If(c = "@"c AndAlso n <> "@"c, Rodzaj_Tokenu.Parametr, Rodzaj_Tokenu.Slowo)
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso Char.IsDigit(n)) Then
                While j < sql.Length AndAlso (Char.IsDigit(sql(j)) OrElse sql(j) = "."c) : j += 1 : End While
                r = Rodzaj_Tokenu.Liczba
            ElseIf "<>!|".IndexOf(c) >= 0 AndAlso "=>|".IndexOf(n) >= 0 Then
                j = i + 2
            End If
            l.Add(New Token(r, If(t, sql.Substring(i, j - i))))
            i = j
        End While
        Return l
    End Function

    ' Index of the next (or previous) token that is not whitespace, or -1.
    Private Function Nast(t As List(Of Token), i As Integer) As Integer
        For k = i + 1 To t.Count - 1
            If t(k).R <> Rodzaj_Tokenu.Spacja Then Return k
        Next
        Return -1
    End Function

    Private Function Poprz(t As List(Of Token), i As Integer) As Integer
        For k = i - 1 To 0 Step -1
            If t(k).R <> Rodzaj_Tokenu.Spacja Then Return k
        Next
        Return -1
    End Function

    Private Function Jest(t As List(Of Token), i As Integer, s As String) As Boolean
        Return i >= 0 AndAlso i < t.Count AndAlso t(i).Jest(s)
    End Function

    ' The ")" that closes the "(" at i, or the end of the list.
    Private Function Zamkniecie(t As List(Of Token), i As Integer) As Integer
        Dim g = 0
        For k = i To t.Count - 1
            If t(k).R = Rodzaj_Tokenu.Znak Then
                If t(k).T = "(" Then g += 1
                If t(k).T = ")" Then g -= 1 : If g = 0 Then Return k
            End If
        Next
        Return t.Count - 1
    End Function

    ' The "(" that opens the ")" at i, or -1.
    Private Function Otwarcie(t As List(Of Token), i As Integer) As Integer
        Dim g = 0
        For k = i To 0 Step -1
            If t(k).R = Rodzaj_Tokenu.Znak Then
                If t(k).T = ")" Then g += 1
                If t(k).T = "(" Then g -= 1 : If g = 0 Then Return k
            End If
        Next
        Return -1
    End Function

    Private Function Zlacz(t As List(Of Token), Optional od As Integer = 0, Optional az As Integer = -1) As String
        Dim sb As New StringBuilder
        If az < 0 Then az = t.Count - 1
        For k = od To az
            sb.Append(t(k).Przed).Append(t(k).T)
        Next
        Return sb.ToString
    End Function

    Function Przepisz(sql As String, katalog As String) As Polecenie
        Dim t = Tokeny(sql)
        Dim wynik As New Polecenie

        ' Names and functions.
        For i = 0 To t.Count - 1
            Dim w = t(i)
            If w.R = Rodzaj_Tokenu.Tekst AndAlso w.T.StartsWith("N", StringComparison.OrdinalIgnoreCase) Then w.T = w.T.Substring(1)
            If w.R <> Rodzaj_Tokenu.Slowo Then Continue For
            Dim k = Nast(t, i)
            Select Case w.T.ToUpperInvariant
                Case "DBO"
                    ' dbo is the main SQLite file: the prefix goes.
                    If Jest(t, i + 1, ".") Then w.Usun() : t(i + 1).Usun()
                Case "CDN"
                    If Jest(t, i + 1, ".") Then w.T = "cdn"
                Case "INFORMATION_SCHEMA"
                    If Jest(t, i + 1, ".") AndAlso (Jest(t, i + 2, "TABLES") OrElse Jest(t, i + 2, "COLUMNS")) Then
                        w.T = "(" & Widok_Schematu(t(i + 2).T.ToUpperInvariant, katalog) & ")"
                        t(i + 1).Usun() : t(i + 2).Usun()
                    End If
                Case "ISNULL"
                    w.T = "ifnull"
                Case "LEN"
                    ' SQL Server's LEN ignores trailing spaces, while SQLite's length counts them,
                    ' so 'ab ' gives 3 here and 2 in SQL Server.
                    w.T = "length"
                Case "SCOPE_IDENTITY"
                    w.T = "last_insert_rowid"
                Case "@@IDENTITY"
                    w.T = "last_insert_rowid()"
                Case "GETDATE"
                    If Jest(t, k, "(") AndAlso Jest(t, Nast(t, k), ")") Then
                        ' SQL Server's GETDATE returns a datetime with fractions of a second. This
                        ' gives local time as text of the form YYYY-MM-DD HH:MM:SS, in whole
                        ' seconds only.
                        w.T = "datetime('now','localtime')"
                        t(Nast(t, k)).Usun() : t(k).Usun()
                    End If
                Case "CLUSTERED", "NONCLUSTERED"
                    w.Usun()
                Case "MAX"
                    ' nvarchar(max): SQLite takes only numbers in a type's parentheses.
                    Dim p = Poprz(t, i), q = Poprz(t, p)
                    If Jest(t, p, "(") AndAlso Jest(t, k, ")") AndAlso q >= 0 AndAlso t(q).T.ToLowerInvariant.Contains("char") Then
                        t(p).Usun() : w.Usun() : t(k).Usun()
                    End If
                Case Else
                    ' A database name in front of dbo./cdn. (Baza.dbo.Tabela) goes too.
                    If Jest(t, i + 1, ".") AndAlso (Jest(t, i + 2, "dbo") OrElse Jest(t, i + 2, "cdn") OrElse Jest(t, i + 2, "INFORMATION_SCHEMA")) AndAlso Jest(t, i + 3, ".") Then
                        w.Usun() : t(i + 1).Usun()
                    End If
            End Select
        Next

        ' String concatenation: + beside a string literal or a string function is ||.
        For i = 0 To t.Count - 1
            If t(i).R <> Rodzaj_Tokenu.Znak OrElse t(i).T <> "+" Then Continue For
            Dim p = Poprz(t, i), k = Nast(t, i)
            Dim tekst = (p >= 0 AndAlso t(p).R = Rodzaj_Tokenu.Tekst) OrElse (k >= 0 AndAlso t(k).R = Rodzaj_Tokenu.Tekst)
            If Not tekst AndAlso k >= 0 AndAlso Array.IndexOf(Funkcje_Tekstowe, t(k).T.ToLowerInvariant) >= 0 Then tekst = True
            If Not tekst AndAlso Jest(t, p, ")") Then
                Dim o = Poprz(t, Otwarcie(t, p))
                tekst = o >= 0 AndAlso Array.IndexOf(Funkcje_Tekstowe, t(o).T.ToLowerInvariant) >= 0
            End If
            ' Only a + beside a string literal or a listed string function becomes ||. Two string
            ' columns joined with + stay an addition, which SQLite does on numbers, while SQL
            ' Server would concatenate them.
            If tekst Then t(i).T = "||"
        Next

        ' DEFAULT (x): constants lose their parentheses (ALTER TABLE ADD refuses them),
        ' anything else keeps one pair.
        Dim zmienna_domyslna = False
        For i = 0 To t.Count - 1
            If Not t(i).Jest("DEFAULT") Then Continue For
            Dim a = Nast(t, i)
            If a < 0 Then Exit For
            If Jest(t, a, "(") Then
                Dim z = Zamkniecie(t, a)
                Do
                    Dim a2 = Nast(t, a)
                    If Jest(t, a2, "(") AndAlso Zamkniecie(t, a2) = Poprz(t, z) Then
                        t(a).Usun() : t(z).Usun() : a = a2 : z = Poprz(t, z)
                    Else
                        Exit Do
                    End If
                Loop
                If Stala(t, a + 1, z - 1) Then
                    t(a).Usun() : t(z).Usun()
                Else
                    zmienna_domyslna = True
                End If
            ElseIf Not Stala(t, a, a) AndAlso Not (t(a).T = "-" AndAlso Stala(t, a + 1, a + 1)) Then
                t(a).T = "(" & t(a).T & ")"
                zmienna_domyslna = True
            End If
        Next

        ' TOP (n) / TOP n: LIMIT n at the end of the same (sub)query.
        For i = 0 To t.Count - 1
            If Not t(i).Jest("SELECT") Then Continue For
            Dim k = Nast(t, i)
            If Jest(t, k, "DISTINCT") OrElse Jest(t, k, "ALL") Then k = Nast(t, k)
            If Not Jest(t, k, "TOP") Then Continue For
            Dim a = Nast(t, k), z = a
            If a < 0 Then Continue For
            Dim ile As String
            If Jest(t, a, "(") Then
                z = Zamkniecie(t, a)
                ile = Zlacz(t, a + 1, z - 1).Trim
            Else
                ile = t(a).T
            End If
            For x = k To z : t(x).Usun() : Next
            Dim g = 0, e = z + 1
            While e < t.Count
                If t(e).R = Rodzaj_Tokenu.Znak Then
                    If t(e).T = "(" Then g += 1
                    If t(e).T = ")" Then
                        If g = 0 Then Exit While
                        g -= 1
                    End If
                    If t(e).T = ";" AndAlso g = 0 Then Exit While
                End If
                e += 1
            End While
            If e < t.Count Then
                t(e).Przed = " LIMIT " & ile & " " & t(e).Przed
            Else
                ' The LIMIT goes before the first ; or unmatched ) after TOP. So in SELECT TOP 1
                ' ... UNION SELECT ... it limits the whole compound query, whereas SQL Server's
                ' TOP limits only its own SELECT.
                t.Add(New Token(Rodzaj_Tokenu.Spacja, " LIMIT " & ile))
            End If
        Next

        ' DDL, one statement per command.
        Dim s0 = Nast(t, -1), s1 = Nast(t, s0)
        If t(Math.Max(s0, 0)).Jest("CREATE") AndAlso Jest(t, s1, "TABLE") Then
            Tozsamosc(t)
        ElseIf t(Math.Max(s0, 0)).Jest("ALTER") AndAlso Jest(t, s1, "TABLE") Then
            ' ALTER TABLE [cdn.]X ADD|ALTER ...
            Dim n = Nast(t, s1)
            If Jest(t, n, "cdn") AndAlso Jest(t, n + 1, ".") Then wynik.Schemat = "cdn" : n = Nast(t, n + 1)
            wynik.Tabela = t(n).T.Trim(""""c)
            Dim op = Nast(t, n)
            If Jest(t, op, "ALTER") Then
                ' SQLite columns take values of any type and ALTER COLUMN only changes the
                ' declared type or nullability in SQL Server: nothing to do here.
                wynik.Nic = True
            ElseIf Jest(t, op, "ADD") Then
                Dim c = Nast(t, op)
                If Jest(t, c, "COLUMN") Then c = Nast(t, c)
                Dim typ = Nast(t, c)
                For x = c To t.Count - 1
                    ' CONSTRAINT [DF_...] goes; WITH VALUES too (SQLite fills old rows anyway).
                    If t(x).Jest("CONSTRAINT") Then t(Nast(t, x)).Usun() : t(x).Usun()
                    If t(x).Jest("WITH") AndAlso Jest(t, Nast(t, x), "VALUES") Then t(Nast(t, x)).Usun() : t(x).Usun()
                    If t(x).Jest(";") Then t(x).Usun()
                    ' '' in a numeric column would read back as text; SQL Server makes it 0.
                    If t(x).Jest("DEFAULT") AndAlso typ > 0 AndAlso Array.IndexOf(Typy_Liczbowe, t(typ).T.ToLowerInvariant) >= 0 AndAlso Nast(t, x) > 0 AndAlso t(Nast(t, x)).T = "''" Then t(Nast(t, x)).T = "0"
                Next
                If zmienna_domyslna Then
                    wynik.Przebuduj = True
                    wynik.Kolumna = Zlacz(t, c).Trim
                Else
                    t(op).T = "ADD COLUMN"
                    If Jest(t, Nast(t, op), "COLUMN") Then t(Nast(t, op)).Usun()
                End If
            End If
        End If

        wynik.Sql = Zlacz(t)
        Return wynik
    End Function

    ' A literal: 'text', a number, -number or NULL (tokens od..az, spaces ignored).
    Private Function Stala(t As List(Of Token), od As Integer, az As Integer) As Boolean
        Dim l As New List(Of Token)
        For k = od To az
            If k >= 0 AndAlso k < t.Count AndAlso t(k).R <> Rodzaj_Tokenu.Spacja Then l.Add(t(k))
        Next
        If l.Count = 1 Then Return l(0).R = Rodzaj_Tokenu.Tekst OrElse l(0).R = Rodzaj_Tokenu.Liczba OrElse l(0).Jest("NULL")
        Return l.Count = 2 AndAlso (l(0).T = "-" OrElse l(0).T = "+") AndAlso l(1).R = Rodzaj_Tokenu.Liczba
    End Function

    ' <type> IDENTITY(1,1) [NOT NULL] [PRIMARY KEY] -> INTEGER PRIMARY KEY AUTOINCREMENT
    Private Sub Tozsamosc(t As List(Of Token))
        For i = 0 To t.Count - 1
            If Not t(i).Jest("IDENTITY") Then Continue For
            Dim typ = Poprz(t, i)
            If Jest(t, typ, ")") Then typ = Poprz(t, Otwarcie(t, typ))
            For x = typ To i - 1 : t(x).Usun() : Next
            Dim k = Nast(t, i)
            If Jest(t, k, "(") Then
                Dim z = Zamkniecie(t, k)
                For x = k To z : t(x).Usun() : Next
            End If
            k = Nast(t, i)
            While k > 0 AndAlso (t(k).Jest("NOT") OrElse t(k).Jest("NULL") OrElse t(k).Jest("PRIMARY") OrElse t(k).Jest("KEY"))
                t(k).Usun() : k = Nast(t, k)
            End While
            ' The seed and step in IDENTITY(seed, step) are dropped and the declared type becomes
            ' INTEGER. So IDENTITY(100,5) still numbers a new table's rows 1, 2, 3 here, unlike
            ' SQL Server.
            t(i).T = "INTEGER PRIMARY KEY AUTOINCREMENT"
        Next
    End Sub

    ' INFORMATION_SCHEMA.TABLES and .COLUMNS over both files; names compare without case.
    Private Function Widok_Schematu(widok As String, katalog As String) As String
        Dim kat = "'" & If(katalog, "").Replace("'", "''") & "'"
        Dim czesci As New List(Of String)
        For Each s In {"dbo|main", "cdn|cdn"}
            Dim nazwa = s.Split("|"c)(0), plik = s.Split("|"c)(1)
            If widok = "TABLES" Then
                czesci.Add("SELECT " & kat & " COLLATE NOCASE AS TABLE_CATALOG, '" & nazwa & "' COLLATE NOCASE AS TABLE_SCHEMA, m.name COLLATE NOCASE AS TABLE_NAME, " &
                           "CASE m.type WHEN 'view' THEN 'VIEW' ELSE 'BASE TABLE' END AS TABLE_TYPE " &
                           "FROM " & plik & ".sqlite_master m WHERE m.type IN ('table','view') AND m.name NOT LIKE 'sqlite%'")
            Else
                ' This COLUMNS view has only these eight columns, fewer than SQL Server's (there
                ' is no CHARACTER_MAXIMUM_LENGTH, for one). COLUMN_DEFAULT holds the text SQLite
                ' stored, so constant defaults lack the parentheses SQL Server wraps around them,
                ' as in ((0)).
                czesci.Add("SELECT " & kat & " COLLATE NOCASE AS TABLE_CATALOG, '" & nazwa & "' COLLATE NOCASE AS TABLE_SCHEMA, m.name COLLATE NOCASE AS TABLE_NAME, " &
                           "p.name COLLATE NOCASE AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION, p.dflt_value AS COLUMN_DEFAULT, " &
                           "CASE WHEN p.""notnull"" THEN 'NO' ELSE 'YES' END AS IS_NULLABLE, " &
                           "lower(trim(substr(p.type, 1, instr(p.type || '(', '(') - 1))) AS DATA_TYPE " &
                           "FROM " & plik & ".sqlite_master m JOIN pragma_table_info(m.name, '" & plik & "') p " &
                           "WHERE m.type IN ('table','view') AND m.name NOT LIKE 'sqlite%'")
            End If
        Next
        Return String.Join(" UNION ALL ", czesci)
    End Function

End Module
