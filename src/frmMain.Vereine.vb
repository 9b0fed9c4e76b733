' Event handlers on the main form for the association screen. They stamp a SEPA notification date
' on every member row in the grid, build one edit tab per association from the database, build an
' empty tab for a new group, and close the screen again. Every handler reads or changes shared
' form state: the `strCurrentlySelected` prefix, the `dgView` grid, the `tcVereine` tab control,
' panel visibility and the checked state of `btnVereine`. `VereineEditieren` and `VereineNeu` set
' `btnVereine` to checked, and `VereineDeaktivieren` only does anything while it is checked, so
' the screen is closed by clicking the same ribbon button again. Saving is left to
' `VereinSpeichern` and `KontoSpeichern`, which are attached at run time to the buttons created
' here.
Imports MySql.Data.MySqlClient

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

    ''' <summary>
    ''' The target table comes from the prefix of `strCurrentlySelected`: "verband…" updates
    ''' `verbandsmitglieder`, "versicherung…" updates `versicherungsnehmer`, and any other value
    ''' does nothing and shows no message. The database receives the server's NOW(), while the grid
    ''' cell is set from the client clock, so the two can differ when the clocks disagree.
    ''' </summary>
    Private Sub UnterrichtenKnopfMasse(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnterrichtungMasse.Click
        ' The connection is built from the `Globales` settings outside the Try, so that the Catch
        ' block can still close it.
        Dim myConn As New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";Compress=true")
        Try
            If strCurrentlySelected.StartsWith("verband") Then
                StartLoading("Speichern...")
                Dim myCmd As MySqlCommand
                myConn.Open()
                ' Each row in `dgView` gets its own UPDATE on the one open connection. No
                ' transaction is used, so rows updated before a failure keep their new date.
                For Each dgRow In dgView.Rows
                    ' A fresh command is created for each row, so `@id` is bound only once per
                    ' command. `LIMIT 1` caps each statement at one record.
                    myCmd = New MySqlCommand("UPDATE `verbandsmitglieder` SET `sepa_unterrichtung` = NOW() WHERE `id` = @id LIMIT 1;", myConn)
                    myCmd.Parameters.AddWithValue("@id", dgRow.Cells("id").Value)
                    myCmd.ExecuteNonQuery()
                    ' The grid is changed in place rather than reloaded, so the user sees the new
                    ' date without a second query.
                    dgRow.Cells("sepa_unterrichtung").Value = Date.Now.ToShortDateString
                Next
                ' This line is reached only when every row succeeded. On a failure the Catch block
                ' closes the connection instead.
                myConn.Close()
                SysInfo.AddMessage("Das SEPA-Unterrichtungsdatum wurde für alle Mitglieder erfolgreich geändert.", FehlerStatus.OK, "")
            ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                StartLoading("Speichern...")
                Dim myCmd As MySqlCommand
                myConn.Open()
                For Each dgRow In dgView.Rows
                    myCmd = New MySqlCommand("UPDATE `versicherungsnehmer` SET `sepa_unterrichtung` = NOW() WHERE `id` = @id LIMIT 1;", myConn)
                    myCmd.Parameters.AddWithValue("@id", dgRow.Cells("id").Value)
                    myCmd.ExecuteNonQuery()
                    dgRow.Cells("sepa_unterrichtung").Value = Date.Now.ToShortDateString
                Next
                myConn.Close()
                SysInfo.AddMessage("Das SEPA-Unterrichtungsdatum wurde für alle Beitragsgruppenmitglieder erfolgreich geändert.", FehlerStatus.OK, "")
            End If
        Catch ex As Exception
            ' Closing a connection that never opened does nothing in ADO.NET, so this is harmless
            ' when the failure happened before `Open`.
            myConn.Close()
            SysInfo.AddMessage("Es ist ein Fehler in UnterrichtenKnopfHandler() aufgetreten. Fehlerbeschreibung:" & ControlChars.NewLine & ControlChars.NewLine & ex.Message & ControlChars.NewLine & ControlChars.NewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' The database is read twice: first all accounts go into memory, then each `verbaende` row
    ''' becomes a tab with its own fields, its accounts and a save button. The accounts are read
    ''' first because a MySql connection allows only one open reader at a time, and the account list
    ''' is needed while the second reader is still open.
    ''' </summary>
    Private Sub VereineEditieren(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVereineEditieren.Click
        Dim myConn As New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";Compress=true")
        Try
            StartLoading("Laden...")
            ' Only `pnlVereine` stays visible. `VereineNeu` switches the same set of views.
            dgView.Visible = False
            pnlFilters.Visible = False
            pnlVersicherungen.Visible = False
            pnlVereine.Visible = True
            pnlSparten.Visible = False
            dgBuchungen.Visible = False
            pnlFilters2.Visible = False
            dgMailing.Visible = False
            pnlFilters3.Visible = False
            ' These lines mark `btnVereine` as checked with Normal style. `VereineDeaktivieren`
            ' relies on this checked state to undo the switch.
            ApplyPermissions(btnVereine, False)
            btnVereine.Checked = True
            btnVereine.Style = RibbonButtonStyle.Normal

            ' Old tabs are removed first, so that repeated clicks do not stack duplicate tabs.
            tcVereine.TabPages.Clear()
            ' `intCount` is the zero-based position of the tab being built, and it is stored in
            ' that tab's save button Tag.
            Dim intCount As Integer = 0
            myConn.Open()
            ' Accounts are taken in id order, so each tab's list keeps that order after filtering.
            Dim myCmd As New MySqlCommand("SELECT verband_id, bezeichnung, bank_institut FROM konten ORDER BY id ASC", myConn)
            Dim myReader As MySqlDataReader = myCmd.ExecuteReader
            Dim bankListe As New List(Of Konto)()
            Do Until myReader.Read = False
                Dim objNewBank As New Konto()
                ' A NULL `verband_id` makes `CInt` throw, and the whole load then ends in the
                ' Catch block.
                objNewBank.intVerbandID = CInt(myReader.Item("verband_id"))
                ' For example, `bezeichnung` "Hauptkonto" and `bank_institut` "Bank A" become the
                ' list entry "Hauptkonto - Bank A".
                objNewBank.strBezeichnung = CStr(myReader.Item("bezeichnung") & " - " & myReader.Item("bank_institut"))
                bankListe.Add(objNewBank)
            Loop
            myReader.Close()
            ' With no ORDER BY, the tabs appear in whatever order the server returns the rows.
            myCmd = New MySqlCommand("SELECT * FROM `verbaende`", myConn)
            Dim myReader2 As MySqlDataReader = myCmd.ExecuteReader
            Do While myReader2.Read

                Dim newTabPage = New TabPage
                newTabPage.Location = New Point(4, 22)
                newTabPage.Padding = New Padding(3)
                newTabPage.Size = New System.Drawing.Size(485, 191)
                newTabPage.Text = CStr(myReader2.Item("name"))
                ' The association id goes on the tab's Tag, the only place on the page besides the
                ' save button name that carries it.
                newTabPage.Tag = myReader2.Item("id")
                newTabPage.BackColor = Color.FromKnownColor(KnownColor.AppWorkspace)

                Dim labBisherigVEname As New Label()
                labBisherigVEname.AutoSize = True
                labBisherigVEname.Location = New Point(6, 18)
                labBisherigVEname.Size = New System.Drawing.Size(109, 13)
                labBisherigVEname.TabIndex = 0
                labBisherigVEname.Text = "Name des Verbandes"
                newTabPage.Controls.Add(labBisherigVEname)

                Dim txtVName As New TextBox()
                txtVName.Location = New Point(124, 15)
                txtVName.Size = New System.Drawing.Size(115, 20)
                txtVName.TabIndex = 1
                txtVName.Name = "txtVName"
                ' `CStr` on a NULL column throws, so one association without a name stops the
                ' building of all tabs.
                txtVName.Text = CStr(myReader2.Item("name"))
                newTabPage.Controls.Add(txtVName)

                Dim labBisherigVEmitglieder As New Label()
                labBisherigVEmitglieder.AutoSize = True
                labBisherigVEmitglieder.Location = New Point(6, 43)
                labBisherigVEmitglieder.Size = New System.Drawing.Size(70, 13)
                labBisherigVEmitglieder.TabIndex = 1
                labBisherigVEmitglieder.Text = "Grundbeitrag"
                newTabPage.Controls.Add(labBisherigVEmitglieder)

                Dim txtVJahresbeitrag As New TextBox()
                txtVJahresbeitrag.Location = New Point(124, 40)
                txtVJahresbeitrag.Name = "txtVJahresbeitrag"
                txtVJahresbeitrag.Size = New System.Drawing.Size(115, 20)
                txtVJahresbeitrag.TabIndex = 2
                ' The format "#.00" drops a leading zero: 12.5 shows as "12.50", but 0.5 shows as
                ' ".50" and 0 as ".00". Tag keeps the loaded value after the user edits Text.
                txtVJahresbeitrag.Tag = Format(myReader2.Item("jahresbeitrag"), "#.00")
                txtVJahresbeitrag.Text = Format(myReader2.Item("jahresbeitrag"), "#.00")
                newTabPage.Controls.Add(txtVJahresbeitrag)

                Dim labVKonten As New Label()
                labVKonten.AutoSize = True
                labVKonten.Location = New Point(6, 73)
                labVKonten.Size = New System.Drawing.Size(32, 13)
                labVKonten.TabIndex = 3
                labVKonten.Text = "Kontenliste:"
                newTabPage.Controls.Add(labVKonten)

                Dim lsbKontenListe As New ListBox()
                ' The control names set here ("Kontenliste", "txtVName" and so on) are the same on
                ' every tab, so a control must be looked up within its own tab page.
                lsbKontenListe.Name = "Kontenliste"
                lsbKontenListe.Location = New Point(124, 73)
                lsbKontenListe.Size = New System.Drawing.Size(340, 55)
                lsbKontenListe.TabIndex = 4
                newTabPage.Controls.Add(lsbKontenListe)
                ' Only accounts whose `verband_id` equals this row's id are listed. Accounts
                ' pointing to an id missing from `verbaende` appear on no tab.
                For Each bank In bankListe.Where(Function(b) b.intVerbandID = CInt(myReader2.Item("id")))
                    lsbKontenListe.Items.Add(bank.strBezeichnung)
                Next

                Dim btnVerbandHinzufügen = New Button()
                btnVerbandHinzufügen.Location = New Point(124, 116)
                btnVerbandHinzufügen.Size = New System.Drawing.Size(90, 23)
                btnVerbandHinzufügen.TabIndex = 5
                btnVerbandHinzufügen.Text = "Hinzufügen"
                btnVerbandHinzufügen.TextAlign = Drawing.ContentAlignment.MiddleRight
                ' The button reuses ribbon button images instead of loading its own resources.
                btnVerbandHinzufügen.Image = btnVereineNeu.Image
                btnVerbandHinzufügen.ImageAlign = Drawing.ContentAlignment.MiddleLeft
                btnVerbandHinzufügen.UseVisualStyleBackColor = True
                newTabPage.Controls.Add(btnVerbandHinzufügen)
                ' The Hinzufügen button and the Editieren button both go to `KontoSpeichern`, so
                ' any difference between them has to come from the sender.
                AddHandler btnVerbandHinzufügen.Click, AddressOf KontoSpeichern

                Dim btnVerbandEdit = New Button()
                btnVerbandEdit.Location = New Point(215, 116)
                btnVerbandEdit.Size = New System.Drawing.Size(90, 23)
                btnVerbandEdit.TabIndex = 6
                btnVerbandEdit.Text = "Editieren"
                btnVerbandEdit.TextAlign = Drawing.ContentAlignment.MiddleRight
                btnVerbandEdit.Image = btnVereineEditieren.Image
                btnVerbandEdit.ImageAlign = Drawing.ContentAlignment.MiddleLeft
                btnVerbandEdit.UseVisualStyleBackColor = True
                newTabPage.Controls.Add(btnVerbandEdit)
                AddHandler btnVerbandEdit.Click, AddressOf KontoSpeichern

                Dim labBisherigVEmailabsender As New Label()
                labBisherigVEmailabsender.AutoSize = True
                labBisherigVEmailabsender.Location = New Point(6, 148)
                labBisherigVEmailabsender.Size = New System.Drawing.Size(70, 13)
                labBisherigVEmailabsender.TabIndex = 7
                labBisherigVEmailabsender.Text = "Emailabsender"
                newTabPage.Controls.Add(labBisherigVEmailabsender)

                Dim txtVEmailabsender As New TextBox()
                txtVEmailabsender.Location = New Point(124, 145)
                txtVEmailabsender.Name = "txtVEmailabsender"
                txtVEmailabsender.Size = New System.Drawing.Size(340, 25)
                txtVEmailabsender.TabIndex = 8
                ' A NULL sender address fails here the same way as a NULL name.
                txtVEmailabsender.Text = CStr(myReader2.Item("absender"))
                txtVEmailabsender.ScrollBars = ScrollBars.Both
                newTabPage.Controls.Add(txtVEmailabsender)

                Dim labBisherigVEmailsignatur As New Label()
                labBisherigVEmailsignatur.AutoSize = True
                labBisherigVEmailsignatur.Location = New Point(6, 176)
                labBisherigVEmailsignatur.Size = New System.Drawing.Size(70, 13)
                labBisherigVEmailsignatur.TabIndex = 7
                labBisherigVEmailsignatur.Text = "Emailsignatur"
                newTabPage.Controls.Add(labBisherigVEmailsignatur)

                Dim txtVEmailsignatur As New TextBox()
                txtVEmailsignatur.Location = New Point(124, 173)
                txtVEmailsignatur.Name = "txtVEmailsignatur"
                txtVEmailsignatur.Multiline = True
                txtVEmailsignatur.Size = New System.Drawing.Size(340, 120)
                txtVEmailsignatur.TabIndex = 8
                txtVEmailsignatur.Text = CStr(myReader2.Item("signatur"))
                txtVEmailsignatur.ScrollBars = ScrollBars.Both
                newTabPage.Controls.Add(txtVEmailsignatur)

                Dim btnVSave As Button
                btnVSave = New Button
                btnVSave.Location = New Point(360, 298)
                ' The save button's name carries the association id, for example id 3 gives
                ' "verein_3". Its Tag carries the tab position, so `VereinSpeichern` can find both
                ' through its sender.
                btnVSave.Name = "verein_" & myReader2.Item("id")
                btnVSave.Size = New System.Drawing.Size(106, 23)
                btnVSave.TabIndex = 9
                btnVSave.Tag = intCount
                btnVSave.Text = "Speichern  "
                btnVSave.ImageAlign = Drawing.ContentAlignment.MiddleLeft
                btnVSave.TextAlign = Drawing.ContentAlignment.MiddleRight
                btnVSave.Image = btnDokumentSpeichern.Image
                btnVSave.UseVisualStyleBackColor = True
                newTabPage.Controls.Add(btnVSave)
                AddHandler btnVSave.Click, AddressOf VereinSpeichern

                tcVereine.TabPages.Add(newTabPage)
                ' The count goes up only after the tab is added, so the first tab's button has Tag
                ' 0.
                intCount = intCount + 1
            Loop
            ' The reader is closed before the connection, and `EndLoading` runs only when every
            ' row built without error.
            myReader2.Close()
            myConn.Close()
            EndLoading(FehlerStatus.Laden)
        Catch ex As Exception
            ' On any failure, the tabs built so far stay in `tcVereine` and the error goes to
            ' `SysInfo` with its stack trace.
            myConn.Close()
            SysInfo.AddMessage("Es ist ein Fehler in VereineEditieren() aufgetreten. Fehlerbeschreibung:" & ControlChars.NewLine & ControlChars.NewLine & ex.Message & ControlChars.NewLine & ControlChars.NewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' The view switches the same way as in `VereineEditieren`, but without any database access. It
    ''' builds one empty tab that has no account list and no account buttons, which is why the
    ''' fields below it sit higher (y 65 and 93) and the save button sits at y 228.
    ''' </summary>
    Private Sub VereineNeu(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVereineNeu.Click
        Try
            StartLoading("Laden...")
            dgView.Visible = False
            pnlFilters.Visible = False
            pnlVersicherungen.Visible = False
            pnlVereine.Visible = True
            pnlSparten.Visible = False
            dgBuchungen.Visible = False
            pnlFilters2.Visible = False
            dgMailing.Visible = False
            pnlFilters3.Visible = False
            ApplyPermissions(btnVereine, False)
            btnVereine.Checked = True
            btnVereine.Style = RibbonButtonStyle.Normal

            ' Clearing the tabs throws away any unsaved edits on tabs left open by
            ' `VereineEditieren`.
            tcVereine.TabPages.Clear()

            Dim newTabPage = New TabPage
            newTabPage.Location = New Point(4, 22)
            newTabPage.Padding = New Padding(3)
            newTabPage.Size = New System.Drawing.Size(485, 191)
            ' The tab has no Tag, because no id exists yet for a new group.
            newTabPage.Text = "Neue Mitgliedergruppe"
            newTabPage.BackColor = Color.FromKnownColor(KnownColor.AppWorkspace)

            Dim labBisherigVEname As New Label()
            labBisherigVEname.AutoSize = True
            labBisherigVEname.Location = New Point(6, 18)
            labBisherigVEname.Size = New System.Drawing.Size(109, 13)
            labBisherigVEname.TabIndex = 0
            labBisherigVEname.Text = "Name der Gruppe"
            newTabPage.Controls.Add(labBisherigVEname)

            Dim txtVName As New TextBox()
            txtVName.Location = New Point(124, 15)
            txtVName.Size = New System.Drawing.Size(115, 20)
            txtVName.TabIndex = 1
            txtVName.Name = "txtVName"
            txtVName.Text = ""
            newTabPage.Controls.Add(txtVName)

            Dim labBisherigVEmitglieder As New Label()
            labBisherigVEmitglieder.AutoSize = True
            labBisherigVEmitglieder.Location = New Point(6, 43)
            labBisherigVEmitglieder.Size = New System.Drawing.Size(70, 13)
            labBisherigVEmitglieder.TabIndex = 2
            labBisherigVEmitglieder.Text = "Grundbeitrag"
            newTabPage.Controls.Add(labBisherigVEmitglieder)

            Dim txtVJahresbeitrag As New TextBox()
            txtVJahresbeitrag.Location = New Point(124, 40)
            txtVJahresbeitrag.Name = "txtVJahresbeitrag"
            txtVJahresbeitrag.Size = New System.Drawing.Size(115, 20)
            txtVJahresbeitrag.TabIndex = 3
            txtVJahresbeitrag.Text = ""
            newTabPage.Controls.Add(txtVJahresbeitrag)


            Dim labBisherigVEmailabsender As New Label()
            labBisherigVEmailabsender.AutoSize = True
            labBisherigVEmailabsender.Location = New Point(6, 68)
            labBisherigVEmailabsender.Size = New System.Drawing.Size(70, 13)
            labBisherigVEmailabsender.TabIndex = 4
            labBisherigVEmailabsender.Text = "Emailabsender"
            newTabPage.Controls.Add(labBisherigVEmailabsender)

            Dim txtVEmailabsender As New TextBox()
            txtVEmailabsender.Location = New Point(124, 65)
            txtVEmailabsender.Name = "txtVEmailabsender"
            txtVEmailabsender.Size = New System.Drawing.Size(340, 25)
            txtVEmailabsender.TabIndex = 5
            txtVEmailabsender.Text = ""
            newTabPage.Controls.Add(txtVEmailabsender)

            Dim labBisherigVEmailsignatur As New Label()
            labBisherigVEmailsignatur.AutoSize = True
            labBisherigVEmailsignatur.Location = New Point(6, 96)
            labBisherigVEmailsignatur.Size = New System.Drawing.Size(70, 13)
            labBisherigVEmailsignatur.TabIndex = 4
            labBisherigVEmailsignatur.Text = "Emailsignatur"
            newTabPage.Controls.Add(labBisherigVEmailsignatur)

            Dim txtVEmailsignatur As New TextBox()
            txtVEmailsignatur.Location = New Point(124, 93)
            txtVEmailsignatur.Name = "txtVEmailsignatur"
            txtVEmailsignatur.Multiline = True
            txtVEmailsignatur.Size = New System.Drawing.Size(340, 120)
            txtVEmailsignatur.TabIndex = 5
            txtVEmailsignatur.Text = ""
            txtVEmailsignatur.ScrollBars = ScrollBars.Both
            newTabPage.Controls.Add(txtVEmailsignatur)

            Dim btnVSave As Button
            btnVSave = New Button
            btnVSave.Location = New Point(360, 228)
            ' The fixed name "verein_neu" is what marks the new-group case for `VereinSpeichern`.
            ' The Tag value 0 alone would match the first tab in edit mode.
            btnVSave.Name = "verein_neu"
            btnVSave.Size = New System.Drawing.Size(106, 23)
            btnVSave.TabIndex = 6
            btnVSave.Tag = 0
            btnVSave.Text = "Speichern  "
            btnVSave.TextAlign = Drawing.ContentAlignment.MiddleRight
            btnVSave.Image = btnDokumentSpeichern.Image
            btnVSave.ImageAlign = Drawing.ContentAlignment.MiddleLeft
            btnVSave.UseVisualStyleBackColor = True
            newTabPage.Controls.Add(btnVSave)
            AddHandler btnVSave.Click, AddressOf VereinSpeichern
            tcVereine.TabPages.Add(newTabPage)
            EndLoading(FehlerStatus.Laden)
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in VereineNeu() aufgetreten. Fehlerbeschreibung:" & ControlChars.NewLine & ControlChars.NewLine & ex.Message & ControlChars.NewLine & ControlChars.NewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' This handler runs on every click of `btnVereine`, but it only acts when a previous
    ''' `VereineEditieren` or `VereineNeu` left the button checked. It hides the association panels
    ''' and sets the button back to its DropDown style.
    ''' </summary>
    Private Sub VereineDeaktivieren(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVereine.Click
        Try
            If btnVereine.Checked = True Then
                btnVereine.CloseDropDown()
                pnlVereine.Visible = False
                pnlSparten.Visible = False
                ' The member grid and its filters come back only if a selection was active before.
                ' Otherwise the main area stays empty.
                If strCurrentlySelected.Length > 0 Then
                    dgView.Visible = True
                    pnlFilters.Visible = True
                End If
                ' `ApplyPermissions` receives Nothing here, where the opening handlers pass
                ' `btnVereine`.
                ApplyPermissions(Nothing, False)
                btnVereine.Checked = False
                btnVereine.Style = RibbonButtonStyle.DropDown
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in VereineDeaktivieren() aufgetreten. Fehlerbeschreibung:" & ControlChars.NewLine & ControlChars.NewLine & ex.Message & ControlChars.NewLine & ControlChars.NewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

End Class
