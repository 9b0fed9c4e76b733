' Stand-in für NOAH.TwainLib (Scanner über TWAIN), hier ohne TWAIN-Treiber. Der "Scanner" ist ein
' Ordner mit Bilddateien (PNG, JPEG, BMP, GIF, TIFF), den die Umgebungsvariable NOAH_SCANORDNER
' nennt: jede Datei ist eine Seite, in der Reihenfolge ihrer Namen. Der Ablauf über den
' Nachrichtenfilter des Hauptfensters (frmMain.Dokumente.vb) bleibt wie bei TWAIN: nach Acquire meldet
' PassMessage TransferReady (oder CloseRequest, wenn keine Seite da ist), und TransferPictures
' gibt je Seite ein Bild-Handle (GDI+-HBITMAP, Bitmap.GetHbitmap; lesbar mit Image.FromHbitmap).
Imports System.IO

Namespace TwainLib

    Public Enum TwainCommand
        [Not] = -1
        TransferReady = 1
        CloseRequest = 2
        CloseOk = 3
        DeviceEvent = 4
    End Enum

    Public Class Twain

        Private Shared ReadOnly Bildendungen As String() = {".png", ".jpg", ".jpeg", ".bmp", ".gif", ".tif", ".tiff"}

        Private Const WM_ENTERIDLE As Integer = &H121

        Private mSeiten As New List(Of String)
        Private mMeldung As TwainCommand = TwainCommand.Not

        ''' <summary>
        ''' Die Meldungen kommen über den Nachrichtenfilter des Hauptfensters; das Fenster braucht es nicht.
        ''' </summary>
        Public Sub Init(hwndp As IntPtr)
        End Sub

        ''' <summary>
        ''' Quelle wählen: es gibt nur den Scan-Ordner.
        ''' </summary>
        Public Sub [Select]()
        End Sub

        ''' <summary>
        ''' "Scannt" die Seiten aus dem Scan-Ordner und stellt die Meldung für PassMessage bereit.
        ''' Wirft nie.
        ''' </summary>
        Public Sub Acquire()
            mSeiten.Clear()
            Try
                Dim ordner = Environment.GetEnvironmentVariable("NOAH_SCANORDNER")
                If Not String.IsNullOrEmpty(ordner) AndAlso Directory.Exists(ordner) Then
                    mSeiten.AddRange(Directory.GetFiles(ordner).Where(Function(f) Bildendungen.Contains(Path.GetExtension(f).ToLowerInvariant())).OrderBy(Function(f) f, StringComparer.Ordinal))
                End If
            Catch
            End Try
            mMeldung = If(mSeiten.Count > 0, TwainCommand.TransferReady, TwainCommand.CloseRequest)
        End Sub

        ''' <summary>
        ''' Gibt nach Acquire einmal die bereitgestellte Meldung zurück, sonst [Not]. Sie kommt mit
        ''' der Leerlauf-Nachricht (WM_ENTERIDLE), die Monos Nachrichtenschleife schickt, sobald
        ''' ihre Warteschlange leer ist; andere Nachrichten laufen unberührt durch.
        ''' </summary>
        Public Function PassMessage(ByRef m As Message) As TwainCommand
            If m.Msg <> WM_ENTERIDLE Then Return TwainCommand.Not
            Dim meldung = mMeldung
            mMeldung = TwainCommand.Not
            Return meldung
        End Function

        ''' <summary>
        ''' Je Seite ein GDI+-HBITMAP (als IntPtr in der Liste).
        ''' </summary>
        Public Function TransferPictures() As ArrayList
            Dim bilder As New ArrayList
            For Each datei In mSeiten
                Using bild As New Bitmap(datei)
                    bilder.Add(bild.GetHbitmap())
                End Using
            Next
            mSeiten.Clear()
            Return bilder
        End Function

        Public Sub CloseSrc()
            mMeldung = TwainCommand.Not
        End Sub

    End Class

End Namespace
