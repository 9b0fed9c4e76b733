' Manages notes attached to the record selected in the main grid, and also removes a station's
' rights entry. NotizenHandler swaps a notes panel in for the grid and, when opening it, loads
' every note for that record from `notizen` into a grouped list. Selecting an entry fills the edit
' box through NotizAnsichtHandler. Handlers share state through controls: lblMitgliedID carries
' the foreign key and table code, lblID the note id (0 means new) and lblID.Tag the note type.
' NotizSpeichern and NotizLöschen write to the database, then hide the panel and call
' NotizenHandler so it reopens with fresh data; GeheZuVerlauf jumps from mail, letter or debit
' entries to the matching history view.
Imports MySql.Data.MySqlClient
Imports Word = Microsoft.Office.Interop.Word
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Management
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Deklarationen"

    ''' <summary>
    ''' Deletes the system_config row named "modules_" followed by the first selected station's
    ''' text, then drops that item from the list and refreshes the total count; with nothing
    ''' selected it does nothing.
    ''' </summary>
    Private Sub StationLöschen(sender As System.Object, e As System.EventArgs) Handles btnStationLöschen.Click
        If lstStations.SelectedItems.Count > 0 Then
            Dim cmdDBLoeschen As MySqlCommand
            Dim SQLconnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";" & "Port=" & sPort & ";" & "User Id=" & sUsername & ";" & "Password=" & sPasswort & ";Compress=true")
            SQLconnection.Open()
            cmdDBLoeschen = New MySqlCommand("DELETE FROM `system_config` WHERE name = ?name", SQLconnection)
            cmdDBLoeschen.Parameters.AddWithValue("?name", "modules_" & lstStations.SelectedItems(0))
            cmdDBLoeschen.ExecuteNonQuery()
            ' The list item is removed only after ExecuteNonQuery returns, so an exception from
            ' the delete leaves the list unchanged.
            lstStations.Items.Remove(lstStations.SelectedItems(0))
            lblCount.Text = "Anzahl gesamt: " & lstStations.Items.Count
            SQLconnection.Close()
            SysInfo.AddMessage("Stationsrechte gelöscht!", Globales.FehlerStatus.OK, "")
        End If
    End Sub

#End Region

#Region "NOTIZEN"

    ''' <summary>
    ''' Shared by four buttons, this flips the panel's visibility on every call rather than setting
    ''' it. A caller that wants a reload therefore sets pnlNotizen.Visible = False first, and a call
    ''' made while the panel is open closes it.
    ''' </summary>
    Private Sub NotizenHandler(sender As System.Object, e As System.EventArgs) Handles btnNotizen.Click, btnNotizenAnsehen1.Click, btnNotizenAnsehen2.Click, btnNotizenAnsehen3.Click
        Dim SQLconnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";" & "Port=" & sPort & ";" & "User Id=" & sUsername & ";" & "Password=" & sPasswort & ";Compress=true")
        Try
            ' Mono: die Einträge des vorigen Datensatzes gehen vor dem Aus-/Einblenden und vor den neuen Gruppen,
            ' sonst legt die Liste sie nach Gruppen aus, die es nicht mehr gibt (ListView.SetItemLocation).
            lvNotizen.Items.Clear()
            ' The grid and filter panel always take the opposite visibility of the notes panel,
            ' and the toolbar button's checked state mirrors it.
            pnlNotizen.Visible = Not pnlNotizen.Visible
            dgView.Visible = Not pnlNotizen.Visible
            pnlFilters.Visible = Not pnlNotizen.Visible
            btnNotizen.Checked = pnlNotizen.Visible
            ' The panel is sized from the form, e.g. a 1000x700 form gives 982x524.
            pnlNotizen.Size = New Point(Me.Width - 18, Me.Height - 176)
            If pnlNotizen.Visible Then
                ApplyPermissions(btnNotizen, False)
            Else
                ApplyPermissions(Nothing, False)
            End If
            Dim intCurrentGroup As Integer = 0
            lvNotizen.Groups.Clear()
            ' Category groups come first in sNotizKategorien order and the three fixed groups are
            ' appended last; the type-to-group mapping in the read loop depends on this order.
            For Each Kategorie As String In sNotizKategorien
                lvNotizen.Groups.Add(Kategorie, Kategorie)
            Next
            lvNotizen.Groups.Add("sentbooking", "Lastschriften")
            lvNotizen.Groups.Add("sentletters", "Gesendete Briefe")
            lvNotizen.Groups.Add("sentmails", "Gesendete Emails")

            ' The edit box is reset and locked on every toggle, so no note from the previous
            ' record stays editable.
            dtpDatum.ResetText()
            txtBetreff.Clear()
            txtNachricht.Clear()
            lblTitle.Text = "Notizen zu: "
            gbNotiz.Enabled = False
            If pnlNotizen.Visible Then
                StartLoading("Laden...")
                SQLconnection.Open()
                Dim cmdNotizen As MySqlCommand
                Dim drNotizen As MySqlDataReader
                Dim _tableName, _FKid As String
                ' The prefix of strCurrentlySelected picks the table code stored in
                ' `notizen`.`table`, the foreign key and the column used for the title: verband
                ' uses "1" and `name`, versicherung "3" and `vn_name`, mailingliste "2" and
                ' `adresse`.
                If strCurrentlySelected.StartsWith("verband") Then
                    'NOTIZEN ZU VERBANDSMITGLIEDERN
                    _tableName = "1"
                    ' Reads the id from the first selected grid row, so a row must be selected in
                    ' these views.
                    _FKid = dgView.SelectedRows(0).Cells("id").Value.ToString
                    Dim cmdName As New MySqlCommand("SELECT `name` FROM `verbandsmitglieder` WHERE `id` = ?id LIMIT 1", SQLconnection)
                    cmdName.Parameters.AddWithValue("?id", _FKid)
                    Dim drName As MySqlDataReader = cmdName.ExecuteReader
                    ' If no row matches the id, the title ends in "Unbekannt" but notes are still
                    ' queried with that id.
                    If drName.Read Then
                        lblTitle.Text += drName("name")
                    Else
                        lblTitle.Text += "Unbekannt"
                    End If
                    drName.Close()
                ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                    'NOTIZEN ZU VERSICHERUNGSNEHMERN
                    _tableName = "3"
                    _FKid = dgView.SelectedRows(0).Cells("id").Value.ToString
                    Dim cmdName As New MySqlCommand("SELECT `vn_name` FROM versicherungsnehmer WHERE `id` = ?id LIMIT 1", SQLconnection)
                    cmdName.Parameters.AddWithValue("?id", _FKid)
                    Dim drName As MySqlDataReader = cmdName.ExecuteReader
                    If drName.Read Then
                        lblTitle.Text += drName("vn_name")
                    Else
                        lblTitle.Text += "Unbekannt"
                    End If
                    drName.Close()
                ElseIf strCurrentlySelected.StartsWith("mailingliste") Then
                    'NOTIZEN ZU MAILINGLISTENMITGLIEDERN
                    _tableName = "2"
                    _FKid = dgView.SelectedRows(0).Cells("ID").Value.ToString
                    Dim cmdName As New MySqlCommand("SELECT `adresse` FROM `mailingliste` WHERE `id` = ?id LIMIT 1", SQLconnection)
                    cmdName.Parameters.AddWithValue("?id", _FKid)
                    Dim drName As MySqlDataReader = cmdName.ExecuteReader
                    If drName.Read Then
                        lblTitle.Text += drName("adresse")
                    Else
                        lblTitle.Text += "Unbekannt"
                    End If
                    drName.Close()
                Else
                    'NOTIZEN ZU FREMDEN?
                    _tableName = "0"
                    _FKid = "0"
                    lblTitle.Text += "Unbekannt"
                End If
                ' NotizSpeichern reads these two values back as the foreign key and table code for
                ' a new note.
                lblMitgliedID.Text = _FKid
                lblMitgliedID.Tag = _tableName
                ' Newest notes come first because of ORDER BY `zeitpunkt` DESC.
                cmdNotizen = New MySqlCommand("SELECT * FROM `notizen` WHERE `table` = ?table AND `fremdschluessel` = ?fk ORDER BY `zeitpunkt` DESC", SQLconnection)
                cmdNotizen.Parameters.AddWithValue("?table", _tableName)
                cmdNotizen.Parameters.AddWithValue("?fk", _FKid)
                drNotizen = cmdNotizen.ExecuteReader

                Do While drNotizen.Read
                    Dim _Item As ListViewItem
                    ' Types 99, 98 and 97 go to the last, second-last and third-last groups, which
                    ' are sent emails, sent letters and debits given the order the groups were
                    ' added.
                    If CInt(drNotizen("typ")) = 99 Then 'EMAIL-NOTIZ
                        _Item = New ListViewItem(lvNotizen.Groups(lvNotizen.Groups.Count - 1))
                    ElseIf CInt(drNotizen("typ")) = 98 Then
                        _Item = New ListViewItem(lvNotizen.Groups(lvNotizen.Groups.Count - 2))
                    ElseIf CInt(drNotizen("typ")) = 97 Then
                        _Item = New ListViewItem(lvNotizen.Groups(lvNotizen.Groups.Count - 3))
                    Else
                        ' Any other type is a 1-based category index, e.g. typ 2 lands in
                        ' Groups(1), the second category from sNotizKategorien.
                        _Item = New ListViewItem(lvNotizen.Groups(CInt(drNotizen("typ")) - 1))
                    End If
                    ' This string becomes the item text and is later copied into dtpDatum.Text
                    ' when the note is selected.
                    Dim strZeitpunkt As String = Format(CDate(drNotizen("zeitpunkt")), "yyyy/MM/dd HH:mm")
                    _Item.Name = "Datum"
                    _Item.Text = strZeitpunkt
                    ' Text is stored with "xxEUROxx" in place of €; reading restores the symbol,
                    ' and NotizSpeichern applies the reverse replacement before writing.
                    _Item.Tag = drNotizen("notiz").ToString.Replace("xxEUROxx", "€")
                    Dim _Item2 As New ListViewItem.ListViewSubItem
                    _Item2.Name = "Betreff"
                    _Item2.Text = drNotizen("beschreibung").ToString.Replace("xxEUROxx", "€")
                    ' The database id rides on the subitem's Tag; NotizAnsichtHandler copies it
                    ' into lblID.Text for editing and deleting.
                    _Item2.Tag = drNotizen("id")
                    _Item.SubItems.Add(_Item2)

                    lvNotizen.Items.Add(_Item)
                Loop
                drNotizen.Close()
                SQLconnection.Close()
                EndLoading(FehlerStatus.Laden)
            End If
        Catch ex As Exception
            ' The connection is closed here as well so a failed query does not leave it open.
            SQLconnection.Close()
            SysInfo.AddMessage("Es ist ein Fehler in NotizenHandler() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf + ex.Message + vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ' Mono: eine gesperrte Box behält den Fokus, und ihr Speichern-Knopf nähme die Leertaste weiter an; der Fokus
    ' geht wie unter Windows zum nächsten Steuerelement.
    Private Sub BoxGesperrt(sender As System.Object, e As System.EventArgs) Handles gbNotiz.EnabledChanged, gbVorlage.EnabledChanged, gbDokumente.EnabledChanged
        ' The arguments move forward, stop only at tab stops, include nested controls and wrap
        ' around; the event can come from any of the three boxes.
        If Not sender.Enabled AndAlso sender.ContainsFocus Then Me.SelectNextControl(sender, True, True, True, True)
    End Sub

    ''' <summary>
    ''' Copies the selected list entry into the edit box and sets lblID to its database id. A body
    ''' starting with #EMAIL, #BRIEF or #BUCHUNG is not editable and shows a link panel instead of
    ''' the text.
    ''' </summary>
    Private Sub NotizAnsichtHandler(sender As System.Object, e As System.EventArgs) Handles lvNotizen.SelectedIndexChanged
        Try
            gbNotiz.Text = "Ausgewählte Notiz"
            If lvNotizen.SelectedIndices.Count > 0 Then
                dtpDatum.Text = lvNotizen.SelectedItems(0).Text
                txtBetreff.Text = lvNotizen.SelectedItems(0).SubItems(1).Text
                txtNachricht.Text = lvNotizen.SelectedItems(0).Tag
                lblID.Text = lvNotizen.SelectedItems(0).SubItems(1).Tag
                gbNotiz.Enabled = True
                btnNotizLöschen.Enabled = True
                ' The prefix is checked on the note body held in the item's Tag, so a body
                ' starting with one of these markers is treated as a link.
                If lvNotizen.SelectedItems(0).Tag.StartsWith("#EMAIL") Then
                    'DAS IST EINE EMAIL NOTIZ
                    txtBetreff.Enabled = False
                    txtNachricht.Visible = False
                    pnlNachricht.Visible = True
                    lblNachricht.Text = "Für dieses Mitglied wurde eine Email versandt."
                    lblNachricht2.Text = "Emailverlauf zu gelangen"
                    ' GeheZuVerlauf reads this tag to decide where to jump and which id to filter
                    ' on.
                    lnkNachricht.Tag = lvNotizen.SelectedItems(0).Tag
                    btnNotizEditieren.Enabled = False
                ElseIf lvNotizen.SelectedItems(0).Tag.StartsWith("#BRIEF") Then
                    'DAS IST EINE BRIEF NOTIZ
                    txtBetreff.Enabled = False
                    txtNachricht.Visible = False
                    pnlNachricht.Visible = True
                    lblNachricht.Text = "Für dieses Mitglied wurde ein Brief generiert."
                    lblNachricht2.Text = "Briefverlauf zu gelangen"
                    lnkNachricht.Tag = lvNotizen.SelectedItems(0).Tag
                    btnNotizEditieren.Enabled = False
                ElseIf lvNotizen.SelectedItems(0).Tag.StartsWith("#BUCHUNG") Then
                    'DAS IST EINE BUCHUNGSNOTIZ
                    txtBetreff.Enabled = False
                    txtNachricht.Visible = False
                    pnlNachricht.Visible = True
                    lblNachricht.Text = "Für dieses Mitglied wurde eine Lastschrift erzeugt."
                    lblNachricht2.Text = "Buchungsverlauf zu gelangen"
                    lnkNachricht.Tag = lvNotizen.SelectedItems(0).Tag
                    btnNotizEditieren.Enabled = False
                Else
                    txtBetreff.Enabled = True
                    txtNachricht.Visible = True
                    pnlNachricht.Visible = False
                    btnNotizEditieren.Enabled = True
                End If
            Else
                ' When the selection is cleared, the box is emptied and locked, but lblID keeps
                ' its previous value.
                dtpDatum.ResetText()
                txtBetreff.Clear()
                txtNachricht.Clear()
                gbNotiz.Enabled = False
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in NotizAnsichtHandler() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf + ex.Message + vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the edit box for a new note: lblID "0" makes NotizSpeichern insert, and the type
    ''' comes from the button that was clicked.
    ''' </summary>
    Private Sub NeueNotizHandler(sender As System.Object, e As System.EventArgs) Handles btnNeueNotiz1.Click, btnNeueNotiz2.Click, btnNeueNotiz3.Click, btnNeueNotiz4.Click
        Try
            lblID.Text = "0"
            ' Takes the last character of the sender's name, e.g. btnNeueNotiz3 gives "3", which
            ' is saved as typ and later shown in Groups(2), the third category.
            lblID.Tag = sender.Name.ToString.Substring(sender.Name.ToString.Length - 1, 1)
            gbNotiz.Enabled = True
            btnNotizLöschen.Enabled = False
            txtBetreff.Enabled = True
            txtBetreff.Clear()
            txtNachricht.Enabled = True
            txtNachricht.Clear()
            pnlNachricht.Visible = False
            txtNachricht.Visible = True
            btnNotizEditieren.Enabled = True
            gbNotiz.Text = "Neue Notiz"
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in NeueNotizHandler() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf + ex.Message + vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Inserts when lblID is "0", otherwise updates the note with that id. Both paths store € as
    ''' "xxEUROxx".
    ''' </summary>
    Private Sub NotizSpeichern(sender As System.Object, e As System.EventArgs) Handles btnNotizEditieren.Click
        Try
            StartLoading("Speichern...")
            Dim SQLconnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";" & "Port=" & sPort & ";" & "User Id=" & sUsername & ";" & "Password=" & sPasswort & ";Compress=true")
            SQLconnection.Open()
            If lblID.Text = "0" Then
                ' Table code and foreign key come from lblMitgliedID as set by NotizenHandler, and
                ' the type from lblID.Tag as set by NeueNotizHandler.
                Dim cmdAddNotiz As New MySqlCommand("INSERT INTO `notizen` (`id`, `table`, `fremdschluessel`, `zeitpunkt`, `notiz`, `beschreibung`, `typ`)VALUES ('0',?table,?fk,?zeit,?val1,?val2,?typ);", SQLconnection)
                cmdAddNotiz.Parameters.AddWithValue("?val1", txtNachricht.Text.Replace("€", "xxEUROxx"))
                cmdAddNotiz.Parameters.AddWithValue("?val2", txtBetreff.Text.Replace("€", "xxEUROxx"))
                cmdAddNotiz.Parameters.AddWithValue("?table", CStr(lblMitgliedID.Tag))
                cmdAddNotiz.Parameters.AddWithValue("?fk", lblMitgliedID.Text)
                cmdAddNotiz.Parameters.AddWithValue("?zeit", deDatumZeitZuSQLDatumZeit(dtpDatum.Text))
                cmdAddNotiz.Parameters.AddWithValue("?typ", CStr(lblID.Tag))
                cmdAddNotiz.ExecuteNonQuery()
                SQLconnection.Close()
                SysInfo.AddMessage("Eine neue Notiz wurde erfolgreich angelegt.", FehlerStatus.OK, "")
                SystemLogEntry("Neue Notiz angelegt zu Mitgliedsnr. '" & lblMitgliedID.Text & "'")
            Else
                ' An update changes only time, text and subject; table, key and type stay as first
                ' saved.
                Dim cmdUpdateNotiz As New MySqlCommand("UPDATE `notizen` SET `zeitpunkt` = ?zeit, `notiz` = ?val1, `beschreibung` = ?val2 WHERE `id` = ?id;", SQLconnection)
                cmdUpdateNotiz.Parameters.AddWithValue("?val1", txtNachricht.Text.Replace("€", "xxEUROxx"))
                cmdUpdateNotiz.Parameters.AddWithValue("?val2", txtBetreff.Text.Replace("€", "xxEUROxx"))
                cmdUpdateNotiz.Parameters.AddWithValue("?zeit", deDatumZeitZuSQLDatumZeit(dtpDatum.Text))
                cmdUpdateNotiz.Parameters.AddWithValue("?id", lblID.Text)
                cmdUpdateNotiz.ExecuteNonQuery()
                SQLconnection.Close()
                SysInfo.AddMessage("Die Notiz wurde erfolgreich editiert.", FehlerStatus.OK, "")
                SystemLogEntry("Notiz '" & lblID.Text & "' zu Mitgliedsnr. '" & lblMitgliedID.Text & "' verändert")
            End If
            ' Hiding the panel first means the next NotizenHandler call flips it back to visible
            ' and reloads the list with the saved note.
            pnlNotizen.Visible = False
            NotizenHandler(btnNotizen, e)
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in NotizSpeichern() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf + ex.Message + vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the note whose id is in lblID. The delete button is enabled only by
    ''' NotizAnsichtHandler for a selected note and disabled by NeueNotizHandler.
    ''' </summary>
    Private Sub NotizLöschen(sender As System.Object, e As System.EventArgs) Handles btnNotizLöschen.Click
        Try
            ' Nothing is touched unless the user answers Yes.
            If MsgBox("Möchten Sie diese Notiz wirklich dauerhaft löschen?", MsgBoxStyle.YesNo, "Achtung!") = MsgBoxResult.Yes Then
                StartLoading("Löschen...")
                Dim SQLconnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";" & "Port=" & sPort & ";" & "User Id=" & sUsername & ";" & "Password=" & sPasswort & ";Compress=true")
                SQLconnection.Open()
                Dim cmdDBLöschen As New MySqlCommand("DELETE FROM `notizen` WHERE `id` = ?id;", SQLconnection)
                cmdDBLöschen.Parameters.AddWithValue("?id", lblID.Text)
                cmdDBLöschen.ExecuteNonQuery()
                SQLconnection.Close()
                SysInfo.AddMessage("Die Notiz wurde erfolgreich gelöscht.", FehlerStatus.OK, "")
                SystemLogEntry("Notiz '" & lblID.Text & "' gelöscht")
                ' Same hide-then-toggle sequence as NotizSpeichern, so the panel reopens without
                ' the deleted note.
                pnlNotizen.Visible = False
                NotizenHandler(btnNotizen, e)
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in NotizLöschen() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf + ex.Message + vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the new-note menu at a point computed from the form's outer position plus its border
    ''' sizes, next to btnNotizNeu.
    ''' </summary>
    Private Sub NotizNeuMenüÖffnen(sender As System.Object, e As System.EventArgs) Handles btnNotizNeu.Click
        Try
            ' Half the difference between outer and client width, e.g. Width 1000 and
            ' ClientSize.Width 984 give 8.
            Dim horizontalBorder As Integer = (Me.Width - Me.ClientSize.Width) / 2
            ' The height difference minus both side borders, e.g. 700 - 661 - 16 = 23.
            Dim verticalBorder As Integer = Me.Height - Me.ClientSize.Height - 2 * horizontalBorder
            Dim controlLocation As New Point(Me.Left + horizontalBorder + 36, Me.Top + verticalBorder + pnlNotizen.Top + btnNotizNeu.Location.Y - 18)
            menuNeueNotiz.Show(controlLocation)
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in NotizNeuMenüÖffnen() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf + ex.Message + vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' The link tag holds a marker followed by an id. The handler closes the notes panel, opens the
    ''' matching history view and writes "=" plus that id into the filter box tagged "id", e.g.
    ''' "#EMAIL42" becomes "=42".
    ''' </summary>
    Private Sub GeheZuVerlauf(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkNachricht.LinkClicked
        Dim clickedLink As LinkLabel = sender
        If clickedLink.Tag.StartsWith("#EMAIL") Then
            'ZU EMAIL WECHSELN
            NotizenHandler(btnNotizen, Nothing)
            MailingVerlauf(btnEmailliste, Nothing)
            UpdateViewWithFiltersEMAIL()
            ' The loop stops at the first TextBox tagged "id".
            For Each ItmControl As TextBox In pnlFilters3.Controls
                If ItmControl.Tag = "id" Then
                    ItmControl.Text = "=" & clickedLink.Tag.Replace("#EMAIL", "")
                    Exit For
                End If
            Next
        ElseIf clickedLink.Tag.StartsWith("#BRIEF") Then
            NotizenHandler(btnNotizen, Nothing)
            BriefeVerlauf(btnBriefVerlauf, Nothing)
            UpdateViewWithFiltersBRIEFE()
            For Each ItmControl As TextBox In pnlFilters4.Controls
                If ItmControl.Tag = "id" Then
                    ItmControl.Text = "=" & clickedLink.Tag.Replace("#BRIEF", "")
                    Exit For
                End If
            Next
        ElseIf clickedLink.Tag.StartsWith("#BUCHUNG") Then
            NotizenHandler(btnNotizen, Nothing)
            BuchungsAnsicht(btnBriefVerlauf, Nothing)
            UpdateViewWithFiltersBUCHUNG()
            ' Only the booking branch also switches the ribbon to its second tab, index 1.
            Ribbon1.ActiveTab = Ribbon1.Tabs(1)
            For Each ItmControl As TextBox In pnlFilters2.Controls
                If ItmControl.Tag = "id" Then
                    ItmControl.Text = "=" & clickedLink.Tag.Replace("#BUCHUNG", "")
                    Exit For
                End If
            Next
        End If
    End Sub

#End Region

End Class
