Public Class SettingsTests

    <Fact>
    Public Sub Datenbankzugang_und_Updatepfad_aus_den_Benutzereinstellungen()
        Dim alt(4) As String
        Settings.LoadDatabaseSettings(alt(0), alt(1), alt(2), alt(3), alt(4))
        Try
            Settings.SaveDatabaseSettings("db.example", "3307", "noah_x", "anna", "geheim")
            Dim h = "", p = "", d = "", u = "", w = ""
            Settings.LoadDatabaseSettings(h, p, d, u, w)
            Assert.Equal({"db.example", "3307", "noah_x", "anna", "geheim"}, {h, p, d, u, w})
        Finally
            Settings.SaveDatabaseSettings(alt(0), alt(1), alt(2), alt(3), alt(4))
        End Try

        Dim pfad = "www.vorgabe.example/noah"
        Settings.LoadUpdatePath(pfad)
        Assert.Equal("www.vorgabe.example/noah", pfad)
        Global.NOAH.My.MySettings.Default.UpdatePfad = "127.0.0.1:8080/noah"
        Settings.LoadUpdatePath(pfad)
        Global.NOAH.My.MySettings.Default.UpdatePfad = ""
        Assert.Equal("127.0.0.1:8080/noah", pfad)
    End Sub

    <Fact>
    Public Sub SMTP_in_system_config()
        TestDatenbank.NeuAnlegen()
        Settings.SaveSMTPSettings("smtp.example", "587", "anna", "geheim", "verein@example.org")
        Dim s = "", p = "", u = "", w = "", a = ""
        Settings.LoadSMTPSettings(s, p, u, w, a)
        Assert.Equal({"smtp.example", "587", "anna", "geheim", "verein@example.org"}, {s, p, u, w, a})
        Assert.Equal("verein@example.org", TestDatenbank.Wert("SELECT value FROM system_config WHERE name = 'smtp_senderaddress'"))
    End Sub

    <Fact>
    Public Sub Modulrechte_ohne_und_mit_Zeile_dieser_Station()
        TestDatenbank.NeuAnlegen()
        Dim rechte = Settings.LoadModuleSettings()
        Assert.True(rechte.Length > Roles.Admin)
        Assert.DoesNotContain(True, rechte)

        rechte(Roles.Mailing) = True
        rechte(Roles.Löschen) = True
        Settings.SaveModuleSettings(rechte)
        rechte = Settings.LoadModuleSettings()
        Assert.Equal({False, True, False, False, False, False, False, True}, rechte.Take(8).ToArray)
        Assert.True(rechte(Roles.Admin))
        Assert.Equal(1L, TestDatenbank.Wert("SELECT COUNT(*) FROM system_config WHERE name = 'modules_" & Environment.MachineName & "'"))
    End Sub

    <Fact>
    Public Sub Sichtprofil_speichern_und_laden()
        TestDatenbank.NeuAnlegen()
        Settings.SaveTableSettings(0, {True, False, True}, {2, 0, 1}, "01-desc", "id=5;" & vbCrLf, "mailingliste", "Test")
        Dim id = CInt(TestDatenbank.Wert("SELECT id FROM sichtprofile WHERE profilname = 'Test'"))
        Assert.Equal("101|020001", TestDatenbank.Wert("SELECT CONCAT(spalten_sichtbar, '|', spalten_reihenfolge) FROM sichtprofile"))
        Settings.SaveTableSettings(id, {False, True, True}, {0, 2, 1}, "02-asc", "adresse=a;" & vbCrLf, "mailingliste", "Test")

        Dim sicht(1) As Boolean, reihe(1) As Integer, sort = "", filter = ""
        Settings.LoadTableSettings(id, sicht, reihe, sort, filter, True)
        Assert.Equal({False, True, True}, sicht)
        Assert.Equal({0, 2, 1}, reihe)
        Assert.Equal("02-asc", sort)
        Assert.Equal("adresse=a;" & vbCrLf, filter)
    End Sub

    <Fact>
    Public Sub Ohne_Profil_alle_Felder_der_Tabellenart()
        NOAH.Globales.strCurrentlySelected = "mailingliste_1"
        Dim sicht(1) As Boolean, reihe(1) As Integer, sort = "x", filter = "x"
        Settings.LoadTableSettings(0, sicht, reihe, sort, filter, False)
        NOAH.Globales.strCurrentlySelected = ""
        Assert.Equal(Enumerable.Repeat(True, 6), sicht)
        Assert.Equal(Enumerable.Range(0, 6), reihe)
        Assert.Equal("00-asc", sort)
        Assert.Equal("", filter)
    End Sub

    <Fact>
    Public Sub Systemlog_Eintrag()
        TestDatenbank.NeuAnlegen()
        Settings.SystemLogEntry("Notiz '7' gelöscht")
        Assert.Equal(Environment.MachineName & "|Notiz '7' gelöscht", TestDatenbank.Wert("SELECT CONCAT(station, '|', eintrag) FROM system_log WHERE zeitpunkt > NOW() - INTERVAL 1 MINUTE"))
    End Sub

End Class
