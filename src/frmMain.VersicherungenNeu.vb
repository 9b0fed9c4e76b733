' Lets the user create a contribution group ("Beitragsgruppe") and store new or edited groups in
' the MySQL table `versicherungen`. VersicherungenNeu switches the main form to the insurance
' panel and builds one tab page of input controls at run time. Its save button is wired to
' VersicherungstypSpeichern, which finds those inputs again by control name, so names such as
' txtVName and txtVVerwGeb tie the two methods together. Saving runs an INSERT for a new group;
' for an edited group it first rewrites matching member fees in `versicherungsnehmer` and then
' updates the group row, inside one transaction.
Imports MySql.Data.MySqlClient
Imports Microsoft.VisualBasic.FileIO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

#Region "Menüband Events"
    ''' <summary>
    ''' It hides every other grid and filter panel before showing pnlVersicherungen. It marks
    ''' btnVersicherungen as checked with Normal style, which VersicherungenDeaktivieren tests on
    ''' the next click. Any exception goes to SysInfo as a bug and is not rethrown.
    ''' </summary>
    Private Sub VersicherungenNeu(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVersicherungenNeu.Click
        Try
            StartLoading("Laden...")
            Me.dgView.Visible = False
            Me.pnlFilters.Visible = False
            Me.pnlVersicherungen.Visible = True
            Me.pnlVereine.Visible = False
            Me.dgBuchungen.Visible = False
            Me.pnlFilters2.Visible = False
            Me.dgMailing.Visible = False
            Me.pnlFilters3.Visible = False
            ApplyPermissions(Me.btnVersicherungen, False)
            Me.btnVersicherungen.Checked = True
            Me.btnVersicherungen.Style = RibbonButtonStyle.Normal
            ' Clearing first makes the new page index 0. The save button below never gets a Tag,
            ' and CType of that Nothing Tag to Integer in VersicherungstypSpeichern yields 0, so
            ' the save handler reads the fields of exactly this page.
            Me.tcVersicherungen.TabPages.Clear()
            Dim tpNewBeitragsgruppe As New TabPage
            tpNewBeitragsgruppe.Location = New System.Drawing.Point(4, 22)
            tpNewBeitragsgruppe.Padding = New System.Windows.Forms.Padding(3)
            tpNewBeitragsgruppe.Size = New System.Drawing.Size(485, 191)
            tpNewBeitragsgruppe.Text = "Neue Beitragsgruppe"
            tpNewBeitragsgruppe.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.AppWorkspace)

            Dim btn1 As New Button
            btn1.Image = My.Resources.sys_question
            btn1.Location = New System.Drawing.Point(357, 32)
            btn1.Name = "btn1"
            btn1.Size = New System.Drawing.Size(31, 23)
            btn1.TabIndex = 0
            btn1.UseVisualStyleBackColor = True
            ' Both question buttons share ShowHelpMessage, so that handler has only sender, with
            ' the names btn1 and btn2, to tell them apart.
            AddHandler btn1.Click, AddressOf ShowHelpMessage
            tpNewBeitragsgruppe.Controls.Add(btn1)
            Dim btn2 As New Button
            btn2.Image = My.Resources.sys_question
            btn2.Location = New System.Drawing.Point(357, 57)
            btn2.Name = "btn2"
            btn2.Size = New System.Drawing.Size(31, 23)
            btn2.TabIndex = 1
            btn2.UseVisualStyleBackColor = True
            AddHandler btn2.Click, AddressOf ShowHelpMessage
            tpNewBeitragsgruppe.Controls.Add(btn2)
            Dim btnSaveGruppe As New Button
            btnSaveGruppe.Location = New System.Drawing.Point(282, 403)
            ' VersicherungstypSpeichern tests this name to choose INSERT over UPDATE and to skip
            ' the fee-change prompt. Edit buttons instead carry a name whose part after the last
            ' underscore is parsed as the group id.
            btnSaveGruppe.Name = "versicherung_neu"
            btnSaveGruppe.Size = New System.Drawing.Size(106, 23)
            btnSaveGruppe.TabIndex = 2
            btnSaveGruppe.Text = "Speichern  "
            btnSaveGruppe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            btnSaveGruppe.Image = Me.btnDokumentSpeichern.Image
            btnSaveGruppe.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
            btnSaveGruppe.UseVisualStyleBackColor = True
            AddHandler btnSaveGruppe.Click, AddressOf VersicherungstypSpeichern
            tpNewBeitragsgruppe.Controls.Add(btnSaveGruppe)


            Dim lblGruppenname As New Label
            lblGruppenname.AutoSize = True
            lblGruppenname.Location = New System.Drawing.Point(10, 12)
            lblGruppenname.Name = "lbl1"
            lblGruppenname.Size = New System.Drawing.Size(121, 13)
            lblGruppenname.TabIndex = 3
            lblGruppenname.Text = "Name der Beitragsgruppe:"
            tpNewBeitragsgruppe.Controls.Add(lblGruppenname)
            Dim tbGruppenname As New TextBox
            tbGruppenname.Location = New System.Drawing.Point(137, 9)
            ' VersicherungstypSpeichern looks these names up with Controls.Find(..., False), which
            ' searches only the page's direct children. These text boxes must therefore stay
            ' directly on the tab page and not move into a container.
            tbGruppenname.Name = "txtVName"
            tbGruppenname.Size = New System.Drawing.Size(217, 20)
            tbGruppenname.TabIndex = 4
            tbGruppenname.Text = ""
            tpNewBeitragsgruppe.Controls.Add(tbGruppenname)
            tbGruppenname.BringToFront()
            Dim lblGrundwertBezeichnung As New Label
            lblGrundwertBezeichnung.AutoSize = True
            lblGrundwertBezeichnung.Location = New System.Drawing.Point(10, 37)
            lblGrundwertBezeichnung.Name = "lbl2"
            lblGrundwertBezeichnung.Size = New System.Drawing.Size(117, 13)
            lblGrundwertBezeichnung.TabIndex = 5
            lblGrundwertBezeichnung.Text = "Grundwertbezeichnung"
            tpNewBeitragsgruppe.Controls.Add(lblGrundwertBezeichnung)
            Dim tbGrundwert As New TextBox
            tbGrundwert.Location = New System.Drawing.Point(137, 34)
            tbGrundwert.Name = "txtVGWert"
            tbGrundwert.Size = New System.Drawing.Size(120, 20)
            tbGrundwert.TabIndex = 6
            tbGrundwert.Text = ""
            ' Base value, unit, formula and the test value in the combo box all call
            ' FormelAktualisieren on every text change, so that handler runs once per keystroke in
            ' any of the four.
            AddHandler tbGrundwert.TextChanged, AddressOf FormelAktualisieren
            tpNewBeitragsgruppe.Controls.Add(tbGrundwert)
            Dim lblEinheit1 As New Label
            lblEinheit1.AutoSize = True
            lblEinheit1.Location = New System.Drawing.Point(267, 36)
            lblEinheit1.Name = "lbl3"
            lblEinheit1.Size = New System.Drawing.Size(39, 13)
            lblEinheit1.TabIndex = 7
            lblEinheit1.Text = "Einheit"
            tpNewBeitragsgruppe.Controls.Add(lblEinheit1)
            Dim tbEinheit As New TextBox
            tbEinheit.Location = New System.Drawing.Point(312, 33)
            tbEinheit.Name = "txtVGEinheit"
            tbEinheit.Size = New System.Drawing.Size(42, 20)
            tbEinheit.TabIndex = 8
            tbEinheit.Text = ""
            AddHandler tbEinheit.TextChanged, AddressOf FormelAktualisieren
            tpNewBeitragsgruppe.Controls.Add(tbEinheit)

            Dim lblFormel As New Label
            lblFormel.AutoSize = True
            lblFormel.Location = New System.Drawing.Point(10, 61)
            lblFormel.Name = "lbl4"
            lblFormel.Size = New System.Drawing.Size(73, 13)
            lblFormel.TabIndex = 9
            lblFormel.Text = "Beitragsformel"
            tpNewBeitragsgruppe.Controls.Add(lblFormel)
            Dim tbFormel As New TextBox
            tbFormel.Location = New System.Drawing.Point(137, 58)
            tbFormel.Name = "txtVFormel"
            tbFormel.Size = New System.Drawing.Size(217, 20)
            tbFormel.TabIndex = 10
            tbFormel.Text = ""
            AddHandler tbFormel.TextChanged, AddressOf FormelAktualisieren
            tpNewBeitragsgruppe.Controls.Add(tbFormel)

            Dim lblVerwaltungsgebuehr As New Label
            lblVerwaltungsgebuehr.AutoSize = True
            lblVerwaltungsgebuehr.Location = New System.Drawing.Point(10, 86)
            lblVerwaltungsgebuehr.Name = "lbl5"
            lblVerwaltungsgebuehr.Size = New System.Drawing.Size(73, 13)
            lblVerwaltungsgebuehr.TabIndex = 11
            lblVerwaltungsgebuehr.Text = "Verwaltungsgebühr"
            tpNewBeitragsgruppe.Controls.Add(lblVerwaltungsgebuehr)
            Dim tbVerwaltungsgebuehr As New TextBox
            tbVerwaltungsgebuehr.Location = New System.Drawing.Point(137, 83)
            tbVerwaltungsgebuehr.Name = "txtVVerwGeb"
            tbVerwaltungsgebuehr.Size = New System.Drawing.Size(50, 20)
            tbVerwaltungsgebuehr.TabIndex = 12
            ' The default uses a decimal comma. On saving, points are stripped and the comma
            ' becomes a point, so "0,00" is stored as "0.00". No Tag is set here, and the old-fee
            ' comparison runs only for edit buttons.
            tbVerwaltungsgebuehr.Text = "0,00"
            tpNewBeitragsgruppe.Controls.Add(tbVerwaltungsgebuehr)

            Dim lblFormel2 As New Label
            lblFormel2.AutoSize = True
            lblFormel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            lblFormel2.Location = New System.Drawing.Point(12, 96)
            lblFormel2.Name = "lbl7"
            lblFormel2.Size = New System.Drawing.Size(52, 15)
            lblFormel2.TabIndex = 13
            lblFormel2.Text = "Formel"
            Dim cbTestDatenFormel As New ComboBox
            cbTestDatenFormel.DropDownStyle = ComboBoxStyle.DropDown
            cbTestDatenFormel.FormattingEnabled = True
            ' DropDown style lets the user type any test value besides the listed ones. With
            ' Sorted set, the list is ordered as text, not by value, which is why "20000" comes
            ' before "2200" and "5" after both.
            cbTestDatenFormel.Items.AddRange(New Object() {"2", "20", "200", "2000", "20000", "2200", "5", "50", "500", "5000", "50000"})
            cbTestDatenFormel.Location = New System.Drawing.Point(68, 53)
            cbTestDatenFormel.Name = "cmb1"
            cbTestDatenFormel.Size = New System.Drawing.Size(121, 21)
            cbTestDatenFormel.Sorted = True
            AddHandler cbTestDatenFormel.TextChanged, AddressOf FormelAktualisieren
            cbTestDatenFormel.TabIndex = 14
            Dim lblTestWert As New Label
            lblTestWert.AutoSize = True
            lblTestWert.Location = New System.Drawing.Point(11, 56)
            lblTestWert.Name = "lbl6"
            lblTestWert.Size = New System.Drawing.Size(51, 13)
            lblTestWert.TabIndex = 15
            lblTestWert.Text = "Testwert:"
            Dim lblBeispiel As New Label
            lblBeispiel.AutoSize = True
            lblBeispiel.Location = New System.Drawing.Point(8, 20)
            lblBeispiel.Name = "lbl5"
            lblBeispiel.Size = New System.Drawing.Size(325, 26)
            lblBeispiel.TabIndex = 16
            lblBeispiel.Text = "Die folgende Beispielrechnung hilft Ihnen, die obigen Angaben über" & vbCrLf & "Grundwert und Beitragsformel zu verifizieren."
            ' The example-calculation controls are children of this group box, not of the tab
            ' page, so a Find on the page with searchAllChildren False does not reach them.
            Dim gbBeispielrechnung As New GroupBox
            gbBeispielrechnung.Controls.Add(lblFormel2)
            gbBeispielrechnung.Controls.Add(cbTestDatenFormel)
            gbBeispielrechnung.Controls.Add(lblTestWert)
            gbBeispielrechnung.Controls.Add(lblBeispiel)
            gbBeispielrechnung.Location = New System.Drawing.Point(10, 110)
            gbBeispielrechnung.Name = "gb1"
            gbBeispielrechnung.Size = New System.Drawing.Size(378, 132)
            gbBeispielrechnung.TabIndex = 17
            gbBeispielrechnung.TabStop = False
            gbBeispielrechnung.Text = "Beispielrechnung"
            tpNewBeitragsgruppe.Controls.Add(gbBeispielrechnung)


            Dim lblEmailabsender As New Label()
            lblEmailabsender.AutoSize = True
            lblEmailabsender.Location = New System.Drawing.Point(10, 253)
            lblEmailabsender.Size = New System.Drawing.Size(70, 13)
            lblEmailabsender.TabIndex = 18
            lblEmailabsender.Text = "Emailabsender"
            tpNewBeitragsgruppe.Controls.Add(lblEmailabsender)
            Dim tbEmailabsender As New TextBox()
            tbEmailabsender.Location = New System.Drawing.Point(128, 250)
            tbEmailabsender.Name = "txtEmailabsender"
            tbEmailabsender.Size = New System.Drawing.Size(260, 25)
            tbEmailabsender.TabIndex = 19
            tbEmailabsender.Text = ""
            tbEmailabsender.ScrollBars = ScrollBars.Both
            tpNewBeitragsgruppe.Controls.Add(tbEmailabsender)

            Dim lblEmailsignatur As New Label()
            lblEmailsignatur.AutoSize = True
            lblEmailsignatur.Location = New System.Drawing.Point(10, 281)
            lblEmailsignatur.Size = New System.Drawing.Size(70, 13)
            lblEmailsignatur.TabIndex = 18
            lblEmailsignatur.Text = "Emailsignatur"
            tpNewBeitragsgruppe.Controls.Add(lblEmailsignatur)
            Dim tbEmailsignatur As New TextBox()
            tbEmailsignatur.Location = New System.Drawing.Point(128, 278)
            tbEmailsignatur.Name = "txtEmailsignatur"
            ' The signature text goes to the `signatur` column unchanged, line breaks included.
            tbEmailsignatur.Multiline = True
            tbEmailsignatur.Size = New System.Drawing.Size(260, 120)
            tbEmailsignatur.TabIndex = 19
            tbEmailsignatur.Text = ""
            tbEmailsignatur.ScrollBars = ScrollBars.Both
            tpNewBeitragsgruppe.Controls.Add(tbEmailsignatur)

            Me.tcVersicherungen.TabPages.Add(tpNewBeitragsgruppe)
            EndLoading(Globales.FehlerStatus.Laden)

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in VersicherungenNeu() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub
    ''' <summary>
    ''' Handles clicks on the ribbon button that VersicherungenNeu checks. Only a checked button
    ''' leaves the insurance view: the panel is hidden, permissions are reapplied without a specific
    ''' button, and the button returns to unchecked DropDown style. A click on an unchecked button
    ''' changes nothing here.
    ''' </summary>
    Private Sub VersicherungenDeaktivieren(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVersicherungen.Click
        Try
            If Me.btnVersicherungen.Checked = True Then
                Me.btnVersicherungen.CloseDropDown()
                Me.pnlVersicherungen.Visible = False
                ' With an empty strCurrentlySelected, the main grid and its filter panel stay
                ' hidden.
                If Not (strCurrentlySelected.Length <= 0) Then
                    Me.dgView.Visible = True
                    Me.pnlFilters.Visible = True
                End If
                ApplyPermissions(Nothing, False)
                Me.btnVersicherungen.Checked = False
                Me.btnVersicherungen.Style = RibbonButtonStyle.DropDown
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in VersicherungenDeaktivieren() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub
#End Region

#Region "Events der Buttons"

    ''' <summary>
    ''' Save handler for both new and edited groups. The sender's Tag selects the tab page, and its
    ''' Name selects the mode. Nothing is written unless PrüfeVersicherungstypForm(sender) returns
    ''' True. After the commit it refreshes the combo box, reports and logs the result, calls
    ''' VersicherungenEditieren and restores the previously selected tab.
    ''' </summary>
    Private Sub VersicherungstypSpeichern(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The connection is created outside the Try so the Catch can close it.
        Dim conn As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            ' Captured before anything changes, so the selection can be set back to this index
            ' after VersicherungenEditieren has run.
            Dim tmpOldIndex = Me.tcVersicherungen.SelectedIndex
            ' Find plus First throws if a field is missing, and the Catch below reports that
            ' exception. The previous fee is taken from the fee box's Tag as a string; on the
            ' new-group page that Tag is Nothing.
            Dim strNeueVerwGeb = CType(Me.tcVersicherungen.TabPages(CType(CType(sender, Button).Tag, Integer)).Controls.Find("txtVVerwGeb", False).First(), TextBox).Text
            Dim strAlteVerwGeb = CType(CType(Me.tcVersicherungen.TabPages(CType(CType(sender, Button).Tag, Integer)).Controls.Find("txtVVerwGeb", False).First(), TextBox).Tag, String)
            Dim msgVWGeb As String
            If PrüfeVersicherungstypForm(sender) Then
                ' The prompt appears only for edit buttons whose typed fee text differs from the
                ' Tag text, for example "12,50" against "10,00". The comparison is on raw text, so
                ' "12,5" and "12,50" count as different.
                If CType(sender, Button).Name <> "versicherung_neu" And strNeueVerwGeb <> strAlteVerwGeb Then
                    msgVWGeb = "Sie haben die Verwaltungsgebühr geändert. Durch das Speichern werden alle Verwaltungsgebühren von Beitragsgruppen, die zuvor '" & strAlteVerwGeb & " EUR' betrugen, auf '" & strNeueVerwGeb & " EUR' gesetzt." & vbCrLf & vbCrLf & "Sonderbeitragsnehmer, bei denen die Verwaltungsgebühr vorher NICHT '" & strAlteVerwGeb & " EUR' betrug, bleiben von diesem Vorgang unberührt und müssen im Falle einer gewünschten Änderung manuell bearbeitet werden." & vbCrLf & vbCrLf & "Möchten Sie den Jahresbeitrag wirklich verändern?"
                    If MsgBox(msgVWGeb, MsgBoxStyle.YesNo, "Achtung!") <> MsgBoxResult.Yes Then
                        ' If the user declines, the box is reset to the old fee and the method
                        ' returns before the connection is opened, so nothing is written.
                        CType(Me.tcVersicherungen.TabPages(CType(CType(sender, Button).Tag, Integer)).Controls.Find("txtVVerwGeb", False).First(), TextBox).Text = strAlteVerwGeb
                        Exit Sub
                    End If
                End If
                StartLoading("Speichern...")
                conn.Open()
                ' Both statements run in one transaction; an error before the Commit leaves both
                ' undone when the Catch closes the connection.
                Dim trans As MySqlTransaction = conn.BeginTransaction()
                Dim cmd As MySqlCommand
                Dim versid As Integer
                If CType(sender, Button).Name = "versicherung_neu" Then
                    cmd = New MySqlCommand("INSERT INTO `versicherungen` (id, name, grundwert_name, grundwert_einheit, formel, last_sync, verwaltungsgebuehr, signatur, absender) VALUES ('0', ?val2, ?val3, ?val4, ?val5, NOW(), ?val6, ?val7, ?val10);", conn)
                Else
                    ' An edit button named "versicherung_12" yields versid 12. A non-numeric last
                    ' part makes CInt throw, and the Catch reports it.
                    versid = CInt(CType(sender, Button).Name.Split("_"c).Last)
                    ' Only members of this group whose stored fee equals the old fee move to the
                    ' new fee. Members with any other fee keep it, as the warning above tells the
                    ' user.
                    cmd = New MySqlCommand("UPDATE `versicherungsnehmer` SET `verwaltungsgebuehr` = ?vwneu, `last_sync` = NOW() WHERE `verwaltungsgebuehr` = ?vwalt AND versicherungs_id = ?vid;", conn)
                    ' Fee text uses a decimal comma, so "12,50" becomes "12.50" before it is
                    ' compared with the stored value in the database; the typed fee also loses its
                    ' thousands points ("1.234,50").
                    cmd.Parameters.AddWithValue("?vwneu", strNeueVerwGeb.Replace(".", "").Replace(",", "."))
                    cmd.Parameters.AddWithValue("?vwalt", strAlteVerwGeb.Replace(",", "."))
                    cmd.Parameters.AddWithValue("?vid", CStr(versid))
                    cmd.ExecuteNonQuery()
                    cmd = New MySqlCommand("UPDATE `versicherungen` SET `name` = ?val2, `grundwert_name` = ?val3, `grundwert_einheit` = ?val4, `formel` = ?val5, `last_sync` = NOW(), `verwaltungsgebuehr` = ?val6, `signatur` = ?val7, `absender` = ?val10 WHERE `id` = ?val1;", conn)
                    cmd.Parameters.AddWithValue("?val1", versid)
                End If
                ' ?val2 to ?val10 serve both the INSERT and the group UPDATE, so they are added
                ' once after the branch; ?val1 exists only for the UPDATE.
                cmd.Parameters.AddWithValue("?val2", CType(Me.tcVersicherungen.TabPages(CType(CType(sender, Button).Tag, Integer)).Controls.Find("txtVName", False).First(), TextBox).Text)
                cmd.Parameters.AddWithValue("?val3", CType(Me.tcVersicherungen.TabPages(CType(CType(sender, Button).Tag, Integer)).Controls.Find("txtVGWert", False).First(), TextBox).Text)
                cmd.Parameters.AddWithValue("?val4", CType(Me.tcVersicherungen.TabPages(CType(CType(sender, Button).Tag, Integer)).Controls.Find("txtVGEinheit", False).First(), TextBox).Text)
                ' Every comma in the formula becomes a point, for example "x * 0,5" is stored as
                ' "x * 0.5"; commas outside numbers are replaced too.
                cmd.Parameters.AddWithValue("?val5", CType(Me.tcVersicherungen.TabPages(CType(CType(sender, Button).Tag, Integer)).Controls.Find("txtVFormel", False).First(), TextBox).Text.Replace(",", "."))
                ' Converted the same way as ?vwneu, so the group row and the updated member rows
                ' receive the same fee text.
                cmd.Parameters.AddWithValue("?val6", CType(Me.tcVersicherungen.TabPages(CType(CType(sender, Button).Tag, Integer)).Controls.Find("txtVVerwGeb", False).First(), TextBox).Text.Replace(".", "").Replace(",", "."))
                cmd.Parameters.AddWithValue("?val7", CType(Me.tcVersicherungen.TabPages(CType(CType(sender, Button).Tag, Integer)).Controls.Find("txtEmailsignatur", False).First(), TextBox).Text)
                cmd.Parameters.AddWithValue("?val10", CType(Me.tcVersicherungen.TabPages(CType(CType(sender, Button).Tag, Integer)).Controls.Find("txtEmailabsender", False).First(), TextBox).Text)
                ' In edit mode this second command writes the group row after the member fees are
                ' already changed; the Commit makes both lasting together.
                cmd.ExecuteNonQuery()
                trans.Commit()
                conn.Close()

                ' These steps follow the Commit, so a failed save skips the refresh, the success
                ' message and the log entry.
                RefreshCombobox()
                If CType(sender, Button).Name = "versicherung_neu" Then
                    SysInfo.AddMessage("Die Beitragsgruppe '" & CType(Me.tcVersicherungen.TabPages(CType(CType(sender, Button).Tag, Integer)).Controls.Find("txtVName", False).First(), TextBox).Text & "' wurde erfolgreich angelegt.", Globales.FehlerStatus.OK, "")
                    NOAH.Settings.SystemLogEntry("Beitragsgruppe '" & CType(Me.tcVersicherungen.TabPages(CType(CType(sender, Button).Tag, Integer)).Controls.Find("txtVName", False).First(), TextBox).Text & "' angelegt")
                Else
                    SysInfo.AddMessage("Die Beitragsgruppe '" & CType(Me.tcVersicherungen.TabPages(CType(CType(sender, Button).Tag, Integer)).Controls.Find("txtVName", False).First(), TextBox).Text & "' wurde erfolgreich editiert.", Globales.FehlerStatus.OK, "")
                    NOAH.Settings.SystemLogEntry("Beitragsgruppe '" & CType(Me.tcVersicherungen.TabPages(CType(CType(sender, Button).Tag, Integer)).Controls.Find("txtVName", False).First(), TextBox).Text & "' editiert")
                End If
                ' VersicherungenEditieren gets the same sender and e as this click. The selected
                ' index saved at the start is applied after it returns.
                VersicherungenEditieren(sender, e)
                Me.tcVersicherungen.SelectedIndex = tmpOldIndex
            End If
        Catch ex As Exception
            ' Close also runs when the failure came before Open, for example from a missing field
            ' or a non-numeric id, while the connection is still closed.
            conn.Close()
            SysInfo.AddMessage("Es ist ein Fehler in VersicherungstypSpeichern() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub
#End Region

End Class
