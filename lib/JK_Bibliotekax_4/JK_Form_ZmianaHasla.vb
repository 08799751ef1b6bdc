''' <summary>Zmiana hasła zalogowanego operatora (__OPT_Operator): stare hasło i dwa razy nowe.</summary>
Public Class JK_Form_ZmianaHasla
    Inherits Form

    Public TextBox_Stare As New TextBox With {.UseSystemPasswordChar = True, .Location = New Point(140, 40), .Width = 170}
    Public TextBox_Nowe As New TextBox With {.UseSystemPasswordChar = True, .Location = New Point(140, 70), .Width = 170}
    Public TextBox_Powtorz As New TextBox With {.UseSystemPasswordChar = True, .Location = New Point(140, 100), .Width = 170}
    Public Label_Komunikat As New Label With {.ForeColor = Color.Red, .Location = New Point(15, 130), .AutoSize = True}
    Public WithEvents Button_OK As New Button With {.Text = "Zmień", .Location = New Point(150, 155)}
    Public Button_Anuluj As New Button With {.Text = "Anuluj", .Location = New Point(235, 155), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Zmiana hasła"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ClientSize = New Size(330, 195)
        ' The operator name is read once here, so __OPT_Operator must be set before the form is
        ' created.
        Controls.AddRange({New Label With {.Text = "Operator: " & __OPT_Operator, .Location = New Point(15, 12), .AutoSize = True},
                           New Label With {.Text = "Stare hasło", .Location = New Point(15, 43), .AutoSize = True}, TextBox_Stare,
                           New Label With {.Text = "Nowe hasło", .Location = New Point(15, 73), .AutoSize = True}, TextBox_Nowe,
                           New Label With {.Text = "Powtórz nowe hasło", .Location = New Point(15, 103), .AutoSize = True}, TextBox_Powtorz,
                           Label_Komunikat, Button_OK, Button_Anuluj})
        ' Enter runs the check in Button_OK_Click.
        AcceptButton = Button_OK
        CancelButton = Button_Anuluj
    End Sub

    ''' <summary>Zmienia hasło tylko przy zgodnym starym haśle i jednakowych nowych; inaczej komunikat.</summary>
    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        ' Checks against the logged-in operator's code. On success this also refreshes
        ' Logowanie_ParamT_1.
        If Not Operator_Sprawdz_Haslo(__OPT_Operator, TextBox_Stare.Text) Then
            Label_Komunikat.Text = "Błędne stare hasło."
            TextBox_Stare.SelectAll()
        ElseIf TextBox_Nowe.Text <> TextBox_Powtorz.Text Then
            Label_Komunikat.Text = "Nowe hasła się różnią."
            TextBox_Powtorz.SelectAll()
        Else
            ' The database is updated first, then the in-memory password, so later Optima logins
            ' through JK_CDN_Logowanie_OPT use the new one.
            Operator_Zmien_Haslo(__OPT_Operator, TextBox_Nowe.Text)
            __OPT_Haslo = TextBox_Nowe.Text
            ' Closing with OK lets the caller tell that the change was made.
            DialogResult = DialogResult.OK
        End If
    End Sub

End Class
