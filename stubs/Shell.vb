' Stand-in für die Windows-Shell (shell32 SHGetFileInfo und das Öffnen einer Datei mit dem ihr
' zugeordneten Programm), hier unter Linux/Mono.
Imports System.Runtime.InteropServices

''' <summary>
''' Symbol eines Dateityps, wie SHGetFileInfo es liefert (frmEmail.vb, frmMain.Dokumente.vb, frmMain.Vorlagen.vb).
''' Das Symbol wird je Endung und Größe gezeichnet: ein Blatt mit der Endung darauf.
''' </summary>
Public Class GetFiletypeIcon

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Public Structure SHFILEINFO
        Public hIcon As IntPtr
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure

    Private Const SHGFI_SMALLICON As Integer = &H1

    Private Shared ReadOnly Symbole As New Dictionary(Of String, Icon)

    ''' <summary>
    ''' Füllt psfi.hIcon mit dem Symbol für die Endung von pszPath ("*.pdf"); 16×16 mit
    ''' SHGFI_SMALLICON, sonst 32×32. Gibt das Handle zurück.
    ''' </summary>
    Public Shared Function SHGetFileInfo(pszPath As String, dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, cbFileInfo As Integer, uFlags As Integer) As IntPtr
        Dim endung = IO.Path.GetExtension(pszPath).TrimStart("."c).ToUpperInvariant()
        Dim groesse = If((uFlags And SHGFI_SMALLICON) <> 0, 16, 32)
        Dim schluessel = endung & "|" & groesse
        SyncLock Symbole
            If Not Symbole.ContainsKey(schluessel) Then
                Using bild As New Bitmap(groesse, groesse)
                    Using g = Graphics.FromImage(bild)
                        Dim blatt As New Rectangle(groesse \ 8, 0, groesse * 3 \ 4 - 1, groesse - 1)
                        g.FillRectangle(Brushes.White, blatt)
                        g.DrawRectangle(Pens.DimGray, blatt)
                        Using schrift As New Font(FontFamily.GenericSansSerif, groesse / 5.0F, FontStyle.Bold, GraphicsUnit.Pixel)
                            g.DrawString(endung, schrift, Brushes.DarkBlue, New RectangleF(0, groesse / 3.0F, groesse, groesse / 2.0F),
                                         New StringFormat With {.Alignment = StringAlignment.Center})
                        End Using
                    End Using
                    Symbole(schluessel) = Icon.FromHandle(bild.GetHicon())
                End Using
            End If
            psfi.hIcon = Symbole(schluessel).Handle
        End SyncLock
        Return psfi.hIcon
    End Function

End Class

''' <summary>
''' Process.Start(Datei) öffnet die Datei mit dem Programm, das der Desktop ihr zuordnet (xdg-open);
''' Monos Shell-Ausführung scheitert hier an Dokumenten. Die unqualifizierten Aufrufe in
''' frmMain.Einstellungen.vb und frmMain.Dokumente.vb binden an diese Klasse; alle anderen schreiben
''' System.Diagnostics.Process aus.
''' </summary>
Public Class Process

    Public Shared Function Start(fileName As String) As System.Diagnostics.Process
        Return System.Diagnostics.Process.Start(New ProcessStartInfo("xdg-open", """" & fileName.Replace("\"c, "/"c) & """") With {.UseShellExecute = False})
    End Function

End Class
