''' <summary>Logowanie operatora: wybór z listy operatorów i hasło; OK tylko przy zgodnym haśle.</summary>
Public Class JK_Form_Logowanie
    Inherits Form

    Public Label_Group As New GroupBox With {.Text = "Logowanie", .Dock = DockStyle.Fill}
    Public ComboBox_Operator As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(90, 25), .Width = 200}
    Public TextBox_Haslo As New TextBox With {.UseSystemPasswordChar = True, .Location = New Point(90, 55), .Width = 200}
    Public Label_Komunikat As New Label With {.ForeColor = Color.Red, .Location = New Point(15, 85), .AutoSize = True}
    Public WithEvents Button_OK As New Button With {.Text = "OK", .Location = New Point(130, 110)}
    Public Button_Anuluj As New Button With {.Text = "Anuluj", .Location = New Point(215, 110), .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' Set only after a matching password; the caller reads it once ShowDialog returns OK.
    ''' </summary>
    Public Wybrany_Operator As String = ""

    Public Sub New()
        Text = "Logowanie"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(320, 160)
        Label_Group.Controls.AddRange({New Label With {.Text = "Operator", .Location = New Point(15, 28), .AutoSize = True}, ComboBox_Operator,
                                       New Label With {.Text = "Hasło", .Location = New Point(15, 58), .AutoSize = True}, TextBox_Haslo, Label_Komunikat, Button_OK, Button_Anuluj})
        Controls.Add(Label_Group)
        AcceptButton = Button_OK
        CancelButton = Button_Anuluj
        ' Items follow the Ope_Kod order returned by Operatorzy_Lista.
        For Each pWiersz As DataRow In Operatorzy_Lista().Rows
            ComboBox_Operator.Items.Add(pWiersz("Ope_Kod").ToString)
        Next
        ' The first operator is preselected. With an empty table nothing is selected, and OK then
        ' only shows the error message.
        If ComboBox_Operator.Items.Count > 0 Then ComboBox_Operator.SelectedIndex = 0
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        ' On success Operator_Sprawdz_Haslo also sets Logowanie_ParamT_1 for the chosen operator.
        If ComboBox_Operator.SelectedItem IsNot Nothing AndAlso Operator_Sprawdz_Haslo(ComboBox_Operator.SelectedItem.ToString, TextBox_Haslo.Text) Then
            Wybrany_Operator = ComboBox_Operator.SelectedItem.ToString
            ' Setting DialogResult closes the modal dialog.
            DialogResult = DialogResult.OK
        Else
            Label_Komunikat.Text = "Błędny operator lub hasło."
            ' The form stays open and the password is selected so it can be retyped.
            TextBox_Haslo.SelectAll()
        End If
    End Sub

End Class
