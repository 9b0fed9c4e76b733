''' <summary>
''' Checks three Settings helpers against shared application state: the update path copied from the
''' user settings into a ByRef argument, the default table layout used when no profile is stored,
''' and the system log row written to the test database.
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub Updatepfad_aus_den_Benutzereinstellungen()
        Dim pfad = "www.vorgabe.example/noah"
        Settings.LoadUpdatePath(pfad)
        Assert.Equal("www.vorgabe.example/noah", pfad)
        Global.NOAH.My.MySettings.Default.UpdatePfad = "127.0.0.1:8080/noah"
        Settings.LoadUpdatePath(pfad)
        ' The global setting is cleared before the assertion so that a failing check cannot leave
        ' the test path behind for other tests.
        Global.NOAH.My.MySettings.Default.UpdatePfad = ""
        Assert.Equal("127.0.0.1:8080/noah", pfad)
    End Sub

    <Fact>
    Public Sub Ohne_Profil_alle_Felder_der_Tabellenart()
        NOAH.Globales.strCurrentlySelected = "mailingliste_1"
        Dim sicht(1) As Boolean, reihe(1) As Integer, sort = "x", filter = "x"
        ' The two-element arrays are replaced with six entries, one per field of the mailing list
        ' table, so the arrays are passed ByRef; "00-asc" means ascending on the first column, and
        ' the filter is empty.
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
