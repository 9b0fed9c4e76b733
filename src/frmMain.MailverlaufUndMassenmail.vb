' Switches the main form between its data grid and a grid of past mailings, filters that history
' grid through one text box per column, and sends a mass mail to the rows currently shown in the
' data grid. MailingVerlauf loads the mailhistory table into bsEmail and calls
' UpdateViewWithFiltersEMAIL. That method builds the filter boxes in pnlFilters3,
' RedrawFilterboxesEMAIL lines them up with the visible columns, and DatensätzeFilternEMAIL turns
' their text into a bsEmail.Filter expression. MassenEmail sends through the frmEmail dialog, logs
' the mailing, can add notes and deactivation dates, and then reopens the history view. The euro
' sign is stored as xxEUROxx and turned back into "€" on loading.
Imports System.Data.OleDb
Imports System.Text
Imports MySql.Data.MySqlClient
Imports System.Security.Cryptography
Imports Microsoft.Office.Interop
Imports System.Data.Common
Imports MySql.Data

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "HandleMenus und Mailing"
    Private Sub MailingVerlauf(sender As Object, e As EventArgs) Handles btnEmailliste.Click
        ' The connection string is built from the form's connection fields; the connection is only
        ' opened when the history view is being shown.
        Dim myConnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            ' Each click flips dgMailing's visibility, and the other controls follow it, so only
            ' one grid and its filter panel are visible at a time, while the button's checked
            ' state mirrors the history view.
            dgMailing.Visible = Not dgMailing.Visible
            pnlFilters3.Visible = dgMailing.Visible
            dgView.Visible = Not dgMailing.Visible
            pnlFilters.Visible = Not dgMailing.Visible
            btnEmailliste.Checked = dgMailing.Visible

            If dgMailing.Visible Then
                ApplyPermissions(btnEmailliste, False)
                StartLoading("Laden...")
                myConnection.Open()
                ' The CASE shows the single stored address when empfaenger is '1' and the count
                ' otherwise, so a stored 25 becomes "25 Empfänger"; newest mailings come first.
                Dim myCommand As New MySqlCommand("SELECT id, datum, betreff, inhalt, (CASE empfaenger WHEN '1' THEN empfaenger_einzel ELSE CONCAT(empfaenger, ' Empfänger') END) AS empfaenger, tabelle, filters " & _
                                                  "FROM mailhistory ORDER BY id DESC", myConnection)
                Dim data As New MySqlDataAdapter(myCommand)

                Dim table As New DataTable()
                data.Fill(table)
                For Each row As DataRow In table.Rows
                    ' MassenEmail stores "€" as xxEUROxx in subject and content, so it is turned
                    ' back here before display.
                    row.Item("betreff") = row.Item("betreff").ToString.Replace("xxEUROxx", "€")
                    row.Item("inhalt") = row.Item("inhalt").ToString.Replace("xxEUROxx", "€")
                Next

                ' blnDIChange stays False while rebinding; UpdateViewWithFiltersEMAIL only
                ' rebuilds the filter boxes once it is set True again below.
                blnDIChange = False
                bsEmail.DataSource = table
                ' Clearing the filter keeps text from an earlier session from hiding rows of the
                ' freshly loaded table.
                bsEmail.Filter = ""
                dgMailing.DataSource = bsEmail
                dgMailing.Columns("id").HeaderText = "Mailnr."
                dgMailing.Columns("id").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                dgMailing.Columns("datum").HeaderText = "Datum"
                dgMailing.Columns("datum").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                dgMailing.Columns("betreff").HeaderText = "Betreff"
                dgMailing.Columns("betreff").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                dgMailing.Columns("empfaenger").HeaderText = "Empfänger"
                dgMailing.Columns("empfaenger").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                ' These columns stay in the bound DataTable and are only hidden from view.
                dgMailing.Columns("filters").Visible = False
                dgMailing.Columns("tabelle").Visible = False
                dgMailing.Columns("inhalt").Visible = False
                ' Unbound button columns survive a change of DataSource, so the ones from an
                ' earlier opening are removed before being added again; on the first opening
                ' Remove throws and the empty Catch ignores it.
                Try
                    dgMailing.Columns.Remove("empfängerliste")
                Catch

                End Try
                Try
                    dgMailing.Columns.Remove("inhalt_anzeigen")
                Catch

                End Try
                ' With UseColumnTextForButtonValue every row shows the column's Text as its button
                ' caption instead of a cell value.
                Dim oCol2 As New DataGridViewButtonColumn()
                oCol2.HeaderText = "Empfängerliste"
                oCol2.Name = "empfängerliste"
                oCol2.Text = "Empfänger anzeigen"
                oCol2.UseColumnTextForButtonValue = True
                dgMailing.Columns.Add(oCol2)

                Dim oCol3 As New DataGridViewButtonColumn()
                oCol3.HeaderText = "Inhalt"
                oCol3.Name = "inhalt_anzeigen"
                oCol3.Text = "Inhalt anzeigen"
                oCol3.UseColumnTextForButtonValue = True
                dgMailing.Columns.Add(oCol3)

                ' Columns are sized before the filter boxes are built, because each box takes its
                ' width from its column.
                dgMailing.AutoResizeColumns()
                dgMailing.AutoResizeRows()

                blnDIChange = True
                UpdateViewWithFiltersEMAIL()

                myConnection.Close()

                EndLoading(FehlerStatus.Laden)
            Else
                ' Leaving the history view restores the permissions and the column filters of the
                ' main grid.
                ApplyPermissions(Nothing, False)
                UpdateViewWithFieldsAndFilters()
            End If
        Catch ex As Exception
            myConnection.Close()
            SysInfo.AddMessage("Es ist ein Fehler in MailingVerlauf() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

#Region "Mailing"
    ''' <summary>
    ''' Runs right after MailingVerlauf rebinds the grid, and rebuilds the boxes only when
    ''' blnDIChange is True.
    ''' </summary>
    Private Sub UpdateViewWithFiltersEMAIL()
        Try
            If blnDIChange Then
                pnlFilters3.Controls.Clear()

                Dim i As Integer
                Dim shownindex As Integer = -1
                Dim lastshown As TextBox = Nothing
                i = 0
                ' Adds one TextBox per grid column, the two button columns included, until the
                ' counts match. Each Tag holds the column name that the filter builder uses as the
                ' column reference. Starting at dgMailing.Width + i puts the boxes to the right of
                ' the grid until RedrawFilterboxesEMAIL moves them.
                While pnlFilters3.Controls.Count <> dgMailing.ColumnCount
                    Dim tx As New TextBox()
                    tx.Left = dgMailing.Width + i
                    tx.Top = 1
                    tx.Width = dgMailing.Columns(i).Width
                    tx.Tag = dgMailing.Columns(i).Name
                    AddHandler tx.TextChanged, AddressOf Me.DatensätzeFilternEMAIL
                    pnlFilters3.Controls.Add(tx)
                    i += 1
                End While

                RedrawFilterboxesEMAIL()
            End If
            ' Both labels get the same count because the filter was just cleared, so total and
            ' filtered are equal.
            lblDatensätze.Text = "Datensätze insgesamt: " & dgMailing.RowCount
            lblDatensätze2.Text = "Datensätze gefiltert: " & dgMailing.RowCount
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in UpdateViewWithFiltersEMAIL() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub
    ''' <summary>
    ''' Also runs on every scroll of dgMailing, so the boxes follow horizontally scrolled columns.
    ''' </summary>
    Private Sub RedrawFilterboxesEMAIL() Handles dgMailing.Scroll
        Try
            Dim shownindex As Integer = -1
            ' Hit-tests every x pixel across the grid at y 3, in the header row. The first pixel
            ' of each newly seen column gives its left edge, e.g. a column starting at x 120 moves
            ' its box to Left 120 at that column's width.
            For i = 0 To dgMailing.Width
                Dim hit As DataGridView.HitTestInfo = dgMailing.HitTest(i, 3)

                ' shownindex remembers the last column handled, so each column is processed once
                ' per scan rather than once per pixel.
                If (shownindex = -1 Or shownindex <> hit.ColumnIndex) And hit.ColumnIndex <> -1 Then
                    Dim cols As String = dgMailing.Columns(hit.ColumnIndex).Name

                    Dim found As Boolean = False
                    ' Boxes are checked in order until the matching one is found; every box
                    ' checked on the way has its visibility set from SpalteGezeigt.
                    For Each x As TextBox In pnlFilters3.Controls
                        If x.Tag = cols Then
                            x.Left = hit.ColumnX
                            x.Width = dgMailing.Columns(hit.ColumnIndex).Width
                            found = True
                        End If
                        x.Visible = SpalteGezeigt(dgMailing, x.Tag) ' Mono: statt Displayed

                        If found Then
                            Exit For
                        End If
                    Next

                    shownindex = hit.ColumnIndex
                End If
            Next
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in RedrawFilterboxesEMAIL() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub
    ''' <summary>
    ''' Attached to each box's TextChanged with AddressOf; VB's relaxed delegate conversion allows
    ''' the signature without parameters.
    ''' </summary>
    Private Sub DatensätzeFilternEMAIL()
        Try
            Dim sbFilter As New StringBuilder()
            For Each tb As TextBox In pnlFilters3.Controls
                If tb.Text = "" Then Continue For
                ' Within a box, "&" separates terms joined with AND and "|" separates alternatives
                ' joined with OR, and the terms of all boxes are ANDed together. For example,
                ' "rech|mahn" in betreff gives (CONVERT([betreff], 'System.String') LIKE '%rech%'
                ' OR CONVERT([betreff], 'System.String') LIKE '%mahn%').
                For Each und As String In tb.Text.Split("&")
                    Dim Oder As String() = und.Split("|")
                    If sbFilter.ToString() <> "" Then sbFilter.Append(" AND ")
                    sbFilter.Append("(")
                    For Each expr As String In Oder
                        ' OR goes before every alternative except the first in a group; the first
                        ' is recognised by the builder ending in "AND (" or being exactly "(".
                        If Not sbFilter.ToString().EndsWith("AND (") And sbFilter.ToString() <> "(" Then
                            sbFilter.Append(" OR ")
                        End If
                        ' A leading "!" negates the match and also lets NULL values pass. "=", "<"
                        ' and ">" compare against the quoted text, and an empty alternative
                        ' matches every row. Replace removes every occurrence of the operator
                        ' character, not only the leading one.
                        If expr.Trim().StartsWith("!") Then
                            sbFilter.Append("CONVERT([" & tb.Tag & "], 'System.String') NOT LIKE '%" & expr.Replace("!", "").Trim() & "%' OR " & tb.Tag & " IS NULL")
                        ElseIf expr.Trim().StartsWith("=") Then
                            sbFilter.Append(tb.Tag & " = '" & expr.Replace("=", "").Trim() & "'")
                        ElseIf expr.Trim().StartsWith("<") Then
                            sbFilter.Append(tb.Tag & " < '" & expr.Replace("<", "").Trim() & "'")
                        ElseIf expr.Trim().StartsWith(">") Then
                            sbFilter.Append(tb.Tag & " > '" & expr.Replace(">", "").Trim() & "'")
                        ElseIf expr.Trim() = "" Then
                            sbFilter.Append("true")
                        Else
                            ' Converting to System.String lets the LIKE match also work on the id
                            ' and datum columns.
                            sbFilter.Append("CONVERT([" & tb.Tag & "], 'System.String') LIKE '%" & expr.Trim() & "%'")
                        End If
                    Next
                    sbFilter.Append(")")
                Next
            Next
            ' When the expression does not parse, setting Filter throws, and "false" then hides
            ' every row instead of keeping the previous filter.
            Try
                bsEmail.Filter = sbFilter.ToString()
            Catch ex As Exception
                bsEmail.Filter = "false"
            End Try
            lblDatensätze2.Text = "Datensätze gefiltert: " & dgMailing.RowCount
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in DatensätzeFilternEMAIL() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub
    Private Sub MassenEmail(sender As Object, e As EventArgs) Handles btnEmailMasse.Click
        Try
            Dim mailsender As New frmEmail()
            Dim myConnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
            myConnection.Open()

            ' The prefix of strCurrentlySelected chooses the source table, and the id is the part
            ' after the last underscore, so "verband_7" reads row 7. The signature is placed after
            ' two blank lines so the text can be typed above it.
            If strCurrentlySelected.StartsWith("verband") Then
                Dim myCommand As New MySqlCommand("SELECT signatur, absender FROM verbaende WHERE id = ?id LIMIT 1", myConnection)
                myCommand.Parameters.AddWithValue("?id", strCurrentlySelected.Split("_").Last)
                Dim reader As MySqlDataReader = myCommand.ExecuteReader()
                If reader.Read() Then
                    mailsender.txtEmail.Text = vbCrLf & vbCrLf & reader.Item("signatur").ToString()
                    mailsender.txtSender.Text = reader.Item("absender").ToString()
                End If
                reader.Close()
            ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                Dim myCommand As New MySqlCommand("SELECT signatur, absender FROM versicherungen WHERE id = ?id LIMIT 1", myConnection)
                myCommand.Parameters.AddWithValue("?id", strCurrentlySelected.Split("_").Last)
                Dim reader As MySqlDataReader = myCommand.ExecuteReader()
                If reader.Read() Then
                    mailsender.txtEmail.Text = vbCrLf & vbCrLf & reader.Item("signatur").ToString()
                    mailsender.txtSender.Text = reader.Item("absender").ToString()
                End If
                reader.Close()
            End If

            If mailsender.txtSender.Text.Trim().Length = 0 Then
                SysInfo.AddMessage("Fehler beim Senden: Es wurde keine Absenderadresse angegeben. Sendevorgang wird abgebrochen!", FehlerStatus.Fehler, "")
            End If

            ' The reply-to address comes from the smtp_senderaddress entry in system_config.
            mailsender.txtReplyto.Text = New MySqlCommand("SELECT value FROM system_config WHERE name = 'smtp_senderaddress' LIMIT 1", myConnection).ExecuteScalar()

            ' The recipient field is fixed and locked, because the recipients are taken from
            ' dgView and not typed in.
            mailsender.txtEmpfänger.Text = "diverse"
            mailsender.txtEmpfänger.Enabled = False

            If mailsender.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim empfänger As New List(Of String)
                Dim empfänger_ids As New List(Of Integer)
                Dim tabelle As Integer
                Dim filters As New StringBuilder
                ' Records the main grid's active column filters, one "column=text;" line per
                ' non-empty box, so the history row keeps which selection the mail went to.
                For Each tb As TextBox In pnlFilters.Controls
                    If tb.Text = "" Then Continue For
                    filters.AppendLine(tb.Tag & "=" & tb.Text & ";")
                Next
                ' tabelle is 1 for verband, 3 for versicherung and 2 otherwise, and the address
                ' column matches: email, vn_email or adresse. Only rows with a non-empty address
                ' are collected, and their ids go into empfänger_ids in the same order.
                If strCurrentlySelected.StartsWith("verband") Then
                    tabelle = 1
                    For i As Integer = 0 To dgView.RowCount - 1
                        If dgView.Rows(i).Cells("email").Value.ToString() <> "" Then
                            empfänger.Add(dgView.Rows(i).Cells("email").Value.ToString())
                            empfänger_ids.Add(dgView.Rows(i).Cells("id").Value.ToString())
                        End If
                    Next
                ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                    tabelle = 3
                    For i As Integer = 0 To dgView.RowCount - 1
                        If dgView.Rows(i).Cells("vn_email").Value.ToString() <> "" Then
                            empfänger.Add(dgView.Rows(i).Cells("vn_email").Value.ToString())
                            empfänger_ids.Add(dgView.Rows(i).Cells("id").Value.ToString())
                        End If
                    Next
                Else
                    tabelle = 2
                    For i As Integer = 0 To dgView.RowCount - 1
                        If dgView.Rows(i).Cells("adresse").Value.ToString() <> "" Then
                            empfänger.Add(dgView.Rows(i).Cells("adresse").Value.ToString())
                            empfänger_ids.Add(dgView.Rows(i).Cells("id").Value.ToString())
                        End If
                    Next
                End If

                Dim liAnhänge As New List(Of String)

                ' Each attachment's path is read from the Tag of its ListViewItem.
                For Each item In mailsender.lvAttachments.Items
                    liAnhänge.Add(CType(item, ListViewItem).Tag)
                Next

                If empfänger.Count > 0 Then
                    StartLoading("Senden...")

                    Dim emailtext As String = mailsender.txtEmail.Text

                    ' SendMassMail is handed dgView itself and returns how many mails went out;
                    ' that number is what mailhistory stores as empfaenger. The empfänger list
                    ' here only feeds the count check and the final message.
                    Dim sent As Integer = Mailing.SendMassMail(mailsender.txtSender.Text, mailsender.txtReplyto.Text, mailsender.txtSubject.Text, emailtext, _
                                                               liAnhänge, dgView, False, AddressOf CallBackProgressBar, mailsender.chkSelfsend.Checked, "")

                    ' The row is written with an empty empfaenger_einzel, and the subject and
                    ' content have "€" replaced by xxEUROxx. LastInsertedId then gives the id of
                    ' the new row.
                    Dim myCommand2B As New MySqlCommand("INSERT INTO mailhistory (`id`, `datum`, `betreff`, `empfaenger`, `empfaenger_einzel`, `inhalt`, `tabelle`, `filters`) VALUES ('0', NOW(), ?val1, ?val2, '', ?val4, ?val5, ?val6)", myConnection)
                    myCommand2B.Parameters.AddWithValue("?val1", mailsender.txtSubject.Text.Replace("€", "xxEUROxx"))
                    myCommand2B.Parameters.AddWithValue("?val2", sent)
                    myCommand2B.Parameters.AddWithValue("?val4", emailtext.Replace("€", "xxEUROxx"))
                    myCommand2B.Parameters.AddWithValue("?val5", strCurrentlySelected)
                    myCommand2B.Parameters.AddWithValue("?val6", filters.ToString())
                    myCommand2B.ExecuteNonQuery()
                    ' This id links the optional notes back to the mailing as "#EMAIL" followed by
                    ' the number, e.g. #EMAIL42.
                    Dim LastInsertedMailID As Long = myCommand2B.LastInsertedId

                    EndLoading(FehlerStatus.Laden)

                    '============================================================================================
                    ' Notizen eintragen
                    '============================================================================================

                    If blnPermissions(0) Then
                        ' After a Yes, one note per collected id is written with the table code
                        ' from tabelle and the subject as its description.
                        If MsgBox("NOAH kann nun zu jedem Empfänger eine Notiz mit dem Mailinhalt in der Gruppe 'gesendete Emails' des Notizmoduls anlegen." & vbCrLf & "Möchten Sie dies tun?", MsgBoxStyle.YesNo, "Das Notizmodul ist aktiviert!") = MsgBoxResult.Yes Then
                            For Each id As Integer In empfänger_ids
                                myCommand2B = New MySqlCommand("INSERT INTO notizen (`id`, `table`, `fremdschluessel`, `zeitpunkt`, `notiz`, `beschreibung`, `typ`) VALUES ('0', '" & tabelle & "', '" & id & "', NOW(), ?val1, ?val2, '99')", myConnection)
                                myCommand2B.Parameters.AddWithValue("?val1", "#EMAIL" & LastInsertedMailID)
                                myCommand2B.Parameters.AddWithValue("?val2", mailsender.txtSubject.Text.Replace("€", "xxEUROxx"))
                                myCommand2B.ExecuteNonQuery()
                            Next
                        End If
                    End If

                    '============================================================================================
                    ' Alle als: Newsletter deaktiviert markieren
                    '============================================================================================

                    If mailsender.chkNewsletter.Checked Then
                        ' When the newsletter box is ticked, every collected id gets its
                        ' deactivation date set to NOW() in the table matching the current
                        ' selection.
                        If strCurrentlySelected.StartsWith("verband") Then
                            For Each id As Integer In empfänger_ids
                                myCommand2B = New MySqlCommand("UPDATE verbandsmitglieder SET email_deaktivierungsdatum = NOW() WHERE id = '" & id & "'", myConnection)
                                myCommand2B.ExecuteNonQuery()
                            Next
                        ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                            For Each id As Integer In empfänger_ids
                                myCommand2B = New MySqlCommand("UPDATE versicherungsnehmer SET vn_email_deaktivierungsdatum = NOW() WHERE id = '" & id & "'", myConnection)
                                myCommand2B.ExecuteNonQuery()
                            Next
                        Else
                            For Each id As Integer In empfänger_ids
                                myCommand2B = New MySqlCommand("UPDATE mailingliste SET adresse_deaktivierungsdatum = NOW() WHERE id = '" & id & "'", myConnection)
                                myCommand2B.ExecuteNonQuery()
                            Next
                        End If
                    End If

                    ' The message shows sent against collected, e.g. 18 of 20 when two mails were
                    ' not sent.
                    SysInfo.AddMessage("MassenEmail erfolgreich an '" & sent & "' Empfänger (von " & empfänger.Count & ") gesendet.", FehlerStatus.OK, "")
                    Settings.SystemLogEntry("Massenemail an '" & sent & "' Empfänger gesendet")
                    ' dgMailing is hidden first because MailingVerlauf toggles its visibility; the
                    ' call then opens the history view with the new entry.
                    dgBuchungen.Visible = False
                    pnlFilters2.Visible = False
                    dgMailing.Visible = False
                    pnlFilters3.Visible = False
                    MailingVerlauf(btnEmailliste, Nothing)
                Else
                    SysInfo.AddMessage("Unter den ausgewählten Empfängern befindet sich keine gültige Emailadresse.", FehlerStatus.Fehler, "")
                End If
            End If

            ' Reached only when no exception occurred.
            myConnection.Close()
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in MassenEmail() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub
#End Region

#End Region

End Class
