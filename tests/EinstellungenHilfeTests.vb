Imports System.Threading

''' <summary>
''' Einstellungen (Modulrechte, Datenbank- und SMTP-Zugang, Systemprotokoll, je hinter dem
''' Sicherheitscode), Hilfe (Update-Verlauf, Feedback, Info, Handbücher, Fernwartung) und die
''' Aktionen der Systemmeldungen, über das Hauptfenster.
''' Den Sicherheitscode beantwortet ein Test nur so, wie ein angenommener Code eines Administrators
''' den Dialog schließt (DialogResult OK); er berechnet oder tippt nie einen Code.
''' </summary>
Public Class EinstellungenHilfeTests

    ''' <summary>Ordner, in den der lokale Mailserver jede Mail legt (.ci/run, README).</summary>
    Private Const Mailordner As String = "/tmp/noah-mails/new"

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it with OK, exactly as an accepted code would;
    ''' no code is entered.
    ''' </summary>
    Private Shared ReadOnly CodeAngenommen As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.OK

    ''' <summary>
    ''' Types a wrong code and confirms it, so the security-code dialog takes its rejection path.
    ''' </summary>
    Private Shared ReadOnly CodeFalsch As Action(Of Form) =
        Sub(f)
            Dim dlg = CType(f, NOAH.frmSecuritycode)
            dlg.txtCode.Text = "falsch"
            dlg.btnOK.PerformClick()
        End Sub

    ''' <summary>Klickt die neueste Systemmeldung an, die teil enthält.</summary>
    Private Shared Sub MeldungAnklicken(h As Hauptfenster, teil As String)
        ' First throws if no message contains teil. The text is matched in sub-item 1, and the
        ' selection is cleared so only the found item is selected when the protected OnClick is
        ' raised through reflection.
        h.Ausführen(Sub()
                        Dim lv = h.Fenster.SysInfo.lvMeldungen
                        Dim itm = lv.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text.Contains(teil))
                        lv.SelectedItems.Clear()
                        itm.Selected = True
                        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lv, {EventArgs.Empty})
                    End Sub)
    End Sub

    ''' <summary>Wartet bis zu 20 s, bis f etwas liefert.</summary>
    Private Shared Function Warten(Of T As Class)(f As Func(Of T)) As T
        ' 200 tries with 100 ms pauses give about 20 s. The function returns Nothing if f never
        ' delivers a value.
        For i = 1 To 200
            Dim wert = f()
            If wert IsNot Nothing Then Return wert
            Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    ''' <summary>Die beim lokalen Mailserver angekommene Mail, die text enthält.</summary>
    Private Shared Function Mail(text As String) As String
        ' Each try rereads every file in the mail folder, because the server may deliver the mail
        ' after the click returns.
        Return Warten(Function() Directory.GetFiles(Mailordner).Select(Function(d) File.ReadAllText(d)).FirstOrDefault(Function(m) m.Contains(text)))
    End Function

    Private Shared Function Config(name As String) As Object
        ' Assert.Null on a deleted station expects this to yield Nothing when no config row with
        ' that name exists.
        Return TestDatenbank.Wert("SELECT value FROM system_config WHERE name = '" & name & "'")
    End Function

    ''' <summary>Ein Steuerelement des Hauptfensters nach seinem Namen.</summary>
    Private Shared Function Element(h As Hauptfenster, name As String) As Object
        ' VB exposes designer controls declared WithEvents as properties, so a control can be
        ' fetched by the name passed in from InlineData.
        Return GetType(NOAH.frmMain).GetProperty(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(h.Fenster)
    End Function

    Private Shared Function ProgrammOrdner() As String
        Dim ordner = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test binaries' folder, one parent at a time, until it finds the folder
        ' with the stub programs.
        Do Until File.Exists(Path.Combine(ordner, "stubs", "programme", "teamviewer.exe"))
            ordner = Path.GetDirectoryName(ordner.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return Path.Combine(ordner, "stubs", "programme")
    End Function

#Region "Einstellungen hinter dem Sicherheitscode"

    <Fact>
    Public Sub ModulrechteSpeichernUndStationLöschen()
        ' A rights row for a second station, KASSE2, puts two entries into the station list.
        Using h As New Hauptfenster(daten:="INSERT INTO system_config VALUES ('modules_KASSE2', '10100000');" & HauptfensterTests.Gruppen)
            h.TabelleÖffnen("verband_1")
            h.Antworten.Enqueue(CodeAngenommen)
            h.Klicken(h.Fenster.btnModule)
            Assert.True(h.Lesen(Function() h.Fenster.pnlModule.Visible AndAlso h.Fenster.chkLöschen.Checked))
            Assert.Equal({"KASSE2", Environment.MachineName}, h.Lesen(Function() h.Fenster.lstStations.Items.Cast(Of String).ToArray()))

            h.Ausführen(Sub()
                            h.Fenster.chkMailing.Checked = False
                            h.Fenster.chkLöschen.Checked = False
                            h.Fenster.btnModuleSpeichern.PerformClick()
                        End Sub)
            ' Slots 0 to 7 are Notizen, Email, Buchung, Dokumente, Serienbrief, Export, Import,
            ' Löschen. Unchecking Mailing and Löschen clears slots 1 and 7 and gives "10111110".
            Assert.Equal("10111110", Config("modules_" & Environment.MachineName))
            ' Saving closes the panel and applies the new rights at once, disabling the buttons
            ' for email and deleting.
            Assert.False(h.Lesen(Function() h.Fenster.pnlModule.Visible OrElse h.Fenster.btnDatensatzLöschen.Enabled OrElse h.Fenster.btnEmailSenden.Enabled))
            Assert.True(h.Lesen(Function() h.Fenster.dgView.Visible AndAlso h.Fenster.btnNotizen.Enabled))

            h.Antworten.Enqueue(CodeAngenommen)
            h.Klicken(h.Fenster.btnModule)
            h.Ausführen(Sub()
                            h.Fenster.lstStations.SelectedItem = "KASSE2"
                            h.Fenster.btnStationLöschen.PerformClick()
                        End Sub)
            ' Deleting a station removes its modules_ row from system_config.
            Assert.Null(Config("modules_KASSE2"))
            Assert.Equal("Anzahl gesamt: 1", h.Lesen(Function() h.Fenster.lblCount.Text))
            ' Schließen über den Knopf stellt die Rechte dieser Station wieder her wie die anderen Seiten
            h.Klicken(h.Fenster.btnModule)
            ' The second click on btnModule closes the page without saving and must re-enable the
            ' remaining buttons of this station.
            Assert.True(h.Lesen(Function() h.Fenster.btnEinstellungen.Enabled AndAlso h.Fenster.btnNotizen.Enabled AndAlso h.Fenster.cmbSelect.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub DatenbankzugangÄndern()
        Using h As New Hauptfenster()
            h.Antworten.Enqueue(CodeAngenommen)
            h.Klicken(h.Fenster.btnDatabase)
            ' The fields show the connection the test database was opened with.
            Assert.Equal({"127.0.0.1", "3306", TestDatenbank.Datenbankname, "noah", "noah"},
                         h.Lesen(Function() {h.Fenster.txtHost.Text, h.Fenster.txtPort.Text, h.Fenster.txtDatabase.Text, h.Fenster.txtUsername.Text, h.Fenster.txtPassword.Text}))

            h.Ausführen(Sub()
                            h.Fenster.txtHost.Text = "localhost"
                            h.Fenster.btnDatabaseSpeichern.PerformClick()
                        End Sub)
            ' A saved host goes both into the persistent settings and into the running global
            ' connection host.
            Assert.Equal("localhost", NOAH.My.MySettings.Default.DBHost)
            Assert.Equal("localhost", NOAH.Globales.sHost)
            ' Die Rechte dieser Station kommen über den neuen Zugang
            Assert.True(h.Lesen(Function() NOAH.Globales.blnPermissions(NOAH.Roles.Admin) AndAlso Not h.Fenster.pnlDatabase.Visible))
            Assert.Contains(h.Systemmeldungen(), Function(m) m.Contains("neue Datenbankzugangsdaten"))
        End Using
    End Sub

    <Fact>
    Public Sub SmtpZugangÄndern()
        ' Only host and port are seeded. The expected sender address "noah@localhost" comes from a
        ' default used when no sender address is stored.
        Using h As New Hauptfenster(daten:="INSERT INTO system_config VALUES ('smtp_host', '127.0.0.1'), ('smtp_port', '25');")
            h.Antworten.Enqueue(CodeAngenommen)
            h.Klicken(h.Fenster.btnSmtp)
            Assert.Equal({"127.0.0.1", "25", "noah@localhost"}, h.Lesen(Function() {h.Fenster.txtSMTPHost.Text, h.Fenster.txtSMTPPort.Text, h.Fenster.txtSMTPSenderAddress.Text}))

            h.Ausführen(Sub()
                            h.Fenster.txtSMTPHost.Text = "mail.example.org"
                            h.Fenster.txtSMTPPort.Text = "587"
                            h.Fenster.txtSMTPUser.Text = "verein"
                            h.Fenster.txtSMTPPassword.Text = "geheim"
                            h.Fenster.txtSMTPSenderAddress.Text = "vorstand@example.org"
                            h.Fenster.btnSMTPSpeichern.PerformClick()
                        End Sub)
            ' Every field is stored as its own system_config row named smtp_ plus the field.
            Assert.Equal({"mail.example.org", "587", "verein", "geheim", "vorstand@example.org"},
                         {"host", "port", "username", "password", "senderaddress"}.Select(Function(n) CStr(Config("smtp_" & n))).ToArray())
            Assert.False(h.Lesen(Function() h.Fenster.pnlSMTP.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub SystemprotokollZeigtNeuesteEinträgeZuerst()
        ' The older entry is inserted first, so newest-first order has to come from the query, not
        ' from insertion order.
        Using h As New Hauptfenster(daten:="INSERT INTO system_log (zeitpunkt, station, eintrag) VALUES ('2024-03-01 10:00', 'KASSE2', 'Mitglied angelegt'), ('2024-03-02 11:00', 'KASSE2', 'Lastschrift erstellt');")
            h.Antworten.Enqueue(CodeAngenommen)
            h.Klicken(h.Fenster.btnLog)
            Dim einträge = h.Lesen(Function() h.Fenster.dgLog.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("eintrag").Value)).ToList())
            Assert.True(h.Lesen(Function() h.Fenster.dgLog.Visible))
            ' Only entries starting with L or M are kept, which drops any log rows the program
            ' writes itself during the test.
            Assert.Equal({"Lastschrift erstellt", "Mitglied angelegt"}, einträge.Where(Function(e) e.StartsWith("L") Or e.StartsWith("M")).ToArray())
            h.Klicken(h.Fenster.btnLog)
            Assert.False(h.Lesen(Function() h.Fenster.dgLog.Visible))
        End Using
    End Sub

#End Region

#Region "Hilfe"

    <Fact>
    Public Sub UpdateVerlaufAusSystemmeldungUndMenü()
        Dim station = Environment.MachineName
        ' Two texts for this station and one for KASSE2; only this station's texts should be shown
        ' and consumed.
        Using h As New Hauptfenster(daten:="INSERT INTO update_texts (name, version, zeitpunkt, text) VALUES ('" & station & "', '1.1.0', '2024-01-10', 'Fehler behoben'), ('" & station & "', '1.2.0', '2024-05-01', 'Neue Ansicht'), ('KASSE2', '1.2.0', '2024-05-01', 'Neue Ansicht');")
            Dim texte As New List(Of String)
            ' The action records the text of the updates dialog and closes it, so the same answer
            ' can be queued once per opening.
            Dim lesen As Action(Of Form) = Sub(f)
                                               texte.Add(CType(f, NOAH.frmUpdates).txtUpdates.Text)
                                               f.Close()
                                           End Sub
            h.Antworten.Enqueue(lesen)
            MeldungAnklicken(h, "Möchten Sie wissen, was es Neues gibt?")
            ' Versions are listed newest first, each with its date as dd.MM.yyyy and a blank line
            ' between them.
            Assert.Matches("^Version 1\.2\.0 \(01\.05\.2024\)\r?\nNeue Ansicht\r?\n\r?\nVersion 1\.1\.0 \(10\.01\.2024\)\r?\nFehler behoben", texte(0))
            ' Reading deletes this station's two rows and keeps the row for KASSE2.
            Assert.Equal(1L, TestDatenbank.Wert("SELECT COUNT(*) FROM update_texts"))

            h.Antworten.Enqueue(lesen)
            h.Klicken(h.Fenster.btnUpdateHistory)
            ' Because the texts were consumed, the menu button then finds nothing new to show.
            Assert.Contains("keine neuen Update-Hinweise", texte(1))
        End Using
    End Sub

    <Fact>
    Public Sub FeedbackKommtBeimMailserverAn()
        ' A unique GUID lets Mail find this very message among mails from other tests in the
        ' shared folder.
        Dim kennung = "Feedback " & Guid.NewGuid().ToString("N")
        Using h As New Hauptfenster()
            h.Antworten.Enqueue(New Action(Of Form)(Sub(f)
                                                        Dim fb = CType(f, NOAH.frmFeedback)
                                                        fb.txtName.Text = "Erika Probe"
                                                        fb.txtEmailadresse.Text = "erika@example.org"
                                                        fb.txtMessage.Text = kennung
                                                        fb.btnOK.PerformClick()
                                                    End Sub))
            h.Klicken(h.Fenster.btnFeedback)
            Dim text = Mail(kennung)
            Assert.NotNull(text)
            Assert.Contains("Subject: NOAH Feedback", text)
            Assert.Contains("DB = " & TestDatenbank.Datenbankname, text)
            Assert.Contains("angegebene Emailadresse: erika@example.org", text)
            Assert.Contains(h.Systemmeldungen(), Function(m) m.Contains("Vielen herzlichen Dank"))
        End Using
    End Sub

    <Fact>
    Public Sub InfoZeigtVersion()
        Using h As New Hauptfenster()
            h.Klicken(h.Fenster.btnInfo)
            ' The version message is looked for among the messages shown, not among the system
            ' messages.
            Assert.Contains(h.Meldungen, Function(m) m.StartsWith("NOAH v" & GetType(NOAH.frmMain).Assembly.GetName().Version.ToString))
        End Using
    End Sub

    <Theory>
    <InlineData("btnHandbuch", "Dokumentation.pdf")>
    <InlineData("btnSEPAHandbuch", "SEPAUpdate.pdf")>
    Public Sub HandbuchÖffnetPdfAusDemProgrammordner(knopf As String, datei As String)
        Using öffner As New Hauptfenster.Öffner, h As New Hauptfenster()
            h.Klicken(CType(Element(h, knopf), RibbonButton))
            Dim geöffnet = öffner.Geöffnet()
            ' The manual is expected next to the program assembly, and the stub opener records
            ' which path was handed over.
            Assert.Equal(Path.Combine(Path.GetDirectoryName(GetType(NOAH.frmMain).Assembly.Location), datei), geöffnet)
            Assert.StartsWith("%PDF-", File.ReadAllText(geöffnet))
        End Using
    End Sub

    <Fact>
    Public Sub FernwartungStartetProgramm()
        ' GetTempFileName creates the file, so it is deleted right away; its reappearance then
        ' shows that the stub program ran.
        Dim protokoll = Path.GetTempFileName()
        File.Delete(protokoll)
        Dim pfad = Environment.GetEnvironmentVariable("PATH")
        ' The stub folder goes first in PATH, with the ':' separator, so teamviewer.exe is found
        ' there before any real program.
        Environment.SetEnvironmentVariable("PATH", ProgrammOrdner() & ":" & pfad)
        Environment.SetEnvironmentVariable("NOAH_FERNWARTUNG_LOG", protokoll)
        Try
            Using h As New Hauptfenster()
                h.Klicken(h.Fenster.btnTeamviewer)
                ' The stub writes its log to the file named in NOAH_FERNWARTUNG_LOG, and its
                ' content must name the program that was started.
                Assert.Contains("teamviewer.exe", Warten(Function() If(File.Exists(protokoll), File.ReadAllText(protokoll), Nothing)))
            End Using
        Finally
            ' PATH and the log variable are restored even when the test fails, so later tests do
            ' not run the stub.
            Environment.SetEnvironmentVariable("PATH", pfad)
            Environment.SetEnvironmentVariable("NOAH_FERNWARTUNG_LOG", Nothing)
        End Try
    End Sub

#End Region

#Region "Aktionen der Systemmeldungen"

    ''' <summary>Die Warnung zum abgelaufenen Eintrag 2 öffnet seine Gruppe, gefiltert auf genau ihn (nicht auch Eintrag 12).</summary>
    <Fact>
    Public Sub EnddatumWarnungÖffnetGruppeMitIdFilter()
        ' Entry 2 gets an end date in the past, and Eintrag12 adds an entry whose id also contains
        ' a 2.
        Using h As New Hauptfenster(daten:=HauptfensterTests.Gruppen & HauptfensterTests.Eintrag12 & "UPDATE versicherungsnehmer SET enddatum = '2023-12-31' WHERE id = 2;")
            h.TabelleÖffnen("versicherung_1")
            ' Switching to verband_2 first means the click has to change the selected group back
            ' to versicherung_1.
            h.TabelleÖffnen("verband_2")
            MeldungAnklicken(h, "deren Enddatum heute oder früher war")
            Assert.Equal("versicherung_1", h.Lesen(Function() NOAH.Globales.strCurrentlySelected))
            Assert.Equal({"2"}, h.Lesen(Function() h.Fenster.dgView.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("id").Value)).ToArray()))
        End Using
    End Sub

    <Fact>
    Public Sub FehlermeldungAlsFehlerberichtSenden()
        Dim kennung = "Bericht " & Guid.NewGuid().ToString("N")
        Using h As New Hauptfenster()
            ' Ein Fehler im Ablauf: das Systemprotokoll fehlt in der Datenbank
            TestDatenbank.Ausführen("DROP TABLE system_log")
            h.Antworten.Enqueue(CodeAngenommen)
            h.Klicken(h.Fenster.btnLog)
            ' Yes agrees to send a report, and the queued text input supplies the unique marker
            ' that is then searched for in the mail.
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            h.Antworten.Enqueue(Hauptfenster.Eingabe(kennung))
            MeldungAnklicken(h, "Fehler in SystemLog()")
            Dim text = Mail(kennung)
            Assert.NotNull(text)
            Assert.Contains("Subject: NOAH BugReport", text)
            ' The report mail contains the error text, which names the missing table.
            Assert.Contains("system_log", text)
        End Using
    End Sub

#End Region

#Region "Regeln"

    ''' <summary>Jedes Recht schaltet seine Knöpfe; die Knöpfe in Slot-Reihenfolge 0 bis 7.</summary>
    <Theory>
    <InlineData("10100101")>
    <InlineData("01011010")>
    Public Sub RechteSchaltenIhreKnöpfe(rechte As String)
        Using h As New Hauptfenster(rechte:=rechte, daten:=HauptfensterTests.Gruppen)
            h.TabelleÖffnen("verband_1")
            Dim an = h.Lesen(Function()
                                 Dim f = h.Fenster
                                 ' The buttons are read in slot order, so "10100101" enables
                                 ' Notizen, Buchung, Serienbrief and DatensatzLöschen.
                                 Return String.Concat({f.btnNotizen, f.btnEmailSenden, f.btnBuchung, f.btnDokumente, f.btnSerienbrief, f.btnExport, f.btnImport, f.btnDatensatzLöschen}.Select(Function(b) If(b.Enabled, "1", "0")))
                             End Function)
            Assert.Equal(rechte, an)
        End Using
    End Sub

    ''' <summary>Ohne Rechte bleiben die Daten gesperrt; die Einstellungen bleiben erreichbar und setzen die Rechte.</summary>
    <Fact>
    Public Sub OhneRechteNurEinstellungenErreichbar()
        Using h As New Hauptfenster(rechte:=Nothing, daten:=HauptfensterTests.Gruppen)
            Dim f = h.Fenster
            ' Twelve flags: the nine data panels stay disabled, and the three configuration tabs
            ' stay enabled.
            Assert.Equal("000000000111", h.Lesen(Function() String.Concat({f.panDatensatz, f.panAnsicht, f.panBuchung, f.panEmail, f.panSelect, f.panSerienbrief, f.panImportExport, f.panStatistiken, f.panLöschen, f.tabKonfiguration, f.tabZugangsdaten, f.tabLog}.Select(Function(p) If(p.Enabled, "1", "0")))))
            Assert.Contains(h.Systemmeldungen(), Function(m) m.Contains("keine Modulberechtigungen"))
            h.Antworten.Enqueue(CodeAngenommen)
            h.Klicken(f.btnModule)
            h.Ausführen(Sub()
                            f.chkNotizen.Checked = True
                            f.btnModuleSpeichern.PerformClick()
                        End Sub)
            ' Checking only Notizen gives a 1 in slot 0 alone, "10000000". Saving also grants this
            ' station the Admin permission.
            Assert.Equal("10000000", Config("modules_" & Environment.MachineName))
            Assert.True(h.Lesen(Function() NOAH.Globales.blnPermissions(NOAH.Roles.Admin)))
        End Using
    End Sub

    <Theory>
    <InlineData("btnModule", "pnlModule")>
    <InlineData("btnDatabase", "pnlDatabase")>
    <InlineData("btnSmtp", "pnlSMTP")>
    <InlineData("btnLog", "dgLog")>
    Public Sub OhneAngenommenenCodeBleibtDieSeiteZu(knopf As String, seite As String)
        Using h As New Hauptfenster()
            ' The wrong code is rejected, so the requested page must stay hidden and a message
            ' must report the wrong code.
            h.Antworten.Enqueue(CodeFalsch)
            h.Klicken(CType(Element(h, knopf), RibbonButton))
            Assert.False(h.Lesen(Function() CType(Element(h, seite), Control).Visible))
            Assert.Contains(h.Systemmeldungen(), Function(m) m.Contains("Der angegebene Code ist falsch!"))
        End Using
    End Sub

#End Region

End Class
