''' <summary>
''' Komunikaty statusu programu. Tekst zaczyna się znacznikiem: "#C" błąd, "#N" informacja. Błędy
''' pokazuje też pasek stanu głównego okna.
''' </summary>
Public Module Module_Form_Status

    ''' <summary>Komunikaty od ostatniego kasowania (ze znacznikiem).</summary>
    Public ReadOnly Form_Status_Opisy As New List(Of String)

    ''' <summary>
    ''' Takes the same lock as the adding methods, so clearing never overlaps an add.
    ''' </summary>
    Public Sub Form_Status_Kasuj_Poprzedne_Statusy()
        SyncLock Form_Status_Opisy
            Form_Status_Opisy.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Every text is stored with its marker. Only "#C" texts also reach the status bar of the first
    ''' open Form_Pusta, with the marker stripped.
    ''' </summary>
    Public Sub Form_Status_Dodaj_Opis(Tekst As String, Czy_Komunikat As Boolean, Tytul As String, Czy_Log As Boolean, Czy_Debug As Boolean)
        SyncLock Form_Status_Opisy
            Form_Status_Opisy.Add(Tekst)
        End SyncLock
        If Tekst.StartsWith("#C") Then
            ' When no Form_Pusta is open, the message is only stored.
            Dim f = Application.OpenForms.OfType(Of Form_Pusta)().FirstOrDefault()
            If f IsNot Nothing Then TSL_Status_Ustaw_IkoneTekst(f, Ikona_Bledu(), Tekst.Substring(2), False, False)
        End If
    End Sub

    ''' <summary>
    ''' Stored the same way and also written to the debug output.
    ''' </summary>
    Public Sub Form_Status_Dodaj_Opis_Debug(Tekst As String, Czy_Komunikat As Boolean, Tytul As String, Czy_Log As Boolean)
        SyncLock Form_Status_Opisy
            Form_Status_Opisy.Add(Tekst)
        End SyncLock
        Debug.WriteLine(Tekst)
    End Sub

    Private pIkona_Bledu As Image
    ''' <summary>
    ''' A 16x16 red circle, drawn once on first use and reused afterwards.
    ''' </summary>
    Private Function Ikona_Bledu() As Image
        If pIkona_Bledu Is Nothing Then
            Dim b As New Bitmap(16, 16)
            Using g = Graphics.FromImage(b)
                g.FillEllipse(Brushes.Red, 1, 1, 14, 14)
            End Using
            pIkona_Bledu = b
        End If
        Return pIkona_Bledu
    End Function

End Module
