' Builds the insurance-type editor. Each click turns every row of the `versicherungen` table into
' a tab page of tcVersicherungen. Each page holds editable fields for the name, base-value label
' and unit, contribution formula, administration fee, mail sender and signature, plus a
' sample-calculation box. The other main-view panels and grids are hidden first, so only
' pnlVersicherungen shows. Edits to the base-value fields, the formula or the test value raise
' FormelAktualisieren. Each page's save button raises VersicherungstypSpeichern and carries the
' row id in its name and the page position in its Tag. Load failures are logged through SysInfo
' and are not rethrown.
Imports MySql.Data.MySqlClient
Imports NOAH.Declarations

Imports System.Management

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

    ''' <summary>
    ''' The pages are rebuilt from scratch on every click, so values stored since the last load
    ''' appear the next time this runs.
    ''' </summary>
    Private Sub VersicherungenEditieren(sender As Object, e As EventArgs) Handles btnVersicherungenEditieren.Click
        ' Verbindung zur Datenbank herstellen
        Dim dbConnection As New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";Compress=true")
        Try
            ' StartLoading is paired with the EndLoading call after the loop.
            StartLoading("Laden...")
            ' Exactly one main area is left visible: the grids and filter panels of the other
            ' views are hidden and pnlVersicherungen is shown.
            dgView.Visible = False
            pnlFilters.Visible = False
            pnlVersicherungen.Visible = True
            pnlVereine.Visible = False
            dgBuchungen.Visible = False
            pnlFilters2.Visible = False
            dgMailing.Visible = False
            pnlFilters3.Visible = False

            ' ApplyPermissions receives this view's ribbon button with False; the button is then
            ' marked checked in normal style as the active view.
            ApplyPermissions(btnVersicherungen, False)
            btnVersicherungen.Checked = True
            btnVersicherungen.Style = RibbonButtonStyle.Normal
            ' Clearing first keeps tabs from piling up when the button is clicked repeatedly.
            tcVersicherungen.TabPages.Clear()
            ' Counts the pages added so far; before the increment its value equals the zero-based
            ' index of the page being built.
            Dim c As Integer = 0

            dbConnection.Open()
            ' Without ORDER BY, rows come in whatever order the server returns them, and that
            ' order decides tab order and so each save button's Tag.
            Dim dbCommand As New MySqlCommand("SELECT * FROM `versicherungen`", dbConnection)
            Dim dbReader As MySqlDataReader = dbCommand.ExecuteReader

            ' An empty table leaves the tab control with no pages.
            While dbReader.Read
                Dim myTabPage As New TabPage
                myTabPage.Location = New System.Drawing.Point(4, 22)
                myTabPage.Padding = New System.Windows.Forms.Padding(3)
                myTabPage.Size = New System.Drawing.Size(485, 191)

                ' name is assigned without ToString, so this column, like grundwert_name and
                ' grundwert_einheit below, must not be NULL; a DBNull here raises an exception
                ' that ends in the Catch block, and the pages built so far stay in place.
                myTabPage.Text = dbReader("name")
                myTabPage.BackColor = Color.FromKnownColor(KnownColor.AppWorkspace)

                ' Both help buttons share ShowHelpMessage; only their names btn1 and btn2 tell
                ' them apart.
                Dim btnVBeitragsgr1 As New Button
                btnVBeitragsgr1.Image = My.Resources.sys_question
                btnVBeitragsgr1.Location = New Drawing.Point(357, 32)
                btnVBeitragsgr1.Name = "btn1"
                btnVBeitragsgr1.Size = New Drawing.Size(31, 23)
                btnVBeitragsgr1.TabIndex = 0
                btnVBeitragsgr1.UseVisualStyleBackColor = True
                AddHandler btnVBeitragsgr1.Click, AddressOf ShowHelpMessage
                myTabPage.Controls.Add(btnVBeitragsgr1)

                Dim btnVBeitragsgr2 As New Button
                btnVBeitragsgr2.Image = My.Resources.sys_question
                btnVBeitragsgr2.Location = New Drawing.Point(357, 57)
                btnVBeitragsgr2.Name = "btn2"
                btnVBeitragsgr2.Size = New Drawing.Size(31, 23)
                btnVBeitragsgr2.TabIndex = 1
                btnVBeitragsgr2.UseVisualStyleBackColor = True
                AddHandler btnVBeitragsgr2.Click, AddressOf ShowHelpMessage
                myTabPage.Controls.Add(btnVBeitragsgr2)

                Dim btnVBeitragsgrSave As New Button
                btnVBeitragsgrSave.Location = New Drawing.Point(282, 403)
                ' The database id travels in the control name, so id 7 gives "versicherung_7"; the
                ' Tag holds the page position, so the third row read gets Tag 2.
                btnVBeitragsgrSave.Name = "versicherung_" & dbReader("id")
                btnVBeitragsgrSave.Size = New Drawing.Size(106, 23)
                btnVBeitragsgrSave.TabIndex = 2
                btnVBeitragsgrSave.Tag = c
                btnVBeitragsgrSave.Text = "Speichern  "
                btnVBeitragsgrSave.TextAlign = ContentAlignment.MiddleRight
                btnVBeitragsgrSave.Image = btnDokumentSpeichern.Image
                btnVBeitragsgrSave.ImageAlign = ContentAlignment.MiddleLeft
                btnVBeitragsgrSave.UseVisualStyleBackColor = True
                AddHandler btnVBeitragsgrSave.Click, AddressOf VersicherungstypSpeichern
                myTabPage.Controls.Add(btnVBeitragsgrSave)

                Dim lblBeitrgrName As New Label
                lblBeitrgrName.AutoSize = True
                lblBeitrgrName.Location = New Drawing.Point(10, 12)
                lblBeitrgrName.Name = "lbl1"
                lblBeitrgrName.Size = New Drawing.Size(121, 13)
                lblBeitrgrName.TabIndex = 3
                lblBeitrgrName.Text = "Name der Beitragsgruppe:"
                myTabPage.Controls.Add(lblBeitrgrName)

                ' Control names such as txtVName repeat on every page, so a lookup by name finds
                ' the intended field only when it searches a single tab page.
                Dim txtBeitrgrName As New TextBox
                txtBeitrgrName.Location = New Drawing.Point(137, 9)
                txtBeitrgrName.Name = "txtVName"
                txtBeitrgrName.Size = New Drawing.Size(217, 20)
                txtBeitrgrName.TabIndex = 4
                txtBeitrgrName.Text = dbReader("name")
                myTabPage.Controls.Add(txtBeitrgrName)
                ' Raising the name box to the top of the page's z-order keeps other controls from
                ' covering it.
                txtBeitrgrName.BringToFront()

                Dim lblGWName As New Label
                lblGWName.AutoSize = True
                lblGWName.Location = New Drawing.Point(10, 37)
                lblGWName.Name = "lbl2"
                lblGWName.Size = New Drawing.Size(117, 13)
                lblGWName.TabIndex = 5
                lblGWName.Text = "Grundwertbezeichnung"
                myTabPage.Controls.Add(lblGWName)

                Dim txtGWName As New TextBox
                txtGWName.Location = New Drawing.Point(137, 34)
                txtGWName.Name = "txtVGWert"
                txtGWName.Size = New Drawing.Size(120, 20)
                txtGWName.TabIndex = 6
                txtGWName.Text = dbReader("grundwert_name")
                ' Each edit to the base-value label, its unit, the formula or the test value fires
                ' FormelAktualisieren, so the sample calculation follows the input.
                AddHandler txtGWName.TextChanged, AddressOf FormelAktualisieren
                myTabPage.Controls.Add(txtGWName)

                Dim lblGWEinh As New Label
                lblGWEinh.AutoSize = True
                lblGWEinh.Location = New Drawing.Point(267, 36)
                lblGWEinh.Name = "lbl3"
                lblGWEinh.Size = New Drawing.Size(39, 13)
                lblGWEinh.TabIndex = 7
                lblGWEinh.Text = "Einheit"
                myTabPage.Controls.Add(lblGWEinh)

                Dim txtGWEinh As New TextBox
                txtGWEinh.Location = New Drawing.Point(312, 33)
                txtGWEinh.Name = "txtVGEinheit"
                txtGWEinh.Size = New Drawing.Size(42, 20)
                txtGWEinh.TabIndex = 8
                txtGWEinh.Text = dbReader("grundwert_einheit")
                AddHandler txtGWEinh.TextChanged, AddressOf FormelAktualisieren
                myTabPage.Controls.Add(txtGWEinh)

                Dim lblBeitrgrFormel As New Label
                lblBeitrgrFormel.AutoSize = True
                lblBeitrgrFormel.Location = New Drawing.Point(10, 61)
                lblBeitrgrFormel.Name = "lbl4"
                lblBeitrgrFormel.Size = New Drawing.Size(73, 13)
                lblBeitrgrFormel.TabIndex = 9
                lblBeitrgrFormel.Text = "Beitragsformel"
                myTabPage.Controls.Add(lblBeitrgrFormel)

                Dim txtBeitrgrFormel As New TextBox
                txtBeitrgrFormel.Location = New Drawing.Point(137, 58)
                txtBeitrgrFormel.Name = "txtVFormel"
                txtBeitrgrFormel.Size = New Drawing.Size(217, 20)
                txtBeitrgrFormel.TabIndex = 10
                ' Decimal points from the database are shown as commas, the German separator, so a
                ' stored 0.5*x appears as 0,5*x.
                txtBeitrgrFormel.Text = dbReader("formel").ToString.Replace(".", ",")
                AddHandler txtBeitrgrFormel.TextChanged, AddressOf FormelAktualisieren
                myTabPage.Controls.Add(txtBeitrgrFormel)

                Dim lblVerwGeb As New Label
                lblVerwGeb.AutoSize = True
                lblVerwGeb.Location = New Drawing.Point(10, 86)
                lblVerwGeb.Name = "lbl5"
                lblVerwGeb.Size = New Drawing.Size(73, 13)
                lblVerwGeb.TabIndex = 11
                lblVerwGeb.Text = "Verw.geb."
                myTabPage.Controls.Add(lblVerwGeb)

                Dim txtVerwGeb As New TextBox
                txtVerwGeb.Location = New Drawing.Point(137, 83)
                txtVerwGeb.Name = "txtVVerwGeb"
                txtVerwGeb.Size = New Drawing.Size(50, 20)
                txtVerwGeb.TabIndex = 12
                txtVerwGeb.Text = dbReader("verwaltungsgebuehr").ToString.Replace(".", ",")
                ' The Tag keeps the fee text as it was loaded, alongside the editable Text.
                txtVerwGeb.Tag = dbReader("verwaltungsgebuehr").ToString.Replace(".", ",")
                myTabPage.Controls.Add(txtVerwGeb)

                Dim lblFormel As New Label
                lblFormel.AutoSize = True
                lblFormel.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                lblFormel.Location = New Drawing.Point(12, 96)
                lblFormel.Name = "lbl7"
                lblFormel.Size = New Drawing.Size(52, 15)
                lblFormel.TabIndex = 13
                lblFormel.Text = "Formel"

                ' DropDown style lets the user pick a preset test value or type any other.
                Dim cmbFormel As New ComboBox
                cmbFormel.DropDownStyle = ComboBoxStyle.DropDown
                cmbFormel.FormattingEnabled = True
                cmbFormel.Items.AddRange(New Object() {"2", "20", "200", "2000", "20000", "2200", "5", "50", "500", "5000", "50000"})
                cmbFormel.Location = New Drawing.Point(68, 63)
                cmbFormel.Name = "cmb1"
                cmbFormel.Size = New Drawing.Size(121, 21)
                ' Sorting compares the entries as text, not numbers, so "2200" follows "20000" and
                ' every entry starting with 2 comes before "5".
                cmbFormel.Sorted = True
                AddHandler cmbFormel.TextChanged, AddressOf FormelAktualisieren
                cmbFormel.TabIndex = 14

                Dim lblBeispielTestwert As New Label
                lblBeispielTestwert.AutoSize = True
                lblBeispielTestwert.Location = New Drawing.Point(11, 58)
                lblBeispielTestwert.Name = "lbl6"
                lblBeispielTestwert.Size = New Drawing.Size(51, 13)
                lblBeispielTestwert.TabIndex = 15
                lblBeispielTestwert.Text = "Testwert:"

                Dim lblBeispiel As New Label
                lblBeispiel.AutoSize = True
                lblBeispiel.Location = New Drawing.Point(8, 20)
                lblBeispiel.Name = "lbl5"
                lblBeispiel.Size = New Drawing.Size(325, 26)
                lblBeispiel.TabIndex = 16
                lblBeispiel.Text = "Die folgende Beispielrechnung hilft Ihnen, die obigen Angaben über" & vbNewLine & "Grundwert und Beitragsformel zu verifizieren."

                ' The locations of the four sample-calculation controls are relative to this group
                ' box, not to the tab page.
                Dim grpBeispielrechnung As New GroupBox
                grpBeispielrechnung.Controls.Add(lblFormel)
                grpBeispielrechnung.Controls.Add(cmbFormel)
                grpBeispielrechnung.Controls.Add(lblBeispielTestwert)
                grpBeispielrechnung.Controls.Add(lblBeispiel)
                grpBeispielrechnung.Location = New Drawing.Point(10, 110)
                grpBeispielrechnung.Name = "gb1"
                grpBeispielrechnung.Size = New Drawing.Size(378, 132)
                grpBeispielrechnung.TabIndex = 17
                grpBeispielrechnung.TabStop = False
                grpBeispielrechnung.Text = "Beispielrechnung"
                myTabPage.Controls.Add(grpBeispielrechnung)

                Dim lblAbsender As New Label
                lblAbsender.AutoSize = True
                lblAbsender.Location = New Drawing.Point(10, 253)
                lblAbsender.Size = New Drawing.Size(70, 13)
                lblAbsender.TabIndex = 18
                lblAbsender.Text = "Emailabsender"
                myTabPage.Controls.Add(lblAbsender)

                Dim txtAbsender As New TextBox
                txtAbsender.Location = New Drawing.Point(128, 250)
                txtAbsender.Name = "txtEmailabsender"
                txtAbsender.Size = New Drawing.Size(260, 25)
                txtAbsender.TabIndex = 19
                ' ToString turns a NULL sender or signature into an empty box instead of raising
                ' an exception.
                txtAbsender.Text = dbReader("absender").ToString
                txtAbsender.ScrollBars = ScrollBars.Both
                myTabPage.Controls.Add(txtAbsender)

                Dim lblSignatur As New Label
                lblSignatur.AutoSize = True
                lblSignatur.Location = New Drawing.Point(10, 281)
                lblSignatur.Size = New Drawing.Size(70, 13)
                lblSignatur.TabIndex = 18
                lblSignatur.Text = "Emailsignatur"
                myTabPage.Controls.Add(lblSignatur)

                Dim txtSignatur As New TextBox
                txtSignatur.Location = New Drawing.Point(128, 278)
                txtSignatur.Name = "txtEmailsignatur"
                txtSignatur.Multiline = True
                txtSignatur.Size = New Drawing.Size(260, 120)
                txtSignatur.TabIndex = 19
                txtSignatur.Text = dbReader("signatur").ToString
                txtSignatur.ScrollBars = ScrollBars.Both
                myTabPage.Controls.Add(txtSignatur)

                ' The page joins the tab control only after all its controls have been added.
                tcVersicherungen.TabPages.Add(myTabPage)

                c += 1
            End While
            ' Reader and connection are closed only after every row has been turned into a page.
            dbReader.Close()
            dbConnection.Close()

            ' EndLoading is reached only after all rows have been read without an exception.
            EndLoading(NOAH.Globales.FehlerStatus.Laden)
        Catch ex As Exception
            ' The Catch block closes the connection opened in the Try block and logs the message
            ' and stack trace with the Bug status.
            dbConnection.Close()
            SysInfo.AddMessage("Es ist ein Fehler in VersicherungenEditieren() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub

End Class
