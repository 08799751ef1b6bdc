''' <summary>
''' Konfiguracja: parametry dodatkowe programu (MyApp_Par_Dodatkowe, bez ukrytych) na zakładkach
''' według grupy, z bieżącą wartością z rejestru. Lista_do_wyboru daje listę bez wpisywania.
''' </summary>
Public Class JK_Form_Konfiguracja
    Inherits Form

    Public TabControl_Grupy As New TabControl With {.Dock = DockStyle.Fill}
    ''' <summary>Pole edycji każdego parametru według jego nazwy (TextBox albo ComboBox).</summary>
    Public Pola As New Dictionary(Of String, Control)
    Public WithEvents Button_Zapisz As New Button With {.Text = "Zapisz"}
    Public Button_Anuluj As New Button With {.Text = "Anuluj", .DialogResult = DialogResult.Cancel}

    Public Const Grupa_Ogolna As String = "Ogólne"

    ''' <summary>
    ''' Builds one tab per group of parameters that are not hidden. Grupa is trimmed before grouping
    ''' and Nothing counts as "", so " A" and "A" share a tab, and the empty group is titled
    ''' Grupa_Ogolna. Fields sit at x=350 in rows 28 pixels apart from y=12, so the third row is at
    ''' y=68.
    ''' </summary>
    Public Sub New()
        Text = "Konfiguracja"
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ClientSize = New Size(660, 480)
        Dim pDol As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 38, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(5)}
        pDol.Controls.AddRange({Button_Anuluj, Button_Zapisz})
        Controls.Add(TabControl_Grupy)
        Controls.Add(pDol)
        ' Enter runs Zapisz; Escape triggers Anuluj, whose DialogResult closes the form without
        ' writing anything.
        AcceptButton = Button_Zapisz
        CancelButton = Button_Anuluj

        For Each pGrupa In MyApp_Par_Dodatkowe.Where(Function(p) Not p.Ukryty).GroupBy(Function(p) If(p.Grupa, "").Trim)
            Dim pZakladka As New TabPage(If(pGrupa.Key = "", Grupa_Ogolna, pGrupa.Key)) With {.AutoScroll = True}
            Dim y As Integer = 12
            For Each pPar In pGrupa
                ' Either the stored registry value or the parameter's default.
                Dim pWartosc As String = Rejestr_Odczytaj(pPar.Nazwa, False)
                Dim pPole As Control
                If pPar.Typ = JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.Lista_do_wyboru Then
                    Dim pLista As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
                    pLista.Items.AddRange(If(pPar.Lista, {}))
                    ' If the stored value is not among the items, the default is selected instead.
                    ' If the default is missing too, IndexOf gives -1 and nothing is selected.
                    pLista.SelectedIndex = pLista.Items.IndexOf(If(pLista.Items.Contains(pWartosc), pWartosc, pPar.Domyslna))
                    pPole = pLista
                Else
                    pPole = New TextBox With {.Text = pWartosc}
                End If
                pPole.Location = New Point(350, y)
                pPole.Width = 270
                pPole.Name = pPar.Nazwa
                pZakladka.Controls.Add(New Label With {.Text = pPar.Nazwa, .Location = New Point(10, y + 3), .Size = New Size(335, 20), .AutoEllipsis = True})
                pZakladka.Controls.Add(pPole)
                ' The indexer overwrites an existing name instead of throwing. Zapisz later walks
                ' this dictionary.
                Pola(pPar.Nazwa) = pPole
                y += 28
            Next
            TabControl_Grupy.TabPages.Add(pZakladka)
        Next
    End Sub

    ''' <summary>Zapisuje wartości wszystkich pól (pustą listę wyboru pomija) i zamyka okno z OK.</summary>
    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click
        For Each pPole In Pola
            Dim pLista = TryCast(pPole.Value, ComboBox)
            ' A list with no selection is skipped, so its registry value is left unchanged.
            If pLista IsNot Nothing AndAlso pLista.SelectedItem Is Nothing Then Continue For
            ' Text is written exactly as typed, without trimming.
            Rejestr_Zapisz(pPole.Key, pPole.Value.Text)
        Next
        DialogResult = DialogResult.OK
    End Sub

End Class
