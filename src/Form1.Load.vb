' Startup logic for the main window: Form1_Load prepares the form in a fixed order when it loads.
' It first requires a successful operator login and ends the application otherwise. It then uses a
' login parameter to show or hide the administrative menu items and the delete button. Next it
' reads settings through Rejestr_Odczytaj: three warehouse IDs whose names come from cdn.Magazyny,
' two price names and nine attribute codes. Finally it describes every grid column as a SQL
' expression over dbo.MisaLin, passes the list to a JKDGV_Class bound to DGV, and fills the grid
' for the first time.
Imports JK_Bibliotekax_4.JK_Module1
Imports JK_Bibliotekax_4

Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

#Region "Form1_Load"

    ''' <summary>
    ''' Order matters here. Login comes first so that nothing is read from the registry or database
    ''' for a user who cancels. The settings and column list are built before the grid object is
    ''' created. The grid refresh and the clearing of _load come last.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Both status strips are made visible before the login dialog opens, so they are already
        ' shown when the main window appears.
        SS_Dolny.Visible = True
        SS_Gorny.Visible = True


        _Czy_Wersja_Demo = _Czy_Wersja_Demo
        ' Logowanie Operatora
        Dim JK_Form_Logowanie As New JK_Bibliotekax_4.JK_Form_Logowanie
        ' The dialog's group caption is built from the running assembly's name, so a renamed build
        ' shows its own name without a code change.
        JK_Form_Logowanie.Label_Group.Text = "Logowanie do " & My.Application.Info.AssemblyName
        JK_Form_Logowanie.TextBox_Haslo.Focus()

        ' Any result other than OK, including closing the dialog with its window button, reaches
        ' End. End stops the whole process at once, and none of the code below runs.
        If JK_Form_Logowanie.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            End
        End If

        ' The parameter is trimmed and upper-cased before the comparison, so values such as "tak"
        ' or " TAK " also count. The same test controls the operator menu, the configuration menu
        ' and the delete button, while password change is always visible.
        TSMI_Operatorzy.Visible = (Logowanie_ParamT_1.Trim.ToUpper = "TAK")
        TSMI_ZmianaHasla.Visible = True
        TSMI_Konfiguracja.Visible = (Logowanie_ParamT_1.Trim.ToUpper = "TAK")
        Button_Kasuj.Visible = (Logowanie_ParamT_1.Trim.ToUpper = "TAK")

        ' The dialog object is still referenced after ShowDialog returns. Its chosen operator and
        ' the typed password are copied into these fields for use after login.
        __OPT_Operator = JK_Form_Logowanie.Wybrany_Operator
        __OPT_Haslo = JK_Form_Logowanie.TextBox_Haslo.Text

        oo()


        ' DoEvents processes pending window messages. The form can repaint and respond once before
        ' the slower registry and database reads below.
        Application.DoEvents()


        ' A new GUID is generated on every load, so each start of the application gets a different
        ' key.
        AppGuidKey = Guid.NewGuid.ToString

        ' The warehouse ID read from the registry is trimmed and kept in the checkbox's Tag. The
        ' checkbox starts disabled and is enabled only when the Tag is not the sentinel "BRAK".
        ' The comparison is upper-cased, so "brak" also disables it, and the checkbox then keeps
        ' its existing caption.
        CheckBox_Mag1.Tag = Rejestr_Odczytaj("ID magazynu 1", False).ToString.Trim
        CheckBox_Mag1.Enabled = False
        If CheckBox_Mag1.Tag.ToString.ToUpper <> "BRAK" Then
            CheckBox_Mag1.Enabled = True
            ' Val reads the leading numeric part of the Tag and CLng makes it a whole number, so
            ' only that number reaches the filter text. For example, Tag "3" produces the filter "
            ' Mag_MagID = 3", and a Tag with no leading digits produces " Mag_MagID = 0".
            Dim xTable As DataTable = Tabela_Select("Mag_MagId, Mag_Symbol, Mag_Nazwa", "cdn.Magazyny", " Mag_MagID = " & CLng(Val(CheckBox_Mag1.Tag)), "", False, 0)
            ' The first returned row's Mag_Nazwa becomes the checkbox caption, so the user sees
            ' the warehouse name rather than its ID.
            CheckBox_Mag1.Text = xTable.Rows(0)("Mag_Nazwa")
        End If

        ' Same steps as for the first warehouse, using the registry key for warehouse 2.
        CheckBox_Mag2.Tag = Rejestr_Odczytaj("ID magazynu 2", False).ToString.Trim
        CheckBox_Mag2.Enabled = False
        If CheckBox_Mag2.Tag.ToString.ToUpper <> "BRAK" Then
            CheckBox_Mag2.Enabled = True
            Dim xTable As DataTable = Tabela_Select("Mag_MagId, Mag_Symbol, Mag_Nazwa", "cdn.Magazyny", " Mag_MagID = " & CLng(Val(CheckBox_Mag2.Tag)), "", False, 0)
            CheckBox_Mag2.Text = xTable.Rows(0)("Mag_Nazwa")
        End If

        ' Same steps again for warehouse 3. All three checkboxes have their Tag and Enabled state
        ' set before Ustaw_Magazyn runs below.
        CheckBox_Mag3.Tag = Rejestr_Odczytaj("ID magazynu 3", False).ToString.Trim
        CheckBox_Mag3.Enabled = False
        If CheckBox_Mag3.Tag.ToString.ToUpper <> "BRAK" Then
            CheckBox_Mag3.Enabled = True
            Dim xTable As DataTable = Tabela_Select("Mag_MagId, Mag_Symbol, Mag_Nazwa", "cdn.Magazyny", " Mag_MagID = " & CLng(Val(CheckBox_Mag3.Tag)), "", False, 0)
            CheckBox_Mag3.Text = xTable.Rows(0)("Mag_Nazwa")
        End If


        ' This call is made only after all three warehouse checkboxes have been configured from
        ' the registry. It receives 0 as its argument.
        Ustaw_Magazyn(0)

        ' All weight inputs start at zero. The net weight field is also given a WhiteSmoke
        ' background, unlike the gross weight and tare fields beside it.
        NumericUpDown_WagaBrutto.Value = 0
        NumericUpDown_Tara.Value = 0

        NumericUpDown_WagaNetto.Value = 0
        NumericUpDown_WagaNetto.BackColor = Color.WhiteSmoke

        ' The six quality measurements also start at zero. They match the six grid columns below
        ' that have DGV_TylkoDoOdczytu set to False.
        NumericUpDown_Bialko.Value = 0
        NumericUpDown_Wilgotnosc.Value = 0
        NumericUpDown_Gestosc.Value = 0
        NumericUpDown_LiczbaOpadania.Value = 0
        NumericUpDown_Gluten.Value = 0
        NumericUpDown_Kielkowanie.Value = 0

        ' The two price names come from the registry, trimmed of surrounding spaces.
        Nazwa_Ceny = Rejestr_Odczytaj("Nazwa 1 ceny dla dokumentu", False).ToString.Trim
        Nazwa_Ceny2 = Rejestr_Odczytaj("Nazwa 2 ceny dla dokumentu", False).ToString.Trim

        ' Each attribute code is read by its own registry key and trimmed. The results are kept in
        ' the pAtr_ fields, one per measured property: smell, pests, impurities, protein,
        ' moisture, density, falling number, gluten and sprouted seeds.
        pAtr_Zapach = Rejestr_Odczytaj("Kod atrybutu: Zapach", False).ToString.Trim
        pAtr_Szkodniki = Rejestr_Odczytaj("Kod atrybutu: Szkodniki", False).ToString.Trim
        pAtr_Zanieczyszczenia = Rejestr_Odczytaj("Kod atrybutu: Zanieczyszczenia", False).ToString.Trim
        pAtr_Bialko = Rejestr_Odczytaj("Kod atrybutu: Białko", False).ToString.Trim
        pAtr_Wilgotnosc = Rejestr_Odczytaj("Kod atrybutu: Wilgotność", False).ToString.Trim
        pAtr_Gestosc = Rejestr_Odczytaj("Kod atrybutu: Gęstość", False).ToString.Trim
        pAtr_LiczbaOpadania = Rejestr_Odczytaj("Kod atrybutu: Liczba Opadania", False).ToString.Trim
        pAtr_Gluten = Rejestr_Odczytaj("Kod atrybutu: Gluten", False).ToString.Trim
        pAtr_kielkujace = Rejestr_Odczytaj("Kod atrybutu: kiełkujące nasiona", False).ToString.Trim


        ' A correlated subquery computes this column for each row. It takes the full number of the
        ' cdn.TraNag document whose trn_trnid equals the row's MisaLin_w_Optimie_TrnID. If the
        ' TrnID is NULL or matches no document, the subquery yields NULL and isnull turns it into
        ' an empty string, so the cell shows blank text rather than NULL.
        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Nr w Optimie",
            .DGV_DomyslnieWidoczna = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "(isnull( (select top(1) trn_numerpelny from cdn.TraNag where trn_trnid = MisaLin_w_Optimie_TrnID)  ,''))",
            .SQL_DataColumn_Alias = "MisaLin_NrOptima"
        })

        ' The flag is shown as text: 1 gives 'Tak'. Any other value, including 0 and NULL, falls
        ' into the else branch and gives 'Nie'.
        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "w Optimie",
            .DGV_DomyslnieWidoczna = True,
            .DGV_Zablokuj_Pokazanie_Kolumny = False,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "( select case when MisaLin_w_Optimie = 1 then 'Tak' else 'Nie' end)",
            .SQL_DataColumn_Alias = "w_Optimie"
        })

        ' The key columns, including this ID and the contractor and product IDs below, have
        ' DGV_DomyslnieWidoczna set to False and DGV_Zablokuj_Pokazanie_Kolumny set to True. They
        ' stay in the grid data alongside the visible name columns.
        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "MisaLin_ID",
            .DGV_Display_Format = "",
            .DGV_DomyslnieWidoczna = False,
            .DGV_Zablokuj_Pokazanie_Kolumny = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_ID",
            .SQL_DataColumn_Alias = "MisaLin_ID"
        })


        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "MisaLin_KntID",
            .DGV_DomyslnieWidoczna = False,
            .DGV_Zablokuj_Pokazanie_Kolumny = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_KntID",
            .SQL_DataColumn_Alias = "MisaLin_KntID"
        })

        ' The contractor name is read directly from the stored MisaLin_KntNazwa column, not looked
        ' up through MisaLin_KntID. It is right-aligned, as is the product name.
        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight,
            .DGV_ColumnHeaderText = "Kontrahent",
            .DGV_DomyslnieWidoczna = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Display_Format = "",
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_KntNazwa",
            .SQL_DataColumn_Alias = "MisaLin_KntNazwa"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight,
            .DGV_ColumnHeaderText = "MisaLin_TwrID",
            .DGV_DomyslnieWidoczna = False,
            .DGV_Zablokuj_Pokazanie_Kolumny = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Display_Format = "",
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_TwrID",
            .SQL_DataColumn_Alias = "MisaLin_TwrID"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight,
            .DGV_ColumnHeaderText = "Towar",
            .DGV_DomyslnieWidoczna = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Display_Format = "",
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_TwrNazwa",
            .SQL_DataColumn_Alias = "MisaLin_TwrNazwa"
        })

        ' The three weight columns (gross, tare and net) are read-only and do not wrap. Net weight
        ' is read from its own stored column and is not computed in this SQL from gross and tare.
        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Waga brutto",
            .DGV_DomyslnieWidoczna = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "# #### ##0.00",
            .DGV_WrapMode = False,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_WagaBrutto",
            .SQL_DataColumn_Alias = "MisaLin_WagaBrutto"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Tara",
            .DGV_DomyslnieWidoczna = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "# ### ##0.00",
            .DGV_WrapMode = False,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_Tara",
            .SQL_DataColumn_Alias = "MisaLin_Tara"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Waga netto",
            .DGV_DomyslnieWidoczna = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "# ### ##0.00",
            .DGV_WrapMode = False,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_WagaNetto",
            .SQL_DataColumn_Alias = "MisaLin_WagaNetto"
        })


        ' The vehicle registration number is visible by default. The driver column after it is
        ' hidden by default.
        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Nr rejestracyjny",
            .DGV_DomyslnieWidoczna = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_NrRejestracyjny",
            .SQL_DataColumn_Alias = "MisaLin_NrRejestracyjny"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Kierowca",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_Kierowca",
            .SQL_DataColumn_Alias = "MisaLin_Kierowca"
        })

        ' Smell, pests and impurities are read-only text columns hidden by default. They differ
        ' from the six numeric quality columns that follow.
        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Zapach",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_Zapach",
            .SQL_DataColumn_Alias = "MisaLin_Zapach"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Szkodniki",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_Szkodniki",
            .SQL_DataColumn_Alias = "MisaLin_Szkodniki"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Zanieczyszczenia",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_Zanieczyszczenia",
            .SQL_DataColumn_Alias = "MisaLin_Zanieczyszczenia"
        })

        ' This is the first of the six quality columns (protein, moisture, density, falling
        ' number, gluten, sprouting). They are the only columns in this list with
        ' DGV_TylkoDoOdczytu set to False, and all six share the display format "# ### ##0.00".
        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Białko",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = False,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = False,
            .DGV_Display_Format = "# ### ##0.00",
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_Bialko",
            .SQL_DataColumn_Alias = "MisaLin_Bialko"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Wilgotność",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = False,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = False,
            .DGV_Display_Format = "# ### ##0.00",
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_Wilgotnosc",
            .SQL_DataColumn_Alias = "MisaLin_Wilgotnosc"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Gęstość",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = False,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = False,
            .DGV_Display_Format = "# ### ##0.00",
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_Gestosc",
            .SQL_DataColumn_Alias = "MisaLin_Gestosc"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Liczba opadania",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = False,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = False,
            .DGV_Display_Format = "# ### ##0.00",
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_LiczbaOpadania",
            .SQL_DataColumn_Alias = "MisaLin_LiczbaOpadania"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Gluten",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = False,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = False,
            .DGV_Display_Format = "# ### ##0.00",
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_Gluten",
            .SQL_DataColumn_Alias = "MisaLin_Gluten"
        })


        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Kiełkowanie",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = False,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = False,
            .DGV_Display_Format = "# ### ##0.00",
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_Kielkowanie",
            .SQL_DataColumn_Alias = "MisaLin_Kielkowanie"
        })

        ' The warehouse ID stays hidden. The warehouse name column below carries the readable
        ' value.
        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "MisaLin_MagID",
            .DGV_DomyslnieWidoczna = False,
            .DGV_Zablokuj_Pokazanie_Kolumny = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_MagID",
            .SQL_DataColumn_Alias = "MisaLin_MagID"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Magazyn",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_MagNazwa",
            .SQL_DataColumn_Alias = "MisaLin_MagNazwa"
        })

        ' The protocol number and batch date are read-only text columns, hidden by default.
        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Nr protokołu",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_Nrprotokolu",
            .SQL_DataColumn_Alias = "MisaLin_Nrprotokolu"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Data partii",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_DataPartii",
            .SQL_DataColumn_Alias = "MisaLin_DataPartii"
        })

        ' The row's Guid, TS and Stanowisko values get the same hidden key settings as the ID
        ' columns above.
        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "MisaLin_Guid",
            .DGV_DomyslnieWidoczna = False,
            .DGV_Zablokuj_Pokazanie_Kolumny = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_Guid",
            .SQL_DataColumn_Alias = "MisaLin_Guid"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "MisaLin_TS",
            .DGV_DomyslnieWidoczna = False,
            .DGV_Zablokuj_Pokazanie_Kolumny = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_TS",
            .SQL_DataColumn_Alias = "MisaLin_TS"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "MisaLin_Stanowisko",
            .DGV_DomyslnieWidoczna = False,
            .DGV_Zablokuj_Pokazanie_Kolumny = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_Stanowisko",
            .SQL_DataColumn_Alias = "MisaLin_Stanowisko"
        })

        ' The raw flag and TrnID stay in the grid data, hidden, because the visible "Nr w Optimie"
        ' and "w Optimie" columns are computed from them in SQL. Both columns must exist in
        ' dbo.MisaLin.
        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "MisaLin_w_Optimie",
            .DGV_DomyslnieWidoczna = False,
            .DGV_Zablokuj_Pokazanie_Kolumny = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_w_Optimie",
            .SQL_DataColumn_Alias = "MisaLin_w_Optimie"
        })

        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "MisaLin_w_Optimie_TrnID",
            .DGV_DomyslnieWidoczna = False,
            .DGV_Zablokuj_Pokazanie_Kolumny = True,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_w_Optimie_TrnID",
            .SQL_DataColumn_Alias = "MisaLin_w_Optimie_TrnID"
        })


        ' The price uses the same numeric display format as the quality columns but stays
        ' read-only.
        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Cena",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = False,
            .DGV_Display_Format = "# ### ##0.00",
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_Cena",
            .SQL_DataColumn_Alias = "MisaLin_Cena"
        })

        ' Unlike the other columns, its source name has no MisaLin_ prefix. It is still read
        ' unqualified from dbo.MisaLin, like every expression in this list.
        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Nazwa ceny",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = False,
            .DGV_Display_Format = "",
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "JK_Nazwa_Ceny",
            .SQL_DataColumn_Alias = "JK_Nazwa_Ceny"
        })

        ' Remarks wrap inside the cell, because they can be longer than the other text fields.
        pKolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {
            .DGV_CellAlignment = DataGridViewContentAlignment.MiddleLeft,
            .DGV_ColumnHeaderText = "Uwagi",
            .DGV_DomyslnieWidoczna = False,
            .DGV_TylkoDoOdczytu = True,
            .DGV_ToolTipText = "",
            .DGV_WrapMode = True,
            .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum.Textbox,
            .SQL_DataColumn_Select = "MisaLin_Uwagi",
            .SQL_DataColumn_Alias = "MisaLin_Uwagi"
        })


        ''Wczytanie danych
        Dim SQL_SELECT As String = ""
        ' Only the source table name is given here. The column expressions above refer to its
        ' columns unqualified, for example MisaLin_w_Optimie_TrnID inside the TraNag subquery.
        SQL_SELECT = "dbo.MisaLin  "

        ' An empty filter applies no restriction, so every row of dbo.MisaLin is listed.
        pWhere = ""


        ' The grid object gets DGV, the full column list, the form's filter buttons and search
        ' box, and the SQL source as table text plus filter. The editing and auto-search
        ' checkboxes and the refresh button are created here and not placed on the form in this
        ' method. Their starting Checked values, False for editing and True for auto-search, are
        ' what the grid receives. The data source type Sql_Select tells it to treat SQL_SELECT and
        ' pWhere as a query source.
        JKDGV = New JKDGV_Class(DGV, _
                           pKolumny, _
                           New CheckBox With {.Name = "CheckBox_EditOnGrid", .Checked = False}, _
                           Button_Filtruj, _
                           Button_Filtruj_Kasuj, _
                           TextBox_Szukaj, _
                           New CheckBox With {.Name = "CheckBox_AutoSzukanie", .Checked = True}, _
                           New Button With {.Name = "Button_Odswiez"}, _
                           True, _
                           Nothing, _
                           Nothing, _
                           Nothing, _
                           Nothing, _
                           Nothing, _
                           JKDGV_Class.DataSource_Type_Enum.Sql_Select, _
                           Nothing, _
                           SQL_SELECT, pWhere, _
                           "", _
                           False, _
                           -1, _
                           Nothing, _
                           Nothing)


        ''' TOOLS
        JKDGV.Ukryj_Menu_Tylko_Odczyt_Danych()

        ' Button_Kasuj is registered with the grid here. Its visibility was already set from the
        ' login parameter earlier, and this call does not change that.
        JKDGV.Dodaj_Control_Do_EnabledAfterCheck(Button_Kasuj)

        ' This is the first data load, performed after the grid object and its menus are
        ' configured, so the initial rows appear with the final column setup.
        JKDGV.Odswiez_DGV(True, Nothing, False)
        ' The flag is cleared only after every step above, including the first refresh, has
        ' finished. An exception earlier in the method leaves it unchanged.
        _load = False

    End Sub

#End Region

End Class
