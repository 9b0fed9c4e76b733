' Manages the document templates kept in the MySQL tables vorlagen and vorlagen_blobs, and does so
' inside the main form. VorlagenHandler toggles the template panel and rebuilds the list from the
' database. Selecting an item copies its fields into the edit box, and lblID3 holds the selected
' id that saving and deleting use. Opening a template writes its blob to a temp file for
' MSWord.VorlagenVorschau. Save, delete and import each hide the panel and then call
' VorlagenHandler, so the toggle shows it again with fresh data.
Imports System.Net.Mail
Imports MySql.Data.MySqlClient
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Vorlagen"
    ''' <summary>
    ''' Flips panel visibility rather than setting it, so callers that only want a reload first set
    ''' pnlVorlagen.Visible to False. The sender is never read.
    ''' </summary>
    Private Sub VorlagenHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVorlagen.Click
        Dim dbConnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            'Vorlagen anzeigen:
            pnlVorlagen.Visible = Not (pnlVorlagen.Visible)
            ' The grid and the filters are visible exactly when the template panel is hidden.
            dgView.Visible = Not (pnlVorlagen.Visible)
            pnlFilters.Visible = Not (pnlVorlagen.Visible)
            btnVorlagen.Checked = pnlVorlagen.Visible
            pnlVorlagen.Size = New Point(Me.Width - 18, Me.Height - 176)
            If (pnlVorlagen.Visible = True) Then
                Me.ApplyPermissions(btnVorlagen)
            Else
                Me.ApplyPermissions(Nothing)
            End If

            cmbVorlageKategorie.Items.Clear()
            lvVorlagen.Groups.Clear()

            'Kategorien hinzufügen:
            Dim Gruppen As New List(Of ListViewGroup)
            ' Combo items and groups are built in the same order as sDokumentkategorien. This
            ' keeps a category's index in line with the stored typ value minus one, which both the
            ' loader and VorlageSpeichern rely on.
            For Each Kategorie As String In sDokumentkategorien
                cmbVorlageKategorie.Items.Add(Kategorie)
                Gruppen.Add(New ListViewGroup(Kategorie, Kategorie))
            Next
            lvVorlagen.Items.Clear()

            'Kontextmenü verlinken:
            lvVorlagen.ContextMenuStrip = menuNeueVorlage

            'DB-Abfrage vorbereiten:
            StartLoading("Laden...")
            dbConnection.Open()
            Dim dbCommand As MySqlCommand
            imgList.Images.Clear()

            'Imagelist mit Icons füllen:
            dbCommand = New MySqlCommand("SELECT DISTINCT extension FROM `vorlagen`", dbConnection)
            Dim dbIcons As MySqlDataReader = dbCommand.ExecuteReader
            While (dbIcons.Read)
                Dim ShInfo As New GetFiletypeIcon.SHFILEINFO()
                ShInfo.szDisplayName = New String(CChar(vbNullChar), 260)
                ShInfo.szTypeName = New String(CChar(vbNullChar), 80)
                Dim sExtension As String = "*." & dbIcons("extension")
                ' The shell is asked with a wildcard pattern such as "*.docx", so no file needs to
                ' exist on disk.
                Dim nErgebnis As IntPtr = GetFiletypeIcon.SHGetFileInfo(sExtension, 0, ShInfo, Marshal.SizeOf(ShInfo), &H110)
                Dim icoFiletype As Icon = Icon.FromHandle(ShInfo.hIcon)
                imgList.Images.Add("file_" & dbIcons("extension"), icoFiletype)
            End While
            dbIcons.Close()
            dbCommand = Nothing

            'Vorlagen auslesen und anzeigen:
            dbCommand = New MySqlCommand("SELECT id, zeitpunkt, extension, typ, beschreibung FROM `vorlagen` ORDER BY `zeitpunkt` ASC", dbConnection)
            Dim dbReader As MySqlDataReader = dbCommand.ExecuteReader
            While (dbReader.Read)
                Dim Eintrag As ListViewItem
                Dim Datum As String
                Dim subDatum As ListViewItem.ListViewSubItem
                ' typ n selects Gruppen(n - 1), so typ 1 lands in the first category. A typ of
                ' zero or less goes to the last group in the list. A typ above the category count
                ' throws and ends up in the Catch.
                If (CInt(dbReader("typ")) > 0) Then
                    Eintrag = New ListViewItem(Gruppen.Item(CInt(dbReader("typ")) - 1))
                Else
                    Eintrag = New ListViewItem(Gruppen.Item(Gruppen.Count - 1))
                End If
                Eintrag.Name = "Beschreibung"
                Eintrag.Text = CStr(dbReader("beschreibung"))
                ' The database id rides on the item Tag. VorlageÖffnen reads it for the blob
                ' query, and VorlageAnsichtHandler copies it into lblID3.
                Eintrag.Tag = dbReader("id")
                Eintrag.ImageKey = "file_" & dbReader("extension")

                subDatum = New ListViewItem.ListViewSubItem
                ' The pattern ends in four spaces and Substring drops three of them, so the shown
                ' text is "dd.MMM.yyyy, HH:mm" followed by one space. DateTime.Parse uses the
                ' current culture.
                Datum = DateTime.Parse(CStr(dbReader("zeitpunkt"))).ToString("dd.MMM.yyyy, HH:mm    ")
                subDatum.Name = "Datum"
                subDatum.Text = Datum.Substring(0, Datum.Length - 3)
                ' The extension is kept on the date subitem so VorlageÖffnen can name the temp
                ' file.
                subDatum.Tag = dbReader("extension")
                Eintrag.SubItems.Add(subDatum)
                lvVorlagen.Items.Add(Eintrag)
            End While
            dbReader.Close()

            dbConnection.Close()

            ' The group at index 5 is moved to the end of the list view and the others keep their
            ' order. This step needs at least six categories; with fewer, indexing throws.
            Dim Temp = Gruppen(5)
            For i = 0 To Gruppen.Count - 1
                If (i <> 5) Then
                    lvVorlagen.Groups.Add(Gruppen(i))
                End If
            Next
            lvVorlagen.Groups.Add(Temp)

            'Gruppenansicht ausschalten und Steuerelemente resetten:
            gbVorlage.Enabled = False
            dtpVorlage.ResetText()
            txtVorlageBeschreibung.Clear()
            cmbVorlageKategorie.ResetText()
            EndLoading(FehlerStatus.Laden)

        Catch ex As Exception
            dbConnection.Close()
            SysInfo.AddMessage("Es ist ein Fehler in VorlagenHandler() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try
    End Sub

    ''' <summary>
    ''' Runs both on a double click in the list and from the preview button.
    ''' </summary>
    Private Sub VorlageÖffnen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvVorlagen.MouseDoubleClick, btnVorlageVorschau.Click
        Try
            'Vorlage öffnen:
            If (lvVorlagen.SelectedIndices.Count > 0) Then
                StartLoading("Laden...")
                ' Also sets the default command timeout to 3600 seconds, because blob reads can be
                ' large.
                Dim dbConnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";default command timeout=3600;")
                dbConnection.Open()
                Dim dbCommand As MySqlCommand = New MySqlCommand("SELECT file FROM `vorlagen_blobs` WHERE `vorlagen_id` = ?id LIMIT 1;", dbConnection)
                dbCommand.Parameters.AddWithValue("?id", lvVorlagen.SelectedItems(0).Tag)
                dbCommand.CommandTimeout = 3600
                Dim dbReader As MySqlDataReader = dbCommand.ExecuteReader()
                If (dbReader.Read) Then
                    ' Calling GetBytes with Nothing as the buffer returns the field's total length
                    ' instead of copying. The array declared next has an upper bound of
                    ' longSizeOf, which is one more element than is read or written.
                    Dim longSizeOf = dbReader.GetBytes(0, 0, Nothing, 0, Integer.MaxValue)
                    Dim bytes(longSizeOf) As Byte
                    dbReader.GetBytes(0, 0, bytes, 0, CInt(longSizeOf))
                    ' The temp name is tmp, a three-digit number and the stored extension. For
                    ' example, number 7 with extension docx gives temp\tmp007.docx under the
                    ' program directory.
                    Dim intTempnummer As Integer = GetNextFreeTempFileNumber(lvVorlagen.SelectedItems(0).SubItems(1).Tag)
                    Dim Dokument As String = My.Application.Info.DirectoryPath & "\temp\tmp" & Format(intTempnummer, "000") & "." & lvVorlagen.SelectedItems(0).SubItems(1).Tag
                    Dim output As New FileStream(Dokument, FileMode.OpenOrCreate)
                    output.Write(bytes, 0, CInt(longSizeOf))
                    output.Close()
                    MSWord.VorlagenVorschau(Dokument)
                End If
                dbConnection.Close()
                EndLoading(FehlerStatus.Laden)
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in VorlageÖffnen() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected item into the edit box. The group Name is the category string, because
    ''' groups are created with the same key and header, so it can select the matching combo entry.
    ''' </summary>
    Private Sub VorlageAnsichtHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvVorlagen.SelectedIndexChanged
        Try
            If (lvVorlagen.SelectedIndices.Count > 0) Then
                gbVorlage.Enabled = True
                txtVorlageBeschreibung.Text = lvVorlagen.SelectedItems(0).Text
                dtpVorlage.Text = lvVorlagen.SelectedItems(0).SubItems(1).Text
                cmbVorlageKategorie.SelectedItem = lvVorlagen.SelectedItems(0).Group.Name
                ' lblID3 carries the id that VorlageSpeichern and VorlageLöschen use in their
                ' WHERE clauses.
                lblID3.Text = lvVorlagen.SelectedItems(0).Tag
            Else
                gbVorlage.Enabled = False
                dtpVorlage.ResetText()
                txtVorlageBeschreibung.Clear()
                cmbVorlageKategorie.ResetText()
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in VorlageAnsichtHandler() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the import dialog's categories in the same order as the panel combo. VorlageRefresh is
    ''' passed in as the callback that reloads the list.
    ''' </summary>
    Private Sub NeueVorlage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNeueVorlage.Click, btnVorlageNeu.Click
        Try
            Dim frmÜbersicht As New frmDokumentImportieren
            For Each Kategorie In sDokumentkategorien
                frmÜbersicht.cmbKategorie.Items.Add(Kategorie)
            Next
            frmÜbersicht.ShowUp(0, 0, AddressOf VorlageRefresh)
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in NeueVorlage() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try
    End Sub

    Private Sub VorlageRefresh()
        Try
            ' Hiding the panel first makes the toggle in VorlagenHandler show it again, so the
            ' call is a reload rather than a close.
            pnlVorlagen.Visible = False
            VorlagenHandler(btnVorlagen, Nothing)
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in VorlageRefresh() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try
    End Sub

    Private Sub VorlageLöschen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVorlageLöschen.Click
        Try
            If (MsgBox("Möchten Sie diese Vorlage wirklich dauerhaft löschen?", MsgBoxStyle.YesNo, "Achtung!") = MsgBoxResult.Yes) Then
                StartLoading("Löschen...")
                Dim dbConnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";default command timeout=3600;")
                dbConnection.Open()
                ' Removes the template row first and then its blobs, each with its own command on
                ' the same connection and the id taken from lblID3.
                Dim dbCommand As MySqlCommand = New MySqlCommand("DELETE FROM `vorlagen` WHERE `id` = ?id;", dbConnection)
                dbCommand.Parameters.AddWithValue("?id", lblID3.Text)
                dbCommand.ExecuteNonQuery()
                dbCommand = New MySqlCommand("DELETE FROM `vorlagen_blobs` WHERE `vorlagen_id` = ?id;", dbConnection)
                dbCommand.Parameters.AddWithValue("?id", lblID3.Text)
                dbCommand.CommandTimeout = 3600
                dbCommand.ExecuteNonQuery()
                dbConnection.Close()
                SysInfo.AddMessage("Die Vorlage wurde erfolgreich gelöscht.", FehlerStatus.OK)
                Call SystemLogEntry("Vorlage Nr.'" & lblID3.Text & "' gelöscht")
                pnlVorlagen.Visible = False
                ' VorlagenHandler ignores its sender, so passing btnNotizen reloads the panel just
                ' as the other refresh calls do.
                Call VorlagenHandler(btnNotizen, e)
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in VorlageLöschen() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try
    End Sub

    Private Sub VorlageSpeichern(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVorlageSpeichern.Click
        Try
            StartLoading("Speichern...")
            Dim dbConnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
            dbConnection.Open()
            Dim dbCommand As New MySqlCommand("UPDATE `vorlagen` SET `zeitpunkt` = ?val0, `beschreibung` = ?val1, `typ` = ?val2 WHERE `id` = ?id;", dbConnection)
            ' The date picker text goes through deDatumZeitZuSQLDatumZeit before it is stored in
            ' zeitpunkt.
            dbCommand.Parameters.AddWithValue("?val0", deDatumZeitZuSQLDatumZeit(dtpVorlage.Text))
            dbCommand.Parameters.AddWithValue("?val1", txtVorlageBeschreibung.Text)
            ' Reverses the mapping used when loading: combo index 0 is stored as typ 1. With no
            ' category selected, SelectedIndex is -1 and the stored typ is 0, which the loader
            ' places in the last group.
            dbCommand.Parameters.AddWithValue("?val2", cmbVorlageKategorie.SelectedIndex + 1)
            dbCommand.Parameters.AddWithValue("?id", lblID3.Text)
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()
            SysInfo.AddMessage("Die Vorlage wurde erfolgreich editiert.", FehlerStatus.OK)
            Call SystemLogEntry("Vorlage '" & lblID3.Text & "' verändert")
            ' Same hide-then-toggle reload as in VorlageRefresh, so the list shows the edited
            ' values.
            pnlVorlagen.Visible = False
            VorlagenHandler(btnVorlagen, e)
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in VorlageSpeichern() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try
    End Sub

#End Region

End Class
