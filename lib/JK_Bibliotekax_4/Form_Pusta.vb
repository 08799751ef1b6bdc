''' <summary>
''' Formularz bazowy programów: górne menu (Konfiguracja, Operatorzy, Zmiana hasła), dolny pasek
''' stanu z etykietą komunikatów i znacznik opcji formularza.
''' </summary>
Public Class Form_Pusta
    Inherits Form

    ''' <summary>
    ''' Every strip and menu item starts hidden, so a derived form must set Visible to show them;
    ''' WithEvents lets the Handles clauses below bind their Click events.
    ''' </summary>
    Protected Friend WithEvents SS_Gorny As New MenuStrip With {.Visible = False}
    Protected Friend WithEvents TSMI_Konfiguracja As New ToolStripMenuItem("Konfiguracja") With {.Visible = False}
    Protected Friend WithEvents TSMI_Operatorzy As New ToolStripMenuItem("Operatorzy") With {.Visible = False}
    Protected Friend WithEvents TSMI_ZmianaHasla As New ToolStripMenuItem("Zmiana hasła") With {.Visible = False}
    Protected Friend WithEvents SS_Dolny As New StatusStrip With {.Visible = False}
    ''' <summary>
    ''' Spring makes the label fill the free width of the bottom strip, so text set by
    ''' TSL_Status_Ustaw_IkoneTekst starts at its left edge.
    ''' </summary>
    Protected Friend TSL_Status As New ToolStripStatusLabel With {.Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
    Protected Friend _Form_Opcje As New PictureBox With {.Size = New Size(16, 16), .Visible = False}

    Public Sub New()
        SS_Gorny.Items.AddRange({TSMI_Konfiguracja, TSMI_Operatorzy, TSMI_ZmianaHasla})
        SS_Dolny.Items.Add(TSL_Status)
        Controls.Add(_Form_Opcje)
        Controls.Add(SS_Gorny)
        Controls.Add(SS_Dolny)
        MainMenuStrip = SS_Gorny
    End Sub

    Private Sub TSMI_Konfiguracja_Click(sender As Object, e As EventArgs) Handles TSMI_Konfiguracja.Click
        ' A new dialog is built on each click, shown modally with this form as owner, and disposed
        ' by Using once closed, so nothing carries over between openings.
        Using f As New JK_Form_Konfiguracja
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub TSMI_Operatorzy_Click(sender As Object, e As EventArgs) Handles TSMI_Operatorzy.Click
        Using f As New JK_Form_Operatorzy
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub TSMI_ZmianaHasla_Click(sender As Object, e As EventArgs) Handles TSMI_ZmianaHasla.Click
        Using f As New JK_Form_ZmianaHasla
            f.ShowDialog(Me)
        End Using
    End Sub

End Class
