Partial Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.GroupBox_Archiwalne = New System.Windows.Forms.GroupBox()
        Me.Button_Kasuj = New System.Windows.Forms.Button()
        Me.CheckBox_Archiwalne = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown_Cena = New System.Windows.Forms.NumericUpDown()
        Me.TextBox_Towar = New System.Windows.Forms.TextBox()
        Me.Button_Odswiez = New System.Windows.Forms.Button()
        Me.Button_Filtruj_Kasuj = New System.Windows.Forms.Button()
        Me.Button_Filtruj = New System.Windows.Forms.Button()
        Me.TextBox_Szukaj = New System.Windows.Forms.TextBox()
        Me.Button_ZapiszOPT = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.TextBox_Kontrahent = New System.Windows.Forms.TextBox()
        Me.Button_Drukuj_Protokol = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CheckBox_Mag3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Mag2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Mag1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBox_NrRejestracyjny = New System.Windows.Forms.TextBox()
        Me.TextBox_Kierowca = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TextBox_DataProdukcjiPartii = New System.Windows.Forms.TextBox()
        Me.TextBox_NrProtokolu = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox_Zanieczyszczenia = New System.Windows.Forms.TextBox()
        Me.TextBox_Uwagi = New System.Windows.Forms.TextBox()
        Me.NumericUpDown_Bialko = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown_LiczbaOpadania = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown_Gestosc = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown_Kielkowanie = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown_Gluten = New System.Windows.Forms.NumericUpDown()
        Me.TextBox_Szkodniki = New System.Windows.Forms.TextBox()
        Me.NumericUpDown_Wilgotnosc = New System.Windows.Forms.NumericUpDown()
        Me.TextBox_Zapach = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown_WagaNetto = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown_Tara = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown_WagaBrutto = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button_NowyWpis = New System.Windows.Forms.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.Button_Drukuj_Awizo = New System.Windows.Forms.Button()
        Me.GroupBox_Archiwalne.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.NumericUpDown_Cena, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.NumericUpDown_Bialko, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_LiczbaOpadania, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Gestosc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Kielkowanie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Gluten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Wilgotnosc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.NumericUpDown_WagaNetto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Tara, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_WagaBrutto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(132, 174)
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.Enabled = False
        Me.Button_Zapisz.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Zapisz.Image = CType(resources.GetObject("Button_Zapisz.Image"), System.Drawing.Image)
        Me.Button_Zapisz.Location = New System.Drawing.Point(884, 622)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(160, 48)
        Me.Button_Zapisz.TabIndex = 102
        Me.Button_Zapisz.Text = "Zapisz"
        Me.Button_Zapisz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'GroupBox_Archiwalne
        '
        Me.GroupBox_Archiwalne.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Archiwalne.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_Archiwalne.Controls.Add(Me.Button_Kasuj)
        Me.GroupBox_Archiwalne.Controls.Add(Me.CheckBox_Archiwalne)
        Me.GroupBox_Archiwalne.Controls.Add(Me.GroupBox8)
        Me.GroupBox_Archiwalne.Controls.Add(Me.Button_Odswiez)
        Me.GroupBox_Archiwalne.Controls.Add(Me.Button_Filtruj_Kasuj)
        Me.GroupBox_Archiwalne.Controls.Add(Me.Button_Filtruj)
        Me.GroupBox_Archiwalne.Controls.Add(Me.TextBox_Szukaj)
        Me.GroupBox_Archiwalne.Controls.Add(Me.Button_ZapiszOPT)
        Me.GroupBox_Archiwalne.Controls.Add(Me.GroupBox7)
        Me.GroupBox_Archiwalne.Controls.Add(Me.Button_Drukuj_Protokol)
        Me.GroupBox_Archiwalne.Controls.Add(Me.GroupBox6)
        Me.GroupBox_Archiwalne.Controls.Add(Me.GroupBox2)
        Me.GroupBox_Archiwalne.Controls.Add(Me.GroupBox5)
        Me.GroupBox_Archiwalne.Controls.Add(Me.GroupBox4)
        Me.GroupBox_Archiwalne.Controls.Add(Me.GroupBox3)
        Me.GroupBox_Archiwalne.Controls.Add(Me.Button_NowyWpis)
        Me.GroupBox_Archiwalne.Controls.Add(Me.DGV)
        Me.GroupBox_Archiwalne.Controls.Add(Me.Button_Zapisz)
        Me.GroupBox_Archiwalne.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_Archiwalne.Location = New System.Drawing.Point(7, 31)
        Me.GroupBox_Archiwalne.Name = "GroupBox_Archiwalne"
        Me.GroupBox_Archiwalne.Size = New System.Drawing.Size(1227, 676)
        Me.GroupBox_Archiwalne.TabIndex = 100
        Me.GroupBox_Archiwalne.TabStop = False
        '
        'Button_Kasuj
        '
        Me.Button_Kasuj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Kasuj.BackgroundImage = CType(resources.GetObject("Button_Kasuj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Kasuj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Kasuj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Kasuj.Image = CType(resources.GetObject("Button_Kasuj.Image"), System.Drawing.Image)
        Me.Button_Kasuj.Location = New System.Drawing.Point(711, 644)
        Me.Button_Kasuj.Name = "Button_Kasuj"
        Me.Button_Kasuj.Size = New System.Drawing.Size(26, 26)
        Me.Button_Kasuj.TabIndex = 157
        Me.Button_Kasuj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Kasuj.UseVisualStyleBackColor = True
        '
        'CheckBox_Archiwalne
        '
        Me.CheckBox_Archiwalne.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_Archiwalne.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_Archiwalne.BackgroundImage = CType(resources.GetObject("CheckBox_Archiwalne.BackgroundImage"), System.Drawing.Image)
        Me.CheckBox_Archiwalne.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CheckBox_Archiwalne.Checked = True
        Me.CheckBox_Archiwalne.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Archiwalne.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Archiwalne.Image = CType(resources.GetObject("CheckBox_Archiwalne.Image"), System.Drawing.Image)
        Me.CheckBox_Archiwalne.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckBox_Archiwalne.Location = New System.Drawing.Point(681, 644)
        Me.CheckBox_Archiwalne.Name = "CheckBox_Archiwalne"
        Me.CheckBox_Archiwalne.Size = New System.Drawing.Size(26, 26)
        Me.CheckBox_Archiwalne.TabIndex = 155
        Me.CheckBox_Archiwalne.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_Archiwalne.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox8.Controls.Add(Me.NumericUpDown_Cena)
        Me.GroupBox8.Controls.Add(Me.TextBox_Towar)
        Me.GroupBox8.Location = New System.Drawing.Point(747, 72)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(474, 53)
        Me.GroupBox8.TabIndex = 156
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Towar / Cena"
        '
        'NumericUpDown_Cena
        '
        Me.NumericUpDown_Cena.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown_Cena.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown_Cena.DecimalPlaces = 2
        Me.NumericUpDown_Cena.Enabled = False
        Me.NumericUpDown_Cena.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown_Cena.Location = New System.Drawing.Point(368, 17)
        Me.NumericUpDown_Cena.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDown_Cena.Name = "NumericUpDown_Cena"
        Me.NumericUpDown_Cena.ReadOnly = True
        Me.NumericUpDown_Cena.Size = New System.Drawing.Size(94, 26)
        Me.NumericUpDown_Cena.TabIndex = 144
        Me.NumericUpDown_Cena.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_Cena.Value = New Decimal(New Integer() {1234567, 0, 0, 131072})
        '
        'TextBox_Towar
        '
        Me.TextBox_Towar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Towar.Location = New System.Drawing.Point(11, 17)
        Me.TextBox_Towar.Name = "TextBox_Towar"
        Me.TextBox_Towar.ReadOnly = True
        Me.TextBox_Towar.Size = New System.Drawing.Size(351, 26)
        Me.TextBox_Towar.TabIndex = 155
        '
        'Button_Odswiez
        '
        Me.Button_Odswiez.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Odswiez.BackgroundImage = CType(resources.GetObject("Button_Odswiez.BackgroundImage"), System.Drawing.Image)
        Me.Button_Odswiez.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Odswiez.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Odswiez.Image = CType(resources.GetObject("Button_Odswiez.Image"), System.Drawing.Image)
        Me.Button_Odswiez.Location = New System.Drawing.Point(689, 13)
        Me.Button_Odswiez.Name = "Button_Odswiez"
        Me.Button_Odswiez.Size = New System.Drawing.Size(48, 48)
        Me.Button_Odswiez.TabIndex = 154
        Me.Button_Odswiez.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Odswiez.UseVisualStyleBackColor = True
        '
        'Button_Filtruj_Kasuj
        '
        Me.Button_Filtruj_Kasuj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Filtruj_Kasuj.BackgroundImage = CType(resources.GetObject("Button_Filtruj_Kasuj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Filtruj_Kasuj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Filtruj_Kasuj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Filtruj_Kasuj.Image = CType(resources.GetObject("Button_Filtruj_Kasuj.Image"), System.Drawing.Image)
        Me.Button_Filtruj_Kasuj.Location = New System.Drawing.Point(649, 644)
        Me.Button_Filtruj_Kasuj.Name = "Button_Filtruj_Kasuj"
        Me.Button_Filtruj_Kasuj.Size = New System.Drawing.Size(26, 26)
        Me.Button_Filtruj_Kasuj.TabIndex = 153
        Me.Button_Filtruj_Kasuj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Filtruj_Kasuj.UseVisualStyleBackColor = True
        '
        'Button_Filtruj
        '
        Me.Button_Filtruj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Filtruj.BackgroundImage = CType(resources.GetObject("Button_Filtruj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Filtruj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Filtruj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Filtruj.Image = CType(resources.GetObject("Button_Filtruj.Image"), System.Drawing.Image)
        Me.Button_Filtruj.Location = New System.Drawing.Point(617, 644)
        Me.Button_Filtruj.Name = "Button_Filtruj"
        Me.Button_Filtruj.Size = New System.Drawing.Size(26, 26)
        Me.Button_Filtruj.TabIndex = 152
        Me.Button_Filtruj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Filtruj.UseVisualStyleBackColor = True
        '
        'TextBox_Szukaj
        '
        Me.TextBox_Szukaj.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Szukaj.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Szukaj.Location = New System.Drawing.Point(6, 644)
        Me.TextBox_Szukaj.Name = "TextBox_Szukaj"
        Me.TextBox_Szukaj.Size = New System.Drawing.Size(605, 26)
        Me.TextBox_Szukaj.TabIndex = 151
        '
        'Button_ZapiszOPT
        '
        Me.Button_ZapiszOPT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_ZapiszOPT.BackgroundImage = CType(resources.GetObject("Button_ZapiszOPT.BackgroundImage"), System.Drawing.Image)
        Me.Button_ZapiszOPT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_ZapiszOPT.Enabled = False
        Me.Button_ZapiszOPT.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_ZapiszOPT.Image = CType(resources.GetObject("Button_ZapiszOPT.Image"), System.Drawing.Image)
        Me.Button_ZapiszOPT.Location = New System.Drawing.Point(1061, 622)
        Me.Button_ZapiszOPT.Name = "Button_ZapiszOPT"
        Me.Button_ZapiszOPT.Size = New System.Drawing.Size(160, 48)
        Me.Button_ZapiszOPT.TabIndex = 120
        Me.Button_ZapiszOPT.Text = "Zapisz do Optimy"
        Me.Button_ZapiszOPT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_ZapiszOPT.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_ZapiszOPT.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox7.Controls.Add(Me.TextBox_Kontrahent)
        Me.GroupBox7.Location = New System.Drawing.Point(746, 13)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(474, 53)
        Me.GroupBox7.TabIndex = 148
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Kontrahent"
        '
        'TextBox_Kontrahent
        '
        Me.TextBox_Kontrahent.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Kontrahent.Location = New System.Drawing.Point(12, 17)
        Me.TextBox_Kontrahent.Name = "TextBox_Kontrahent"
        Me.TextBox_Kontrahent.ReadOnly = True
        Me.TextBox_Kontrahent.Size = New System.Drawing.Size(451, 26)
        Me.TextBox_Kontrahent.TabIndex = 155
        '
        'Button_Drukuj_Protokol
        '
        Me.Button_Drukuj_Protokol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Drukuj_Protokol.BackgroundImage = CType(resources.GetObject("Button_Drukuj_Protokol.BackgroundImage"), System.Drawing.Image)
        Me.Button_Drukuj_Protokol.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Drukuj_Protokol.Enabled = False
        Me.Button_Drukuj_Protokol.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Drukuj_Protokol.Image = CType(resources.GetObject("Button_Drukuj_Protokol.Image"), System.Drawing.Image)
        Me.Button_Drukuj_Protokol.Location = New System.Drawing.Point(747, 622)
        Me.Button_Drukuj_Protokol.Name = "Button_Drukuj_Protokol"
        Me.Button_Drukuj_Protokol.Size = New System.Drawing.Size(122, 48)
        Me.Button_Drukuj_Protokol.TabIndex = 101
        Me.Button_Drukuj_Protokol.Text = "Drukuj protokół"
        Me.Button_Drukuj_Protokol.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Drukuj_Protokol.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.CheckBox_Mag3)
        Me.GroupBox6.Controls.Add(Me.CheckBox_Mag2)
        Me.GroupBox6.Controls.Add(Me.CheckBox_Mag1)
        Me.GroupBox6.Location = New System.Drawing.Point(746, 490)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(474, 55)
        Me.GroupBox6.TabIndex = 145
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Magazyn"
        '
        'CheckBox_Mag3
        '
        Me.CheckBox_Mag3.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_Mag3.BackgroundImage = CType(resources.GetObject("CheckBox_Mag3.BackgroundImage"), System.Drawing.Image)
        Me.CheckBox_Mag3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CheckBox_Mag3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Mag3.Image = CType(resources.GetObject("CheckBox_Mag3.Image"), System.Drawing.Image)
        Me.CheckBox_Mag3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckBox_Mag3.Location = New System.Drawing.Point(320, 15)
        Me.CheckBox_Mag3.Name = "CheckBox_Mag3"
        Me.CheckBox_Mag3.Size = New System.Drawing.Size(148, 34)
        Me.CheckBox_Mag3.TabIndex = 154
        Me.CheckBox_Mag3.Text = "- BRAK -"
        Me.CheckBox_Mag3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_Mag3.UseVisualStyleBackColor = True
        '
        'CheckBox_Mag2
        '
        Me.CheckBox_Mag2.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_Mag2.BackgroundImage = CType(resources.GetObject("CheckBox_Mag2.BackgroundImage"), System.Drawing.Image)
        Me.CheckBox_Mag2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CheckBox_Mag2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Mag2.Image = CType(resources.GetObject("CheckBox_Mag2.Image"), System.Drawing.Image)
        Me.CheckBox_Mag2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckBox_Mag2.Location = New System.Drawing.Point(166, 15)
        Me.CheckBox_Mag2.Name = "CheckBox_Mag2"
        Me.CheckBox_Mag2.Size = New System.Drawing.Size(148, 34)
        Me.CheckBox_Mag2.TabIndex = 153
        Me.CheckBox_Mag2.Text = "- BRAK -"
        Me.CheckBox_Mag2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_Mag2.UseVisualStyleBackColor = True
        '
        'CheckBox_Mag1
        '
        Me.CheckBox_Mag1.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_Mag1.BackgroundImage = CType(resources.GetObject("CheckBox_Mag1.BackgroundImage"), System.Drawing.Image)
        Me.CheckBox_Mag1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CheckBox_Mag1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Mag1.Image = CType(resources.GetObject("CheckBox_Mag1.Image"), System.Drawing.Image)
        Me.CheckBox_Mag1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckBox_Mag1.Location = New System.Drawing.Point(12, 15)
        Me.CheckBox_Mag1.Name = "CheckBox_Mag1"
        Me.CheckBox_Mag1.Size = New System.Drawing.Size(148, 34)
        Me.CheckBox_Mag1.TabIndex = 152
        Me.CheckBox_Mag1.Text = "- BRAK -"
        Me.CheckBox_Mag1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_Mag1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.TextBox_NrRejestracyjny)
        Me.GroupBox2.Controls.Add(Me.TextBox_Kierowca)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Location = New System.Drawing.Point(746, 192)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(474, 41)
        Me.GroupBox2.TabIndex = 144
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Samochód"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(199, 18)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(54, 13)
        Me.Label17.TabIndex = 154
        Me.Label17.Text = "Kierowca:"
        '
        'TextBox_NrRejestracyjny
        '
        Me.TextBox_NrRejestracyjny.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_NrRejestracyjny.Location = New System.Drawing.Point(95, 10)
        Me.TextBox_NrRejestracyjny.Name = "TextBox_NrRejestracyjny"
        Me.TextBox_NrRejestracyjny.Size = New System.Drawing.Size(98, 26)
        Me.TextBox_NrRejestracyjny.TabIndex = 21
        Me.TextBox_NrRejestracyjny.Text = "DW 123456"
        '
        'TextBox_Kierowca
        '
        Me.TextBox_Kierowca.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Kierowca.Location = New System.Drawing.Point(259, 10)
        Me.TextBox_Kierowca.Name = "TextBox_Kierowca"
        Me.TextBox_Kierowca.Size = New System.Drawing.Size(204, 26)
        Me.TextBox_Kierowca.TabIndex = 22
        Me.TextBox_Kierowca.Text = "Jan Kowalki"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(7, 18)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(82, 13)
        Me.Label16.TabIndex = 153
        Me.Label16.Text = "Nr rejestracyjny:"
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.TextBox_DataProdukcjiPartii)
        Me.GroupBox5.Controls.Add(Me.TextBox_NrProtokolu)
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Location = New System.Drawing.Point(746, 546)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(474, 72)
        Me.GroupBox5.TabIndex = 143
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Protokół"
        '
        'TextBox_DataProdukcjiPartii
        '
        Me.TextBox_DataProdukcjiPartii.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_DataProdukcjiPartii.Location = New System.Drawing.Point(138, 42)
        Me.TextBox_DataProdukcjiPartii.Name = "TextBox_DataProdukcjiPartii"
        Me.TextBox_DataProdukcjiPartii.Size = New System.Drawing.Size(325, 26)
        Me.TextBox_DataProdukcjiPartii.TabIndex = 52
        '
        'TextBox_NrProtokolu
        '
        Me.TextBox_NrProtokolu.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_NrProtokolu.Location = New System.Drawing.Point(138, 13)
        Me.TextBox_NrProtokolu.Name = "TextBox_NrProtokolu"
        Me.TextBox_NrProtokolu.Size = New System.Drawing.Size(325, 26)
        Me.TextBox_NrProtokolu.TabIndex = 51
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(28, 50)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(104, 13)
        Me.Label15.TabIndex = 140
        Me.Label15.Text = "Data produkcji partii:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(62, 21)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(70, 13)
        Me.Label14.TabIndex = 139
        Me.Label14.Text = "Nr protokołu:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.TextBox_Zanieczyszczenia)
        Me.GroupBox4.Controls.Add(Me.TextBox_Uwagi)
        Me.GroupBox4.Controls.Add(Me.NumericUpDown_Bialko)
        Me.GroupBox4.Controls.Add(Me.NumericUpDown_LiczbaOpadania)
        Me.GroupBox4.Controls.Add(Me.NumericUpDown_Gestosc)
        Me.GroupBox4.Controls.Add(Me.NumericUpDown_Kielkowanie)
        Me.GroupBox4.Controls.Add(Me.NumericUpDown_Gluten)
        Me.GroupBox4.Controls.Add(Me.TextBox_Szkodniki)
        Me.GroupBox4.Controls.Add(Me.NumericUpDown_Wilgotnosc)
        Me.GroupBox4.Controls.Add(Me.TextBox_Zapach)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Location = New System.Drawing.Point(746, 239)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(474, 248)
        Me.GroupBox4.TabIndex = 142
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Wyniki badań"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(21, 209)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 13)
        Me.Label4.TabIndex = 156
        Me.Label4.Text = "Uwagi:"
        '
        'TextBox_Zanieczyszczenia
        '
        Me.TextBox_Zanieczyszczenia.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Zanieczyszczenia.Location = New System.Drawing.Point(107, 72)
        Me.TextBox_Zanieczyszczenia.Name = "TextBox_Zanieczyszczenia"
        Me.TextBox_Zanieczyszczenia.Size = New System.Drawing.Size(356, 26)
        Me.TextBox_Zanieczyszczenia.TabIndex = 33
        Me.TextBox_Zanieczyszczenia.Text = "brak"
        '
        'TextBox_Uwagi
        '
        Me.TextBox_Uwagi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Uwagi.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Uwagi.Location = New System.Drawing.Point(67, 190)
        Me.TextBox_Uwagi.Multiline = True
        Me.TextBox_Uwagi.Name = "TextBox_Uwagi"
        Me.TextBox_Uwagi.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_Uwagi.Size = New System.Drawing.Size(396, 52)
        Me.TextBox_Uwagi.TabIndex = 155
        Me.TextBox_Uwagi.Text = "brak"
        '
        'NumericUpDown_Bialko
        '
        Me.NumericUpDown_Bialko.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown_Bialko.DecimalPlaces = 2
        Me.NumericUpDown_Bialko.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown_Bialko.Location = New System.Drawing.Point(67, 101)
        Me.NumericUpDown_Bialko.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDown_Bialko.Name = "NumericUpDown_Bialko"
        Me.NumericUpDown_Bialko.Size = New System.Drawing.Size(113, 26)
        Me.NumericUpDown_Bialko.TabIndex = 34
        Me.NumericUpDown_Bialko.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_Bialko.Value = New Decimal(New Integer() {1234567, 0, 0, 131072})
        '
        'NumericUpDown_LiczbaOpadania
        '
        Me.NumericUpDown_LiczbaOpadania.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown_LiczbaOpadania.DecimalPlaces = 2
        Me.NumericUpDown_LiczbaOpadania.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown_LiczbaOpadania.Location = New System.Drawing.Point(350, 130)
        Me.NumericUpDown_LiczbaOpadania.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDown_LiczbaOpadania.Name = "NumericUpDown_LiczbaOpadania"
        Me.NumericUpDown_LiczbaOpadania.Size = New System.Drawing.Size(113, 26)
        Me.NumericUpDown_LiczbaOpadania.TabIndex = 37
        Me.NumericUpDown_LiczbaOpadania.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_LiczbaOpadania.Value = New Decimal(New Integer() {1234567, 0, 0, 131072})
        '
        'NumericUpDown_Gestosc
        '
        Me.NumericUpDown_Gestosc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown_Gestosc.DecimalPlaces = 2
        Me.NumericUpDown_Gestosc.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown_Gestosc.Location = New System.Drawing.Point(67, 130)
        Me.NumericUpDown_Gestosc.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDown_Gestosc.Name = "NumericUpDown_Gestosc"
        Me.NumericUpDown_Gestosc.Size = New System.Drawing.Size(113, 26)
        Me.NumericUpDown_Gestosc.TabIndex = 36
        Me.NumericUpDown_Gestosc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_Gestosc.Value = New Decimal(New Integer() {1234567, 0, 0, 131072})
        '
        'NumericUpDown_Kielkowanie
        '
        Me.NumericUpDown_Kielkowanie.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown_Kielkowanie.DecimalPlaces = 2
        Me.NumericUpDown_Kielkowanie.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown_Kielkowanie.Location = New System.Drawing.Point(350, 159)
        Me.NumericUpDown_Kielkowanie.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDown_Kielkowanie.Name = "NumericUpDown_Kielkowanie"
        Me.NumericUpDown_Kielkowanie.Size = New System.Drawing.Size(113, 26)
        Me.NumericUpDown_Kielkowanie.TabIndex = 39
        Me.NumericUpDown_Kielkowanie.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_Kielkowanie.Value = New Decimal(New Integer() {1234567, 0, 0, 131072})
        '
        'NumericUpDown_Gluten
        '
        Me.NumericUpDown_Gluten.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown_Gluten.DecimalPlaces = 2
        Me.NumericUpDown_Gluten.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown_Gluten.Location = New System.Drawing.Point(67, 159)
        Me.NumericUpDown_Gluten.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDown_Gluten.Name = "NumericUpDown_Gluten"
        Me.NumericUpDown_Gluten.Size = New System.Drawing.Size(113, 26)
        Me.NumericUpDown_Gluten.TabIndex = 38
        Me.NumericUpDown_Gluten.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_Gluten.Value = New Decimal(New Integer() {1234567, 0, 0, 131072})
        '
        'TextBox_Szkodniki
        '
        Me.TextBox_Szkodniki.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Szkodniki.Location = New System.Drawing.Point(107, 43)
        Me.TextBox_Szkodniki.Name = "TextBox_Szkodniki"
        Me.TextBox_Szkodniki.Size = New System.Drawing.Size(356, 26)
        Me.TextBox_Szkodniki.TabIndex = 32
        Me.TextBox_Szkodniki.Text = "brak"
        '
        'NumericUpDown_Wilgotnosc
        '
        Me.NumericUpDown_Wilgotnosc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown_Wilgotnosc.DecimalPlaces = 2
        Me.NumericUpDown_Wilgotnosc.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown_Wilgotnosc.Location = New System.Drawing.Point(350, 101)
        Me.NumericUpDown_Wilgotnosc.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDown_Wilgotnosc.Name = "NumericUpDown_Wilgotnosc"
        Me.NumericUpDown_Wilgotnosc.Size = New System.Drawing.Size(113, 26)
        Me.NumericUpDown_Wilgotnosc.TabIndex = 35
        Me.NumericUpDown_Wilgotnosc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_Wilgotnosc.Value = New Decimal(New Integer() {1234567, 0, 0, 131072})
        '
        'TextBox_Zapach
        '
        Me.TextBox_Zapach.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Zapach.Location = New System.Drawing.Point(107, 14)
        Me.TextBox_Zapach.Name = "TextBox_Zapach"
        Me.TextBox_Zapach.Size = New System.Drawing.Size(356, 26)
        Me.TextBox_Zapach.TabIndex = 31
        Me.TextBox_Zapach.Text = "swoisty"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(228, 166)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(116, 13)
        Me.Label13.TabIndex = 138
        Me.Label13.Text = "% kiełkujących nasion:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(21, 166)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(41, 13)
        Me.Label12.TabIndex = 137
        Me.Label12.Text = "Gluten:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(13, 137)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(49, 13)
        Me.Label11.TabIndex = 136
        Me.Label11.Text = "Gęstość:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(256, 137)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 13)
        Me.Label10.TabIndex = 135
        Me.Label10.Text = "Liczba opadania:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(281, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 13)
        Me.Label5.TabIndex = 130
        Me.Label5.Text = "Wilgotność:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(21, 111)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 13)
        Me.Label9.TabIndex = 134
        Me.Label9.Text = "Białko:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 80)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(94, 13)
        Me.Label8.TabIndex = 133
        Me.Label8.Text = "Zanieczyszczenia:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(45, 51)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 13)
        Me.Label7.TabIndex = 132
        Me.Label7.Text = "Szkodniki:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(54, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 13)
        Me.Label6.TabIndex = 131
        Me.Label6.Text = "Zapach:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.NumericUpDown_WagaNetto)
        Me.GroupBox3.Controls.Add(Me.NumericUpDown_Tara)
        Me.GroupBox3.Controls.Add(Me.NumericUpDown_WagaBrutto)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Location = New System.Drawing.Point(746, 128)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(474, 58)
        Me.GroupBox3.TabIndex = 141
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Wagi"
        '
        'NumericUpDown_WagaNetto
        '
        Me.NumericUpDown_WagaNetto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown_WagaNetto.DecimalPlaces = 2
        Me.NumericUpDown_WagaNetto.Enabled = False
        Me.NumericUpDown_WagaNetto.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown_WagaNetto.Location = New System.Drawing.Point(325, 28)
        Me.NumericUpDown_WagaNetto.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDown_WagaNetto.Name = "NumericUpDown_WagaNetto"
        Me.NumericUpDown_WagaNetto.ReadOnly = True
        Me.NumericUpDown_WagaNetto.Size = New System.Drawing.Size(113, 26)
        Me.NumericUpDown_WagaNetto.TabIndex = 143
        Me.NumericUpDown_WagaNetto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_WagaNetto.Value = New Decimal(New Integer() {1234567, 0, 0, 131072})
        '
        'NumericUpDown_Tara
        '
        Me.NumericUpDown_Tara.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown_Tara.DecimalPlaces = 2
        Me.NumericUpDown_Tara.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown_Tara.Location = New System.Drawing.Point(185, 28)
        Me.NumericUpDown_Tara.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDown_Tara.Name = "NumericUpDown_Tara"
        Me.NumericUpDown_Tara.Size = New System.Drawing.Size(113, 26)
        Me.NumericUpDown_Tara.TabIndex = 11
        Me.NumericUpDown_Tara.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_Tara.Value = New Decimal(New Integer() {1234567, 0, 0, 131072})
        '
        'NumericUpDown_WagaBrutto
        '
        Me.NumericUpDown_WagaBrutto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown_WagaBrutto.DecimalPlaces = 2
        Me.NumericUpDown_WagaBrutto.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown_WagaBrutto.Location = New System.Drawing.Point(48, 28)
        Me.NumericUpDown_WagaBrutto.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDown_WagaBrutto.Name = "NumericUpDown_WagaBrutto"
        Me.NumericUpDown_WagaBrutto.Size = New System.Drawing.Size(113, 26)
        Me.NumericUpDown_WagaBrutto.TabIndex = 10
        Me.NumericUpDown_WagaBrutto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_WagaBrutto.Value = New Decimal(New Integer() {1234567, 0, 0, 131072})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(322, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 129
        Me.Label3.Text = "Waga netto:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(182, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 128
        Me.Label2.Text = "Tara:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(45, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 127
        Me.Label1.Text = "Waga brutto:"
        '
        'Button_NowyWpis
        '
        Me.Button_NowyWpis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_NowyWpis.BackgroundImage = CType(resources.GetObject("Button_NowyWpis.BackgroundImage"), System.Drawing.Image)
        Me.Button_NowyWpis.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_NowyWpis.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_NowyWpis.Image = CType(resources.GetObject("Button_NowyWpis.Image"), System.Drawing.Image)
        Me.Button_NowyWpis.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_NowyWpis.Location = New System.Drawing.Point(6, 13)
        Me.Button_NowyWpis.Name = "Button_NowyWpis"
        Me.Button_NowyWpis.Size = New System.Drawing.Size(677, 48)
        Me.Button_NowyWpis.TabIndex = 1
        Me.Button_NowyWpis.Text = "Nowy wpis"
        Me.Button_NowyWpis.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_NowyWpis.UseVisualStyleBackColor = True
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Location = New System.Drawing.Point(6, 67)
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        Me.DGV.RowHeadersVisible = False
        Me.DGV.RowTemplate.Height = 16
        Me.DGV.Size = New System.Drawing.Size(731, 571)
        Me.DGV.TabIndex = 2
        '
        'Button_Drukuj_Awizo
        '
        Me.Button_Drukuj_Awizo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Drukuj_Awizo.BackgroundImage = CType(resources.GetObject("Button_Drukuj_Awizo.BackgroundImage"), System.Drawing.Image)
        Me.Button_Drukuj_Awizo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Drukuj_Awizo.Enabled = False
        Me.Button_Drukuj_Awizo.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Drukuj_Awizo.Image = CType(resources.GetObject("Button_Drukuj_Awizo.Image"), System.Drawing.Image)
        Me.Button_Drukuj_Awizo.Location = New System.Drawing.Point(430, 689)
        Me.Button_Drukuj_Awizo.Name = "Button_Drukuj_Awizo"
        Me.Button_Drukuj_Awizo.Size = New System.Drawing.Size(113, 48)
        Me.Button_Drukuj_Awizo.TabIndex = 100
        Me.Button_Drukuj_Awizo.Text = "Drukuj awizo"
        Me.Button_Drukuj_Awizo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Drukuj_Awizo.UseVisualStyleBackColor = True
        Me.Button_Drukuj_Awizo.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(1241, 749)
        Me.Controls.Add(Me.Button_Drukuj_Awizo)
        Me.Controls.Add(Me.GroupBox_Archiwalne)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(763, 763)
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "MisaLin"
        Me.Controls.SetChildIndex(Me.GroupBox_Archiwalne, 0)
        Me.Controls.SetChildIndex(Me.Button_Drukuj_Awizo, 0)
        Me.GroupBox_Archiwalne.ResumeLayout(False)
        Me.GroupBox_Archiwalne.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.NumericUpDown_Cena, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.NumericUpDown_Bialko, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_LiczbaOpadania, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Gestosc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Kielkowanie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Gluten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Wilgotnosc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.NumericUpDown_WagaNetto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Tara, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_WagaBrutto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
