''' <summary>
''' Shows two read-only grids, one filled from cdn.Kontrahenci and one from CDN.Towary with two
''' price columns, and returns the row picked in each plus one price through public fields.
''' Form2_Load defines the columns, wraps each DataGridView in a JKDGV_Class with its table name and
''' WHERE text, and then loads the data. The two SelectionChanged handlers enable both choose
''' buttons only while each grid has a selected cell. Each choose button copies the IDs, names and
''' its own price from the selected rows, sets DialogResult to OK and closes the form. NazwaCeny and
''' NazwaCeny2 are read only inside Form2_Load, so a caller must set them before the form loads, and
''' should read the Wybrany_ and Wybrana_ fields after an OK close.
''' </summary>
Public Class Form2
    Inherits JK_Bibliotekax_4.Form_Pusta
#Region "DGV - KNT"

    ''' <summary>
    ''' Column list for the KNT grid. Form2_Load fills it with AddNew before it is passed to the
    ''' JKDGV_KNT constructor, so every column has to be added before that call.
    ''' </summary>
    Dim pKolumny_KNT As New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class
    Public JKDGV_KNT As JK_Bibliotekax_4.JKDGV_Class


#End Region

#Region "DGV - TWR"

    Dim pKolumny_TWR As New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class
    Public JKDGV_TWR As JK_Bibliotekax_4.JKDGV_Class

#End Region
    Dim _load As Boolean = True

    ''' <summary>
    ''' Results for the caller. They keep -1 and an empty string unless a choose button passes its
    ''' check, so a caller should test DialogResult before using them.
    ''' </summary>
    Public Wybrany_KntID As Integer = -1
    Public Wybrany_KntNazwa As String = ""
    Public Wybrany_TwrID As Integer = -1
    Public Wybrany_TwrNazwa As String = ""

    ''' <summary>
    ''' Set by the choose button that closed the form: the price from that button's column, or 0
    ''' when the cell is NULL, and the price name that column was built from.
    ''' </summary>
    Public Wybrana_Cena As Double
    Public Wybrana_Cena_Nazwa As String
    ''' <summary>
    ''' Names matched against DfC_Nazwa for the two price columns. Both start with the same name,
    ''' which makes the two columns identical until a caller changes one. Form2_Load uses them for
    ''' the button captions, the column headers and the SQL, so changes made after loading do not
    ''' reach an open form.
    ''' </summary>
    Public NazwaCeny As String = "detaliczna"
    Public NazwaCeny2 As String = "detaliczna"

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles Me.Load
        SS_Dolny.Visible = False
        ' vbNewLine moves the price name to a second line of the caption, e.g. "Wybierz, cena: "
        ' and then "detaliczna" below it.
        Button_Wybierz_Cena1.Text = "Wybierz, cena: " & vbNewLine & NazwaCeny
        Button_Wybierz_Cena2.Text = "Wybierz, cena: " & vbNewLine & NazwaCeny2

        With pKolumny_KNT
            ' Knt_Nieaktywny is selected but hidden and locked against being shown. The WHERE text
            ' given to the constructor keeps only rows where it is 0.
            .AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Knt_Nieaktywny", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = False, .DGV_Zablokuj_Pokazanie_Kolumny = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = True, .DGV_Typ_Kolumny = JK_Bibliotekax_4.JKDGV_Class.DGV_Typ_Kolumny_Enum.DANE_DataGridViewTextBoxColumn, .SQL_DataColumn_Select = "Knt_Nieaktywny", .SQL_DataColumn_Alias = "Knt_Nieaktywny"})
            ' Must stay in the list even though it is hidden, because both choose buttons read the
            ' contractor ID from the cell named Knt_KntID.
            .AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Knt_KntID", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = False, .DGV_Zablokuj_Pokazanie_Kolumny = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = True, .DGV_Typ_Kolumny = JK_Bibliotekax_4.JKDGV_Class.DGV_Typ_Kolumny_Enum.DANE_DataGridViewTextBoxColumn, .SQL_DataColumn_Select = "Knt_KntID", .SQL_DataColumn_Alias = "Knt_KntID"})
            .AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Kontrahent", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = False, .DGV_Typ_Kolumny = JK_Bibliotekax_4.JKDGV_Class.DGV_Typ_Kolumny_Enum.DANE_DataGridViewTextBoxColumn, .SQL_DataColumn_Select = "Knt_Kod", .SQL_DataColumn_Alias = "Knt_Kod"})
            ' Joins the three name parts with spaces, and rtrim drops the spaces left by empty
            ' later parts. For example, 'ABC', '', '' gives 'ABC  ' and then 'ABC'. The alias
            ' Nazwa is the cell name the choose buttons read into Wybrany_KntNazwa.
            .AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Nazwa", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = True, .DGV_Typ_Kolumny = JK_Bibliotekax_4.JKDGV_Class.DGV_Typ_Kolumny_Enum.DANE_DataGridViewTextBoxColumn, .SQL_DataColumn_Select = "(rtrim(Knt_Nazwa1 + ' ' + Knt_Nazwa2 + ' ' + Knt_Nazwa3))", .SQL_DataColumn_Alias = "Nazwa"})
            .AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "NIP", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = False, .DGV_Typ_Kolumny = JK_Bibliotekax_4.JKDGV_Class.DGV_Typ_Kolumny_Enum.DANE_DataGridViewTextBoxColumn, .SQL_DataColumn_Select = "Knt_NipPelny", .SQL_DataColumn_Alias = "Knt_NipPelny"})
        End With
        ' Binds DGV_KNT to cdn.Kontrahenci with the WHERE text Knt_Nieaktywny = 0. The two
        ' CheckBoxes and the Button created inline are never added to the form, so the grid object
        ' only ever gets the states they are created with: the first unchecked and the second
        ' checked.
        JKDGV_KNT = New JK_Bibliotekax_4.JKDGV_Class(DGV_KNT,
                                                     pKolumny_KNT,
                                                     New CheckBox With {.Name = "CheckBox_EditOnGrid", .Checked = False},
                                                     Button_Filtruj_Kasuj_KNT,
                                                     Button_Filtruj_Kasuj_KNT,
                                                     TextBox_Szukaj_KNT,
                                                     New CheckBox With {.Name = "CheckBox_AutoSzukanie", .Checked = True},
                                                     New Button With {.Name = "Button_Odswiez"},
                                                     True,
                                                     Nothing, Nothing, Nothing, Nothing, Nothing,
                                                     Nothing,
                                                     Nothing,
                                                     "cdn.Kontrahenci",
                                                     " Knt_Nieaktywny = 0 ",
                                                     "",
                                                     False,
                                                     -1,
                                                     Nothing,
                                                     Nothing)
        JKDGV_KNT.Ukryj_Menu_Tylko_Odczyt_Danych()
        JKDGV_KNT.WierszSumowania_Ukryj()
        ' Same Odswiez_DGV(True, Nothing, False) call that the KNT refresh button makes after
        ' clearing filters. It runs last, once the grid object exists and its menu and summary row
        ' are set.
        JKDGV_KNT.Odswiez_DGV(True, Nothing, False)

        With pKolumny_TWR
            .AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Twr_Nieaktywny", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = False, .DGV_Zablokuj_Pokazanie_Kolumny = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = True, .DGV_Typ_Kolumny = JK_Bibliotekax_4.JKDGV_Class.DGV_Typ_Kolumny_Enum.DANE_DataGridViewTextBoxColumn, .SQL_DataColumn_Select = "Twr_Nieaktywny", .SQL_DataColumn_Alias = "Twr_Nieaktywny"})
            .AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Twr_TwrID", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = False, .DGV_Zablokuj_Pokazanie_Kolumny = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = True, .DGV_Typ_Kolumny = JK_Bibliotekax_4.JKDGV_Class.DGV_Typ_Kolumny_Enum.DANE_DataGridViewTextBoxColumn, .SQL_DataColumn_Select = "Twr_TwrID", .SQL_DataColumn_Alias = "Twr_TwrID"})
            .AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Kod", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = False, .DGV_Typ_Kolumny = JK_Bibliotekax_4.JKDGV_Class.DGV_Typ_Kolumny_Enum.DANE_DataGridViewTextBoxColumn, .SQL_DataColumn_Select = "Twr_Kod", .SQL_DataColumn_Alias = "Twr_Kod"})
            .AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Nazwa", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = True, .DGV_Typ_Kolumny = JK_Bibliotekax_4.JKDGV_Class.DGV_Typ_Kolumny_Enum.DANE_DataGridViewTextBoxColumn, .SQL_DataColumn_Select = "Twr_Nazwa", .SQL_DataColumn_Alias = "Twr_Nazwa"})
            ' Correlated subquery. For each product row it takes TwC_Wartosc from CDN.TwrCeny
            ' where TwC_TwCNumer equals the DfC_Lp of the CDN.DefCeny row named NazwaCeny. Replace
            ' doubles single quotes so the name stays inside the N'' literal, e.g. O'X becomes
            ' N'O''X'. When nothing matches, the cell is NULL, and the choose button turns that
            ' into 0.
            .AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_ColumnHeaderText = "Cena " & NazwaCeny, .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = False, .DGV_Typ_Kolumny = JK_Bibliotekax_4.JKDGV_Class.DGV_Typ_Kolumny_Enum.DANE_DataGridViewTextBoxColumn, .SQL_DataColumn_Select = "( select top(1) TwC_Wartosc FROM CDN.TwrCeny INNER JOIN CDN.DefCeny ON CDN.TwrCeny.TwC_TwCNumer = CDN.DefCeny.DfC_Lp WHERE (CDN.TwrCeny.TwC_TwrID = Twr_TwrID) AND (CDN.DefCeny.DfC_Nazwa = N'" & Replace(NazwaCeny, "'", "''") & "') ) ", .SQL_DataColumn_Alias = "TwC_Wartosc1"})
            ' Same subquery built from NazwaCeny2. Button_Wybierz_Cena2_Click reads its alias
            ' TwC_Wartosc2, just as the first button reads TwC_Wartosc1.
            .AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_ColumnHeaderText = "Cena " & NazwaCeny2, .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = False, .DGV_Typ_Kolumny = JK_Bibliotekax_4.JKDGV_Class.DGV_Typ_Kolumny_Enum.DANE_DataGridViewTextBoxColumn, .SQL_DataColumn_Select = "( select top(1) TwC_Wartosc FROM CDN.TwrCeny INNER JOIN CDN.DefCeny ON CDN.TwrCeny.TwC_TwCNumer = CDN.DefCeny.DfC_Lp WHERE (CDN.TwrCeny.TwC_TwrID = Twr_TwrID) AND (CDN.DefCeny.DfC_Nazwa = N'" & Replace(NazwaCeny2, "'", "''") & "') ) ", .SQL_DataColumn_Alias = "TwC_Wartosc2"})
            .AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft, .DGV_ColumnHeaderText = "Twr_TwGGIDNumer", .DGV_Display_Format = "", .DGV_DomyslnieWidoczna = False, .DGV_Zablokuj_Pokazanie_Kolumny = True, .DGV_TylkoDoOdczytu = True, .DGV_ToolTipText = "", .DGV_WrapMode = True, .DGV_Typ_Kolumny = JK_Bibliotekax_4.JKDGV_Class.DGV_Typ_Kolumny_Enum.DANE_DataGridViewTextBoxColumn, .SQL_DataColumn_Select = "Twr_TwGGIDNumer", .SQL_DataColumn_Alias = "Twr_TwGGIDNumer"})
        End With

        ' Starts with the active-only condition. The optional group condition is appended with a
        ' leading " and ".
        Dim SQL_Where As String = " Twr_Nieaktywny = 0  "
        ' Reads the group setting through JK_Rejestry.Rejestr_Odczytaj with the key named in the
        ' call, and trims it before parsing.
        Dim Dane As String = JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Ogranicz towary do grupy towarowej (ID Grupy)", False).ToString.Trim
        Dim GrupaID As Integer
        ' The group filter is added only for a value that parses as an Integer. "12" gives "
        ' Twr_Nieaktywny = 0   and Twr_TwGGIDNumer = 12". "brak", "BRAK", an empty string or "12a"
        ' leave the WHERE unchanged. Because GrupaID.ToString is what gets appended, only a parsed
        ' number ever enters the SQL text.
        If Dane.Trim.ToUpper <> "BRAK" AndAlso Integer.TryParse(Dane, GrupaID) Then SQL_Where = SQL_Where & " and Twr_TwGGIDNumer = " & GrupaID.ToString
        ' Built the same way as JKDGV_KNT, but on CDN.Towary and with SQL_Where, so the optional
        ' group condition is part of the WHERE text the object is created with.
        JKDGV_TWR = New JK_Bibliotekax_4.JKDGV_Class(DGV_TWR,
                                                     pKolumny_TWR,
                                                     New CheckBox With {.Name = "CheckBox_EditOnGrid", .Checked = False},
                                                     Button_Filtruj_Kasuj_TWR,
                                                     Button_Filtruj_Kasuj_TWR,
                                                     TextBox_Szukaj_TWR,
                                                     New CheckBox With {.Name = "CheckBox_AutoSzukanie", .Checked = True},
                                                     New Button With {.Name = "Button_Odswiez"},
                                                     True,
                                                     Nothing, Nothing, Nothing, Nothing, Nothing,
                                                     Nothing,
                                                     Nothing,
                                                     "CDN.Towary",
                                                     SQL_Where,
                                                     "",
                                                     False,
                                                     -1,
                                                     Nothing,
                                                     Nothing)
        JKDGV_TWR.Ukryj_Menu_Tylko_Odczyt_Danych()
        JKDGV_TWR.WierszSumowania_Ukryj()
        JKDGV_TWR.Odswiez_DGV(True, Nothing, False)

    End Sub

    ''' <summary>
    ''' Both selection handlers apply the same rule. Whichever grid changes, each button is enabled
    ''' only when both grids have at least one selected cell.
    ''' </summary>
    Private Sub DGV_KNT_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_KNT.SelectionChanged
        Button_Wybierz_Cena1.Enabled = (DGV_KNT.SelectedCells.Count > 0) And (DGV_TWR.SelectedCells.Count > 0)
        Button_Wybierz_Cena2.Enabled = (DGV_KNT.SelectedCells.Count > 0) And (DGV_TWR.SelectedCells.Count > 0)
    End Sub
    Private Sub DGV_TWR_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_TWR.SelectionChanged
        Button_Wybierz_Cena1.Enabled = (DGV_KNT.SelectedCells.Count > 0) And (DGV_TWR.SelectedCells.Count > 0)
        Button_Wybierz_Cena2.Enabled = (DGV_KNT.SelectedCells.Count > 0) And (DGV_TWR.SelectedCells.Count > 0)
    End Sub

    ''' <summary>
    ''' Filters are cleared first, and then the grid is reloaded with the same arguments used in
    ''' Form2_Load. The TWR button below follows the same order.
    ''' </summary>
    Private Sub Button_KNT_Odswiez_Click(sender As Object, e As EventArgs) Handles Button_KNT_Odswiez.Click
        Me.JKDGV_KNT.Usun_Filtry_DGV()
        JKDGV_KNT.Odswiez_DGV(True, Nothing, False)
    End Sub
    Private Sub Button_TWR_Odswiez_Click(sender As Object, e As EventArgs) Handles Button_TWR_Odswiez.Click
        Me.JKDGV_TWR.Usun_Filtry_DGV()
        JKDGV_TWR.Odswiez_DGV(True, Nothing, False)
    End Sub

    ''' <summary>
    ''' The both-selected check guards the reads below, because SelectedCells(0) would throw on an
    ''' empty selection. Each value is taken from the row of the first selected cell in its grid.
    ''' </summary>
    Private Sub Button_Wybierz_Cena1_Click(sender As Object, e As EventArgs) Handles Button_Wybierz_Cena1.Click

        If (DGV_KNT.SelectedCells.Count > 0) And (DGV_TWR.SelectedCells.Count > 0) Then
            ' Cells are looked up by the SQL_DataColumn_Alias values set in Form2_Load, not by
            ' header text. For example, the product name is read as Twr_Nazwa although its header
            ' is Nazwa, so renaming an alias there breaks these lookups.
            Wybrany_KntID = CInt(DGV_KNT.Rows(DGV_KNT.SelectedCells(0).RowIndex).Cells("Knt_KntID").Value)
            Wybrany_KntNazwa = CStr(DGV_KNT.Rows(DGV_KNT.SelectedCells(0).RowIndex).Cells("Nazwa").Value)

            Wybrany_TwrID = CInt(DGV_TWR.Rows(DGV_TWR.SelectedCells(0).RowIndex).Cells("Twr_TwrID").Value)
            Wybrany_TwrNazwa = CStr(DGV_TWR.Rows(DGV_TWR.SelectedCells(0).RowIndex).Cells("Twr_Nazwa").Value)
            ' The number is taken as it comes from the database, so the culture does not matter.
            ' A product with no price under this name (NULL) gets 0.
            Dim Cena As Object = DGV_TWR.Rows(DGV_TWR.SelectedCells(0).RowIndex).Cells("TwC_Wartosc1").Value
            Wybrana_Cena = If(IsDBNull(Cena), 0, CDbl(Cena))
            Wybrana_Cena_Nazwa = NazwaCeny

            ' DialogResult OK is the signal that the fields above were filled in this session. Any
            ' other way of closing the form leaves them at their defaults or earlier values.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            JK_Bibliotekax_4.Module_JK_Funkcje.oo()
        End If
    End Sub
    ''' <summary>
    ''' Works like Button_Wybierz_Cena1_Click, except for the price cell it reads and the price name
    ''' it stores. Keep the two handlers in step when the returned fields change.
    ''' </summary>
    Private Sub Button_Wybierz_Cena2_Click(sender As Object, e As EventArgs) Handles Button_Wybierz_Cena2.Click

        If (DGV_KNT.SelectedCells.Count > 0) And (DGV_TWR.SelectedCells.Count > 0) Then
            Wybrany_KntID = CInt(DGV_KNT.Rows(DGV_KNT.SelectedCells(0).RowIndex).Cells("Knt_KntID").Value)
            Wybrany_KntNazwa = CStr(DGV_KNT.Rows(DGV_KNT.SelectedCells(0).RowIndex).Cells("Nazwa").Value)

            Wybrany_TwrID = CInt(DGV_TWR.Rows(DGV_TWR.SelectedCells(0).RowIndex).Cells("Twr_TwrID").Value)
            Wybrany_TwrNazwa = CStr(DGV_TWR.Rows(DGV_TWR.SelectedCells(0).RowIndex).Cells("Twr_Nazwa").Value)
            ' Same handling as the first price button. This one reads the TwC_Wartosc2
            ' column and pairs it with NazwaCeny2.
            Dim Cena As Object = DGV_TWR.Rows(DGV_TWR.SelectedCells(0).RowIndex).Cells("TwC_Wartosc2").Value
            Wybrana_Cena = If(IsDBNull(Cena), 0, CDbl(Cena))
            Wybrana_Cena_Nazwa = NazwaCeny2

            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            JK_Bibliotekax_4.Module_JK_Funkcje.oo()
        End If
    End Sub

End Class
