''' <summary>
''' Nakładka na DataGridView, która wczytuje wiersze z SQL:
''' SELECT &lt;SQL_DataColumn_Select&gt; AS &lt;SQL_DataColumn_Alias&gt;, ... FROM &lt;źródło&gt;
''' [WHERE &lt;warunek bazowy&gt; [AND &lt;DataSource_Where&gt;]].
''' Kolumny siatki powstają z listy Kolumny_Class; nazwa kolumny = alias, więc program czyta
''' komórki przez Cells("&lt;alias&gt;"), także w kolumnach ukrytych.
''' Do tego: szukanie po stronie klienta (DataView.RowFilter), wybór kolumn (menu na nagłówkach),
''' wiersz sum pod siatką, kontrolki włączane tylko przy zaznaczeniu.
''' Po każdym Odswiez_DGV żaden wiersz nie jest zaznaczony, a SelectionChanged siatki jest
''' wywoływane: formularz widzi wtedy "nic nie wybrano" (Form1: nowy wpis zapisuje się jako nowy).
''' </summary>
Public Class JKDGV_Class

#Region "Typy"

    ''' <summary>Rodzaj kolumny siatki. 0 (także Nothing) = zwykła kolumna tekstowa.</summary>
    Public Enum DGV_Typ_Kolumny_Enum
        Textbox = 0
    End Enum

    ''' <summary>
    ''' Jak czytać źródło danych: jako nazwę tabeli albo jako tekst FROM. W obu przypadkach tekst
    ''' trafia bez zmian za FROM (nazwa tabeli jest poprawnym tekstem FROM), więc oba działają tak
    ''' samo. Domyślny jest rodzaj "tabela".
    ''' </summary>
    Public Enum DataSource_Type_Enum
        Tabela = 0
        Sql_Select = 1
    End Enum

    ''' <summary>Uporządkowana lista definicji kolumn.</summary>
    Public Class Kolumny_Class

        Friend ReadOnly Lista As New List(Of Kolumna_Class)

        Public Sub New()
        End Sub

        Public Sub AddNew(Kolumna As Kolumna_Class)
            Lista.Add(Kolumna)
        End Sub

        ''' <summary>Definicja jednej kolumny: wygląd w siatce i wyrażenie SQL.</summary>
        Public Class Kolumna_Class
            Public Property DGV_CellAlignment As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft
            Public Property DGV_ColumnHeaderText As String = ""
            Public Property DGV_DomyslnieWidoczna As Boolean = True
            ''' <summary>True: użytkownik nie może pokazać kolumny (nie ma jej w menu wyboru kolumn).</summary>
            Public Property DGV_Zablokuj_Pokazanie_Kolumny As Boolean = False
            Public Property DGV_TylkoDoOdczytu As Boolean = True
            Public Property DGV_ToolTipText As String = ""
            Public Property DGV_WrapMode As Boolean = False
            ''' <summary>Format wyświetlania (np. "# ### ##0.00"); pusty = bez formatu.</summary>
            Public Property DGV_Display_Format As String = ""
            Public Property DGV_Typ_Kolumny As DGV_Typ_Kolumny_Enum = DGV_Typ_Kolumny_Enum.Textbox
            ''' <summary>Wyrażenie SQL kolumny; pusty = sam alias.</summary>
            Public Property SQL_DataColumn_Select As String = ""
            ''' <summary>Alias w SELECT; to też nazwa kolumny siatki i DataPropertyName.</summary>
            Public Property SQL_DataColumn_Alias As String = ""

            Public Sub New()
            End Sub
        End Class

    End Class

    ''' <summary>Zaznaczone wiersze: klucz = indeks wiersza w siatce.</summary>
    Public Class JK_Dictionary_DataGridViewRow
        Inherits Dictionary(Of Integer, DataGridViewRow_DataRow_Class)

        ''' <summary>Wiersz siatki i jego DataRow (Nothing, gdy wiersz nie jest związany z danymi).</summary>
        Public Class DataGridViewRow_DataRow_Class
            Public Wiersz_DGV As DataGridViewRow
            Public Wiersz_DataRow As DataRow
        End Class
    End Class

#End Region

#Region "Pola"

    Private ReadOnly _DGV As DataGridView
    Private ReadOnly _Kolumny As Kolumny_Class
    Private ReadOnly _CheckBox_EditOnGrid As CheckBox
    Private ReadOnly _TextBox_Szukaj As TextBox
    Private ReadOnly _CheckBox_AutoSzukanie As CheckBox
    Private ReadOnly _Zrodlo As String
    Private ReadOnly _Where_Bazowy As String
    Private ReadOnly _OrderBy As String

    Private _DataSource_Where As String = ""
    Private _Tabela As DataTable
    Private _Widok As DataView
    Private _Tylko_Odczyt As Boolean = False
    Private _Blokuj_Szukanie As Boolean = False
    ''' <summary>True od przeładowania / filtra do pierwszego kliknięcia lub klawisza w siatce.</summary>
    Private _Bez_Zaznaczenia As Boolean = False
    Private ReadOnly _Kontrolki_Po_Zaznaczeniu As New List(Of Control)
    Private _Menu_Kolumn As ContextMenuStrip

    ' Wiersz sum: pasek pod siatką, sumy liczone dla kolumn liczbowych widoku (po filtrze).
    Private _Suma As Panel
    Private _Suma_Czcionka As Font
    Private ReadOnly _Sumy As New Dictionary(Of String, String)

    Private Shared ReadOnly _OnSelectionChanged As System.Reflection.MethodInfo =
        GetType(DataGridView).GetMethod("OnSelectionChanged", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)

#End Region

#Region "Konstruktor"

    ''' <summary>
    ''' Wiąże siatkę z listą kolumn i kontrolkami szukania. Dane wczytuje dopiero Odswiez_DGV.
    ''' Parametry Opcja_9 … Opcja_14, Opcja_16 i Opcja_20 … Opcja_23 są przyjmowane i nieużywane.
    ''' </summary>
    ''' <param name="CheckBox_EditOnGrid">zaznaczony = edycja w siatce dozwolona (o ile nie wywołano Ukryj_Menu_Tylko_Odczyt_Danych)</param>
    ''' <param name="Button_Filtruj">stosuje szukany tekst</param>
    ''' <param name="Button_Filtruj_Kasuj">czyści szukany tekst i filtr</param>
    ''' <param name="CheckBox_AutoSzukanie">zaznaczony albo brak = filtr działa już przy pisaniu</param>
    ''' <param name="Button_Odswiez">wczytuje dane od nowa</param>
    ''' <param name="DataSource_Type">jak czytać Zrodlo (oba rodzaje: tekst za FROM)</param>
    ''' <param name="Zrodlo">tekst za FROM (nazwa tabeli albo złączenie)</param>
    ''' <param name="Where_Bazowy">stały warunek WHERE (może być pusty)</param>
    ''' <param name="OrderBy">ORDER BY przy wczytywaniu (może być pusty)</param>
    Public Sub New(DGV As DataGridView,
                   Kolumny As Kolumny_Class,
                   Optional CheckBox_EditOnGrid As CheckBox = Nothing,
                   Optional Button_Filtruj As Button = Nothing,
                   Optional Button_Filtruj_Kasuj As Button = Nothing,
                   Optional TextBox_Szukaj As TextBox = Nothing,
                   Optional CheckBox_AutoSzukanie As CheckBox = Nothing,
                   Optional Button_Odswiez As Button = Nothing,
                   Optional Opcja_9 As Boolean = True,
                   Optional Opcja_10 As Object = Nothing,
                   Optional Opcja_11 As Object = Nothing,
                   Optional Opcja_12 As Object = Nothing,
                   Optional Opcja_13 As Object = Nothing,
                   Optional Opcja_14 As Object = Nothing,
                   Optional DataSource_Type As DataSource_Type_Enum = DataSource_Type_Enum.Tabela,
                   Optional Opcja_16 As Object = Nothing,
                   Optional Zrodlo As String = "",
                   Optional Where_Bazowy As String = "",
                   Optional OrderBy As String = "",
                   Optional Opcja_20 As Boolean = False,
                   Optional Opcja_21 As Integer = -1,
                   Optional Opcja_22 As Object = Nothing,
                   Optional Opcja_23 As Object = Nothing)

        _DGV = DGV
        _Kolumny = If(Kolumny, New Kolumny_Class)
        _CheckBox_EditOnGrid = CheckBox_EditOnGrid
        _TextBox_Szukaj = TextBox_Szukaj
        _CheckBox_AutoSzukanie = CheckBox_AutoSzukanie
        _Zrodlo = If(Zrodlo, "").Trim
        _Where_Bazowy = If(Where_Bazowy, "")
        _OrderBy = If(OrderBy, "")

        ' Kolumny siatki: jedna na definicję, w kolejności listy.
        _DGV.AutoGenerateColumns = False
        _DGV.DataSource = Nothing
        _DGV.Columns.Clear()
        For Each k As Kolumny_Class.Kolumna_Class In _Kolumny.Lista
            Dim kol As New DataGridViewTextBoxColumn With {
                .Name = k.SQL_DataColumn_Alias,
                .DataPropertyName = k.SQL_DataColumn_Alias,
                .HeaderText = If(k.DGV_ColumnHeaderText, ""),
                .ToolTipText = If(k.DGV_ToolTipText, ""),
                .Visible = k.DGV_DomyslnieWidoczna,
                .ReadOnly = k.DGV_TylkoDoOdczytu}
            kol.DefaultCellStyle.Alignment = k.DGV_CellAlignment
            kol.DefaultCellStyle.WrapMode = If(k.DGV_WrapMode, DataGridViewTriState.True, DataGridViewTriState.False)
            If Not String.IsNullOrEmpty(k.DGV_Display_Format) Then kol.DefaultCellStyle.Format = k.DGV_Display_Format
            _DGV.Columns.Add(kol)
        Next
        _DGV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' Mono nie rysuje tekstu komórki, który nie mieści się w wysokości wiersza (np. wiersz 16 px
        ' przy czcionce 13 px zostaje pusty); pod Mono wiersz dostaje co najmniej wysokość tekstu.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            Dim pWysokosc As Integer = If(_DGV.DefaultCellStyle.Font, _DGV.Font).Height + 5
            If _DGV.RowTemplate.Height < pWysokosc Then _DGV.RowTemplate.Height = pWysokosc
        End If
        Ustaw_Edycje()

        AddHandler _DGV.SelectionChanged, AddressOf DGV_SelectionChanged
        AddHandler _DGV.DataBindingComplete, AddressOf DGV_DataBindingComplete
        AddHandler _DGV.CellMouseDown, AddressOf DGV_Uzytkownik_Wybiera
        AddHandler _DGV.KeyDown, AddressOf DGV_Uzytkownik_Wybiera
        AddHandler _DGV.MouseUp, AddressOf DGV_MouseUp
        AddHandler _DGV.DataError, AddressOf DGV_DataError

        If _CheckBox_EditOnGrid IsNot Nothing Then AddHandler _CheckBox_EditOnGrid.CheckedChanged, Sub() Ustaw_Edycje()
        If _TextBox_Szukaj IsNot Nothing Then AddHandler _TextBox_Szukaj.TextChanged, AddressOf TextBox_Szukaj_TextChanged
        ' Gdy ten sam przycisk przyszedł jako "filtruj" i "kasuj", działa tylko jako "kasuj".
        If Button_Filtruj IsNot Nothing AndAlso Button_Filtruj IsNot Button_Filtruj_Kasuj Then AddHandler Button_Filtruj.Click, Sub() Zastosuj_Filtr()
        If Button_Filtruj_Kasuj IsNot Nothing Then AddHandler Button_Filtruj_Kasuj.Click, Sub() Usun_Filtry_DGV()
        If Button_Odswiez IsNot Nothing Then AddHandler Button_Odswiez.Click, Sub() Odswiez_DGV(True)

        Utworz_Wiersz_Sumowania()
    End Sub

#End Region

#Region "Metody publiczne"

    ''' <summary>Dodatkowy warunek WHERE (łączony przez AND z warunkiem bazowym) dla następnego Odswiez_DGV.</summary>
    Public Property DataSource_Where As String
        Get
            Return _DataSource_Where
        End Get
        Set(value As String)
            _DataSource_Where = If(value, "")
        End Set
    End Property

    ''' <summary>
    ''' Wczytuje dane z bazy od nowa i stosuje bieżące szukanie. Potem żaden wiersz nie jest
    ''' zaznaczony i SelectionChanged siatki jest wywołane. Parametry są przyjmowane i nieużywane
    ''' (wszystkie wywołania podają True, Nothing, False).
    ''' </summary>
    Public Sub Odswiez_DGV(p1 As Boolean, Optional p2 As Object = Nothing, Optional p3 As Boolean = False)
        Dim pKolumny As String = String.Join(", ", _Kolumny.Lista.Select(
            Function(k) If(String.IsNullOrWhiteSpace(k.SQL_DataColumn_Select), k.SQL_DataColumn_Alias, k.SQL_DataColumn_Select) & " AS " & k.SQL_DataColumn_Alias))
        Dim pWhere As String = Polacz_Warunki(_Where_Bazowy, _DataSource_Where)

        Dim pTabela As DataTable = Module_JK_Tabele.Tabela_Select(pKolumny, _Zrodlo, pWhere, _OrderBy, False, 0)
        If pTabela Is Nothing Then pTabela = New DataTable

        Dim pSortowanie As String = If(_Widok IsNot Nothing, _Widok.Sort, "")
        Dim pPrzewiniecie As Integer = _DGV.FirstDisplayedScrollingRowIndex

        _Tabela = pTabela
        _Widok = New DataView(pTabela)
        Try
            _Widok.Sort = pSortowanie
        Catch
            _Widok.Sort = ""
        End Try
        _Widok.RowFilter = Filtr_Szukania()

        _Bez_Zaznaczenia = True
        _DGV.DataSource = _Widok
        Wyczysc_Zaznaczenie()
        If pPrzewiniecie > 0 AndAlso _DGV.Rows.Count > 0 Then
            Try
                _DGV.FirstDisplayedScrollingRowIndex = Math.Min(pPrzewiniecie, _DGV.Rows.Count - 1)
            Catch
            End Try
        End If

        Odswiez_Sume()
        Ustaw_Kontrolki()
        ' Formularz dostaje SelectionChanged po każdym przeładowaniu, także gdy zaznaczenie było
        ' puste przed i po (np. pusta tabela albo drugie przeładowanie z rzędu).
        If _OnSelectionChanged IsNot Nothing Then _OnSelectionChanged.Invoke(_DGV, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Czyści szukany tekst i filtr szukania (warunek bazowy i DataSource_Where zostają).</summary>
    Public Sub Usun_Filtry_DGV()
        _Blokuj_Szukanie = True
        Try
            If _TextBox_Szukaj IsNot Nothing Then _TextBox_Szukaj.Text = ""
        Finally
            _Blokuj_Szukanie = False
        End Try
        Zastosuj_Filtr()
    End Sub

    ''' <summary>Siatka tylko do odczytu: bez dodawania, usuwania i edycji wierszy.</summary>
    Public Sub Ukryj_Menu_Tylko_Odczyt_Danych()
        _Tylko_Odczyt = True
        Ustaw_Edycje()
    End Sub

    ''' <summary>Kontrolka jest włączona tylko wtedy, gdy w siatce zaznaczono co najmniej jeden wiersz.</summary>
    Public Sub Dodaj_Control_Do_EnabledAfterCheck(c As Control)
        If c Is Nothing Then Return
        If Not _Kontrolki_Po_Zaznaczeniu.Contains(c) Then _Kontrolki_Po_Zaznaczeniu.Add(c)
        Ustaw_Kontrolki()
    End Sub

    ''' <summary>Usuwa wiersz sum spod siatki (siatka odzyskuje jego miejsce).</summary>
    Public Sub WierszSumowania_Ukryj()
        If _Suma Is Nothing Then Return
        Dim pRodzic As Control = _Suma.Parent
        If _Suma.Dock = DockStyle.None Then _DGV.Height += _Suma.Height
        If pRodzic IsNot Nothing Then pRodzic.Controls.Remove(_Suma)
        _Suma.Dispose()
        _Suma = Nothing
        _Sumy.Clear()
    End Sub

    ''' <summary>Zaznaczone wiersze (klucz = indeks wiersza siatki, rosnąco) z ich DataRow.</summary>
    Public Function Oddaj_Zaznaczone_Wiersze() As JK_Dictionary_DataGridViewRow
        Dim pWynik As New JK_Dictionary_DataGridViewRow
        Dim pIndeksy As New SortedSet(Of Integer)
        For Each pKomorka As DataGridViewCell In _DGV.SelectedCells
            If pKomorka.RowIndex >= 0 Then pIndeksy.Add(pKomorka.RowIndex)
        Next
        For Each pWiersz As DataGridViewRow In _DGV.SelectedRows
            If pWiersz.Index >= 0 Then pIndeksy.Add(pWiersz.Index)
        Next
        For Each i As Integer In pIndeksy
            Dim pWiersz As DataGridViewRow = _DGV.Rows(i)
            Dim pWidokWiersza As DataRowView = TryCast(pWiersz.DataBoundItem, DataRowView)
            pWynik.Add(i, New JK_Dictionary_DataGridViewRow.DataGridViewRow_DataRow_Class With {
                .Wiersz_DGV = pWiersz,
                .Wiersz_DataRow = If(pWidokWiersza IsNot Nothing, pWidokWiersza.Row, Nothing)})
        Next
        Return pWynik
    End Function

#End Region

#Region "Wczytywanie, szukanie, zaznaczenie"

    Private Shared Function Polacz_Warunki(a As String, b As String) As String
        a = If(a, "").Trim
        b = If(b, "").Trim
        If a = "" Then Return b
        If b = "" Then Return a
        Return "(" & a & ") AND (" & b & ")"
    End Function

    ''' <summary>
    ''' Warunek RowFilter: tekst szukania (znaki specjalne LIKE w nawiasach, apostrof podwojony)
    ''' w postaci tekstowej dowolnej widocznej kolumny. Pusty tekst = brak filtra.
    ''' </summary>
    Private Function Filtr_Szukania() As String
        If _TextBox_Szukaj Is Nothing OrElse _Tabela Is Nothing Then Return ""
        Dim pTekst As String = _TextBox_Szukaj.Text.Trim
        If pTekst = "" Then Return ""

        ' Postać tekstowa liczby ma przecinek albo kropkę zależnie od środowiska (Convert w
        ' wyrażeniu DataView), więc liczba z separatorem jest szukana w obu postaciach.
        Dim pTeksty As New List(Of String) From {pTekst}
        If pTekst.Contains(","c) Then pTeksty.Add(pTekst.Replace(","c, "."c))
        If pTekst.Contains("."c) Then pTeksty.Add(pTekst.Replace("."c, ","c))

        Dim pWarunki As New List(Of String)
        For Each kol As DataGridViewColumn In _DGV.Columns
            If kol.Visible AndAlso _Tabela.Columns.Contains(kol.DataPropertyName) Then
                For Each t As String In pTeksty
                    pWarunki.Add("Convert([" & kol.DataPropertyName.Replace("\", "\\").Replace("]", "\]") & "], 'System.String') LIKE '%" & Wzor_LIKE(t) & "%'")
                Next
            End If
        Next
        Return String.Join(" OR ", pWarunki)
    End Function

    ''' <summary>Tekst do wnętrza '...' w LIKE: *, %, [ i ] w nawiasach, apostrof podwojony.</summary>
    Private Shared Function Wzor_LIKE(tekst As String) As String
        Dim pWzor As New System.Text.StringBuilder
        For Each c As Char In tekst
            Select Case c
                Case "'"c : pWzor.Append("''")
                Case "*"c, "%"c, "["c, "]"c : pWzor.Append("["c).Append(c).Append("]"c)
                Case Else : pWzor.Append(c)
            End Select
        Next
        Return pWzor.ToString
    End Function

    Private Sub Zastosuj_Filtr()
        If _Widok Is Nothing Then Return
        Dim pFiltr As String = Filtr_Szukania()
        If If(_Widok.RowFilter, "") <> pFiltr Then
            _Bez_Zaznaczenia = True
            _Widok.RowFilter = pFiltr
            Wyczysc_Zaznaczenie()
        End If
        Odswiez_Sume()
        Ustaw_Kontrolki()
    End Sub

    Private Sub TextBox_Szukaj_TextChanged(sender As Object, e As EventArgs)
        If _Blokuj_Szukanie Then Return
        If _CheckBox_AutoSzukanie Is Nothing OrElse _CheckBox_AutoSzukanie.Checked Then Zastosuj_Filtr()
    End Sub

    Private Sub Wyczysc_Zaznaczenie()
        Try
            _DGV.CurrentCell = Nothing
        Catch
        End Try
        _DGV.ClearSelection()
    End Sub

    ''' <summary>
    ''' Po przeładowaniu lub filtrze siatka nie może sama zaznaczyć pierwszego wiersza (także gdy
    ''' wiązanie kończy się dopiero przy pokazaniu formularza), dopóki użytkownik nie wybierze wiersza.
    ''' </summary>
    Private Sub DGV_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs)
        If _Bez_Zaznaczenia AndAlso e.ListChangedType = System.ComponentModel.ListChangedType.Reset Then Wyczysc_Zaznaczenie()
        If _Suma IsNot Nothing Then _Suma.Invalidate()
    End Sub

    Private Sub DGV_Uzytkownik_Wybiera(sender As Object, e As EventArgs)
        _Bez_Zaznaczenia = False
    End Sub

    Private Sub DGV_SelectionChanged(sender As Object, e As EventArgs)
        Ustaw_Kontrolki()
    End Sub

    Private Sub Ustaw_Kontrolki()
        Dim pJest As Boolean = _DGV.SelectedCells.Count > 0 OrElse _DGV.SelectedRows.Count > 0
        For Each c As Control In _Kontrolki_Po_Zaznaczeniu
            c.Enabled = pJest
        Next
    End Sub

    ''' <summary>Edycja w siatce tylko przy zaznaczonym CheckBox_EditOnGrid i bez trybu tylko do odczytu.</summary>
    Private Sub Ustaw_Edycje()
        Dim pEdycja As Boolean = Not _Tylko_Odczyt AndAlso _CheckBox_EditOnGrid IsNot Nothing AndAlso _CheckBox_EditOnGrid.Checked
        _DGV.ReadOnly = Not pEdycja
        If pEdycja Then
            For Each k As Kolumny_Class.Kolumna_Class In _Kolumny.Lista
                If _DGV.Columns.Contains(k.SQL_DataColumn_Alias) Then _DGV.Columns(k.SQL_DataColumn_Alias).ReadOnly = k.DGV_TylkoDoOdczytu
            Next
        End If
        If _Tylko_Odczyt Then
            _DGV.AllowUserToAddRows = False
            _DGV.AllowUserToDeleteRows = False
        End If
    End Sub

    ''' <summary>Błędy formatowania komórek nie otwierają okna z wyjątkiem.</summary>
    Private Sub DGV_DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
        e.ThrowException = False
    End Sub

#End Region

#Region "Wybór kolumn"

    ''' <summary>Prawy przycisk na nagłówkach: menu kolumn z zaznaczeniem; zablokowanych kolumn w nim nie ma.</summary>
    Private Sub DGV_MouseUp(sender As Object, e As MouseEventArgs)
        If e.Button <> MouseButtons.Right Then Return
        Dim pNaNaglowku As Boolean = _DGV.HitTest(e.X, e.Y).Type = DataGridViewHitTestType.ColumnHeader OrElse
                                     (_DGV.ColumnHeadersVisible AndAlso e.Y < _DGV.ColumnHeadersHeight)
        If Not pNaNaglowku Then Return

        If _Menu_Kolumn IsNot Nothing Then _Menu_Kolumn.Dispose()
        _Menu_Kolumn = New ContextMenuStrip
        For Each k As Kolumny_Class.Kolumna_Class In _Kolumny.Lista
            If k.DGV_Zablokuj_Pokazanie_Kolumny OrElse Not _DGV.Columns.Contains(k.SQL_DataColumn_Alias) Then Continue For
            Dim kol As DataGridViewColumn = _DGV.Columns(k.SQL_DataColumn_Alias)
            Dim pPozycja As New ToolStripMenuItem(If(kol.HeaderText <> "", kol.HeaderText, kol.Name)) With {.Checked = kol.Visible, .Tag = kol}
            AddHandler pPozycja.Click, AddressOf Menu_Kolumny_Click
            _Menu_Kolumn.Items.Add(pPozycja)
        Next
        If _Menu_Kolumn.Items.Count > 0 Then _Menu_Kolumn.Show(_DGV, e.Location)
    End Sub

    Private Sub Menu_Kolumny_Click(sender As Object, e As EventArgs)
        Dim kol As DataGridViewColumn = TryCast(CType(sender, ToolStripMenuItem).Tag, DataGridViewColumn)
        If kol Is Nothing Then Return
        ' Ostatniej widocznej kolumny nie da się ukryć (inaczej znika nagłówek z tym menu).
        If kol.Visible AndAlso _DGV.Columns.Cast(Of DataGridViewColumn).Count(Function(c) c.Visible) <= 1 Then Return
        kol.Visible = Not kol.Visible
        Zastosuj_Filtr()
        If _Suma IsNot Nothing Then _Suma.Invalidate()
    End Sub

#End Region

#Region "Wiersz sum"

    ''' <summary>Pasek sum pod siatką, w jej rodzicu; siatka oddaje mu dolne piksele.</summary>
    Private Sub Utworz_Wiersz_Sumowania()
        Dim pRodzic As Control = _DGV.Parent
        If pRodzic Is Nothing Then Return

        _Suma_Czcionka = New Font(_DGV.Font, FontStyle.Bold)
        _Suma = New Panel With {.Name = _DGV.Name & "_Suma", .Height = _Suma_Czcionka.Height + 6, .BackColor = SystemColors.Control}
        If _DGV.Dock <> DockStyle.None Then
            _Suma.Dock = DockStyle.Bottom
            pRodzic.Controls.Add(_Suma)
            ' Dokowany tuż przed siatką, więc leży pod nią.
            pRodzic.Controls.SetChildIndex(_Suma, pRodzic.Controls.GetChildIndex(_DGV) + 1)
        Else
            _DGV.Height -= _Suma.Height
            _Suma.SetBounds(_DGV.Left, _DGV.Bottom, _DGV.Width, _Suma.Height)
            Dim pKotwica As AnchorStyles = _DGV.Anchor And (AnchorStyles.Left Or AnchorStyles.Right)
            _Suma.Anchor = pKotwica Or If((_DGV.Anchor And AnchorStyles.Bottom) <> 0, AnchorStyles.Bottom, AnchorStyles.Top)
            pRodzic.Controls.Add(_Suma)
        End If

        AddHandler _Suma.Paint, AddressOf Suma_Paint
        AddHandler _Suma.Resize, Sub() If _Suma IsNot Nothing Then _Suma.Invalidate()
        AddHandler _DGV.Scroll, Sub() If _Suma IsNot Nothing Then _Suma.Invalidate()
        AddHandler _DGV.ColumnWidthChanged, Sub() If _Suma IsNot Nothing Then _Suma.Invalidate()
        AddHandler _DGV.ColumnDisplayIndexChanged, Sub() If _Suma IsNot Nothing Then _Suma.Invalidate()
        AddHandler _DGV.ColumnStateChanged, Sub() If _Suma IsNot Nothing Then _Suma.Invalidate()
        AddHandler _DGV.Resize, Sub() If _Suma IsNot Nothing Then _Suma.Invalidate()
    End Sub

    Private Shared Function Czy_Liczbowa(t As Type) As Boolean
        Select Case Type.GetTypeCode(t)
            Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                 TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                Return True
        End Select
        Return False
    End Function

    ''' <summary>Sumy kolumn liczbowych wierszy widocznych po filtrze (tekst wg formatu kolumny).</summary>
    Private Sub Odswiez_Sume()
        _Sumy.Clear()
        If _Suma Is Nothing OrElse _Widok Is Nothing Then Return
        For Each kol As DataGridViewColumn In _DGV.Columns
            If Not _Tabela.Columns.Contains(kol.DataPropertyName) Then Continue For
            Dim pKolumna As DataColumn = _Tabela.Columns(kol.DataPropertyName)
            If Not Czy_Liczbowa(pKolumna.DataType) Then Continue For
            Dim pSuma As Decimal = 0
            Try
                For Each pWiersz As DataRowView In _Widok
                    Dim v As Object = pWiersz(pKolumna.Ordinal)
                    If v IsNot Nothing AndAlso Not IsDBNull(v) Then pSuma += Convert.ToDecimal(v)
                Next
            Catch
                Continue For
            End Try
            Dim pFormat As String = kol.DefaultCellStyle.Format
            If String.IsNullOrEmpty(pFormat) Then
                Select Case Type.GetTypeCode(pKolumna.DataType)
                    Case TypeCode.Single, TypeCode.Double, TypeCode.Decimal : pFormat = "N2"
                    Case Else : pFormat = "N0"
                End Select
            End If
            _Sumy(kol.Name) = pSuma.ToString(pFormat).Trim
        Next
        _Suma.Invalidate()
    End Sub

    Private Sub Suma_Paint(sender As Object, e As PaintEventArgs)
        Dim pWys As Integer = _Suma.ClientSize.Height
        e.Graphics.DrawLine(SystemPens.ControlDark, 0, 0, _Suma.ClientSize.Width, 0)
        Dim pWidoczne = _DGV.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).ToList
        If Not pWidoczne.Any(Function(c) _Sumy.ContainsKey(c.Name)) Then Return
        Dim pPierwsza As DataGridViewColumn = pWidoczne.OrderBy(Function(c) c.DisplayIndex).First
        For Each kol As DataGridViewColumn In pWidoczne
            Dim r As Rectangle = _DGV.GetColumnDisplayRectangle(kol.Index, False)
            If r.Width <= 4 Then Continue For
            Dim pTekst As String = Nothing
            Dim pFlagi As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
            If _Sumy.TryGetValue(kol.Name, pTekst) Then
                Select Case kol.DefaultCellStyle.Alignment
                    Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                        pFlagi = pFlagi Or TextFormatFlags.Right
                    Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                        pFlagi = pFlagi Or TextFormatFlags.HorizontalCenter
                End Select
            ElseIf kol Is pPierwsza Then
                pTekst = "Suma"
            Else
                Continue For
            End If
            TextRenderer.DrawText(e.Graphics, pTekst, _Suma_Czcionka, New Rectangle(r.X + 2, 1, r.Width - 4, pWys - 1), SystemColors.ControlText, pFlagi)
        Next
    End Sub

#End Region

End Class
