Imports MySql.Data.MySqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Net.Mail
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.VisualBasic.FileIO
Imports System.Security
Imports NOAH.Globales.Hilfsmethoden

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Click handler of the table-chooser buttons, also callable directly. It resets the view,
    ''' loads the extra-column settings and view profiles, queries the chosen table type, labels and
    ''' converts the columns, rebuilds the view-profile menu, applies the default profile and
    ''' finally posts warnings about records whose active flag no longer matches their dates.
    ''' </summary>
    Friend Sub ComboHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        cmbSelect.CloseDropDown()

        ' sender is used late-bound, so any sender exposing Text and Tag works here, not only the
        ' ribbon buttons built in RefreshCombobox.
        Dim strDropDownName As String = sender.Text

        ' Names over 25 characters are cut to their first 20 for the caption; a 30-character name
        ' shows 20 characters, while one of 25 stays whole.
        If strDropDownName.Length > 25 Then
            cmbSelect.Text = strDropDownName.Substring(0, 20)
        Else
            cmbSelect.Text = strDropDownName
        End If

        ' The loading state begun here is ended at the bottom only when neither member list is
        ' filled; the Catch does not call EndLoading.
        StartLoading("Laden...")

        ' This one connection serves every query of the switch; it is opened after the view reset
        ' and closed either after the menu rebuild or in the Catch.
        Dim Verbindung As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try

            ' A filter left from the previous table is dropped before the new data is bound.
            Me.bsDatensatz.RemoveFilter()

            ' Whatever table type follows, only the main grid and its filter panel stay visible;
            ' the other grids and filter panels are hidden.
            dgView.Visible = True
            pnlFilters.Visible = True
            pnlVersicherungen.Visible = False
            pnlVereine.Visible = False
            dgBuchungen.Visible = False
            pnlFilters2.Visible = False
            dgMailing.Visible = False
            pnlFilters3.Visible = False

            ' For the tag "verband_7" the type is "verband" and the id "7"; the id stays a string
            ' and reaches MySQL only as a parameter, and a tag without "_" yields the same text
            ' for both.
            Dim strTableType = sender.Tag.ToString.Split("_").First
            Dim strID = sender.Tag.ToString.Split("_").Last

            ' These lists are filled only when e is not Nothing and decide which warnings follow
            ' the load.
            Dim liMitgliederArchivieren As List(Of Integer) = New List(Of Integer)
            Dim liMitgliederReaktivieren As List(Of Integer) = New List(Of Integer)
            Dim liBeitragsnehmerArchivieren As List(Of Integer) = New List(Of Integer)
            Dim liBeitragsnehmerReaktivieren As List(Of Integer) = New List(Of Integer)

            ' Stays False until the new table is bound and the menus are rebuilt; an exception on
            ' the way leaves it False.
            blnDIChange = False

            'Filter in der Ansicht leeren
            pnlFilters.Controls.Clear()

            ' Mono: ein waagrecht geblättertes Raster behielte sonst seine Bildlaufposition auf einer Spalte, die die
            ' neue Tabelle nicht hat, und scheiterte beim Zeichnen; die aktuelle Zelle in der ersten Spalte setzt sie
            ' zurück (noch zur alten Tabelle, für die die Auswahl ausgewertet wird).
            If dgView.RowCount > 0 AndAlso dgView.HorizontalScrollingOffset > 0 Then dgView.CurrentCell = dgView.Rows(0).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
            ' Keeps the full tag, such as "versicherung_3", of the table now shown.
            strCurrentlySelected = sender.Tag

            Dim strGrundwertName As String = ""

            Verbindung.Open()

            ' Each spaltennamen row ties one field label and type to an extra-column number for
            ' Verband tables and one for Versicherung tables; below, the first row per number is
            ' used.
            Dim liZusatzspalten As New List(Of Zusatzspalte)

            ' SELECT * reads every column, but only the four used below are copied into each
            ' Zusatzspalte.
            Dim cmdSpaltennamen As MySqlCommand = New MySqlCommand("SELECT * FROM spaltennamen", Verbindung)
            Dim drSpaltennamen As MySqlDataReader = cmdSpaltennamen.ExecuteReader
            While drSpaltennamen.Read
                Dim neueZusatzspalte As New Zusatzspalte
                neueZusatzspalte.intVerbandspalte = drSpaltennamen("verbandspalte")
                neueZusatzspalte.intVersicherungspalte = drSpaltennamen("versicherungspalte")
                neueZusatzspalte.strFeldbezeichnung = drSpaltennamen("feld_bezeichnung")
                neueZusatzspalte.strFeldtyp = drSpaltennamen("feld_typ")
                liZusatzspalten.Add(neueZusatzspalte)
            End While
            ' Each reader is closed before the next command, since the connection serves only one
            ' open reader at a time.
            drSpaltennamen.Close()

            Dim profile As New List(Of AnsichtProfil)

            ' Profiles are selected by the type part of the tag alone, so all Verbände share one
            ' profile list, as do all Versicherungen.
            Dim cmdSichtprofile As New MySqlCommand("SELECT id, profilname AS profil FROM sichtprofile WHERE tabellentyp = @tabellentyp ORDER BY profil ASC", Verbindung)
            cmdSichtprofile.Parameters.AddWithValue("@tabellentyp", strTableType)
            Dim drSichtprofile As MySqlDataReader = cmdSichtprofile.ExecuteReader
            While drSichtprofile.Read
                profile.Add(New AnsichtProfil() With {.strProfilName = drSichtprofile("profil"), .intProfilID = drSichtprofile("id")})
            End While
            drSichtprofile.Close()

            ' Unbinding and clearing the columns removes the previous table's columns, including
            ' check box columns inserted by hand, before the new binding creates its own.
            dgView.DataSource = Nothing
            dgView.Columns.Clear()

            Select Case strTableType
                Case "verband"

                    ' State codes A to P become state names, anything else 'unbekannt'. Anreden
                    ' has to yield a column named anrede, which the headers below expect. The text
                    ' 'xxEUROxx' in comment and extra columns is replaced with the character given
                    ' as a UCS-2 literal, and the join with sparten leaves out members whose
                    ' schulform has no sparten row.
                    Dim befehl As MySqlCommand = New MySqlCommand("SELECT T1.`id`, (CASE T1.`bundesland` WHEN 'A' THEN 'Nordrhein-Westfalen' " & _
                    "WHEN 'B' THEN 'Baden-Württemberg' " & _
                    "WHEN 'C' THEN 'Bayern' " & _
                    "WHEN 'D' THEN 'Berlin' " & _
                    "WHEN 'E' THEN 'Brandenburg' " & _
                    "WHEN 'F' THEN 'Bremen' " & _
                    "WHEN 'G' THEN 'Hamburg' " & _
                    "WHEN 'H' THEN 'Hessen' " & _
                    "WHEN 'I' THEN 'Mecklenburg-Vorpommern' " & _
                    "WHEN 'J' THEN 'Niedersachsen' " & _
                    "WHEN 'K' THEN 'Rheinland-Pfalz' " & _
                    "WHEN 'L' THEN 'Saarland' " & _
                    "WHEN 'M' THEN 'Sachsen' " & _
                    "WHEN 'N' THEN 'Sachsen-Anhalt' " & _
                    "WHEN 'O' THEN 'Schleswig-Holstein' " & _
                    "WHEN 'P' THEN 'Thüringen' " & _
                    "ELSE 'unbekannt' " & _
                    "END) AS `bundesland`, T2.bezeichnung AS sparte, T1.`name`, T1.`strasse`, " & _
                    "T1.`plz`, T1.`ort`, T1.`telefon`, T1.`fax`, T1.`email`, " & _
                    Anreden("T1.`ansprechpartner_anrede`") & ", T1.`ansprechpartner_name`, T1.`ansprechpartner_vorname`, " & _
                    "T1.`eintrittsdatum`, T1.`austrittsdatum`, " & _
                    "CAST(T1.`beitrag` AS decimal(10,2)) AS beitrag, " & _
                    "CAST(T1.`zusatzbeitrag` AS decimal(10,2)) AS zusatzbeitrag, " & _
                    "T1.`bank_institut`, T1.`bank_konto`, " & _
                    "T1.`bank_inhaber`, T1.`bank_blz`, T1.`old_id`, " & _
                    "REPLACE(T1.`kommentar`, 'xxEUROxx', _ucs2 0x20AC) AS kommentar, " & _
                    "REPLACE(T1.`zusatzspalte1`, 'xxEUROxx', _ucs2 0x20AC) AS zusatzspalte1, " & _
                    "REPLACE(T1.`zusatzspalte2`, 'xxEUROxx', _ucs2 0x20AC) AS zusatzspalte2, " & _
                    "REPLACE(T1.`zusatzspalte3`, 'xxEUROxx', _ucs2 0x20AC) AS zusatzspalte3, T1.`aktiv`, T1.`email_aktiv`, T1.`email_deaktivierungsdatum`, T1.`sepa_unterrichtung` " & _
                    "FROM `verbandsmitglieder` T1, `sparten` T2 WHERE T2.`id` = T1.`schulform` AND `verband_id` = @id ORDER BY `id` ASC", Verbindung)
                    befehl.Parameters.AddWithValue("@id", strID)
                    Dim datAdapter As New MySqlDataAdapter(befehl)
                    Dim datSet As New DataTable

                    ' Fill creates one DataTable column per query column, named after its alias,
                    ' holding all rows of the chosen Verband at once.
                    datAdapter.Fill(datSet)

                    ' Binding through bsDatensatz lets its filter and sort act on the grid, which
                    ' generates one column per field under the same name that the header lines
                    ' use.
                    Me.bsDatensatz.DataSource = datSet
                    dgView.DataSource = Me.bsDatensatz

                    ' Each header line assumes its column exists: an unknown name gives Nothing,
                    ' and the resulting exception ends the switch in the Catch with a Bug message.
                    dgView.Columns("aktiv").HeaderText = "Aktiv"
                    dgView.Columns("id").HeaderText = "Mitgliedsnr."
                    dgView.Columns("id").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    dgView.Columns("bundesland").HeaderText = "Bundesland"
                    dgView.Columns("sparte").HeaderText = "Sparte"
                    dgView.Columns("name").HeaderText = "Organisation"
                    dgView.Columns("strasse").HeaderText = "Straße"
                    dgView.Columns("plz").HeaderText = "PLZ"
                    dgView.Columns("ort").HeaderText = "Ort"
                    dgView.Columns("telefon").HeaderText = "Telefon"
                    dgView.Columns("fax").HeaderText = "Telefax"
                    dgView.Columns("email").HeaderText = "e-Mail"
                    dgView.Columns("ansprechpartner_name").HeaderText = "Mitglied/Ansprechpartner Name"
                    dgView.Columns("ansprechpartner_vorname").HeaderText = "Mitglied/Ansprechpartner Vorname"
                    dgView.Columns("anrede").HeaderText = "Mitglied/Ansprechpartner Anrede"
                    dgView.Columns("eintrittsdatum").HeaderText = "Eintrittsdatum"
                    dgView.Columns("eintrittsdatum").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    dgView.Columns("austrittsdatum").HeaderText = "Austrittsdatum"
                    dgView.Columns("austrittsdatum").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    dgView.Columns("beitrag").HeaderText = "Beitrag"
                    dgView.Columns("beitrag").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    dgView.Columns("bank_institut").HeaderText = "Bank"
                    dgView.Columns("bank_blz").HeaderText = "BLZ"
                    dgView.Columns("bank_inhaber").HeaderText = "Kontoinhaber"
                    dgView.Columns("bank_konto").HeaderText = "Kontonr."
                    dgView.Columns("old_id").HeaderText = "Alte Nr."
                    dgView.Columns("zusatzbeitrag").HeaderText = "Zusatzbeitrag"
                    dgView.Columns("zusatzbeitrag").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    dgView.Columns("kommentar").HeaderText = "Kommentar"
                    dgView.Columns("email_aktiv").HeaderText = "Newsletter"
                    dgView.Columns("email_deaktivierungsdatum").HeaderText = "Newsletterdatum"
                    dgView.Columns("sepa_unterrichtung").HeaderText = "SEPA Unterrichtung"


                    ' First throws when no spaltennamen row carries verbandspalte 1, which also
                    ' ends the switch in the Catch.
                    Dim zusatzspalte1 = liZusatzspalten.Where(Function(p) p.intVerbandspalte = 1).First

                    ' Integer: Val takes the leading number and CInt rounds halves to even, so
                    ' "2.5" becomes 2 and "12,5" becomes 12, as Val stops at the comma.
                    If zusatzspalte1.strFeldtyp = "Integer" Then
                        dgView.Columns("zusatzspalte1").HeaderText = zusatzspalte1.strFeldbezeichnung
                        dgView.Columns("zusatzspalte1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        For Each row As DataGridViewRow In dgView.Rows
                            row.Cells("zusatzspalte1").Value = CInt(Val(row.Cells("zusatzspalte1").Value))
                        Next
                    ElseIf zusatzspalte1.strFeldtyp = "Double" Then
                        ' Double: the value is rewritten as text with exactly two decimals in the
                        ' current culture, so "3.456" shows as 3.46 with that culture's separator.
                        dgView.Columns("zusatzspalte1").HeaderText = zusatzspalte1.strFeldbezeichnung
                        dgView.Columns("zusatzspalte1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        For Each row As DataGridViewRow In dgView.Rows
                            row.Cells("zusatzspalte1").Value = Val(row.Cells("zusatzspalte1").Value).ToString("0.00")
                        Next
                    ElseIf zusatzspalte1.strFeldtyp = "String" Or zusatzspalte1.strFeldtyp = "varchar(255)" Then
                        ' Text types only relabel and left-align; the loaded values stay. A type
                        ' matching no branch leaves header and values as loaded, headed
                        ' zusatzspalte1.
                        dgView.Columns("zusatzspalte1").HeaderText = zusatzspalte1.strFeldbezeichnung
                        dgView.Columns("zusatzspalte1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                    ElseIf zusatzspalte1.strFeldtyp = "Boolean" Then
                        ' Any value whose leading number is 0, including text without digits,
                        ' becomes False and every other value True; as the bound field holds text,
                        ' they are stored as "True" and "False", which KontrollkästchenZeichnen
                        ' paints.
                        For Each row As DataGridViewRow In dgView.Rows
                            Dim intWert As Integer = Val(row.Cells("zusatzspalte1").Value)

                            If intWert = 0 Then
                                row.Cells("zusatzspalte1").Value = False
                            Else
                                row.Cells("zusatzspalte1").Value = True
                            End If
                        Next

                        ' Das Kästchen tritt an die Stelle der Textspalte: Ansichtsprofile gehen nach der Spaltennummer.
                        Dim intSpalte As Integer = dgView.Columns("zusatzspalte1").Index
                        dgView.Columns.RemoveAt(intSpalte)

                        Dim chkSpalte = New DataGridViewCheckBoxColumn
                        ' DataPropertyName binds the check box to the same field, and only this
                        ' new column gets the configured header.
                        chkSpalte.DataPropertyName = "zusatzspalte1"
                        chkSpalte.HeaderText = zusatzspalte1.strFeldbezeichnung
                        chkSpalte.Name = "zusatzspalte1"
                        ' DisplayIndex 1 asks for the box as the second visible column, apart from
                        ' its Index in the collection.
                        chkSpalte.DisplayIndex = 1
                        ' SortMode Automatic keeps the check box column sortable by header click,
                        ' like the generated columns.
                        chkSpalte.SortMode = DataGridViewColumnSortMode.Automatic

                        dgView.Columns.Insert(intSpalte, chkSpalte)
                    End If

                    ' The second extra column runs through the same four cases, keyed by
                    ' verbandspalte 2; again First throws when no row carries the number.
                    Dim zusatzspalte2 = liZusatzspalten.Where(Function(p) p.intVerbandspalte = 2).First

                    If zusatzspalte2.strFeldtyp = "Integer" Then
                        dgView.Columns("zusatzspalte2").HeaderText = zusatzspalte2.strFeldbezeichnung
                        dgView.Columns("zusatzspalte2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        For Each row As DataGridViewRow In dgView.Rows
                            ' An empty text cell becomes 0 here, since Val of an empty string is
                            ' 0.
                            row.Cells("zusatzspalte2").Value = CInt(Val(row.Cells("zusatzspalte2").Value))
                        Next
                    ElseIf zusatzspalte2.strFeldtyp = "Double" Then
                        dgView.Columns("zusatzspalte2").HeaderText = zusatzspalte2.strFeldbezeichnung
                        dgView.Columns("zusatzspalte2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        For Each row As DataGridViewRow In dgView.Rows
                            ' The fixed format always gives two decimals, so an empty cell shows
                            ' 0.00.
                            row.Cells("zusatzspalte2").Value = Val(row.Cells("zusatzspalte2").Value).ToString("0.00")
                        Next
                    ElseIf zusatzspalte2.strFeldtyp = "String" Or zusatzspalte2.strFeldtyp = "varchar(255)" Then
                        dgView.Columns("zusatzspalte2").HeaderText = zusatzspalte2.strFeldbezeichnung
                        dgView.Columns("zusatzspalte2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ElseIf zusatzspalte2.strFeldtyp = "Boolean" Then
                        For Each row As DataGridViewRow In dgView.Rows
                            ' Val reads a leading number only, so "1" or "2" give True, while "0"
                            ' or empty text give False.
                            Dim intWert As Integer = Val(row.Cells("zusatzspalte2").Value)

                            If intWert = 0 Then
                                row.Cells("zusatzspalte2").Value = False
                            Else
                                row.Cells("zusatzspalte2").Value = True
                            End If
                        Next

                        ' Das Kästchen tritt an die Stelle der Textspalte: Ansichtsprofile gehen nach der Spaltennummer.
                        Dim intSpalte As Integer = dgView.Columns("zusatzspalte2").Index
                        dgView.Columns.RemoveAt(intSpalte)

                        Dim chkSpalte = New DataGridViewCheckBoxColumn
                        chkSpalte.DataPropertyName = "zusatzspalte2"
                        chkSpalte.HeaderText = zusatzspalte2.strFeldbezeichnung
                        chkSpalte.Name = "zusatzspalte2"
                        chkSpalte.DisplayIndex = 1
                        chkSpalte.SortMode = DataGridViewColumnSortMode.Automatic

                        dgView.Columns.Insert(intSpalte, chkSpalte)
                    End If

                    ' The third extra column, keyed by verbandspalte 3, follows the same pattern.
                    Dim zusatzspalte3 = liZusatzspalten.Where(Function(p) p.intVerbandspalte = 3).First

                    If zusatzspalte3.strFeldtyp = "Integer" Then
                        dgView.Columns("zusatzspalte3").HeaderText = zusatzspalte3.strFeldbezeichnung
                        dgView.Columns("zusatzspalte3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        For Each row As DataGridViewRow In dgView.Rows
                            ' A number beyond the Integer range, such as "3000000000", makes CInt
                            ' throw, which ends the switch in the Catch.
                            row.Cells("zusatzspalte3").Value = CInt(Val(row.Cells("zusatzspalte3").Value))
                        Next
                    ElseIf zusatzspalte3.strFeldtyp = "Double" Then
                        dgView.Columns("zusatzspalte3").HeaderText = zusatzspalte3.strFeldbezeichnung
                        dgView.Columns("zusatzspalte3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        For Each row As DataGridViewRow In dgView.Rows
                            ' Val ignores anything after the leading number, so "7 x" becomes
                            ' "7.00" in the current culture.
                            row.Cells("zusatzspalte3").Value = Val(row.Cells("zusatzspalte3").Value).ToString("0.00")
                        Next
                    ElseIf zusatzspalte3.strFeldtyp = "String" Or zusatzspalte3.strFeldtyp = "varchar(255)" Then
                        dgView.Columns("zusatzspalte3").HeaderText = zusatzspalte3.strFeldbezeichnung
                        dgView.Columns("zusatzspalte3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ElseIf zusatzspalte3.strFeldtyp = "Boolean" Then
                        For Each row As DataGridViewRow In dgView.Rows
                            Dim intWert As Integer = Val(row.Cells("zusatzspalte3").Value)

                            If intWert = 0 Then
                                row.Cells("zusatzspalte3").Value = False
                            Else
                                row.Cells("zusatzspalte3").Value = True
                            End If
                        Next

                        ' Das Kästchen tritt an die Stelle der Textspalte: Ansichtsprofile gehen nach der Spaltennummer.
                        Dim intSpalte As Integer = dgView.Columns("zusatzspalte3").Index
                        dgView.Columns.RemoveAt(intSpalte)

                        Dim chkSpalte = New DataGridViewCheckBoxColumn
                        chkSpalte.DataPropertyName = "zusatzspalte3"
                        chkSpalte.HeaderText = zusatzspalte3.strFeldbezeichnung
                        chkSpalte.Name = "zusatzspalte3"
                        chkSpalte.DisplayIndex = 1
                        chkSpalte.SortMode = DataGridViewColumnSortMode.Automatic

                        dgView.Columns.Insert(intSpalte, chkSpalte)
                    End If

                    ' Right-click on a Verband row opens menuVereine; each branch sets its own
                    ' menu.
                    dgView.ContextMenuStrip = menuVereine

                    ' A direct call with e set to Nothing skips the date checks and so posts no
                    ' warnings.
                    If Not e Is Nothing Then


                        'Überprüfen, ob Verbandsmitglieder als aktiv markiert sind, deren Austrittsdatum heute oder in der Vergangenheit liegt
                        Dim cmdArchTest As New MySqlCommand("SELECT id FROM verbandsmitglieder WHERE " & _
                                "austrittsdatum <= current_date() AND " & _
                                "aktiv = '1' AND verband_id = @id", Verbindung)
                        ' Collects active members whose exit date is today or earlier; a NULL exit
                        ' date fails the comparison, so such members are never listed.
                        cmdArchTest.Parameters.AddWithValue("@id", strID)
                        Dim drArchTest As MySqlDataReader = cmdArchTest.ExecuteReader
                        While drArchTest.Read
                            liMitgliederArchivieren.Add(drArchTest("id"))
                        End While
                        ' Closed before the reactivation query reuses the connection.
                        drArchTest.Close()

                        'Überprüfen, ob Verbandsmitglieder als inaktiv markiert sind, die ihrer Reaktivierung überfällig sind

                        Dim cmdDeakTest As New MySqlCommand("SELECT id FROM verbandsmitglieder WHERE " & _
                                "eintrittsdatum <= current_date() AND " & _
                                "aktiv = '0' AND austrittsdatum > current_date() AND verband_id = @id", Verbindung)
                        ' Collects inactive members who have already entered and whose exit date
                        ' still lies ahead; a NULL in either date leaves the member out.
                        cmdDeakTest.Parameters.AddWithValue("@id", strID)
                        Dim drDeakTest As MySqlDataReader = cmdDeakTest.ExecuteReader
                        While drDeakTest.Read
                            liMitgliederReaktivieren.Add(drDeakTest("id"))
                        End While
                        drDeakTest.Close()

                    End If
                Case "versicherung"

                    'Hinzufügen der Grundwertbezeichnung: hier wird der Datenbank Zugriff benötigt!
                    Dim cmdGrundwertName As New MySqlCommand("SELECT `grundwert_einheit`, " & _
                         "`grundwert_name`, `formel` " & _
                         "FROM `versicherungen` " & _
                         "WHERE `id` = @id", Verbindung)
                    ' The unit, name and formula of the chosen Versicherung are read first because
                    ' the formula becomes part of the main query.
                    cmdGrundwertName.Parameters.AddWithValue("@id", strID)
                    Dim drGrundwertName As MySqlDataReader = cmdGrundwertName.ExecuteReader
                    Dim strBeitragsrechnung As String = ""
                    ' Unit "#" gives a header of the name alone; otherwise the unit goes in
                    ' brackets, so name "Fläche" and unit "m2" give "Fläche (m2)". Without a
                    ' matching row, header and formula stay empty.
                    If drGrundwertName.Read Then
                        strGrundwertName = drGrundwertName("grundwert_einheit")
                        If strGrundwertName = "#" Then
                            strGrundwertName = drGrundwertName("grundwert_name")
                        Else
                            strGrundwertName = drGrundwertName("grundwert_name") & " (" & drGrundwertName("grundwert_einheit") & ")"
                        End If
                        ' The formula text is kept as stored and only transformed when the main
                        ' query is built.
                        strBeitragsrechnung = drGrundwertName("formel")
                    End If
                    drGrundwertName.Close()

                    ' The formula is upper-cased and each $G replaced with T1.grundwert, then
                    ' evaluated per row inside the query: "$g*1.5" becomes "T1.grundwert*1.5", the
                    ' column name being inserted after upper-casing. sonderbeitrag_nutzen '1'
                    ' takes the fixed special value, '0' the formula, and any other value gives
                    ' NULL because the CASE has no ELSE.
                    Dim befehl = New MySqlCommand("SELECT T1.id, T1.verwendungszweck, " & _
                                                  "T1.grundwert, CAST(T1.zusatzbeitrag AS decimal(10,2)) AS `zusatzbeitrag`, " & _
                                                  "T1.sonderbeitrag_nutzen, " & _
                                                  "(CASE T1.sonderbeitrag_nutzen " & _
                                                  "WHEN '1' THEN CAST(T1.sonderbeitrag_wert AS decimal(10,2)) " & _
                                                  "WHEN '0' THEN CAST((" & strBeitragsrechnung.ToUpper.Replace("$G", "T1.grundwert") & ") AS decimal(10,2)) " & _
                                                  "END) AS `beitrag`, " & _
                                                  "CAST(T1.verwaltungsgebuehr AS decimal(10,2)) AS `verwaltungsgebuehr`, " & _
                                                  "T3.bezeichnung AS sparte, " & Anreden("T1.vn_anrede") & ", " & _
                                                  "T1.vn_name, T1.vn_vorname, T1.vn_strasse, " & _
                                                  "T1.vn_plz, T1.vn_ort, T1.vn_telefon, " & _
                                                  "T1.vn_email, T1.bank_blz, T1.bank_institut, T1.bank_konto, " & _
                                                  "T1.bank_inhaber, T1.abschlussdatum, T1.enddatum, T1.mitglied_id, T2.name AS `vereinsname`, " & _
                                                  "REPLACE(T1.`zusatzspalte1`, 'xxEUROxx', _ucs2 0x20AC) AS zusatzspalte1, " & _
                                                  "REPLACE(T1.`zusatzspalte2`, 'xxEUROxx', _ucs2 0x20AC) AS zusatzspalte2, " & _
                                                  "REPLACE(T1.`zusatzspalte3`, 'xxEUROxx', _ucs2 0x20AC) AS zusatzspalte3, " & _
                                                  "REPLACE(T1.`kommentar`, 'xxEUROxx', _ucs2 0x20AC) AS kommentar, " & _
                                                  "T1.aktiv, T1.vn_email_aktiv, T1.vn_email_deaktivierungsdatum, " & _
                                                  "T1.`sepa_unterrichtung` " & _
                                                  "FROM `versicherungsnehmer` T1, `verbandsmitglieder` T2, `sparten` T3 " & _
                                                  "WHERE T2.id = T1.mitglied_id " & _
                                                  "AND T3.`id` = T1.`sparte` AND  " & _
                                                  "T1.versicherungs_id = @id ORDER BY id ASC", Verbindung)
                    ' The inner joins with verbandsmitglieder and sparten leave out entries
                    ' without a matching member or sparte.
                    befehl.Parameters.AddWithValue("@id", strID)

                    Dim datAdapter As New MySqlDataAdapter(befehl)
                    Dim datSet As New DataTable

                    ' Fill evaluates the formula for every row at once, so a formula MySQL cannot
                    ' evaluate makes Fill throw and ends the switch in the Catch.
                    datAdapter.Fill(datSet)

                    Me.bsDatensatz.DataSource = datSet
                    dgView.DataSource = Me.bsDatensatz

                    ' sonderbeitrag_nutzen is shown as its own column next to the computed
                    ' beitrag, so both the flag and its effect are visible.
                    dgView.Columns("aktiv").HeaderText = "Aktiv"
                    dgView.Columns("sonderbeitrag_nutzen").HeaderText = "Sonderbeitrag"
                    dgView.Columns("id").HeaderText = "Beitragsnr."
                    dgView.Columns("id").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    dgView.Columns("verwendungszweck").HeaderText = "Verwendungszweck"
                    ' The base-value column is titled from the name and unit read above, so it
                    ' differs per Versicherung.
                    dgView.Columns("grundwert").HeaderText = strGrundwertName
                    dgView.Columns("grundwert").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    dgView.Columns("beitrag").HeaderText = "Beitrag"
                    dgView.Columns("beitrag").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    dgView.Columns("verwaltungsgebuehr").HeaderText = "Verwaltungsgebühr"
                    dgView.Columns("verwaltungsgebuehr").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    dgView.Columns("sparte").HeaderText = "Sparte"
                    dgView.Columns("vn_name").HeaderText = "Beitragsnehmer Name"
                    dgView.Columns("vn_vorname").HeaderText = "Beitragsnehmer Vorname"
                    dgView.Columns("anrede").HeaderText = "Beitragsnehmer Anrede"
                    dgView.Columns("vn_strasse").HeaderText = "Straße"
                    dgView.Columns("vn_plz").HeaderText = "PLZ"
                    dgView.Columns("vn_ort").HeaderText = "Ort"
                    dgView.Columns("vn_telefon").HeaderText = "Telefon"
                    dgView.Columns("vn_email").HeaderText = "e-Mail"
                    dgView.Columns("bank_institut").HeaderText = "Bank"
                    dgView.Columns("bank_blz").HeaderText = "BLZ"
                    dgView.Columns("bank_inhaber").HeaderText = "Kontoinhaber"
                    dgView.Columns("bank_konto").HeaderText = "Kontonr."
                    dgView.Columns("abschlussdatum").HeaderText = "Abschlussdatum"
                    dgView.Columns("enddatum").HeaderText = "Enddatum"
                    ' mitglied_id links each entry to its member, whose name appears as
                    ' vereinsname.
                    dgView.Columns("mitglied_id").HeaderText = "Mitgliedsnr."
                    dgView.Columns("mitglied_id").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    dgView.Columns("vereinsname").HeaderText = "Mitglied bei"
                    dgView.Columns("zusatzbeitrag").HeaderText = "Zusatzbeitrag"
                    dgView.Columns("zusatzbeitrag").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    dgView.Columns("vn_email_aktiv").HeaderText = "Newsletter"
                    dgView.Columns("vn_email_deaktivierungsdatum").HeaderText = "Newsletterdatum"
                    dgView.Columns("sepa_unterrichtung").HeaderText = "SEPA Unterrichtung"
                    dgView.Columns("kommentar").HeaderText = "Kommentar"


                    ' The extra columns here are keyed by versicherungspalte, so the same
                    ' spaltennamen row can label a different column number in each table type;
                    ' First throws when no row carries the number.
                    Dim zusatzspalte1 = liZusatzspalten.Where(Function(p) p.intVersicherungspalte = 1).First

                    ' As with Verband tables, Integer rounds halves to even: "3.5" becomes 4 and
                    ' "4.5" becomes 4.
                    If zusatzspalte1.strFeldtyp = "Integer" Then
                        dgView.Columns("zusatzspalte1").HeaderText = zusatzspalte1.strFeldbezeichnung
                        dgView.Columns("zusatzspalte1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        For Each row As DataGridViewRow In dgView.Rows
                            row.Cells("zusatzspalte1").Value = CInt(Val(row.Cells("zusatzspalte1").Value))
                        Next
                    ElseIf zusatzspalte1.strFeldtyp = "Double" Then
                        dgView.Columns("zusatzspalte1").HeaderText = zusatzspalte1.strFeldbezeichnung
                        dgView.Columns("zusatzspalte1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        For Each row As DataGridViewRow In dgView.Rows
                            ' Because the rewritten values are text, sorting this column compares
                            ' them as strings, putting "10.00" before "9.00".
                            row.Cells("zusatzspalte1").Value = Val(row.Cells("zusatzspalte1").Value).ToString("0.00")
                        Next
                    ElseIf zusatzspalte1.strFeldtyp = "String" Or zusatzspalte1.strFeldtyp = "varchar(255)" Then
                        dgView.Columns("zusatzspalte1").HeaderText = zusatzspalte1.strFeldbezeichnung
                        dgView.Columns("zusatzspalte1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                    ElseIf zusatzspalte1.strFeldtyp = "Boolean" Then
                        For Each row As DataGridViewRow In dgView.Rows
                            ' Each row's value is converted before the text column is swapped for
                            ' the check box column.
                            Dim intWert As Integer = Val(row.Cells("zusatzspalte1").Value)

                            If intWert = 0 Then
                                row.Cells("zusatzspalte1").Value = False
                            Else
                                row.Cells("zusatzspalte1").Value = True
                            End If

                        Next

                        ' Das Kästchen tritt an die Stelle der Textspalte: Ansichtsprofile gehen nach der Spaltennummer.
                        Dim intSpalte As Integer = dgView.Columns("zusatzspalte1").Index
                        dgView.Columns.RemoveAt(intSpalte)

                        Dim chkSpalte = New DataGridViewCheckBoxColumn
                        chkSpalte.DataPropertyName = "zusatzspalte1"
                        chkSpalte.HeaderText = zusatzspalte1.strFeldbezeichnung
                        chkSpalte.Name = "zusatzspalte1"
                        chkSpalte.DisplayIndex = 1
                        chkSpalte.SortMode = DataGridViewColumnSortMode.Automatic

                        dgView.Columns.Insert(intSpalte, chkSpalte)
                    End If

                    ' Second Versicherung extra column, keyed by versicherungspalte 2.
                    Dim zusatzspalte2 = liZusatzspalten.Where(Function(p) p.intVersicherungspalte = 2).First

                    If zusatzspalte2.strFeldtyp = "Integer" Then
                        dgView.Columns("zusatzspalte2").HeaderText = zusatzspalte2.strFeldbezeichnung
                        dgView.Columns("zusatzspalte2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        For Each row As DataGridViewRow In dgView.Rows
                            row.Cells("zusatzspalte2").Value = CInt(Val(row.Cells("zusatzspalte2").Value))
                        Next
                    ElseIf zusatzspalte2.strFeldtyp = "Double" Then
                        dgView.Columns("zusatzspalte2").HeaderText = zusatzspalte2.strFeldbezeichnung
                        dgView.Columns("zusatzspalte2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        For Each row As DataGridViewRow In dgView.Rows
                            row.Cells("zusatzspalte2").Value = Val(row.Cells("zusatzspalte2").Value).ToString("0.00")
                        Next
                    ElseIf zusatzspalte2.strFeldtyp = "String" Or zusatzspalte2.strFeldtyp = "varchar(255)" Then
                        dgView.Columns("zusatzspalte2").HeaderText = zusatzspalte2.strFeldbezeichnung
                        dgView.Columns("zusatzspalte2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ElseIf zusatzspalte2.strFeldtyp = "Boolean" Then
                        For Each row As DataGridViewRow In dgView.Rows
                            ' A cell holding "0.4" gives Val 0.4, which the Integer variable
                            ' rounds to 0, so it becomes False; "0.6" rounds to 1 and becomes
                            ' True.
                            Dim intWert As Integer = Val(row.Cells("zusatzspalte2").Value)

                            If intWert = 0 Then
                                row.Cells("zusatzspalte2").Value = False
                            Else
                                row.Cells("zusatzspalte2").Value = True
                            End If
                        Next

                        ' Das Kästchen tritt an die Stelle der Textspalte: Ansichtsprofile gehen nach der Spaltennummer.
                        Dim intSpalte As Integer = dgView.Columns("zusatzspalte2").Index
                        dgView.Columns.RemoveAt(intSpalte)

                        Dim chkSpalte = New DataGridViewCheckBoxColumn
                        chkSpalte.DataPropertyName = "zusatzspalte2"
                        chkSpalte.HeaderText = zusatzspalte2.strFeldbezeichnung
                        chkSpalte.Name = "zusatzspalte2"
                        chkSpalte.DisplayIndex = 1
                        chkSpalte.SortMode = DataGridViewColumnSortMode.Automatic

                        dgView.Columns.Insert(intSpalte, chkSpalte)
                    End If

                    ' Third Versicherung extra column, keyed by versicherungspalte 3.
                    Dim zusatzspalte3 = liZusatzspalten.Where(Function(p) p.intVersicherungspalte = 3).First

                    If zusatzspalte3.strFeldtyp = "Integer" Then
                        dgView.Columns("zusatzspalte3").HeaderText = zusatzspalte3.strFeldbezeichnung
                        dgView.Columns("zusatzspalte3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        For Each row As DataGridViewRow In dgView.Rows
                            row.Cells("zusatzspalte3").Value = CInt(Val(row.Cells("zusatzspalte3").Value))
                        Next
                    ElseIf zusatzspalte3.strFeldtyp = "Double" Then
                        dgView.Columns("zusatzspalte3").HeaderText = zusatzspalte3.strFeldbezeichnung
                        dgView.Columns("zusatzspalte3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        For Each row As DataGridViewRow In dgView.Rows
                            ' Negative values keep their sign: "-2.5" becomes "-2.50".
                            row.Cells("zusatzspalte3").Value = Val(row.Cells("zusatzspalte3").Value).ToString("0.00")
                        Next
                    ElseIf zusatzspalte3.strFeldtyp = "String" Or zusatzspalte3.strFeldtyp = "varchar(255)" Then
                        dgView.Columns("zusatzspalte3").HeaderText = zusatzspalte3.strFeldbezeichnung
                        dgView.Columns("zusatzspalte3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ElseIf zusatzspalte3.strFeldtyp = "Boolean" Then
                        For Each row As DataGridViewRow In dgView.Rows
                            Dim intWert As Integer = Val(row.Cells("zusatzspalte3").Value)

                            If intWert = 0 Then
                                row.Cells("zusatzspalte3").Value = False
                            Else
                                row.Cells("zusatzspalte3").Value = True
                            End If
                        Next

                        ' Das Kästchen tritt an die Stelle der Textspalte: Ansichtsprofile gehen nach der Spaltennummer.
                        Dim intSpalte As Integer = dgView.Columns("zusatzspalte3").Index
                        dgView.Columns.RemoveAt(intSpalte)

                        Dim chkSpalte = New DataGridViewCheckBoxColumn
                        chkSpalte.DataPropertyName = "zusatzspalte3"
                        chkSpalte.HeaderText = zusatzspalte3.strFeldbezeichnung
                        chkSpalte.Name = "zusatzspalte3"
                        chkSpalte.DisplayIndex = 1
                        chkSpalte.SortMode = DataGridViewColumnSortMode.Automatic

                        dgView.Columns.Insert(intSpalte, chkSpalte)

                    End If

                    ' Right-click on a Beitragsnehmer row opens menuVersicherungen.
                    dgView.ContextMenuStrip = menuVersicherungen

                    If Not e Is Nothing Then
                        'Überprüfen, ob Datensätze als aktiv markiert sind, deren Endatum heute oder in der Vergangenheit liegt
                        Dim cmdArchTest As New MySqlCommand("SELECT id FROM versicherungsnehmer WHERE " & _
                                "enddatum <= current_date() AND " & _
                                "aktiv = '1' AND versicherungs_id = @id", Verbindung)
                        ' Collects active entries whose end date is today or earlier, then
                        ' inactive ones whose start date is reached and end date still ahead; NULL
                        ' dates leave an entry out of both.
                        cmdArchTest.Parameters.AddWithValue("@id", strID)
                        Dim drArchTest As MySqlDataReader = cmdArchTest.ExecuteReader
                        While drArchTest.Read
                            liBeitragsnehmerArchivieren.Add(drArchTest("id"))
                        End While
                        drArchTest.Close()

                        'Überprüfen, ob Datensätze als inaktiv markiert sind, die ihrer Reaktivierung überfällig sind

                        Dim cmdDeakTest As New MySqlCommand("SELECT id FROM versicherungsnehmer WHERE " & _
                                "abschlussdatum <= current_date() AND " & _
                                "aktiv = '0' AND enddatum > current_date() AND versicherungs_id = @id", Verbindung)
                        cmdDeakTest.Parameters.AddWithValue("@id", strID)
                        Dim drDeakTest As MySqlDataReader = cmdDeakTest.ExecuteReader
                        While drDeakTest.Read
                            liBeitragsnehmerReaktivieren.Add(drDeakTest("id"))
                        End While
                        drDeakTest.Close()
                    End If
                Case "mailingliste"
                    ' The mailing list takes no id parameter, so every mailingliste row is loaded
                    ' whatever id the tag carries; it has no extra columns and no date checks.
                    Dim befehl As New MySqlCommand("SELECT T1.`id`, T1.`adresse`, (CASE T1.`bundesland` WHEN 'A' THEN 'Nordrhein-Westfalen' " & _
                    "WHEN 'B' THEN 'Baden-Württemberg' " & _
                    "WHEN 'C' THEN 'Bayern' " & _
                    "WHEN 'D' THEN 'Berlin' " & _
                    "WHEN 'E' THEN 'Brandenburg' " & _
                    "WHEN 'F' THEN 'Bremen' " & _
                    "WHEN 'G' THEN 'Hamburg' " & _
                    "WHEN 'H' THEN 'Hessen' " & _
                    "WHEN 'I' THEN 'Mecklenburg-Vorpommern' " & _
                    "WHEN 'J' THEN 'Niedersachsen' " & _
                    "WHEN 'K' THEN 'Rheinland-Pfalz' " & _
                    "WHEN 'L' THEN 'Saarland' " & _
                    "WHEN 'M' THEN 'Sachsen' " & _
                    "WHEN 'N' THEN 'Sachsen-Anhalt' " & _
                    "WHEN 'O' THEN 'Schleswig-Holstein' " & _
                    "WHEN 'P' THEN 'Thüringen' " & _
                    "ELSE 'unbekannt' " & _
                    "END) AS `bundesland`, T2.bezeichnung AS sparte, " & _
                    "T1.`adresse_aktiv`, T1.`adresse_deaktivierungsdatum` " & _
                    "FROM `mailingliste` T1, `sparten` T2 WHERE T2.`id` = T1.`schulform`", Verbindung)

                    Dim datAdapter As New MySqlDataAdapter(befehl)
                    Dim datSet As New DataTable

                    ' Fill loads every mailing-list row in one go; the query has no ORDER BY, so
                    ' the row order is whatever MySQL returns.
                    datAdapter.Fill(datSet)

                    ' The mailing list shares bsDatensatz and dgView with the other table types,
                    ' so the earlier filter reset and column clearing apply to it too.
                    Me.bsDatensatz.DataSource = datSet
                    dgView.DataSource = Me.bsDatensatz

                    ' Only six columns exist here, so only these six headers are set.
                    dgView.Columns("id").HeaderText = "ID"
                    dgView.Columns("sparte").HeaderText = "Sparte"
                    dgView.Columns("bundesland").HeaderText = "Bundesland"
                    dgView.Columns("adresse").HeaderText = "Adresse"
                    dgView.Columns("adresse_aktiv").HeaderText = "Newsletter"
                    dgView.Columns("adresse_deaktivierungsdatum").HeaderText = "Newsletterdatum"

                    ' Right-click on a mailing-list row opens menuMailinglist.
                    dgView.ContextMenuStrip = menuMailinglist

            End Select

            'Ansichtsprofile einfügen
            btnSichten.DropDownItems.Clear()

            ' The profile menu is rebuilt on each switch: a fixed entry tagged "base" for
            ' SichtprofileVerwalten, a separator only when profiles exist, then one button per
            ' profile.
            Dim ManageDisplayProfiles = New RibbonButton

            With ManageDisplayProfiles
                .AltKey = Nothing
                .DropDownArrowSize = New System.Drawing.Size(5, 3)
                .Image = Nothing
                .SmallImage = Nothing
                .Style = System.Windows.Forms.RibbonButtonStyle.Normal
                .Tag = "base"
                .Text = "Ansichtsprofile verwalten"
                .ToolTip = Nothing
                .ToolTipImage = Nothing
                .ToolTipTitle = Nothing
            End With

            ' The manage entry is always first, whether or not any profiles exist.
            btnSichten.DropDownItems.Add(ManageDisplayProfiles)
            AddHandler ManageDisplayProfiles.Click, AddressOf SichtprofileVerwalten

            If profile.Count > 0 Then
                Dim trennlinie As New System.Windows.Forms.RibbonSeparator

                btnSichten.DropDownItems.Add(trennlinie)
            End If

            ' Profiles keep the order of the query, so the menu lists them sorted by name.
            For Each prof In profile
                Dim neueAnsicht = New RibbonButton

                With neueAnsicht
                    .AltKey = Nothing
                    .DropDownArrowSize = New System.Drawing.Size(5, 3)
                    .Image = Nothing
                    .SmallImage = Nothing
                    .Style = System.Windows.Forms.RibbonButtonStyle.Normal
                    ' Unlike the table tags, this tag is the profile's integer id, not a "type_id"
                    ' string.
                    .Tag = prof.intProfilID
                    .Text = prof.strProfilName
                    .ToolTip = Nothing
                    .ToolTipImage = Nothing
                    .ToolTipTitle = Nothing
                End With

                btnSichten.DropDownItems.Add(neueAnsicht)
                AddHandler neueAnsicht.Click, AddressOf AnsichtProfilAnwenden
            Next

            ' Closed here only on success; the Catch closes it on failure.
            Verbindung.Close()

            ' The ribbon panels become usable once a table is loaded.
            panAnsicht.Enabled = True
            panDatensatz.Enabled = True
            panBuchung.Enabled = True
            panEmail.Enabled = True
            panSerienbrief.Enabled = True

            ' Raised only now, after the grid, columns and profile menu are in place.
            blnDIChange = True

            ApplyPermissions(Nothing, False)

            ' The grid's Tag keeps the row count of the freshly bound table, taken before the
            ' default profile is applied.
            dgView.Tag = dgView.RowCount

            ' Called with neither sender nor event, the same handler the profile buttons use.
            AnsichtProfilAnwenden(Nothing, Nothing)

            ' For an empty table, ApplyPermissions is called once more for btnNeu alone.
            If dgView.RowCount = 0 Then
                ApplyPermissions(btnNeu, True)
            End If

            ' The third AddMessage argument is "tag;id|id|...": for ids 12, 15 and 20 under
            ' "verband_7" it reads "verband_7;12|15|20", with no trailing "|".
            If liMitgliederArchivieren.Count > 0 Then
                'Filter auf die Ansicht anwenden
                Dim strFilterValues As String = sender.Tag & ";"

                ' Ids are appended in the order the query returned them.
                For i As Integer = 0 To liMitgliederArchivieren.Count - 1
                    strFilterValues = strFilterValues & liMitgliederArchivieren(i)

                    ' The separator goes only between ids, so a single id gives "verband_7;12".
                    If i < liMitgliederArchivieren.Count - 1 Then
                        strFilterValues = strFilterValues & "|"
                    End If
                Next

                ' strDropDownName is the full button text, not the shortened caption, so the
                ' message names the group in full.
                SysInfo.AddMessage("In der Mitgliedergruppe '" & strDropDownName & "' sind noch " & liMitgliederArchivieren.Count & " Mitglieder als aktiv markiert, deren Austrittsdatum heute oder früher war. Nutzen Sie die Archivierungsfunktion, um diese Mitglieder inaktiv zu setzen.", Globales.FehlerStatus.Warnung, strFilterValues)
            End If

            ' Same string form, built from the members due for reactivation.
            If liMitgliederReaktivieren.Count > 0 Then
                'Filter auf die Ansicht anwenden
                Dim strFilterValues As String = sender.Tag & ";"

                For i As Integer = 0 To liMitgliederReaktivieren.Count - 1
                    strFilterValues = strFilterValues & liMitgliederReaktivieren(i)

                    If i < liMitgliederReaktivieren.Count - 1 Then
                        strFilterValues = strFilterValues & "|"
                    End If
                Next

                SysInfo.AddMessage("In der Mitgliedergruppe '" & strDropDownName & "' sind noch " & liMitgliederReaktivieren.Count & " Mitglieder als inaktiv markiert, deren Eintrittsdatum heute oder früher war. Nutzen Sie die Reaktivierungsfunktion, um diese Mitglieder aktiv zu setzen.", Globales.FehlerStatus.Warnung, strFilterValues)
            End If

            ' The Beitragsnehmer lists are filled only in the Versicherung branch, so these
            ' warnings appear only there.
            If liBeitragsnehmerArchivieren.Count > 0 Then
                'Filter auf die Ansicht anwenden
                Dim strFilterValues As String = sender.Tag & ";"

                For i As Integer = 0 To liBeitragsnehmerArchivieren.Count - 1
                    strFilterValues = strFilterValues & liBeitragsnehmerArchivieren(i)

                    If i < liBeitragsnehmerArchivieren.Count - 1 Then
                        strFilterValues = strFilterValues & "|"
                    End If
                Next

                ' These messages count Einträge rather than Mitglieder but carry the same filter
                ' string form.
                SysInfo.AddMessage("In der Beitragsgruppe '" & strDropDownName & "' sind noch " & liBeitragsnehmerArchivieren.Count & " Einträge als aktiv markiert, deren Enddatum heute oder früher war. Nutzen Sie die Archivierungsfunktion, um diese Einträge inaktiv zu setzen.", Globales.FehlerStatus.Warnung, strFilterValues)
            End If

            If liBeitragsnehmerReaktivieren.Count > 0 Then
                'Filter auf die Ansicht anwenden
                Dim strFilterValues As String = sender.Tag & ";"

                For i As Integer = 0 To liBeitragsnehmerReaktivieren.Count - 1
                    strFilterValues = strFilterValues & liBeitragsnehmerReaktivieren(i)

                    If i < liBeitragsnehmerReaktivieren.Count - 1 Then
                        strFilterValues = strFilterValues & "|"
                    End If
                Next

                SysInfo.AddMessage("In der Beitragsgruppe '" & strDropDownName & "' sind noch " & liBeitragsnehmerReaktivieren.Count & " Einträge als inaktiv markiert, deren Abschlussdatum heute oder früher war. Nutzen Sie die Reaktivierungsfunktion, um diese Einträge aktiv zu setzen.", Globales.FehlerStatus.Warnung, strFilterValues)
            End If

            ' Only the member lists are checked, so warnings about Beitragsnehmer still end the
            ' loading state here.
            If liMitgliederArchivieren.Count = 0 And liMitgliederReaktivieren.Count = 0 Then
                EndLoading(Globales.FehlerStatus.Laden)
            End If

        Catch ex As Exception
            ' On failure the connection is closed and blnDIChange stays False; whatever was
            ' changed before the error stays as it is.
            Verbindung.Close()
            ' The message carries the exception text and stack trace with status Bug and no action
            ' string.
            SysInfo.AddMessage("Es ist ein Fehler in ComboHandler() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try


    End Sub

    ' Mono: ein Kontrollkästchen zeichnet nur einen echten Boolean-Wert angehakt, nicht den Text "True" der
    ' Ja/Nein-Zusatzspalten und nicht die Zahl 1 von "Erfolgreich"; diese Zellen zeichnet es daher hier.
    Private Sub KontrollkästchenZeichnen(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgView.CellPainting, dgBuchungen.CellPainting
        ' Header cells (index -1), real Boolean values and non-check-box columns keep the default
        ' painting; sender.Columns is late-bound, so both grids share this handler.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse TypeOf e.Value Is Boolean OrElse Not TypeOf sender.Columns(e.ColumnIndex) Is DataGridViewCheckBoxColumn Then Exit Sub
        ' Everything but the content foreground is painted, so background, border and selection
        ' stay while the default box is left out.
        e.Paint(e.ClipBounds, e.PaintParts And Not DataGridViewPaintParts.ContentForeground)
        ' Only "True" and "1" count as ticked; "False", "0" and DBNull, which Convert.ToString
        ' turns into empty text, draw an empty box.
        Dim blnJa As Boolean = {"True", "1"}.Contains(Convert.ToString(e.Value))
        ' Centres a 13-pixel box with integer division: in a cell at X 100 and 60 wide it starts
        ' at 100 + 47 \ 2 = 123.
        CheckBoxRenderer.DrawCheckBox(e.Graphics, New Point(e.CellBounds.X + (e.CellBounds.Width - 13) \ 2, e.CellBounds.Y + (e.CellBounds.Height - 13) \ 2), If(blnJa, VisualStyles.CheckBoxState.CheckedNormal, VisualStyles.CheckBoxState.UncheckedNormal))
        ' Handled stops the grid from painting the cell's own content afterwards.
        e.Handled = True
    End Sub

End Class
