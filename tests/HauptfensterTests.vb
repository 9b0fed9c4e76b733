''' <summary>
''' Der Start des Programms und das Öffnen der drei Tabellenarten über die Multifunktionsleiste.
''' </summary>
Public Class HauptfensterTests

    ''' <summary>
    ''' Shared seed data, also reused by MailExcelTests. Association 1 has two members and
    ''' association 2 has one. Insurance 1 has two policyholders, which belong to the two members of
    ''' association 1. There are two mailing addresses. Every end date lies far in the future, so
    ''' all rows count as active. Seeded ids stop at 10000003 for members and at 2 for policyholders
    ''' and addresses, so later tests can filter with id &gt; … to see only rows they imported.
    ''' </summary>
    Friend Const Gruppen As String =
        "INSERT INTO verbaende (id, name, jahresbeitrag, absender, signatur) VALUES (1, 'Turnverein', 24, 'tv@example.org', 'Gruß'), (2, 'Schachclub', 12, 'sc@example.org', '');" &
        "INSERT INTO versicherungen (id, name, grundwert_name, grundwert_einheit, formel, verwaltungsgebuehr) VALUES (1, 'Pferdeversicherung', 'Pferde', '#', '$G*30', 2.5);" &
        "INSERT INTO verbandsmitglieder (id, verband_id, name, bundesland, schulform, strasse, plz, ort, telefon, fax, email, ansprechpartner_anrede, ansprechpartner_name, ansprechpartner_vorname, eintrittsdatum, austrittsdatum, aktiv, beitrag, zusatzbeitrag, bank_institut, bank_blz, bank_konto, bank_inhaber, old_id, kommentar, zusatzspalte1, zusatzspalte2, zusatzspalte3, email_aktiv) VALUES " &
        "(10000001, 1, 'Müller GmbH', 'A', 1, 'Hauptstr. 1', '50667', 'Köln', '0221 1', '', 'mueller@example.org', 1, 'Müller', 'Hans', '2020-01-01', '4000-01-01', 1, 24, 0, 'Commerzbank', '37040044', '532013000', 'Hans Müller', '0', '', '', '', '', 1)," &
        "(10000002, 1, 'Schmidt KG', 'C', 1, 'Ring 2', '80331', 'München', '089 2', '', 'schmidt@example.org', 2, 'Schmidt', 'Eva', '2021-05-01', '4000-01-01', 1, 24, 5, 'Commerzbank', '37040044', '532013000', 'Eva Schmidt', '0', '', '', '', '', 1)," &
        "(10000003, 2, 'Weber', 'D', 1, 'Weg 3', '10115', 'Berlin', '030 3', '', 'weber@example.org', 1, 'Weber', 'Karl', '2019-03-01', '4000-01-01', 1, 12, 0, 'Commerzbank', '37040044', '532013000', 'Karl Weber', '0', '', '', '', '', 1);" &
        "INSERT INTO versicherungsnehmer (id, versicherungs_id, mitglied_id, sparte, verwendungszweck, grundwert, abschlussdatum, enddatum, aktiv, vn_anrede, vn_name, vn_vorname, vn_strasse, vn_plz, vn_ort, vn_telefon, vn_email, vn_email_aktiv, bank_institut, bank_blz, bank_konto, bank_inhaber, verwaltungsgebuehr, sonderbeitrag_nutzen, sonderbeitrag_wert, zusatzbeitrag, kommentar, zusatzspalte1, zusatzspalte2, zusatzspalte3) VALUES " &
        "(1, 1, 10000001, 1, 'Pferde Müller', 2, '2022-01-01', '4000-01-01', 1, 1, 'Müller', 'Hans', 'Hauptstr. 1', '50667', 'Köln', '', 'hans@example.org', 1, 'Commerzbank', '37040044', '532013000', 'Hans Müller', 2.5, 0, 0, 0, '', '', '', '')," &
        "(2, 1, 10000002, 1, 'Pferde Schmidt', 1, '2022-02-01', '4000-01-01', 1, 2, 'Schmidt', 'Eva', 'Ring 2', '80331', 'München', '', 'eva@example.org', 1, 'Commerzbank', '37040044', '532013000', 'Eva Schmidt', 2.5, 1, 10, 0, '', '', '', '');" &
        "INSERT INTO mailingliste (id, adresse, bundesland, schulform, adresse_aktiv) VALUES (1, 'info@schule.example', 'A', 1, 1), (2, 'post@kita.example', 'B', 1, 1);"

    ''' <summary>Ein Beitragseintrag 12, dessen Nummer die 1 und die 2 enthält (für die Filter auf eine Nummer).</summary>
    Friend Const Eintrag12 As String =
        "INSERT INTO versicherungsnehmer (id, versicherungs_id, mitglied_id, sparte, verwendungszweck, grundwert, abschlussdatum, enddatum, aktiv, vn_anrede, vn_name, vn_vorname, vn_strasse, vn_plz, vn_ort, vn_telefon, vn_email, vn_email_aktiv, bank_institut, bank_blz, bank_konto, bank_inhaber, verwaltungsgebuehr, sonderbeitrag_nutzen, sonderbeitrag_wert, zusatzbeitrag, kommentar, zusatzspalte1, zusatzspalte2, zusatzspalte3) VALUES " &
        "(12, 1, 10000002, 1, 'Pferde Zwölf', 1, '2023-01-01', '4000-01-01', 1, 1, 'Zwölf', 'Zora', 'Weg 12', '80331', 'München', '', 'zora@example.org', 1, 'Commerzbank', '37040044', '532013000', 'Zora Zwölf', 2.5, 0, 0, 0, '', '', '', '');"

    <Fact>
    Public Sub StartListetGruppenMitRechtenDieserStation()
        ' With the default rights string all eight module slots are granted, and the data is
        ' written before the window starts.
        Using h As New Hauptfenster(daten:=Gruppen)
            ' The ribbon items belong to the UI thread, so they are read through Lesen (Invoke)
            ' and not directly from the test thread.
            Dim tags = h.Lesen(Function() h.Fenster.cmbSelect.DropDownItems.Cast(Of RibbonItem).Select(Function(i) CStr(i.Tag)).ToList())
            ' CStr turns a missing Tag into an empty string, so items without a group tag drop out
            ' here. The expected order puts association 2 before association 1, so the list is not
            ' ordered by id.
            Assert.Equal({"verband_2", "verband_1", "versicherung_1", "mailingliste_1"}, tags.Where(Function(t) t <> "").ToArray())
            ' The Admin permission must follow from the all-ones rights row stored for this
            ' machine name.
            Assert.True(h.Lesen(Function() NOAH.Globales.blnPermissions(NOAH.Roles.Admin)))
            ' The label must show the freshly created test database, which proves the settings
            ' saved in the constructor were used.
            Assert.Equal(TestDatenbank.Datenbankname, h.Lesen(Function() h.Fenster.lblDB.Text))
        End Using
    End Sub

    ''' <summary>Die BIC-Liste kommt nur über HTTPS: ein Update-Server, der unverschlüsselt antwortet, ändert sie nicht.</summary>
    <Fact>
    Public Sub BicListeNurÜberHttps()
        ' A local listener plays the update server and answers over plain HTTP, not HTTPS.
        Dim server As New Net.HttpListener
        ' The port must match the updatepfad given to the Hauptfenster below.
        server.Prefixes.Add("http://127.0.0.1:18078/")
        server.Start()
        ' This thread answers requests until server.Close makes GetContext throw. The empty Catch
        ' then ends the loop quietly.
        Dim antworten As New Threading.Thread(Sub()
                                                  Try
                                                      Do
                                                          Dim ctx = server.GetContext()
                                                          ' The file-list request gets the running assembly's
                                                          ' own version. Every other path gets a one-entry BIC
                                                          ' list that would be stored if the program accepted
                                                          ' it.
                                                          Dim inhalt = If(ctx.Request.Url.AbsolutePath.EndsWith("getfilelist.php"),
                                                                        "<to_version>" & GetType(NOAH.frmMain).Assembly.GetName().Version.ToString() & "</to_version>",
                                                                        "<biclist><map><blz>37040044</blz><bic>ABCDDEFFXXX</bic><country>DE</country></map></biclist>")
                                                          ' The body is written as UTF-8 bytes, and closing
                                                          ' the response sends it.
                                                          Dim bytes = Text.Encoding.UTF8.GetBytes(inhalt)
                                                          ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                                                          ctx.Response.Close()
                                                      Loop
                                                  Catch
                                                  End Try
                                              End Sub) With {.IsBackground = True}
        antworten.Start()
        ' The path has no scheme; the program builds the request URL from it.
        Using h As New Hauptfenster(daten:=Gruppen, updatepfad:="127.0.0.1:18078/noah")
            ' The refusal appears only as a system message, not as a message box, so it is read
            ' from the SysInfo panel.
            Assert.Contains(h.Systemmeldungen(), Function(m) m.Contains("Fehler beim Update der BIC-Liste"))
            ' The seed data contains no bicliste rows, so any row found here could only have come
            ' from the unencrypted server.
            Assert.Equal(0L, CLng(TestDatenbank.Wert("SELECT COUNT(*) FROM bicliste")))
        End Using
        ' Closed after the window is disposed, which also ends the answering thread.
        server.Close()
    End Sub

    ''' <summary>
    ''' Each seeded group has exactly two records, so the expected count is 2 for all three tags.
    ''' </summary>
    <Theory>
    <InlineData("verband_1", 2, "Müller GmbH")>
    <InlineData("versicherung_1", 2, "Pferde Schmidt")>
    <InlineData("mailingliste_1", 2, "post@kita.example")>
    Public Sub GruppeÖffnenZeigtIhreDatensätze(tag As String, anzahl As Integer, text As String)
        Using h As New Hauptfenster(daten:=Gruppen)
            ' Throws InvalidOperationException if no list entry carries this tag.
            h.TabelleÖffnen(tag)
            Assert.Equal(anzahl, h.Lesen(Function() h.Fenster.dgView.Rows.Count))
            Assert.True(h.Lesen(Function() h.Fenster.dgView.Visible))
            ' All formatted cell values are flattened into one list, so the check does not depend
            ' on which column holds the text.
            Assert.Contains(text, h.Lesen(Function() h.Fenster.dgView.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell)).Select(Function(c) CStr(c.FormattedValue)).ToList()))
        End Using
    End Sub

End Class
