Imports MySql.Data.MySqlClient

''' <summary>
''' Slots of Globales.blnPermissions. 0 to 7 are the eight check boxes of the rights page in their
''' order; Admin is set when this workstation has a rights row (the start checks it).
''' </summary>
Public Enum Roles As Integer
    ''' <summary>
    ''' Each value is an index into the rights array. Values 0 to 7 are also the character positions
    ''' in the saved modules string.
    ''' </summary>
    Beobachtung = 0
    Mailing = 1
    Unterrichtung = 2
    Dokumentverwaltung = 3
    Serienbriefe = 4
    Export = 5
    Import = 6
    Löschen = 7
    ''' <summary>
    ''' Admin sits at 12, so arrays sized by it have 13 slots. This module never sets slots 8 to 11.
    ''' </summary>
    Admin = 12
End Enum

''' <summary>
''' Stored settings: database access data and update path per user in My.Settings (NOAH.exe.config),
''' SMTP data and module rights in system_config, view profiles in sichtprofile, and the system log.
''' </summary>
Module Settings

    ''' <summary>
    ''' Opens a new connection from the global access data on each call. The caller owns it and
    ''' closes it with Using. A failed Open throws to the caller.
    ''' </summary>
    Private Function Verbindung() As MySqlConnection
        Dim con As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        con.Open()
        Return con
    End Function

#Region "Lokale Einstellungen"
    ''' <summary>Zugangsdaten der Datenbank aus den Benutzereinstellungen lesen.</summary>
    Public Sub LoadDatabaseSettings(ByRef strHost As String, ByRef strPort As String, ByRef strDatenbank As String, ByRef strBenutzer As String, ByRef strPasswort As String)
        ' Values are copied one by one. If reading one setting throws, the ones before it already
        ' hold the new values and the rest keep the caller's values.
        Try
            strHost = My.Settings.DBHost
            strPort = My.Settings.DBPort
            strDatenbank = My.Settings.DBDatenbank
            strBenutzer = My.Settings.DBBenutzer
            strPasswort = My.Settings.DBPasswort
        Catch ex As Exception
            ' Unlesbare Benutzereinstellungen: die Werte bleiben, wie sie sind
        End Try
    End Sub

    Public Sub SaveDatabaseSettings(ByVal strHost As String, ByVal strPort As String, ByVal strDatenbank As String, ByVal strBenutzer As String, ByVal strPasswort As String)
        My.Settings.DBHost = strHost
        My.Settings.DBPort = strPort
        My.Settings.DBDatenbank = strDatenbank
        My.Settings.DBBenutzer = strBenutzer
        My.Settings.DBPasswort = strPasswort
        ' Without Save the new values would last only until the program ends.
        My.Settings.Save()
    End Sub

    ''' <summary>Host/Pfad des Update-Servers ohne Schema; ohne Eintrag bleibt der Vorgabewert.</summary>
    Public Sub LoadUpdatePath(ByRef strPfad As String)
        ' An empty entry keeps whatever default the caller passed in.
        If My.Settings.UpdatePfad <> "" Then strPfad = My.Settings.UpdatePfad
    End Sub
#End Region

#Region "system_config"
    Private Function ConfigLesen(con As MySqlConnection, strName As String) As String
        Dim cmd As New MySqlCommand("SELECT `value` FROM `system_config` WHERE `name` = @name", con)
        cmd.Parameters.AddWithValue("@name", strName)
        Dim wert = cmd.ExecuteScalar()
        ' ExecuteScalar gives Nothing when no row matches, and that becomes an empty string.
        ' Callers cannot tell a missing setting from an empty one.
        Return If(wert Is Nothing, "", wert.ToString)
    End Function

    Private Sub ConfigSchreiben(con As MySqlConnection, strName As String, strWert As String)
        ' MySQL REPLACE deletes a row with the same primary or unique key before inserting. With
        ' name as that key, a setting is overwritten rather than duplicated.
        Dim cmd As New MySqlCommand("REPLACE INTO `system_config` (`name`, `value`) VALUES (@name, @value)", con)
        cmd.Parameters.AddWithValue("@name", strName)
        cmd.Parameters.AddWithValue("@value", strWert)
        cmd.ExecuteNonQuery()
    End Sub

    Public Sub LoadSMTPSettings(ByRef strServer As String, ByRef strPort As String, ByRef strBenutzer As String, ByRef strPasswort As String, ByRef strAbsender As String)
        ' All five reads share one connection, and keys absent from system_config come back as
        ' empty strings. Connection errors are not caught here.
        Using con = Verbindung()
            strServer = ConfigLesen(con, "smtp_host")
            strPort = ConfigLesen(con, "smtp_port")
            strBenutzer = ConfigLesen(con, "smtp_username")
            strPasswort = ConfigLesen(con, "smtp_password")
            strAbsender = ConfigLesen(con, "smtp_senderaddress")
        End Using
    End Sub

    Public Sub SaveSMTPSettings(ByVal strServer As String, ByVal strPort As String, ByVal strBenutzer As String, ByVal strPasswort As String, ByVal strAbsender As String)
        ' Each value is its own statement with no transaction. If one write fails, the earlier
        ' ones stay saved.
        Using con = Verbindung()
            ConfigSchreiben(con, "smtp_host", strServer)
            ConfigSchreiben(con, "smtp_port", strPort)
            ConfigSchreiben(con, "smtp_username", strBenutzer)
            ConfigSchreiben(con, "smtp_password", strPasswort)
            ConfigSchreiben(con, "smtp_senderaddress", strAbsender)
        End Using
    End Sub

    ''' <summary>
    ''' Modulrechte dieser Station aus der Zeile modules_&lt;Rechnername&gt; ("0"/"1" je Slot 0 bis 7).
    ''' Gibt immer ein Feld bis Roles.Admin zurück; alles False ohne Zeile oder ohne Datenbank.
    ''' </summary>
    Public Function LoadModuleSettings() As Boolean()
        Dim blnRechte(Roles.Admin) As Boolean
        Try
            Using con = Verbindung()
                ' The key includes the machine name, so each workstation has its own rights row.
                Dim wert = ConfigLesen(con, "modules_" & Environment.MachineName)
                If wert <> "" Then
                    ' Reads at most eight characters. For example, "101" sets slots 0 and 2 to
                    ' True and slot 1 to False, and a ten-character value has its last two
                    ' ignored.
                    For i As Integer = 0 To Math.Min(wert.Length, Roles.Löschen + 1) - 1
                        blnRechte(i) = wert.Substring(i, 1) = "1"
                    Next
                    ' Any non-empty row marks the station as Admin, even if every slot is "0".
                    blnRechte(Roles.Admin) = True
                End If
            End Using
        Catch ex As Exception
            ' Any failure, such as an unreachable database, returns a fresh all-False array rather
            ' than a partly filled one.
            Return New Boolean(Roles.Admin) {}
        End Try
        Return blnRechte
    End Function

    ''' <summary>Schreibt die Slots 0 bis 7; danach hat diese Station Rechte gesetzt (Admin).</summary>
    Public Sub SaveModuleSettings(ByVal blnRechte() As Boolean)
        Dim strWert As String = ""
        ' Writes exactly eight characters, one per slot 0 to 7, so the array needs at least eight
        ' entries.
        For i As Integer = 0 To Roles.Löschen
            strWert &= If(blnRechte(i), "1", "0")
        Next
        Using con = Verbindung()
            ConfigSchreiben(con, "modules_" & Environment.MachineName, strWert)
        End Using
        ' Arrays are reference types, so this sets the Admin slot in the caller's array even
        ' though it is passed ByVal. It runs only after the write succeeded, and the array must
        ' reach Roles.Admin.
        blnRechte(Roles.Admin) = True
    End Sub
#End Region

#Region "Sichtprofile"
    ''' <summary>
    ''' Liest ein Sichtprofil. Profil 0 (kein gespeichertes Profil): alle Felder der aktuellen
    ''' Tabellenart sichtbar in natürlicher Reihenfolge, "00-asc", kein Filter.
    ''' </summary>
    Public Sub LoadTableSettings(ByVal intProfilID As Integer, ByRef blnSichtbar() As Boolean, ByRef intReihenfolge() As Integer, ByRef strSortierung As String, ByRef strFilter As String, ByVal blnAnwenden As Boolean)
        ' The default field count follows the selected view. Names starting with versicherung or
        ' mail pick those field lists, and anything else uses the association fields.
        Dim intAnzahl As Integer = strVerbandFelder.Count
        If strCurrentlySelected.StartsWith("versicherung") Then
            intAnzahl = strVersicherungFelder.Count
        ElseIf strCurrentlySelected.StartsWith("mail") Then
            intAnzahl = strMailingFelder.Count
        End If
        Dim strSichtbar As String = New String("1"c, intAnzahl)
        Dim strReihenfolge As String = ""
        For i As Integer = 0 To intAnzahl - 1
            ' With three fields the defaults are visibility "111" and order "000102".
            strReihenfolge &= i.ToString("00")
        Next
        strSortierung = "00-asc"
        strFilter = ""

        ' An id with no matching row keeps the defaults built above.
        If intProfilID <> 0 Then
            Using con = Verbindung()
                Dim cmd As New MySqlCommand("SELECT * FROM `sichtprofile` WHERE `id` = @id", con)
                cmd.Parameters.AddWithValue("@id", intProfilID)
                Using dr = cmd.ExecuteReader()
                    If dr.Read Then
                        strSichtbar = dr("spalten_sichtbar")
                        strReihenfolge = dr("spalten_reihenfolge")
                        strSortierung = dr("sortierung")
                        strFilter = dr("spalten_filter")
                    End If
                End Using
            End Using
        End If

        ' Array sizes come from the stored strings, not from the current field count. A profile
        ' saved for a different field list gives arrays of its own length.
        ReDim blnSichtbar(strSichtbar.Length - 1)
        For i As Integer = 0 To strSichtbar.Length - 1
            blnSichtbar(i) = strSichtbar.Substring(i, 1) = "1"
        Next
        ' Each entry takes two digits, and integer division drops a trailing odd character. For
        ' example, "00010" yields two entries, 0 and 1.
        ReDim intReihenfolge(strReihenfolge.Length \ 2 - 1)
        For i As Integer = 0 To intReihenfolge.Length - 1
            intReihenfolge(i) = CInt(strReihenfolge.Substring(i * 2, 2))
        Next
    End Sub

    ''' <summary>Profil 0 legt ein neues Profil für diese Station an, sonst wird das Profil geändert.</summary>
    Public Sub SaveTableSettings(ByVal intProfilID As Integer, ByVal blnSichtbar() As Boolean, ByVal intReihenfolge() As Integer, ByVal strSortierung As String, ByVal strFilter As String, ByVal strTabellentyp As String, ByVal strProfilname As String)
        Dim strSichtbar As String = ""
        ' Encodes the inverse of LoadTableSettings: one character per column for visibility and
        ' two digits per order entry.
        For Each b In blnSichtbar
            strSichtbar &= If(b, "1", "0")
        Next
        Dim strReihenfolge As String = ""
        For Each i In intReihenfolge
            strReihenfolge &= i.ToString("00")
        Next

        Using con = Verbindung()
            Dim cmd As MySqlCommand
            ' Only a new profile records the station. An update leaves originalstation as it was.
            If intProfilID = 0 Then
                cmd = New MySqlCommand("INSERT INTO `sichtprofile` (profilname, originalstation, tabellentyp, spalten_sichtbar, spalten_reihenfolge, spalten_filter, sortierung) VALUES (@name, @station, @typ, @sichtbar, @reihenfolge, @filter, @sortierung)", con)
                cmd.Parameters.AddWithValue("@station", Environment.MachineName)
            Else
                cmd = New MySqlCommand("UPDATE `sichtprofile` SET profilname = @name, tabellentyp = @typ, spalten_sichtbar = @sichtbar, spalten_reihenfolge = @reihenfolge, spalten_filter = @filter, sortierung = @sortierung WHERE id = @id", con)
                cmd.Parameters.AddWithValue("@id", intProfilID)
            End If
            cmd.Parameters.AddWithValue("@name", strProfilname)
            cmd.Parameters.AddWithValue("@typ", strTabellentyp)
            cmd.Parameters.AddWithValue("@sichtbar", strSichtbar)
            cmd.Parameters.AddWithValue("@reihenfolge", strReihenfolge)
            cmd.Parameters.AddWithValue("@filter", strFilter)
            cmd.Parameters.AddWithValue("@sortierung", strSortierung)
            cmd.ExecuteNonQuery()
        End Using
    End Sub
#End Region

    ''' <summary>Ein Eintrag in system_log (Zeitpunkt, Station, Text); Fehler werden verschluckt.</summary>
    Public Sub SystemLogEntry(ByVal strEintrag As String)
        ' Errors are swallowed, so a failed log write never interrupts the caller.
        Try
            Using con = Verbindung()
                ' NOW() takes the database server's clock, not the workstation's.
                Dim cmd As New MySqlCommand("INSERT INTO `system_log` (zeitpunkt, station, eintrag) VALUES (NOW(), @station, @eintrag)", con)
                cmd.Parameters.AddWithValue("@station", Environment.MachineName)
                cmd.Parameters.AddWithValue("@eintrag", strEintrag)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
        End Try
    End Sub

End Module
