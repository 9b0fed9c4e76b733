' Drives the form's Excel import tab and its record-deletion buttons. For insurance and mailing
' lists, a check button validates the sheet and can save the errors to a text file. Only a check
' with zero errors enables the matching start button. Changing any listed mapping control disables
' it again, so an import runs only after a clean check of the current settings. Each start handler
' opens a MySQL connection from the global settings and hands the file path, the group box
' controls and the connection to the import routine. Deletions go through LöscheDatensatz, which
' removes a row with its bookings, notes and documents, after which the view is reloaded through
' ComboHandler.
Imports System.IO
Imports MySql.Data.MySqlClient
Imports MySql.Data
Imports System.Net.Mail
Imports NOAH.Globales
Imports NOAH.Language
Imports NOAH.HelpMe

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements System.Windows.Forms.IMessageFilter

#Region "Import / Export"

#Region "Import/Export - Mitgliederliste"


    ''' <summary>
    ''' Runs the member import directly, with no check step in this handler. The import routine
    ''' takes its column mapping from the controls inside gbImportMitglieder and writes through the
    ''' connection opened here. The success message and log entry are produced only when it returns
    ''' without throwing. Otherwise the exception text and stack trace go to SysInfo with the Bug
    ''' status.
    ''' </summary>
    Private Sub XLSImportStartenMitglieder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartImportMitglieder.Click
        StartLoading("Importieren...")
        ' Connection settings come from the shared globals sDatenbank, sHost, sPort, sUsername and
        ' sPasswort. Every handler in this file builds the same string, with compression switched
        ' on.
        Dim con As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        con.Open()
        Try
            TabelleStarteImportierenMitglieder(txtXLSPfad.Text, gbImportMitglieder.Controls, con)
            SysInfo.AddMessage("Eine Mitgliederliste wurde erfolgreich importiert", FehlerStatus.OK)
            SystemLogEntry("Excel Mitgliederliste importiert")
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in XLSImportStartenMitglieder() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try
        ' Reached after both the success path and the caught failure, so the connection is closed
        ' either way once Open has succeeded.
        con.Close()
    End Sub

    ''' <summary>
    ''' Explains how insurance rows are matched to members: either by NOAH member number or, when
    ''' the 'Alte Nr. verwenden' box is ticked, by the old number stored when the members were
    ''' imported.
    ''' </summary>
    Private Sub Hilfetext1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXLSHelp1.Click
        MsgBox("Jede Versicherung muss eindeutig einer Mitgliedsnummer zugeordnet werden." & vbNewLine & vbNewLine & "Die zu " & _
               "importierende Spalte muss die NOAH Mitgliedsnummer enthalten, der diese Versicherung zugehörig ist." & vbNewLine & vbNewLine & _
               "Enthält Ihre Exceltabelle noch nicht die NOAH Mitgliedsnummern, so können Sie die Versicherungen stattdessen auch über " & _
               "den alten Nummernkreis zuordnen. Voraussetzung dafür ist, dass beim Importieren/Anlegen der Mitglieder das Feld 'Alte Nr.' " & _
               "belegt wurde. Setzen Sie in diesem Fall das Häkchen 'Alte Nr. verwenden'", MsgBoxStyle.Information, "Hilfe")
    End Sub

    ''' <summary>
    ''' Explains the Sonderbeitrag mapping. 'Ja' requires a fixed or column-supplied amount. 'Nein'
    ''' lets the contribution be computed, with '&lt;automatisch&gt;' chosen as the contribution
    ''' field.
    ''' </summary>
    Private Sub Hilfetext2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXLSHelp2.Click
        MsgBox("Sonderbeiträge sind Beiträge, die sich nicht aus der Beitragsformel anhand eines Grundwertes errechnen, sondern konstant " & _
               "sind." & vbNewLine & vbNewLine & "Wählen Sie bei Sonderbeitrag 'Ja', oder enthält die Sonderbeitragsspalte Ihrer Tabelle " & _
               "'Ja', so muss die Beitragsspalte einen Betrag (entweder fest oder aus der entsprechenden Tabellenspalte) enthalten." & _
               vbNewLine & vbNewLine & "Wählen Sie 'Nein', oder enthält die Sonderbeitragsspalte Ihrer Tabelle 'Nein', so wird der Beitrag " & _
               "automatisch bestimmt. Wählen Sie in diesem Fall '<automatisch>' für das Beitragsfeld", MsgBoxStyle.Information, "Hilfe")
    End Sub

#End Region

#Region "Import/Export - Versicherungsliste"


    ''' <summary>
    ''' Validates the insurance sheet without writing anything to the database. The IBAN checkbox is
    ''' passed on so the check knows which form of bank data to expect. An empty result list is the
    ''' only way btnStartImportVersicherungen gets enabled in this file.
    ''' </summary>
    Private Sub XLSTabellePrüfenVersicherungen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTabellePrüfenVersicherungen.Click
        StartLoading("Prüfen...")
        Dim fehler As List(Of FehlerReport) = TabellePrüfenVersicherungen(txtXLSPfad.Text, gbImportVersicherungen.Controls, chkXLSImportVNIBAN.Checked)
        ' The loading indicator is ended before any message box appears, so it does not stay
        ' visible while the user decides.
        EndLoading(FehlerStatus.Laden)
        If fehler.Count > 0 Then
            ' Example: three problems give 'enthält 3 Fehler'. A saved file then holds a header
            ' with the sheet path and current time, a blank line, three 'Fehler in Zelle ...'
            ' lines and a closing blank line.
            If MsgBox("Die angegebene Tabelle enthält " & fehler.Count & " Fehler. Diese müssen korrigiert werden, bevor der Import durchgeführt werden kann." & _
                      vbNewLine & "NOAH würde nun gern eine Textdatei speichern, in der die Liste der Fehler enthalten ist." & vbNewLine & "Möchten Sie dies nun tun?", MsgBoxStyle.YesNo, "Tabellenprüfung") = MsgBoxResult.Yes Then
                Dim sfd As New SaveFileDialog
                sfd.Filter = "Textdateien (*.txt)|*.txt"
                sfd.FileName = "fehlerliste.txt"
                If sfd.ShowDialog = DialogResult.OK Then
                    ' StreamWriter(path) creates or overwrites the chosen file and writes UTF-8.
                    ' The header spells 'fuer' in plain ASCII.
                    Dim writer As New StreamWriter(sfd.FileName)
                    writer.WriteLine("Fehlerliste fuer '" & txtXLSPfad.Text & "' vom " & Now.ToString)
                    writer.WriteLine()
                    For Each item As FehlerReport In fehler
                        writer.WriteLine("Fehler in Zelle '" & item.Zelle & "': " & item.Fehlerbeschreibung)
                    Next
                    writer.WriteLine()
                    writer.Close()
                End If
            End If
        Else
            MsgBox("Die angegebene Tabelle enthält keine Fehler und kann nun importiert werden.", MsgBoxStyle.OkOnly, "Tabellenprüfung")
            ' The start button stays enabled only until one of the mapping controls in
            ' XLSAuswahlÄnderungVersicherungen fires, which forces a new check.
            btnStartImportVersicherungen.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for every mapping combo box, the line offset text box and both checkboxes of
    ''' the insurance import. Any change invalidates the last successful check, so the start button
    ''' is disabled until the check runs again.
    ''' </summary>
    Private Sub XLSAuswahlÄnderungVersicherungen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbXLSImportVAktiv.SelectedIndexChanged, cmbXLSImportAbschlussdatum.SelectedIndexChanged, cmbXLSImportEnddatum.SelectedIndexChanged, cmbXLSImportVersicherungstyp.SelectedIndexChanged, cmbXLSImportVerwendungszweck.SelectedIndexChanged, cmbXLSImportVNBank.SelectedIndexChanged, cmbXLSImportVNOrt.SelectedIndexChanged, cmbXLSImportVNTelefon.SelectedIndexChanged, cmbXLSImportVNStraße.SelectedIndexChanged, cmbXLSImportVNPLZ.SelectedIndexChanged, cmbXLSImportVNKontoinhaber.SelectedIndexChanged, txtLineOffset2.TextChanged, cmbXLSImportSonderbeitrag.SelectedIndexChanged, cmbXLSImportMitgliedsnummer.SelectedIndexChanged, cmbXLSImportGrundwert.SelectedIndexChanged, cmbXLSImportVNKonto.SelectedIndexChanged, cmbXLSImportVNEmail.SelectedIndexChanged, cmbXLSImportVerwaltungsgebühr.SelectedIndexChanged, cmbXLSImportVersicherungsnehmer.SelectedIndexChanged, cmbXLSImportVBeitrag.SelectedIndexChanged, chkXLSImportVNIBAN.CheckedChanged, chkXLSImportAlteNr.CheckedChanged, cmbXLSImportVNBLZ.SelectedIndexChanged 'Jede Änderung zurücksetzen
        btnStartImportVersicherungen.Enabled = False
    End Sub

    ''' <summary>
    ''' Same pattern as the member import. The mapping is read from gbImportVersicherungen, and
    ''' success is reported only if the import routine returns normally.
    ''' </summary>
    Private Sub XLSImportStartenVersicherungen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartImportVersicherungen.Click
        StartLoading("Importieren...")
        Dim con As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        con.Open()
        Try
            TabelleStarteImportierenVersicherungen(txtXLSPfad.Text, gbImportVersicherungen.Controls, con)
            SysInfo.AddMessage("Eine Versicherungsliste wurde erfolgreich importiert", FehlerStatus.OK)
            SystemLogEntry("Excel Versicherungsliste importiert")
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in XLSImportStartenVersicherungen() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try
        con.Close()
    End Sub

#End Region

#Region "Import/Export - Mailingliste"


    ''' <summary>
    ''' Mailing-list counterpart of the insurance check. It reads the mapping from gbImportEmail and
    ''' passes no IBAN flag. The error file has the same layout.
    ''' </summary>
    Private Sub XLSTabellePrüfenEmail(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTabellePrüfenEmail.Click
        StartLoading("Prüfen...")
        Dim fehler As List(Of FehlerReport) = TabellePrüfenEmail(txtXLSPfad.Text, gbImportEmail.Controls)
        ' Ends the loading indicator before the result dialog, as in the insurance check.
        EndLoading(FehlerStatus.Laden)
        If fehler.Count > 0 Then
            If MsgBox("Die angegebene Tabelle enthält " & fehler.Count & " Fehler. Diese müssen korrigiert werden, bevor der Import durchgeführt werden kann." & _
                      vbNewLine & "NOAH würde nun gern eine Textdatei speichern, in der die Liste der Fehler enthalten ist." & vbNewLine & "Möchten Sie dies nun tun?", MsgBoxStyle.YesNo, "Tabellenprüfung") = MsgBoxResult.Yes Then
                Dim sfd As New SaveFileDialog
                sfd.Filter = "Textdateien (*.txt)|*.txt"
                sfd.FileName = "fehlerliste.txt"
                If sfd.ShowDialog = DialogResult.OK Then
                    Dim writer As New StreamWriter(sfd.FileName)
                    writer.WriteLine("Fehlerliste fuer '" & txtXLSPfad.Text & "' vom " & Now.ToString)
                    writer.WriteLine()
                    For Each item As FehlerReport In fehler
                        writer.WriteLine("Fehler in Zelle '" & item.Zelle & "': " & item.Fehlerbeschreibung)
                    Next
                    writer.WriteLine()
                    writer.Close()
                End If
            End If
        Else
            MsgBox("Die angegebene Tabelle enthält keine Fehler und kann nun importiert werden.", MsgBoxStyle.OkOnly, "Tabellenprüfung")
            ' Enables the mailing import; only the three combo boxes handled in
            ' XLSAuswahlÄnderungEmail disable it again.
            btnStartImportEmail.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only the Sparte, Bundesland and Adresse mappings reset the mailing import; other controls of
    ''' gbImportEmail do not disable the start button.
    ''' </summary>
    Private Sub XLSAuswahlÄnderungEmail(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbXLSImportMSparte.SelectedIndexChanged, cmbXLSImportMBundesland.SelectedIndexChanged, cmbXLSImportMAdresse.SelectedIndexChanged 'Jede Änderung zurücksetzen
        btnStartImportEmail.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs the mailing-list import with the mapping from gbImportEmail and reports the outcome
    ''' through SysInfo and the system log.
    ''' </summary>
    Private Sub XLSImportStartenEmail(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartImportEmail.Click
        StartLoading("Importieren...")
        Dim con As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        con.Open()
        Try
            TabelleStarteImportierenEmail(txtXLSPfad.Text, gbImportEmail.Controls, con)
            SysInfo.AddMessage("Eine Mailingliste wurde erfolgreich importiert", FehlerStatus.OK)
            SystemLogEntry("Excel Mailingliste importiert")
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in XLSImportStartenEmail() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try
        ' Closes the connection after both the success and the caught-failure path.
        con.Close()
    End Sub

#End Region

#End Region

#Region "Set-Methods"


    ''' <summary>
    ''' Deletes one record chosen by the prefix of tabelle. 'verband...' means a member and
    ''' 'versicherung...' an insurance entry; any other prefix does nothing. The caller must pass an
    ''' already opened connection, and every statement runs on it in order without a transaction.
    ''' The member branch deletes its own row first and then the attached rows. Only afterwards does
    ''' it look up that member's insurance entries through mitglied_id, which still exist at that
    ''' point, and deletes each one through the insurance branch.
    ''' </summary>
    Private Sub LöscheDatensatz(ByVal tabelle As String, ByVal id As Integer, ByRef con As MySqlConnection)
        Dim comDel As MySqlCommand
        Dim rdrDel As MySqlDataReader

        If tabelle.StartsWith("verband") Then
            comDel = New MySqlCommand("DELETE FROM `verbandsmitglieder` WHERE `id` = '" & id & "'", con)
            comDel.ExecuteNonQuery()
            ' `table` = '1' marks rows that belong to a member; an insurance entry's rows are
            ' '2' in buchungen and '3' in notizen, and its documents are stored under the member
            ' ('1') with sekundaerschluessel = the entry's id. fremdschluessel holds the owner's id.
            comDel = New MySqlCommand("DELETE FROM `buchungen` WHERE `table` = '1' AND `fremdschluessel` = '" & id & "'", con)
            comDel.ExecuteNonQuery()
            comDel = New MySqlCommand("DELETE FROM `notizen` WHERE `table` = '1' AND `fremdschluessel` = '" & id & "'", con)
            comDel.ExecuteNonQuery()
            ' Document ids are collected into a list and the reader is closed before deleting.
            ' MySQL Connector/NET allows only one open reader per connection, so no other command
            ' could run while it is open.
            comDel = New MySqlCommand("SELECT `id` FROM `dokumente` WHERE `table` = '1' AND `fremdschluessel` = '" & id & "'", con)
            rdrDel = comDel.ExecuteReader()
            Dim del As New List(Of Integer)
            Do While rdrDel.Read()
                del.Add(CType(rdrDel.Item("id"), Integer))
            Loop
            rdrDel.Close()
            For Each item As Integer In del
                comDel = New MySqlCommand("DELETE FROM `dokumente` WHERE `id` = '" & item & "'", con)
                comDel.ExecuteNonQuery()
                ' Each document's blob rows, linked by dokumente_id, are removed right after the
                ' document row so no content is left without its document.
                comDel = New MySqlCommand("DELETE FROM `dokumente_blobs` WHERE `dokumente_id` = '" & item & "'", con)
                comDel.ExecuteNonQuery()
            Next
            ' The id list is reused. It is cleared after the reader opens but before reading, so
            ' member document ids are not mixed with insurance ids.
            comDel = New MySqlCommand("SELECT `id` FROM `versicherungsnehmer` WHERE `mitglied_id` = '" & id & "'", con)
            rdrDel = comDel.ExecuteReader()
            del.Clear()
            Do While rdrDel.Read()
                del.Add(CType(rdrDel.Item("id"), Integer))
            Loop
            rdrDel.Close()
            For Each item As Integer In del
                ' Recursion goes at most one level deep, because the insurance branch never calls
                ' back into LöscheDatensatz.
                LöscheDatensatz("versicherung", item, con)
            Next
        ElseIf tabelle.StartsWith("versicherung") Then
            comDel = New MySqlCommand("DELETE FROM `versicherungsnehmer` WHERE `id` = '" & id & "'", con)
            comDel.ExecuteNonQuery()
            comDel = New MySqlCommand("DELETE FROM `buchungen` WHERE `table` = '2' AND `fremdschluessel` = '" & id & "'", con)
            comDel.ExecuteNonQuery()
            comDel = New MySqlCommand("DELETE FROM `notizen` WHERE `table` = '3' AND `fremdschluessel` = '" & id & "'", con)
            comDel.ExecuteNonQuery()
            ' Insurance documents are matched only by sekundaerschluessel within member documents,
            ' regardless of which member's id is in fremdschluessel.
            comDel = New MySqlCommand("SELECT `id` FROM `dokumente` WHERE `table` = '1' AND `sekundaerschluessel` = '" & id & "'", con)
            rdrDel = comDel.ExecuteReader()
            Dim del As New List(Of Integer)
            Do While rdrDel.Read()
                del.Add(CType(rdrDel.Item("id"), Integer))
            Loop
            rdrDel.Close()
            For Each item As Integer In del
                comDel = New MySqlCommand("DELETE FROM `dokumente` WHERE `id` = '" & item & "'", con)
                comDel.ExecuteNonQuery()
                comDel = New MySqlCommand("DELETE FROM `dokumente_blobs` WHERE `dokumente_id` = '" & item & "'", con)
                comDel.ExecuteNonQuery()
            Next
        End If

    End Sub

    ''' <summary>
    ''' Deletes the first selected grid row after a Yes/No warning. A No answer does nothing and
    ''' leaves the connection unopened. If no row is selected, SelectedRows(0) throws and the Catch
    ''' reports it as a bug.
    ''' </summary>
    Private Sub DatensatzLöschenEinzel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDatensatzLöschenEinzel.Click
        Dim con As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            If MsgBox("Warnung!" & vbNewLine & vbNewLine & _
                      "Die Verwendung der Löschfunktion wird ausdrücklich nicht empfohlen!" & vbNewLine & _
                      "Verwenden Sie die Löschfunktion nur, um zum Beispiel nach einem fehlerhaften Excelimport die Tabelle zurückzusetzen, oder " & _
                      "wenn Sie aus datenschutzrechtlichen Gründen dazu gezwungen sind. Wir empfehlen stattdessen, die Funktion 'Archivieren' und " & _
                      "entsprechende Filteransichten 'Aktiv/Inaktiv' zu verwenden. Vor einer Löschung empfehlen wir die Kontaktierung des NOAH Supports." & vbNewLine & vbNewLine & _
                      "Durch diese Aktion wird der markierte Datensatz, sowie die daran angehängten Dokumente, Notizen, Emails, und Buchungen " & _
                      "unwiederbringlich gelöscht. Sollten diesem Datensatz auch noch Einträge in den Beitragsgruppen zugeordnet sein, werden diese " & _
                      "und die dort angehängten Dokumente, Notizen, Emails, und Buchungen ebenfalls unwiederbringlich gelöscht!" & vbNewLine & _
                      vbNewLine & "Wollen Sie wirklich fortfahren?", MsgBoxStyle.YesNo, "Warnung!") = MsgBoxResult.Yes Then
                con.Open()
                ' strCurrentlySelected names the table the grid currently shows, so its prefix
                ' decides which branch of LöscheDatensatz runs.
                LöscheDatensatz(strCurrentlySelected, CType(dgView.SelectedRows(0).Cells("id").Value, Integer), con)
                con.Close()
                ' The id is read from the grid again here. The row is still displayed because the
                ' view has not been reloaded yet.
                SysInfo.AddMessage(IIf(strCurrentlySelected.StartsWith("verband"), "Das Mitglied Nr. ", "Der Beitragsgruppeneintrag Nr. '") & dgView.SelectedRows(0).Cells("id").Value & "' wurde erfolgreich gelöscht.", FehlerStatus.OK)
                SystemLogEntry(IIf(strCurrentlySelected.StartsWith("verband"), "Mitglied Nr. ", "Versicherung Nr. '") & dgView.SelectedRows(0).Cells("id").Value & "' gelöscht")

                ' Reloads the grid by finding the dropdown item whose Tag equals the current table
                ' and invoking its handler. Exit Try stops after the first match; if no item
                ' matches, the grid keeps showing the deleted row.
                For Each item As RibbonItem In cmbSelect.DropDownItems
                    If item.Tag = strCurrentlySelected Then
                        ComboHandler(item, Nothing)
                        Exit Try

                    End If
                Next
            End If
        Catch ex As Exception
            con.Close()
            SysInfo.AddMessage("Es ist ein Fehler in DatensatzLöschenEinzel() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every row currently in the grid, which means exactly the records left by the active
    ''' filter. The loading indicator starts before the confirmation. EndLoading(OK) is therefore
    ''' also reached when the user answers No.
    ''' </summary>
    Private Sub DatensatzLöschenMasse(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDatensatzLöschenMasse.Click
        Dim con As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            StartLoading("Löschen...")
            If MsgBox("Warnung!" & vbNewLine & vbNewLine & _
                      "Die Verwendung der Löschfunktion wird ausdrücklich nicht empfohlen!" & vbNewLine & _
                      "Verwenden Sie die Löschfunktion nur, um zum Beispiel nach einem fehlerhaften Excelimport die Tabelle zurückzusetzen, oder " & _
                      "wenn Sie aus datenschutzrechtlichen Gründen dazu gezwungen sind. Wir empfehlen stattdessen, die Funktion 'Archivieren' und " & _
                      "entsprechende Filteransichten 'Aktiv/Inaktiv' zu verwenden. Vor einer Löschung empfehlen wir die Kontaktierung des NOAH Supports." & vbNewLine & vbNewLine & _
                      "Durch diese Aktion werden ALLE aktuell gefilterten Datensätze, sowie die daran angehängten Dokumente, Notizen, Emails, und Buchungen " & _
                      "unwiederbringlich gelöscht. Stellen Sie daher sicher, dass die Filter korrekt gesetzt sind. Sollten diesen Datensätzen auch " & _
                      "noch Einträge in den Beitragsgruppen zugeordnet sein, werden diese " & _
                      "und die dort angehängten Dokumente, Notizen, Emails, und Buchungen ebenfalls unwiederbringlich gelöscht!" & vbNewLine & _
                      vbNewLine & "Wollen Sie wirklich fortfahren?", MsgBoxStyle.YesNo, "Warnung!") = MsgBoxResult.Yes Then
                con.Open()
                ' Rows are deleted by the id stored in each grid row. Example: a filtered view of
                ' 40 members causes 40 LöscheDatensatz calls, each also removing that member's
                ' insurance entries.
                For i As Integer = 0 To dgView.RowCount - 1
                    LöscheDatensatz(strCurrentlySelected, CType(dgView.Rows(i).Cells("id").Value, Integer), con)
                Next
                ' If the table is now empty, TRUNCATE is run. In MySQL this also resets the
                ' AUTO_INCREMENT counter, so the next imported record gets id 1 again. Example:
                ' deleting all 250 members triggers the truncate, while deleting 40 of them leaves
                ' the numbering untouched.
                If strCurrentlySelected.StartsWith("verband") Then
                    Dim commandtest = New MySqlCommand("SELECT COUNT(*) AS cnt FROM verbandsmitglieder", con)
                    ' COUNT(*) comes back from ExecuteScalar as an Object. The comparison with 0
                    ' relies on VB converting it implicitly.
                    If commandtest.ExecuteScalar = 0 Then
                        commandtest = New MySqlCommand("TRUNCATE verbandsmitglieder", con)
                        commandtest.ExecuteNonQuery()
                    End If
                ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                    Dim commandtest = New MySqlCommand("SELECT COUNT(*) AS cnt FROM versicherungsnehmer", con)
                    If commandtest.ExecuteScalar = 0 Then
                        commandtest = New MySqlCommand("TRUNCATE versicherungsnehmer", con)
                        commandtest.ExecuteNonQuery()
                    End If
                End If
                con.Close()
                ' dgView.RowCount is read before the grid is reloaded, so it still equals the
                ' number of records just deleted.
                SysInfo.AddMessage(dgView.RowCount & " " & IIf(strCurrentlySelected.StartsWith("verband"), "Mitglieder", "Beitragsgruppeneinträge") & " wurden erfolgreich gelöscht.", FehlerStatus.OK)
                SystemLogEntry(dgView.RowCount & " " & IIf(strCurrentlySelected.StartsWith("verband"), "Mitglieder", "Versicherungen") & " gelöscht")


                ' Same reload as in the single delete; Exit For ends the search after the first
                ' item whose Tag matches.
                For Each item As RibbonItem In cmbSelect.DropDownItems
                    If item.Tag = strCurrentlySelected Then
                        ComboHandler(item, Nothing)
                        Exit For

                    End If
                Next
            End If
            EndLoading(FehlerStatus.OK)
        Catch ex As Exception
            ' Rows deleted before the failing statement stay deleted, because the deletions run
            ' without a transaction. The handler only closes the connection, marks the load as
            ' failed and reports the exception.
            con.Close()
            EndLoading(FehlerStatus.Fehler)
            SysInfo.AddMessage("Es ist ein Fehler in DatensatzLöschenMasse() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try
    End Sub

#End Region
End Class
