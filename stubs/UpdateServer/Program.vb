' Stand-in für den Update-Server des Programms, hier auf 127.0.0.1 über HTTPS (Kestrel). Er beantwortet
' die zwei Anfragen, die frmMain.Start.vb (StartUp) stellt:
'   <Updatepfad>/getfilelist.php?from=<Version>&noinc=true -> <to_version>…</to_version> mit der
'       Version des Programms, auf das er zeigt (NOAH.exe, bei jeder Anfrage neu gelesen);
'   <Updatepfad>/getbiclist.php?lastupdate=<yyyy-MM-dd> -> <biclist><map><blz/><bic/><country/>
'       </map>…</biclist> aus bicliste.csv (echte deutsche Banken), leer, wenn die Liste seit
'       lastupdate nicht geändert wurde (Änderungsdatum der Datei).
' Aufruf: dotnet run --project stubs/UpdateServer -- <Pfad zu NOAH.exe> <Port> <Zertifikat.pem> <Schlüssel.pem>
' (./start legt Zertifikat und Schlüssel für 127.0.0.1 an und lässt Mono dem Zertifikat vertrauen).
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports Microsoft.AspNetCore.Builder
Imports Microsoft.AspNetCore.Hosting
Imports Microsoft.AspNetCore.Http

Module Program

    Sub Main(args As String())
        If args.Length < 4 Then
            Console.Error.WriteLine("Aufruf: UpdateServer <Pfad zu NOAH.exe> <Port> <Zertifikat.pem> <Schlüssel.pem>")
            Environment.Exit(2)
        End If
        Dim programm = Path.GetFullPath(args(0))
        Dim port = CInt(args(1))
        Dim zertifikat = X509Certificate2.CreateFromPemFile(args(2), args(3))
        Dim daten = Path.Combine(AppContext.BaseDirectory, "bicliste.csv")

        Dim builder = WebApplication.CreateBuilder()
        builder.WebHost.ConfigureKestrel(Sub(o) o.Listen(IPAddress.Loopback, port, Sub(l) l.UseHttps(zertifikat)))
        Dim app = builder.Build()
        app.Run(Function(ctx) Antworten(ctx, programm, daten))
        Console.WriteLine("Update-Server auf https://127.0.0.1:" & port & "/ für " & programm)
        app.Run()
    End Sub

    Private Function Antworten(ctx As HttpContext, programm As String, daten As String) As Threading.Tasks.Task
        Dim antwort As String = Nothing
        Try
            Dim pfad = ctx.Request.Path.Value
            If pfad.EndsWith("/getfilelist.php") Then
                antwort = "<to_version>" & AssemblyName.GetAssemblyName(programm).Version.ToString() & "</to_version>"
            ElseIf pfad.EndsWith("/getbiclist.php") Then
                antwort = BicListe(daten, ctx.Request.Query("lastupdate"))
            End If
            ctx.Response.StatusCode = If(antwort Is Nothing, 404, 200)
        Catch ex As Exception
            ctx.Response.StatusCode = 500
            antwort = ex.Message
        End Try
        Console.WriteLine(ctx.Response.StatusCode & " " & ctx.Request.Path.Value & ctx.Request.QueryString.Value)
        ctx.Response.ContentType = "text/xml; charset=utf-8"
        Return ctx.Response.WriteAsync(If(antwort, ""), Encoding.UTF8)
    End Function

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
