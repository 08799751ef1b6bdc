''' <summary>
''' Operatorzy: lista operatorów, a dla wybranego (albo nowego) kod, hasło i parametry nazwane
''' w Operatorzy_Parametry (najwyżej 5; i-ty w Ope_ParamT_i). Kod musi być niepusty i jedyny.
''' </summary>
Public Class JK_Form_Operatorzy
    Inherits Form

    ''' <summary>
    ''' List index i corresponds to row i of pOperatorzy, because Wczytaj fills both from the same
    ''' loop.
    ''' </summary>
    Public WithEvents ListBox_Operatorzy As New ListBox With {.Location = New Point(10, 10), .Size = New Size(160, 270), .IntegralHeight = False}
    Public TextBox_Kod As New TextBox With {.Location = New Point(300, 10), .Width = 230}
    Public TextBox_Haslo As New TextBox With {.Location = New Point(300, 40), .Width = 230, .UseSystemPasswordChar = True}
    ''' <summary>Pola parametrów w kolejności Operatorzy_Parametry.</summary>
    Public TextBox_Parametry As New List(Of TextBox)
    Public Label_Komunikat As New Label With {.ForeColor = Color.Red, .AutoSize = True}
    Public WithEvents Button_Nowy As New Button With {.Text = "Nowy", .Location = New Point(10, 290)}
    Public WithEvents Button_Zapisz As New Button With {.Text = "Zapisz"}
    Public Button_Zamknij As New Button With {.Text = "Zamknij", .DialogResult = DialogResult.Cancel}
    ''' <summary>Ope_ID edytowanego operatora; 0 = nowy.</summary>
    Public Wybrany_ID As Integer

    ''' <summary>
    ''' Holds the last result of Operatorzy_Lista. The selection handler reads rows from it by list
    ''' index, so both must be reloaded together.
    ''' </summary>
    Private pOperatorzy As New DataTable

    Public Sub New()
        Text = "Operatorzy"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        Controls.AddRange({ListBox_Operatorzy, Button_Nowy,
                           New Label With {.Text = "Kod", .Location = New Point(185, 13), .AutoSize = True}, TextBox_Kod,
                           New Label With {.Text = "Hasło", .Location = New Point(185, 43), .AutoSize = True}, TextBox_Haslo})
        Dim y As Integer = 80
        ' Only the first Liczba_Parametrow names get a field. Field i (counted from 0) maps to
        ' column Ope_ParamT_(i+1).
        For Each pNazwa In Operatorzy_Parametry.Take(Liczba_Parametrow)
            Controls.Add(New Label With {.Text = pNazwa, .Location = New Point(185, y), .Size = New Size(345, 18), .AutoEllipsis = True})
            Dim pPole As New TextBox With {.Location = New Point(185, y + 20), .Width = 345}
            TextBox_Parametry.Add(pPole)
            Controls.Add(pPole)
            y += 50
        Next
        ' Each parameter takes 50 pixels starting from y=80. With two parameters y ends at 180 and
        ' is raised to 240; with five it stays at 330. The message, the buttons and the list
        ' height follow from this value.
        y = Math.Max(y, 240)
        Label_Komunikat.Location = New Point(185, y)
        Button_Zapisz.Location = New Point(370, y + 25)
        Button_Zamknij.Location = New Point(455, y + 25)
        Button_Nowy.Top = y + 25
        ListBox_Operatorzy.Height = y + 15
        Controls.AddRange({Label_Komunikat, Button_Zapisz, Button_Zamknij})
        ClientSize = New Size(545, y + 60)
        CancelButton = Button_Zamknij
        ' Selects the first operator, or starts a new one when the table is empty.
        Wczytaj("")
    End Sub

    ''' <summary>Odczytuje listę operatorów i wybiera podany kod (pusty: pierwszego).</summary>
    Public Sub Wczytaj(Kod As String)
        pOperatorzy = Operatorzy_Lista()
        ListBox_Operatorzy.Items.Clear()
        For Each pWiersz As DataRow In pOperatorzy.Rows
            ListBox_Operatorzy.Items.Add(pWiersz("Ope_Kod").ToString)
        Next
        ' Matching on the code is exact. A code that is not found and is not empty, or an empty
        ' list, falls through to Nowy.
        Dim i As Integer = ListBox_Operatorzy.Items.IndexOf(Kod)
        If i < 0 AndAlso Kod = "" AndAlso ListBox_Operatorzy.Items.Count > 0 Then i = 0
        ' Setting SelectedIndex raises SelectedIndexChanged, which fills the edit fields from the
        ' row.
        If i >= 0 Then ListBox_Operatorzy.SelectedIndex = i Else Nowy()
    End Sub

    Private Sub ListBox_Operatorzy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox_Operatorzy.SelectedIndexChanged
        ' ClearSelected in Nowy raises this event with -1. Returning here avoids reading a
        ' nonexistent row.
        If ListBox_Operatorzy.SelectedIndex < 0 Then Return
        Dim pWiersz As DataRow = pOperatorzy.Rows(ListBox_Operatorzy.SelectedIndex)
        Wybrany_ID = CInt(pWiersz("Ope_ID"))
        TextBox_Kod.Text = pWiersz("Ope_Kod").ToString
        TextBox_Haslo.Text = pWiersz("Ope_Haslo").ToString
        For i As Integer = 0 To TextBox_Parametry.Count - 1
            ' The column name is built from the field's position, for example field 0 reads
            ' Ope_ParamT_1.
            TextBox_Parametry(i).Text = pWiersz("Ope_ParamT_" & (i + 1)).ToString
        Next
        Label_Komunikat.Text = ""
    End Sub

    Private Sub Button_Nowy_Click(sender As Object, e As EventArgs) Handles Button_Nowy.Click
        Nowy()
    End Sub

    Private Sub Nowy()
        ' The selection is cleared first, so the handler's -1 guard runs before the fields are
        ' emptied.
        ListBox_Operatorzy.ClearSelected()
        Wybrany_ID = 0
        TextBox_Kod.Text = ""
        TextBox_Haslo.Text = ""
        TextBox_Parametry.ForEach(Sub(t) t.Text = "")
        Label_Komunikat.Text = ""
        TextBox_Kod.Focus()
    End Sub

    ''' <summary>Dodaje (Wybrany_ID = 0) albo zmienia operatora; pusty lub zajęty kod odrzuca.</summary>
    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click
        Dim pKod As String = TextBox_Kod.Text.Trim
        If pKod = "" Then
            Label_Komunikat.ForeColor = Color.Red
            Label_Komunikat.Text = "Podaj kod operatora."
            Return
        End If
        ' Passing Wybrany_ID excludes the operator being edited, so saving an unchanged code
        ' passes. For a new operator (0), any row with that code counts, since IDENTITY keys start
        ' at 1.
        If Operator_Kod_Zajety(pKod, Wybrany_ID) Then
            Label_Komunikat.ForeColor = Color.Red
            Label_Komunikat.Text = "Operator " & pKod & " już istnieje."
            Return
        End If
        ' The code before editing, taken from the list. It is empty for a new operator.
        Dim pStaryKod As String = If(ListBox_Operatorzy.SelectedItem, "").ToString
        Operator_Zapisz(Wybrany_ID, pKod, TextBox_Haslo.Text, TextBox_Parametry.Select(Function(t) t.Text.Trim).ToArray)
        ' If the logged-in operator changes their own code, the global follows, so later password
        ' checks and Optima logins use the new code.
        If Wybrany_ID <> 0 AndAlso pStaryKod = __OPT_Operator Then __OPT_Operator = pKod
        ' Reloading selects the saved operator by its new code. This also sets Wybrany_ID for a
        ' freshly inserted row, so the next save updates it instead of inserting again.
        Wczytaj(pKod)
        Label_Komunikat.ForeColor = Color.DarkGreen
        Label_Komunikat.Text = "Zapisano operatora " & pKod & "."
    End Sub

End Class
