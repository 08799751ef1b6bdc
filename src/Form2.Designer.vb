<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits JK_Bibliotekax_4.Form_Pusta

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.Button_Filtruj_Kasuj_KNT = New System.Windows.Forms.Button()
        Me.Button_Filtruj_KNT = New System.Windows.Forms.Button()
        Me.TextBox_Szukaj_KNT = New System.Windows.Forms.TextBox()
        Me.DGV_KNT = New System.Windows.Forms.DataGridView()
        Me.Button_Filtruj_Kasuj_TWR = New System.Windows.Forms.Button()
        Me.Button_Filtruj_TWR = New System.Windows.Forms.Button()
        Me.TextBox_Szukaj_TWR = New System.Windows.Forms.TextBox()
        Me.DGV_TWR = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button_KNT_Odswiez = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button_TWR_Odswiez = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Button_Wybierz_Cena1 = New System.Windows.Forms.Button()
        Me.Button_Wybierz_Cena2 = New System.Windows.Forms.Button()
        CType(Me.DGV_KNT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_TWR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(208, 208)
        '
        'Button_Filtruj_Kasuj_KNT
        '
        Me.Button_Filtruj_Kasuj_KNT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Filtruj_Kasuj_KNT.BackgroundImage = CType(resources.GetObject("Button_Filtruj_Kasuj_KNT.BackgroundImage"), System.Drawing.Image)
        Me.Button_Filtruj_Kasuj_KNT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Filtruj_Kasuj_KNT.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Filtruj_Kasuj_KNT.Image = CType(resources.GetObject("Button_Filtruj_Kasuj_KNT.Image"), System.Drawing.Image)
        Me.Button_Filtruj_Kasuj_KNT.Location = New System.Drawing.Point(477, 466)
        Me.Button_Filtruj_Kasuj_KNT.Name = "Button_Filtruj_Kasuj_KNT"
        Me.Button_Filtruj_Kasuj_KNT.Size = New System.Drawing.Size(26, 26)
        Me.Button_Filtruj_Kasuj_KNT.TabIndex = 157
        Me.Button_Filtruj_Kasuj_KNT.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Filtruj_Kasuj_KNT.UseVisualStyleBackColor = True
        '
        'Button_Filtruj_KNT
        '
        Me.Button_Filtruj_KNT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Filtruj_KNT.BackgroundImage = CType(resources.GetObject("Button_Filtruj_KNT.BackgroundImage"), System.Drawing.Image)
        Me.Button_Filtruj_KNT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Filtruj_KNT.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Filtruj_KNT.Image = CType(resources.GetObject("Button_Filtruj_KNT.Image"), System.Drawing.Image)
        Me.Button_Filtruj_KNT.Location = New System.Drawing.Point(445, 466)
        Me.Button_Filtruj_KNT.Name = "Button_Filtruj_KNT"
        Me.Button_Filtruj_KNT.Size = New System.Drawing.Size(26, 26)
        Me.Button_Filtruj_KNT.TabIndex = 156
        Me.Button_Filtruj_KNT.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Filtruj_KNT.UseVisualStyleBackColor = True
        '
        'TextBox_Szukaj_KNT
        '
        Me.TextBox_Szukaj_KNT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Szukaj_KNT.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Szukaj_KNT.Location = New System.Drawing.Point(6, 466)
        Me.TextBox_Szukaj_KNT.Name = "TextBox_Szukaj_KNT"
        Me.TextBox_Szukaj_KNT.Size = New System.Drawing.Size(433, 26)
        Me.TextBox_Szukaj_KNT.TabIndex = 155
        '
        'DGV_KNT
        '
        Me.DGV_KNT.AllowUserToAddRows = False
        Me.DGV_KNT.AllowUserToDeleteRows = False
        Me.DGV_KNT.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_KNT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_KNT.Location = New System.Drawing.Point(6, 19)
        Me.DGV_KNT.Name = "DGV_KNT"
        Me.DGV_KNT.ReadOnly = True
        Me.DGV_KNT.RowHeadersVisible = False
        Me.DGV_KNT.RowTemplate.Height = 16
        Me.DGV_KNT.Size = New System.Drawing.Size(529, 441)
        Me.DGV_KNT.TabIndex = 154
        '
        'Button_Filtruj_Kasuj_TWR
        '
        Me.Button_Filtruj_Kasuj_TWR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Filtruj_Kasuj_TWR.BackgroundImage = CType(resources.GetObject("Button_Filtruj_Kasuj_TWR.BackgroundImage"), System.Drawing.Image)
        Me.Button_Filtruj_Kasuj_TWR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Filtruj_Kasuj_TWR.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Filtruj_Kasuj_TWR.Image = CType(resources.GetObject("Button_Filtruj_Kasuj_TWR.Image"), System.Drawing.Image)
        Me.Button_Filtruj_Kasuj_TWR.Location = New System.Drawing.Point(504, 467)
        Me.Button_Filtruj_Kasuj_TWR.Name = "Button_Filtruj_Kasuj_TWR"
        Me.Button_Filtruj_Kasuj_TWR.Size = New System.Drawing.Size(26, 26)
        Me.Button_Filtruj_Kasuj_TWR.TabIndex = 161
        Me.Button_Filtruj_Kasuj_TWR.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Filtruj_Kasuj_TWR.UseVisualStyleBackColor = True
        '
        'Button_Filtruj_TWR
        '
        Me.Button_Filtruj_TWR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Filtruj_TWR.BackgroundImage = CType(resources.GetObject("Button_Filtruj_TWR.BackgroundImage"), System.Drawing.Image)
        Me.Button_Filtruj_TWR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Filtruj_TWR.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Filtruj_TWR.Image = CType(resources.GetObject("Button_Filtruj_TWR.Image"), System.Drawing.Image)
        Me.Button_Filtruj_TWR.Location = New System.Drawing.Point(472, 467)
        Me.Button_Filtruj_TWR.Name = "Button_Filtruj_TWR"
        Me.Button_Filtruj_TWR.Size = New System.Drawing.Size(26, 26)
        Me.Button_Filtruj_TWR.TabIndex = 160
        Me.Button_Filtruj_TWR.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Filtruj_TWR.UseVisualStyleBackColor = True
        '
        'TextBox_Szukaj_TWR
        '
        Me.TextBox_Szukaj_TWR.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Szukaj_TWR.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Szukaj_TWR.Location = New System.Drawing.Point(6, 466)
        Me.TextBox_Szukaj_TWR.Name = "TextBox_Szukaj_TWR"
        Me.TextBox_Szukaj_TWR.Size = New System.Drawing.Size(460, 26)
        Me.TextBox_Szukaj_TWR.TabIndex = 159
        '
        'DGV_TWR
        '
        Me.DGV_TWR.AllowUserToAddRows = False
        Me.DGV_TWR.AllowUserToDeleteRows = False
        Me.DGV_TWR.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_TWR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_TWR.Location = New System.Drawing.Point(6, 19)
        Me.DGV_TWR.Name = "DGV_TWR"
        Me.DGV_TWR.ReadOnly = True
        Me.DGV_TWR.RowHeadersVisible = False
        Me.DGV_TWR.RowTemplate.Height = 16
        Me.DGV_TWR.Size = New System.Drawing.Size(556, 442)
        Me.DGV_TWR.TabIndex = 158
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Button_KNT_Odswiez)
        Me.GroupBox1.Controls.Add(Me.Button_Filtruj_Kasuj_KNT)
        Me.GroupBox1.Controls.Add(Me.Button_Filtruj_KNT)
        Me.GroupBox1.Controls.Add(Me.TextBox_Szukaj_KNT)
        Me.GroupBox1.Controls.Add(Me.DGV_KNT)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(541, 498)
        Me.GroupBox1.TabIndex = 162
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Kontrahenci"
        '
        'Button_KNT_Odswiez
        '
        Me.Button_KNT_Odswiez.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_KNT_Odswiez.BackgroundImage = CType(resources.GetObject("Button_KNT_Odswiez.BackgroundImage"), System.Drawing.Image)
        Me.Button_KNT_Odswiez.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_KNT_Odswiez.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_KNT_Odswiez.Image = CType(resources.GetObject("Button_KNT_Odswiez.Image"), System.Drawing.Image)
        Me.Button_KNT_Odswiez.Location = New System.Drawing.Point(509, 466)
        Me.Button_KNT_Odswiez.Name = "Button_KNT_Odswiez"
        Me.Button_KNT_Odswiez.Size = New System.Drawing.Size(26, 26)
        Me.Button_KNT_Odswiez.TabIndex = 158
        Me.Button_KNT_Odswiez.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_KNT_Odswiez.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Button_TWR_Odswiez)
        Me.GroupBox2.Controls.Add(Me.Button_Filtruj_Kasuj_TWR)
        Me.GroupBox2.Controls.Add(Me.Button_Filtruj_TWR)
        Me.GroupBox2.Controls.Add(Me.TextBox_Szukaj_TWR)
        Me.GroupBox2.Controls.Add(Me.DGV_TWR)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(568, 498)
        Me.GroupBox2.TabIndex = 163
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Towary"
        '
        'Button_TWR_Odswiez
        '
        Me.Button_TWR_Odswiez.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_TWR_Odswiez.BackgroundImage = CType(resources.GetObject("Button_TWR_Odswiez.BackgroundImage"), System.Drawing.Image)
        Me.Button_TWR_Odswiez.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_TWR_Odswiez.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_TWR_Odswiez.Image = CType(resources.GetObject("Button_TWR_Odswiez.Image"), System.Drawing.Image)
        Me.Button_TWR_Odswiez.Location = New System.Drawing.Point(536, 467)
        Me.Button_TWR_Odswiez.Name = "Button_TWR_Odswiez"
        Me.Button_TWR_Odswiez.Size = New System.Drawing.Size(26, 26)
        Me.Button_TWR_Odswiez.TabIndex = 162
        Me.Button_TWR_Odswiez.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_TWR_Odswiez.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 37)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1113, 498)
        Me.SplitContainer1.SplitterDistance = 541
        Me.SplitContainer1.TabIndex = 164
        '
        'Button_Wybierz_Cena1
        '
        Me.Button_Wybierz_Cena1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Wybierz_Cena1.BackgroundImage = CType(resources.GetObject("Button_Wybierz_Cena1.BackgroundImage"), System.Drawing.Image)
        Me.Button_Wybierz_Cena1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Wybierz_Cena1.Enabled = False
        Me.Button_Wybierz_Cena1.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Wybierz_Cena1.Image = CType(resources.GetObject("Button_Wybierz_Cena1.Image"), System.Drawing.Image)
        Me.Button_Wybierz_Cena1.Location = New System.Drawing.Point(771, 541)
        Me.Button_Wybierz_Cena1.Name = "Button_Wybierz_Cena1"
        Me.Button_Wybierz_Cena1.Size = New System.Drawing.Size(174, 48)
        Me.Button_Wybierz_Cena1.TabIndex = 165
        Me.Button_Wybierz_Cena1.Text = "Wybierz" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "cena 1"
        Me.Button_Wybierz_Cena1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Wybierz_Cena1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Wybierz_Cena1.UseVisualStyleBackColor = True
        '
        'Button_Wybierz_Cena2
        '
        Me.Button_Wybierz_Cena2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Wybierz_Cena2.BackgroundImage = CType(resources.GetObject("Button_Wybierz_Cena2.BackgroundImage"), System.Drawing.Image)
        Me.Button_Wybierz_Cena2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Wybierz_Cena2.Enabled = False
        Me.Button_Wybierz_Cena2.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Wybierz_Cena2.Image = CType(resources.GetObject("Button_Wybierz_Cena2.Image"), System.Drawing.Image)
        Me.Button_Wybierz_Cena2.Location = New System.Drawing.Point(951, 541)
        Me.Button_Wybierz_Cena2.Name = "Button_Wybierz_Cena2"
        Me.Button_Wybierz_Cena2.Size = New System.Drawing.Size(174, 48)
        Me.Button_Wybierz_Cena2.TabIndex = 166
        Me.Button_Wybierz_Cena2.Text = "Wybierz" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "cena 2"
        Me.Button_Wybierz_Cena2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Wybierz_Cena2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Wybierz_Cena2.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1137, 601)
        Me.Controls.Add(Me.Button_Wybierz_Cena2)
        Me.Controls.Add(Me.Button_Wybierz_Cena1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.MinimumSize = New System.Drawing.Size(466, 381)
        Me.Name = "Form2"
        Me.Text = "Form2"
        Me.Controls.SetChildIndex(Me.SplitContainer1, 0)
        Me.Controls.SetChildIndex(Me.Button_Wybierz_Cena1, 0)
        Me.Controls.SetChildIndex(Me.Button_Wybierz_Cena2, 0)
        CType(Me.DGV_KNT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_TWR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents Button_Filtruj_Kasuj_KNT As Button
    Public WithEvents Button_Filtruj_KNT As Button
    Friend WithEvents TextBox_Szukaj_KNT As TextBox
    Friend WithEvents DGV_KNT As DataGridView
    Public WithEvents Button_Filtruj_Kasuj_TWR As Button
    Public WithEvents Button_Filtruj_TWR As Button
    Friend WithEvents TextBox_Szukaj_TWR As TextBox
    Friend WithEvents DGV_TWR As DataGridView
    Friend WithEvents GroupBox1 As GroupBox
    Public WithEvents Button_KNT_Odswiez As Button
    Friend WithEvents GroupBox2 As GroupBox
    Public WithEvents Button_TWR_Odswiez As Button
    Friend WithEvents SplitContainer1 As SplitContainer
    Public WithEvents Button_Wybierz_Cena1 As Button
    Public WithEvents Button_Wybierz_Cena2 As Button
End Class
