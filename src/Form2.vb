''' <summary>
''' Lets the user pick one active contractor and one active product, then hands them back with one
''' of two named prices to the code that shows this form as a dialog. On Load it builds a column
''' list for each grid and passes it, with a source table and a where clause, to a JKDGV_Class that
''' fills the grid. The product where clause can be narrowed to product groups listed in a registry
''' setting. The caller must set NazwaCeny and NazwaCeny2 before Load, because Load puts them into
''' the button captions and the SQL price subqueries. Each select button copies the selected rows
''' into the public Wybrany_ and Wybrana_ fields, sets DialogResult to OK and closes the form.
''' </summary>
Public Class Form2
    Inherits JK_Bibliotekax_4.Form_Pusta

    ''' <summary>
    ''' Column definitions for the contractor grid, filled in Form2_Load before they are passed to
    ''' the JKDGV_KNT constructor.
    ''' </summary>
    Private pKolumny_KNT As New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class
    Public JKDGV_KNT As JK_Bibliotekax_4.JKDGV_Class


    ''' <summary>
    ''' Column definitions for the product grid; the aliases given here are the cell names the
    ''' select handlers read back.
    ''' </summary>
    Private pKolumny_TWR As New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class
    Public JKDGV_TWR As JK_Bibliotekax_4.JKDGV_Class

    Private _load As Boolean = True
    ''' <summary>
    ''' For each grid, the columns and the where clause are completed first, then its JKDGV_Class is
    ''' created, adjusted and given its first load.
    ''' </summary>
    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SS_Dolny.Visible = False

        ' The captions use the price names as they are at load time; changing NazwaCeny or
        ' NazwaCeny2 afterwards updates neither the captions nor the price columns.
        Button_Wybierz_Cena1.Text = "Wybierz, cena: " & vbNewLine & NazwaCeny
        Button_Wybierz_Cena2.Text = "Wybierz, cena: " & vbNewLine & NazwaCeny2


        '#########################################################################################################################
        '1. Kontrahenci
        pKolumny_KNT.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class() With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Knt_Nieaktywny", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = False, .DGV_Zablokuj_Pokazanie_Kolumny = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = True, .DGV_Typ_Kolumny = Nothing, .SQL_DataColumn_Select = "Knt_Nieaktywny", .SQL_DataColumn_Alias = "Knt_Nieaktywny"})
        ' Hidden ID column; both select handlers read it by the name Knt_KntID.
        pKolumny_KNT.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class() With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Knt_KntID", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = False, .DGV_Zablokuj_Pokazanie_Kolumny = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = True, .DGV_Typ_Kolumny = Nothing, .SQL_DataColumn_Select = "Knt_KntID", .SQL_DataColumn_Alias = "Knt_KntID"})
        pKolumny_KNT.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class() With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Kontrahent", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = False, .DGV_Typ_Kolumny = Nothing, .SQL_DataColumn_Select = "Knt_Kod", .SQL_DataColumn_Alias = "Knt_Kod"})
        ' Joins the three name parts with spaces and trims the right end, so Nazwa1 'ABC' with
        ' empty Nazwa2 and Nazwa3 gives 'ABC  ', trimmed to 'ABC'. The handlers read this column
        ' by the alias Nazwa.
        pKolumny_KNT.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class() With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Nazwa", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = True, .DGV_Typ_Kolumny = Nothing, .SQL_DataColumn_Select = "(rtrim(Knt_Nazwa1 + ' ' + Knt_Nazwa2 + ' ' + Knt_Nazwa3))", .SQL_DataColumn_Alias = "Nazwa"})
        pKolumny_KNT.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class() With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "NIP", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = False, .DGV_Typ_Kolumny = Nothing, .SQL_DataColumn_Select = "Knt_NipPelny", .SQL_DataColumn_Alias = "Knt_NipPelny"})
        ' The contractor grid reads cdn.Kontrahenci, and the where clause lists only rows whose
        ' Knt_Nieaktywny is 0.
        JKDGV_KNT = New JK_Bibliotekax_4.JKDGV_Class(DGV_KNT, pKolumny_KNT, , Button_Filtruj_Kasuj_KNT, Button_Filtruj_Kasuj_KNT, TextBox_Szukaj_KNT, , , True, , , , , , , , "cdn.Kontrahenci", " Knt_Nieaktywny = 0 ")
        JKDGV_KNT.Ukryj_Menu_Tylko_Odczyt_Danych()
        JKDGV_KNT.WierszSumowania_Ukryj()
        JKDGV_KNT.Odswiez_DGV(True)

        '2. Towary
        pKolumny_TWR.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class() With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Twr_Nieaktywny", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = False, .DGV_Zablokuj_Pokazanie_Kolumny = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = True, .DGV_Typ_Kolumny = Nothing, .SQL_DataColumn_Select = "Twr_Nieaktywny", .SQL_DataColumn_Alias = "Twr_Nieaktywny"})
        pKolumny_TWR.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class() With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Twr_TwrID", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = False, .DGV_Zablokuj_Pokazanie_Kolumny = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = True, .DGV_Typ_Kolumny = Nothing, .SQL_DataColumn_Select = "Twr_TwrID", .SQL_DataColumn_Alias = "Twr_TwrID"})
        pKolumny_TWR.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class() With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Kod", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = False, .DGV_Typ_Kolumny = Nothing, .SQL_DataColumn_Select = "Twr_Kod", .SQL_DataColumn_Alias = "Twr_Kod"})
        pKolumny_TWR.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class() With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Nazwa", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = True, .DGV_Typ_Kolumny = Nothing, .SQL_DataColumn_Select = "Twr_Nazwa", .SQL_DataColumn_Alias = "Twr_Nazwa"})
        ' Correlated subquery: for each product row it takes one TwC_Wartosc from CDN.TwrCeny,
        ' matching price definitions on TwC_TwCNumer = DfC_Lp and on the definition name
        ' NazwaCeny. Quotes in the name are doubled so it stays one literal, e.g. O'X becomes
        ' N'O''X'. A product with no such price yields NULL, which the select handler turns into
        ' 0.
        pKolumny_TWR.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class() With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_ColumnHeaderText = "Cena " & NazwaCeny, .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = False, .DGV_Typ_Kolumny = Nothing, .SQL_DataColumn_Select = "( select top(1) TwC_Wartosc FROM CDN.TwrCeny INNER JOIN CDN.DefCeny ON CDN.TwrCeny.TwC_TwCNumer = CDN.DefCeny.DfC_Lp WHERE (CDN.TwrCeny.TwC_TwrID = Twr_TwrID) AND (CDN.DefCeny.DfC_Nazwa = N'" & Replace(NazwaCeny, "'", "''") & "') ) ", .SQL_DataColumn_Alias = "TwC_Wartosc1"})
        ' Same subquery for NazwaCeny2, aliased TwC_Wartosc2 for Button_Wybierz_Cena2_Click.
        pKolumny_TWR.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class() With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_ColumnHeaderText = "Cena " & NazwaCeny2, .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = False, .DGV_Typ_Kolumny = Nothing, .SQL_DataColumn_Select = "( select top(1) TwC_Wartosc FROM CDN.TwrCeny INNER JOIN CDN.DefCeny ON CDN.TwrCeny.TwC_TwCNumer = CDN.DefCeny.DfC_Lp WHERE (CDN.TwrCeny.TwC_TwrID = Twr_TwrID) AND (CDN.DefCeny.DfC_Nazwa = N'" & Replace(NazwaCeny2, "'", "''") & "') ) ", .SQL_DataColumn_Alias = "TwC_Wartosc2"})
        ' Hidden group column, present so the group filter built below refers to a selected field.
        pKolumny_TWR.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class() With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Twr_TwGGIDNumer", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = False, .DGV_Zablokuj_Pokazanie_Kolumny = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = True, .DGV_Typ_Kolumny = Nothing, .SQL_DataColumn_Select = "Twr_TwGGIDNumer", .SQL_DataColumn_Alias = "Twr_TwGGIDNumer"})

        ' Base filter: only products whose Twr_Nieaktywny is 0.
        Dim SQL_DataColumn_Where As String = " Twr_Nieaktywny = 0  "
        ' The registry value is trimmed once here and again in the test below, so surrounding
        ' spaces never matter.
        Dim pOpcjeTowary_OgraniczWGrupie As String = JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Ogranicz towary do grupy towarowej (ID Grupy)", False).ToString.Trim

        ' BRAK in any letter case switches the group limit off. Any other value is read as a list
        ' of group IDs.
        If pOpcjeTowary_OgraniczWGrupie.Trim.ToUpper <> "BRAK" Then
            Dim pGrupy As New List(Of String)
            ' Both ';' and ',' separate IDs. For example, '12; 7,x' gives the parts '12', ' 7' and
            ' 'x'; 'x' fails to parse, so the clause becomes ' and Twr_TwGGIDNumer in ( 12,7) '.
            ' Each ID goes through Integer.TryParse and back to text, so only integers reach the
            ' SQL string.
            For Each pGrupa As String In pOpcjeTowary_OgraniczWGrupie.Split(";"c, ","c)
                Dim pGrupaID As Integer
                If Integer.TryParse(pGrupa.Trim, pGrupaID) Then pGrupy.Add(pGrupaID.ToString)
            Next
            ' A setting with no valid group ID leaves every active product listed.
            If pGrupy.Count > 0 Then SQL_DataColumn_Where = SQL_DataColumn_Where & " and Twr_TwGGIDNumer in ( " & String.Join(",", pGrupy) & ") "
        End If

        ' The product grid reads CDN.Towary with the filter built above.
        JKDGV_TWR = New JK_Bibliotekax_4.JKDGV_Class(DGV_TWR, pKolumny_TWR, , Button_Filtruj_Kasuj_TWR, Button_Filtruj_Kasuj_TWR, TextBox_Szukaj_TWR, , , True, , , , , , , , "CDN.Towary", SQL_DataColumn_Where)
        JKDGV_TWR.Ukryj_Menu_Tylko_Odczyt_Danych()
        JKDGV_TWR.WierszSumowania_Ukryj()
        JKDGV_TWR.Odswiez_DGV(True)
    End Sub
    Public Sub New()

        ' To jest wywołanie wymagane przez projektanta.
        InitializeComponent()

        ' Dodaj wszelkie inicjalizacje po wywołaniu elementu InitializeComponent().

    End Sub
    ''' <summary>
    ''' Selection results for the caller. They keep -1 and empty strings until a select button
    ''' succeeds, so read them only after ShowDialog returns OK.
    ''' </summary>
    Public Wybrany_KntID As Integer = -1
    Public Wybrany_KntNazwa As String = ""
    Public Wybrany_TwrID As Integer = -1
    Public Wybrany_TwrNazwa As String = ""
    ''' <summary>
    ''' Price of the chosen product under the chosen price name, or 0 when the product has no price
    ''' row.
    ''' </summary>
    Public Wybrana_Cena As Double
    Public Wybrana_Cena_Nazwa As String = ""
    ''' <summary>
    ''' Price definition names matched against DfC_Nazwa. Both default to the same name, so both
    ''' buttons pick the same price until the caller changes one of them before the form loads.
    ''' </summary>
    Public NazwaCeny As String = "detaliczna"
    Public NazwaCeny2 As String = "detaliczna"

    Private Sub DGV_KNT_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_KNT.SelectionChanged
        ' A select button is enabled only while both grids have at least one selected cell. The
        ' TWR handler below applies the same rule, so a change in either grid keeps the buttons
        ' current.
        Button_Wybierz_Cena1.Enabled = (DGV_KNT.SelectedCells.Count > 0 And DGV_TWR.SelectedCells.Count > 0)
        Button_Wybierz_Cena2.Enabled = (DGV_KNT.SelectedCells.Count > 0 And DGV_TWR.SelectedCells.Count > 0)

    End Sub

    Private Sub DGV_TWR_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_TWR.SelectionChanged
        Button_Wybierz_Cena1.Enabled = (DGV_KNT.SelectedCells.Count > 0 And DGV_TWR.SelectedCells.Count > 0)
        Button_Wybierz_Cena2.Enabled = (DGV_KNT.SelectedCells.Count > 0 And DGV_TWR.SelectedCells.Count > 0)

    End Sub


    ''' <summary>
    ''' Removes the grid's filters before reloading, so the reload shows the full list for the
    ''' table's fixed where clause.
    ''' </summary>
    Private Sub Button_KNT_Odswiez_Click(sender As Object, e As EventArgs) Handles Button_KNT_Odswiez.Click
        JKDGV_KNT.Usun_Filtry_DGV()
        JKDGV_KNT.Odswiez_DGV(True)
    End Sub

    Private Sub Button_TWR_Odswiez_Click(sender As Object, e As EventArgs) Handles Button_TWR_Odswiez.Click
        ' Same reset-and-reload for the product grid.
        JKDGV_TWR.Usun_Filtry_DGV()
        JKDGV_TWR.Odswiez_DGV(True)
    End Sub

    ''' <summary>
    ''' Takes the row of the first selected cell in each grid. The selection is checked again here,
    ''' independently of the button's Enabled state.
    ''' </summary>
    Private Sub Button_Wybierz_Cena1_Click(sender As Object, e As EventArgs) Handles Button_Wybierz_Cena1.Click
        If DGV_KNT.SelectedCells.Count > 0 And DGV_TWR.SelectedCells.Count > 0 Then
            ' Object values are assigned straight to Integer and String fields, so these lines
            ' depend on the cell names matching the column aliases above.
            Wybrany_KntID = DGV_KNT.Rows(DGV_KNT.SelectedCells(0).RowIndex).Cells("Knt_KntID").Value
            Wybrany_KntNazwa = DGV_KNT.Rows(DGV_KNT.SelectedCells(0).RowIndex).Cells("Nazwa").Value
            Wybrany_TwrID = DGV_TWR.Rows(DGV_TWR.SelectedCells(0).RowIndex).Cells("Twr_TwrID").Value
            Wybrany_TwrNazwa = DGV_TWR.Rows(DGV_TWR.SelectedCells(0).RowIndex).Cells("Twr_Nazwa").Value
            ' The number is taken as it comes from the database, so the culture does not matter. A
            ' product with no price under this name (NULL) gets 0.
            Dim pCena As Object = DGV_TWR.Rows(DGV_TWR.SelectedCells(0).RowIndex).Cells("TwC_Wartosc1").Value
            ' An empty price is DBNull and gives 0; a stored 12.5 gives 12.5.
            Wybrana_Cena = If(IsDBNull(pCena), 0, CDbl(pCena))
            Wybrana_Cena_Nazwa = NazwaCeny

            ' Setting DialogResult to OK makes ShowDialog return OK, which tells the caller the
            ' Wybrany_ fields are filled.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            ' Reached only when one of the grids has no selected cell; no result field is changed.
            JK_Bibliotekax_4.Module_JK_Funkcje.oo()

        End If
    End Sub

    ''' <summary>
    ''' Mirrors Button_Wybierz_Cena1_Click but reads TwC_Wartosc2 and records NazwaCeny2 as the
    ''' price name.
    ''' </summary>
    Private Sub Button_Wybierz_Cena2_Click(sender As Object, e As EventArgs) Handles Button_Wybierz_Cena2.Click
        If DGV_KNT.SelectedCells.Count > 0 And DGV_TWR.SelectedCells.Count > 0 Then
            Wybrany_KntID = DGV_KNT.Rows(DGV_KNT.SelectedCells(0).RowIndex).Cells("Knt_KntID").Value
            Wybrany_KntNazwa = DGV_KNT.Rows(DGV_KNT.SelectedCells(0).RowIndex).Cells("Nazwa").Value
            Wybrany_TwrID = DGV_TWR.Rows(DGV_TWR.SelectedCells(0).RowIndex).Cells("Twr_TwrID").Value
            Wybrany_TwrNazwa = DGV_TWR.Rows(DGV_TWR.SelectedCells(0).RowIndex).Cells("Twr_Nazwa").Value
            Dim pCena As Object = DGV_TWR.Rows(DGV_TWR.SelectedCells(0).RowIndex).Cells("TwC_Wartosc2").Value
            Wybrana_Cena = If(IsDBNull(pCena), 0, CDbl(pCena))
            Wybrana_Cena_Nazwa = NazwaCeny2


            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            JK_Bibliotekax_4.Module_JK_Funkcje.oo()

        End If
    End Sub
End Class
