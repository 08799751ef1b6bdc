''' <summary>Małe okno postępu z etykietą opisu.</summary>
Public Class JK_Progress
    Inherits Form

    Public Label As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ShowInTaskbar = False
        Size = New Size(360, 90)
        ' Manual placement keeps the location that JK_Progres_Pokaz_Center_Form computes.
        StartPosition = FormStartPosition.Manual
        Text = "Proszę czekać..."
        Controls.Add(Label)
    End Sub

End Class

Public Module module_jk_progres

    Public Sub JK_Progres_Pokaz_Center_Form(f As Form, p As JK_Progress)
        ' Centres over f with integer division. For f at Left 100 and 800 wide: 100 + (800-360)\2
        ' = 320.
        p.Location = New Point(f.Left + (f.Width - p.Width) \ 2, f.Top + (f.Height - p.Height) \ 2)
        ' Shown modeless and owned by f.
        p.Show(f)
        ' Paints the label immediately, before the caller goes on.
        p.Refresh()
    End Sub

    Public Sub JK_Progres_Ukryj(p As JK_Progress)
        p.Hide()
    End Sub

End Module
