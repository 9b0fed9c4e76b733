' Stand-in für den Update-Server des Programms, hier auf 127.0.0.1. Er beantwortet die zwei
' Anfragen, die frmMain.2.vb (StartUp) stellt:
'   <Updatepfad>/getfilelist.php?from=<Version>&noinc=true -> <to_version>…</to_version> mit der
'       Version des Programms, auf das er zeigt (NOAH.exe, bei jeder Anfrage neu gelesen);
'   <Updatepfad>/getbiclist.php?lastupdate=<yyyy-MM-dd> -> <biclist><map><blz/><bic/><country/>
'       </map>…</biclist> aus bicliste.csv (echte deutsche Banken), leer, wenn die Liste seit
'       lastupdate nicht geändert wurde (Änderungsdatum der Datei).
' Aufruf: dotnet run --project stubs/UpdateServer -- <Pfad zu NOAH.exe> [Port, Vorgabe 8077]
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text

Module Program

    Sub Main(args As String())
        If args.Length < 1 Then
            Console.Error.WriteLine("Aufruf: UpdateServer <Pfad zu NOAH.exe> [Port]")
            Environment.Exit(2)
        End If
        Dim programm = Path.GetFullPath(args(0))
        Dim port = If(args.Length > 1, CInt(args(1)), 8077)
        Dim daten = Path.Combine(AppContext.BaseDirectory, "bicliste.csv")

        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("Update-Server auf http://127.0.0.1:" & port & "/ für " & programm)

        While True
            Dim ctx = listener.GetContext()
            Dim antwort As String = Nothing
            Try
                Dim pfad = ctx.Request.Url.AbsolutePath
                If pfad.EndsWith("/getfilelist.php") Then
                    antwort = "<to_version>" & AssemblyName.GetAssemblyName(programm).Version.ToString() & "</to_version>"
                ElseIf pfad.EndsWith("/getbiclist.php") Then
                    antwort = BicListe(daten, ctx.Request.QueryString("lastupdate"))
                End If
                ctx.Response.StatusCode = If(antwort Is Nothing, 404, 200)
            Catch ex As Exception
                ctx.Response.StatusCode = 500
                antwort = ex.Message
            End Try
            Console.WriteLine(ctx.Response.StatusCode & " " & ctx.Request.Url.PathAndQuery)
            Dim bytes = Encoding.UTF8.GetBytes(If(antwort, ""))
            ctx.Response.ContentType = "text/xml; charset=utf-8"
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
        End While
    End Sub

    ''' <summary>
    ''' Alle Einträge der Datei (blz;bic;land;bank, mit Kopfzeile), wenn sie seit lastupdate
    ''' geändert wurde oder lastupdate fehlt; sonst eine leere Liste.
    ''' </summary>
    Private Function BicListe(daten As String, lastupdate As String) As String
        Dim sb As New StringBuilder("<biclist>")
        Dim stand As Date
        If Not Date.TryParseExact(lastupdate, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, stand) OrElse
           File.GetLastWriteTime(daten).Date >= stand Then
            For Each zeile In File.ReadAllLines(daten).Skip(1)
                Dim f = zeile.Split(";"c)
                If f.Length < 3 Then Continue For
                sb.Append("<map><blz>").Append(f(0)).Append("</blz><bic>").Append(f(1)).Append("</bic><country>").Append(f(2)).Append("</country></map>")
            Next
        End If
        Return sb.Append("</biclist>").ToString()
    End Function

End Module
