Partial Class frmMain

    ''' <summary>
    ''' Baut die Bearbeitungsansichten des Hauptfensters (Mitglied, Beitragsnehmer, Emaileintrag,
    ''' Notizen, Dokumente, Vorlagen, Ansichtsprofile) mit ihrem ganzen Inhalt. Jede startet
    ''' unsichtbar mit Dock = Fill; InitializeComponent ruft dies nach dem Anlegen von imgList und
    ''' imglistSPTypen auf und fügt die Panels selbst zu Me.Controls hinzu.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeBearbeitungsPanels()
        Me.pnlMitgliedEditieren = New Panel()
        Me.lblMitgliedEditieren = New Label()
        Me.gbMitgliedEditieren = New GroupBox()
        Me.Label157 = New Label()
        Me.Label23 = New Label()
        Me.txtMitgliedsnr = New TextBox()
        Me.Label20 = New Label()
        Me.cmbBundesland = New ComboBox()
        Me.Label21 = New Label()
        Me.cmbSchulform = New ComboBox()
        Me.Label22 = New Label()
        Me.txtName = New TextBox()
        Me.Label24 = New Label()
        Me.txtStraße = New TextBox()
        Me.Label26 = New Label()
        Me.txtPLZ = New TextBox()
        Me.Label27 = New Label()
        Me.txtOrt = New TextBox()
        Me.Label159 = New Label()
        Me.Label161 = New Label()
        Me.cmbAnrede = New ComboBox()
        Me.Label163 = New Label()
        Me.txtAnsprechpartner = New TextBox()
        Me.Label162 = New Label()
        Me.txtAnsprechpartnerVorname = New TextBox()
        Me.Label158 = New Label()
        Me.Label28 = New Label()
        Me.txtTelefon = New TextBox()
        Me.Label29 = New Label()
        Me.txtFax = New TextBox()
        Me.Label30 = New Label()
        Me.txtEmail = New TextBox()
        Me.chkNewsletter = New CheckBox()
        Me.Label31 = New Label()
        Me.dtpEintritt = New Datumsauswahl()
        Me.Label65 = New Label()
        Me.dtpAustritt = New Datumsauswahl()
        Me.Label55 = New Label()
        Me.txtBeitrag = New TextBox()
        Me.Label49 = New Label()
        Me.Label164 = New Label()
        Me.txtZusatzbeitrag = New TextBox()
        Me.Label156 = New Label()
        Me.Label37 = New Label()
        Me.txtAlteID = New TextBox()
        Me.Label186 = New Label()
        Me.txtKommentar = New TextBox()
        Me.Label32 = New Label()
        Me.Label33 = New Label()
        Me.txtBank = New TextBox()
        Me.Label34 = New Label()
        Me.txtBLZ = New TextBox()
        Me.Label35 = New Label()
        Me.txtKontonr = New TextBox()
        Me.Label36 = New Label()
        Me.txtInhaber = New TextBox()
        Me.btnAddIBAN = New Button()
        Me.Label211 = New Label()
        Me.dtpSEPAUnterrichtung = New Datumsauswahl()
        Me.Label160 = New Label()
        Me.lblZusatzspalte1 = New Label()
        Me.txtZusatzspalte1 = New TextBox()
        Me.chkZusatzspalte1 = New CheckBox()
        Me.lblZusatzspalte2 = New Label()
        Me.txtZusatzspalte2 = New TextBox()
        Me.chkZusatzspalte2 = New CheckBox()
        Me.lblZusatzspalte3 = New Label()
        Me.txtZusatzspalte3 = New TextBox()
        Me.chkZusatzspalte3 = New CheckBox()
        Me.btnMitgliedSpeichern = New Button()
        Me.pnlVersicherungsnehmer = New Panel()
        Me.lblVersicherungsText = New Label()
        Me.GroupBox5 = New GroupBox()
        Me.Label56 = New Label()
        Me.txtVersicherungsID = New TextBox()
        Me.Label57 = New Label()
        Me.txtVMitgliedsnr = New TextBox()
        Me.btnSuche = New Button()
        Me.Label54 = New Label()
        Me.txtVerwendungszweck = New TextBox()
        Me.Label206 = New Label()
        Me.cmbVSSparte = New ComboBox()
        Me.Label43 = New Label()
        Me.dtpAbschlussdatum = New Datumsauswahl()
        Me.Label153 = New Label()
        Me.dtpEnddatum = New Datumsauswahl()
        Me.lblGrundwert = New Label()
        Me.txtGrundwert = New TextBox()
        Me.Label47 = New Label()
        Me.txtGebühr = New TextBox()
        Me.chkSonderbeitrag = New CheckBox()
        Me.txtSonderbeitrag = New TextBox()
        Me.Label131 = New Label()
        Me.txtVZusatzbeitrag = New TextBox()
        Me.Label213 = New Label()
        Me.cmbVNAnrede = New ComboBox()
        Me.Label46 = New Label()
        Me.txtVNName = New TextBox()
        Me.Label132 = New Label()
        Me.txtVNVorname = New TextBox()
        Me.Label45 = New Label()
        Me.txtVNStrasse = New TextBox()
        Me.Label44 = New Label()
        Me.txtVNPLZ = New TextBox()
        Me.Label42 = New Label()
        Me.txtVNOrt = New TextBox()
        Me.Label41 = New Label()
        Me.txtVNTelefon = New TextBox()
        Me.Label63 = New Label()
        Me.txtVNEmail = New TextBox()
        Me.chkVNNewsletter = New CheckBox()
        Me.Label40 = New Label()
        Me.txtVNBank = New TextBox()
        Me.Label39 = New Label()
        Me.txtVNBLZ = New TextBox()
        Me.Label38 = New Label()
        Me.txtVNKonto = New TextBox()
        Me.Label25 = New Label()
        Me.txtVNInhaber = New TextBox()
        Me.Button1 = New Button()
        Me.Label212 = New Label()
        Me.dtpVNSEPAUnterrichtung = New Datumsauswahl()
        Me.lblVZusatzspalte1 = New Label()
        Me.txtVZusatzspalte1 = New TextBox()
        Me.chkVZusatzspalte1 = New CheckBox()
        Me.lblVZusatzspalte2 = New Label()
        Me.txtVZusatzspalte2 = New TextBox()
        Me.chkVZusatzspalte2 = New CheckBox()
        Me.lblVZusatzspalte3 = New Label()
        Me.txtVZusatzspalte3 = New TextBox()
        Me.chkVZusatzspalte3 = New CheckBox()
        Me.Label197 = New Label()
        Me.txtVKommentar = New TextBox()
        Me.btnVersicherungSpeichern = New Button()
        Me.pnlEmail = New Panel()
        Me.lblMailTitel = New Label()
        Me.GroupBox4 = New GroupBox()
        Me.Label53 = New Label()
        Me.txtMailID = New TextBox()
        Me.Label50 = New Label()
        Me.txtAdresse = New TextBox()
        Me.Label52 = New Label()
        Me.cmbBundesland2 = New ComboBox()
        Me.Label51 = New Label()
        Me.cmbSchulform2 = New ComboBox()
        Me.chkEMNewsletter = New CheckBox()
        Me.btnEmailSpeichern = New Button()
        Me.pnlNotizen = New Panel()
        Me.lblTitle = New Label()
        Me.btnNotizNeu = New Button()
        Me.lvNotizen = New ListView()
        Me.Datum = New ColumnHeader()
        Me.Betreff = New ColumnHeader()
        Me.gbNotiz = New GroupBox()
        Me.lblMitgliedID = New Label()
        Me.lblID = New Label()
        Me.Label1 = New Label()
        Me.dtpDatum = New Datumsauswahl()
        Me.Label2 = New Label()
        Me.txtBetreff = New TextBox()
        Me.Label3 = New Label()
        Me.txtNachricht = New TextBox()
        Me.pnlNachricht = New Panel()
        Me.btnNotizLöschen = New Button()
        Me.btnNotizEditieren = New Button()
        Me.lblNachricht = New Label()
        Me.Label177 = New Label()
        Me.lnkNachricht = New LinkLabel()
        Me.Label178 = New Label()
        Me.lblNachricht2 = New Label()
        Me.pnlDokumente = New Panel()
        Me.lblTitle2 = New Label()
        Me.btnDokumentNeu = New Button()
        Me.lvDokumente = New ListView()
        Me.ColumnHeader1 = New ColumnHeader()
        Me.ColumnHeader2 = New ColumnHeader()
        Me.gbDokumente = New GroupBox()
        Me.lblMitgliedID2 = New Label()
        Me.lblID2 = New Label()
        Me.Label4 = New Label()
        Me.txtBeschreibung = New TextBox()
        Me.Label5 = New Label()
        Me.dtpDokumenteDatum = New Datumsauswahl()
        Me.Label6 = New Label()
        Me.cmbKategorie = New ComboBox()
        Me.btnDokumentvorschau = New Button()
        Me.btnDokumentLöschen = New Button()
        Me.btnDokumentSpeichern = New Button()
        Me.pnlVorlagen = New Panel()
        Me.Label61 = New Label()
        Me.btnVorlageNeu = New Button()
        Me.lvVorlagen = New ListView()
        Me.ColumnHeader3 = New ColumnHeader()
        Me.ColumnHeader4 = New ColumnHeader()
        Me.gbVorlage = New GroupBox()
        Me.lblID3 = New Label()
        Me.Label59 = New Label()
        Me.txtVorlageBeschreibung = New TextBox()
        Me.Label60 = New Label()
        Me.dtpVorlage = New Datumsauswahl()
        Me.Label58 = New Label()
        Me.cmbVorlageKategorie = New ComboBox()
        Me.btnVorlageVorschau = New Button()
        Me.btnVorlageLöschen = New Button()
        Me.btnVorlageSpeichern = New Button()
        Me.pnlSichtprofile = New Panel()
        Me.Label207 = New Label()
        Me.btnSichtprofilNeu = New Button()
        Me.lvSichtprofile = New ListView()
        Me.profilname = New ColumnHeader()
        Me.gbAnsichtsprofil = New GroupBox()
        Me.Label210 = New Label()
        Me.lblTabellentyp = New Label()
        Me.Label208 = New Label()
        Me.cmbFelder = New ComboBox()
        Me.Label209 = New Label()
        Me.cmbSortDir = New ComboBox()
        Me.lvSPFelder = New ListView()
        Me.ColumnHeader5 = New ColumnHeader()
        Me.ColumnHeader6 = New ColumnHeader()
        Me.btnFeldHoch = New Button()
        Me.btnFeldRunter = New Button()
        Me.btnFeldFilter = New Button()
        Me.btnSPLöschen = New Button()
        Me.btnSPSpeichern = New Button()
        Me.pnlMitgliedEditieren.SuspendLayout()
        Me.gbMitgliedEditieren.SuspendLayout()
        Me.pnlVersicherungsnehmer.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.pnlEmail.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.pnlNotizen.SuspendLayout()
        Me.gbNotiz.SuspendLayout()
        Me.pnlNachricht.SuspendLayout()
        Me.pnlDokumente.SuspendLayout()
        Me.gbDokumente.SuspendLayout()
        Me.pnlVorlagen.SuspendLayout()
        Me.gbVorlage.SuspendLayout()
        Me.pnlSichtprofile.SuspendLayout()
        Me.gbAnsichtsprofil.SuspendLayout()
        'pnlMitgliedEditieren
        Me.pnlMitgliedEditieren.Controls.AddRange(New Control() {Me.lblMitgliedEditieren, Me.gbMitgliedEditieren})
        Me.pnlMitgliedEditieren.Dock = DockStyle.Fill
        Me.pnlMitgliedEditieren.AutoScroll = True
        Me.pnlMitgliedEditieren.Name = "pnlMitgliedEditieren"
        Me.pnlMitgliedEditieren.Size = New Size(1008, 470)
        Me.pnlMitgliedEditieren.Visible = False
        'lblMitgliedEditieren
        Me.lblMitgliedEditieren.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        Me.lblMitgliedEditieren.Location = New Point(10, 8)
        Me.lblMitgliedEditieren.Name = "lblMitgliedEditieren"
        Me.lblMitgliedEditieren.Size = New Size(600, 20)
        'gbMitgliedEditieren
        Me.gbMitgliedEditieren.Controls.AddRange(New Control() {Me.Label157, Me.Label23, Me.txtMitgliedsnr, Me.Label20, Me.cmbBundesland, Me.Label21, Me.cmbSchulform, Me.Label22, Me.txtName, Me.Label24, Me.txtStraße, Me.Label26, Me.txtPLZ, Me.Label27, Me.txtOrt, Me.Label159, Me.Label161, Me.cmbAnrede, Me.Label163, Me.txtAnsprechpartner, Me.Label162, Me.txtAnsprechpartnerVorname, Me.Label158, Me.Label28, Me.txtTelefon, Me.Label29, Me.txtFax, Me.Label30, Me.txtEmail, Me.chkNewsletter, Me.Label31, Me.dtpEintritt, Me.Label65, Me.dtpAustritt, Me.Label55, Me.txtBeitrag, Me.Label49, Me.Label164, Me.txtZusatzbeitrag, Me.Label156, Me.Label37, Me.txtAlteID, Me.Label186, Me.txtKommentar, Me.Label32, Me.Label33, Me.txtBank, Me.Label34, Me.txtBLZ, Me.Label35, Me.txtKontonr, Me.Label36, Me.txtInhaber, Me.btnAddIBAN, Me.Label211, Me.dtpSEPAUnterrichtung, Me.Label160, Me.lblZusatzspalte1, Me.txtZusatzspalte1, Me.chkZusatzspalte1, Me.lblZusatzspalte2, Me.txtZusatzspalte2, Me.chkZusatzspalte2, Me.lblZusatzspalte3, Me.txtZusatzspalte3, Me.chkZusatzspalte3, Me.btnMitgliedSpeichern})
        Me.gbMitgliedEditieren.Location = New Point(10, 34)
        Me.gbMitgliedEditieren.Name = "gbMitgliedEditieren"
        Me.gbMitgliedEditieren.Size = New Size(985, 356)
        Me.gbMitgliedEditieren.Text = "Mitgliedsdaten"
        'Label157
        Me.Label157.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold)
        Me.Label157.Location = New Point(10, 25)
        Me.Label157.Name = "Label157"
        Me.Label157.Size = New Size(300, 15)
        Me.Label157.Text = "Stammdaten"
        'Label23
        Me.Label23.Location = New Point(10, 51)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New Size(118, 15)
        Me.Label23.Text = "Mitgliedsnr."
        'txtMitgliedsnr
        Me.txtMitgliedsnr.ReadOnly = True
        Me.txtMitgliedsnr.Location = New Point(132, 48)
        Me.txtMitgliedsnr.Name = "txtMitgliedsnr"
        Me.txtMitgliedsnr.Size = New Size(190, 20)
        'Label20
        Me.Label20.Location = New Point(10, 77)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New Size(118, 15)
        Me.Label20.Text = "Bundesland"
        'cmbBundesland
        Me.cmbBundesland.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbBundesland.Items.AddRange(New Object() {"Nordrhein-Westfalen", "Baden-Württemberg", "Bayern", "Berlin", "Brandenburg", "Bremen", "Hamburg", "Hessen", "Mecklenburg-Vorpommern", "Niedersachsen", "Rheinland-Pfalz", "Saarland", "Sachsen", "Sachsen-Anhalt", "Schleswig-Holstein", "Thüringen"})
        Me.cmbBundesland.Location = New Point(132, 74)
        Me.cmbBundesland.Name = "cmbBundesland"
        Me.cmbBundesland.Size = New Size(190, 20)
        'Label21
        Me.Label21.Location = New Point(10, 103)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New Size(118, 15)
        Me.Label21.Text = "Sparte"
        'cmbSchulform
        Me.cmbSchulform.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbSchulform.Location = New Point(132, 100)
        Me.cmbSchulform.Name = "cmbSchulform"
        Me.cmbSchulform.Size = New Size(190, 20)
        'Label22
        Me.Label22.Location = New Point(10, 129)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New Size(118, 15)
        Me.Label22.Text = "Name"
        'txtName
        Me.txtName.Location = New Point(132, 126)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New Size(190, 20)
        'Label24
        Me.Label24.Location = New Point(10, 155)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New Size(118, 15)
        Me.Label24.Text = "Straße"
        'txtStraße
        Me.txtStraße.Location = New Point(132, 152)
        Me.txtStraße.Name = "txtStraße"
        Me.txtStraße.Size = New Size(190, 20)
        'Label26
        Me.Label26.Location = New Point(10, 181)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New Size(118, 15)
        Me.Label26.Text = "PLZ"
        'txtPLZ
        Me.txtPLZ.Location = New Point(132, 178)
        Me.txtPLZ.Name = "txtPLZ"
        Me.txtPLZ.Size = New Size(70, 20)
        'Label27
        Me.Label27.Location = New Point(10, 207)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New Size(118, 15)
        Me.Label27.Text = "Ort"
        'txtOrt
        Me.txtOrt.Location = New Point(132, 204)
        Me.txtOrt.Name = "txtOrt"
        Me.txtOrt.Size = New Size(190, 20)
        'Label159
        Me.Label159.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold)
        Me.Label159.Location = New Point(10, 233)
        Me.Label159.Name = "Label159"
        Me.Label159.Size = New Size(300, 15)
        Me.Label159.Text = "Ansprechpartner"
        'Label161
        Me.Label161.Location = New Point(10, 259)
        Me.Label161.Name = "Label161"
        Me.Label161.Size = New Size(118, 15)
        Me.Label161.Text = "Anrede"
        'cmbAnrede
        Me.cmbAnrede.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbAnrede.Items.AddRange(New Object() {"<keine>", "Herr", "Frau", "Firma", "Familie", "Eheleute"})
        Me.cmbAnrede.Location = New Point(132, 256)
        Me.cmbAnrede.Name = "cmbAnrede"
        Me.cmbAnrede.Size = New Size(190, 20)
        'Label163
        Me.Label163.Location = New Point(10, 285)
        Me.Label163.Name = "Label163"
        Me.Label163.Size = New Size(118, 15)
        Me.Label163.Text = "Name"
        'txtAnsprechpartner
        Me.txtAnsprechpartner.Location = New Point(132, 282)
        Me.txtAnsprechpartner.Name = "txtAnsprechpartner"
        Me.txtAnsprechpartner.Size = New Size(190, 20)
        'Label162
        Me.Label162.Location = New Point(10, 311)
        Me.Label162.Name = "Label162"
        Me.Label162.Size = New Size(118, 15)
        Me.Label162.Text = "Vorname"
        'txtAnsprechpartnerVorname
        Me.txtAnsprechpartnerVorname.Location = New Point(132, 308)
        Me.txtAnsprechpartnerVorname.Name = "txtAnsprechpartnerVorname"
        Me.txtAnsprechpartnerVorname.Size = New Size(190, 20)
        'Label158
        Me.Label158.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold)
        Me.Label158.Location = New Point(335, 25)
        Me.Label158.Name = "Label158"
        Me.Label158.Size = New Size(300, 15)
        Me.Label158.Text = "Kontakt und Beitrag"
        'Label28
        Me.Label28.Location = New Point(335, 51)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New Size(118, 15)
        Me.Label28.Text = "Telefon"
        'txtTelefon
        Me.txtTelefon.Location = New Point(457, 48)
        Me.txtTelefon.Name = "txtTelefon"
        Me.txtTelefon.Size = New Size(190, 20)
        'Label29
        Me.Label29.Location = New Point(335, 77)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New Size(118, 15)
        Me.Label29.Text = "Telefax"
        'txtFax
        Me.txtFax.Location = New Point(457, 74)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New Size(190, 20)
        'Label30
        Me.Label30.Location = New Point(335, 103)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New Size(118, 15)
        Me.Label30.Text = "E-Mail"
        'txtEmail
        Me.txtEmail.Location = New Point(457, 100)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New Size(190, 20)
        'chkNewsletter
        Me.chkNewsletter.Location = New Point(457, 126)
        Me.chkNewsletter.Name = "chkNewsletter"
        Me.chkNewsletter.Size = New Size(190, 20)
        Me.chkNewsletter.Text = "Newsletter per E-Mail"
        'Label31
        Me.Label31.Location = New Point(335, 155)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New Size(118, 15)
        Me.Label31.Text = "Eintrittsdatum"
        'dtpEintritt
        Me.dtpEintritt.Format = DateTimePickerFormat.Custom
        Me.dtpEintritt.CustomFormat = "dd.MM.yyyy"
        Me.dtpEintritt.Location = New Point(457, 152)
        Me.dtpEintritt.Name = "dtpEintritt"
        Me.dtpEintritt.Size = New Size(100, 20)
        'Label65
        Me.Label65.Location = New Point(335, 181)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New Size(118, 15)
        Me.Label65.Text = "Austrittsdatum"
        'dtpAustritt
        Me.dtpAustritt.Format = DateTimePickerFormat.Custom
        Me.dtpAustritt.CustomFormat = "dd.MM.yyyy"
        Me.dtpAustritt.Location = New Point(457, 178)
        Me.dtpAustritt.Name = "dtpAustritt"
        Me.dtpAustritt.Size = New Size(100, 20)
        'Label55
        Me.Label55.Location = New Point(335, 207)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New Size(118, 15)
        Me.Label55.Text = "Beitrag"
        'txtBeitrag
        Me.txtBeitrag.Location = New Point(457, 204)
        Me.txtBeitrag.Name = "txtBeitrag"
        Me.txtBeitrag.Size = New Size(80, 20)
        'Label49
        Me.Label49.Location = New Point(541, 207)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New Size(20, 15)
        Me.Label49.Text = "€"
        'Label164
        Me.Label164.Location = New Point(335, 233)
        Me.Label164.Name = "Label164"
        Me.Label164.Size = New Size(118, 15)
        Me.Label164.Text = "Zusatzbeitrag"
        'txtZusatzbeitrag
        Me.txtZusatzbeitrag.Location = New Point(457, 230)
        Me.txtZusatzbeitrag.Name = "txtZusatzbeitrag"
        Me.txtZusatzbeitrag.Size = New Size(80, 20)
        'Label156
        Me.Label156.Location = New Point(541, 233)
        Me.Label156.Name = "Label156"
        Me.Label156.Size = New Size(20, 15)
        Me.Label156.Text = "€"
        'Label37
        Me.Label37.Location = New Point(335, 259)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New Size(118, 15)
        Me.Label37.Text = "Alte Nr."
        'txtAlteID
        Me.txtAlteID.Location = New Point(457, 256)
        Me.txtAlteID.Name = "txtAlteID"
        Me.txtAlteID.Size = New Size(190, 20)
        'Label186
        Me.Label186.Location = New Point(335, 285)
        Me.Label186.Name = "Label186"
        Me.Label186.Size = New Size(118, 15)
        Me.Label186.Text = "Kommentar"
        'txtKommentar
        Me.txtKommentar.Multiline = True
        Me.txtKommentar.ScrollBars = ScrollBars.Vertical
        Me.txtKommentar.Location = New Point(457, 282)
        Me.txtKommentar.Name = "txtKommentar"
        Me.txtKommentar.Size = New Size(190, 46)
        'Label32
        Me.Label32.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold)
        Me.Label32.Location = New Point(660, 25)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New Size(300, 15)
        Me.Label32.Text = "Bankverbindung"
        'Label33
        Me.Label33.Location = New Point(660, 51)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New Size(118, 15)
        Me.Label33.Text = "Bank"
        'txtBank
        Me.txtBank.Location = New Point(782, 48)
        Me.txtBank.Name = "txtBank"
        Me.txtBank.Size = New Size(190, 20)
        'Label34
        Me.Label34.Location = New Point(660, 77)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New Size(118, 15)
        Me.Label34.Text = "BLZ"
        'txtBLZ
        Me.txtBLZ.Location = New Point(782, 74)
        Me.txtBLZ.Name = "txtBLZ"
        Me.txtBLZ.Size = New Size(190, 20)
        'Label35
        Me.Label35.Location = New Point(660, 103)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New Size(118, 15)
        Me.Label35.Text = "Kontonr."
        'txtKontonr
        Me.txtKontonr.Location = New Point(782, 100)
        Me.txtKontonr.Name = "txtKontonr"
        Me.txtKontonr.Size = New Size(190, 20)
        'Label36
        Me.Label36.Location = New Point(660, 129)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New Size(118, 15)
        Me.Label36.Text = "Kontoinhaber"
        'txtInhaber
        Me.txtInhaber.Location = New Point(782, 126)
        Me.txtInhaber.Name = "txtInhaber"
        Me.txtInhaber.Size = New Size(190, 20)
        'btnAddIBAN
        Me.btnAddIBAN.Location = New Point(782, 150)
        Me.btnAddIBAN.Name = "btnAddIBAN"
        Me.btnAddIBAN.Size = New Size(190, 24)
        Me.btnAddIBAN.Text = "IBAN eingeben..."
        'Label211
        Me.Label211.Location = New Point(660, 181)
        Me.Label211.Name = "Label211"
        Me.Label211.Size = New Size(118, 15)
        Me.Label211.Text = "SEPA-Unterrichtung"
        'dtpSEPAUnterrichtung
        Me.dtpSEPAUnterrichtung.Format = DateTimePickerFormat.Custom
        Me.dtpSEPAUnterrichtung.CustomFormat = "dd.MM.yyyy"
        Me.dtpSEPAUnterrichtung.Location = New Point(782, 178)
        Me.dtpSEPAUnterrichtung.Name = "dtpSEPAUnterrichtung"
        Me.dtpSEPAUnterrichtung.Size = New Size(100, 20)
        'Label160
        Me.Label160.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold)
        Me.Label160.Location = New Point(660, 207)
        Me.Label160.Name = "Label160"
        Me.Label160.Size = New Size(300, 15)
        Me.Label160.Text = "Zusatzfelder"
        'lblZusatzspalte1
        Me.lblZusatzspalte1.Location = New Point(660, 233)
        Me.lblZusatzspalte1.Name = "lblZusatzspalte1"
        Me.lblZusatzspalte1.Size = New Size(118, 15)
        Me.lblZusatzspalte1.Text = "Zusatzspalte 1"
        'txtZusatzspalte1
        Me.txtZusatzspalte1.Location = New Point(782, 230)
        Me.txtZusatzspalte1.Name = "txtZusatzspalte1"
        Me.txtZusatzspalte1.Size = New Size(190, 20)
        'chkZusatzspalte1
        Me.chkZusatzspalte1.Location = New Point(782, 230)
        Me.chkZusatzspalte1.Name = "chkZusatzspalte1"
        Me.chkZusatzspalte1.Size = New Size(190, 20)
        Me.chkZusatzspalte1.Visible = False
        'lblZusatzspalte2
        Me.lblZusatzspalte2.Location = New Point(660, 259)
        Me.lblZusatzspalte2.Name = "lblZusatzspalte2"
        Me.lblZusatzspalte2.Size = New Size(118, 15)
        Me.lblZusatzspalte2.Text = "Zusatzspalte 2"
        'txtZusatzspalte2
        Me.txtZusatzspalte2.Location = New Point(782, 256)
        Me.txtZusatzspalte2.Name = "txtZusatzspalte2"
        Me.txtZusatzspalte2.Size = New Size(190, 20)
        'chkZusatzspalte2
        Me.chkZusatzspalte2.Location = New Point(782, 256)
        Me.chkZusatzspalte2.Name = "chkZusatzspalte2"
        Me.chkZusatzspalte2.Size = New Size(190, 20)
        Me.chkZusatzspalte2.Visible = False
        'lblZusatzspalte3
        Me.lblZusatzspalte3.Location = New Point(660, 285)
        Me.lblZusatzspalte3.Name = "lblZusatzspalte3"
        Me.lblZusatzspalte3.Size = New Size(118, 15)
        Me.lblZusatzspalte3.Text = "Zusatzspalte 3"
        'txtZusatzspalte3
        Me.txtZusatzspalte3.Location = New Point(782, 282)
        Me.txtZusatzspalte3.Name = "txtZusatzspalte3"
        Me.txtZusatzspalte3.Size = New Size(190, 20)
        'chkZusatzspalte3
        Me.chkZusatzspalte3.Location = New Point(782, 282)
        Me.chkZusatzspalte3.Name = "chkZusatzspalte3"
        Me.chkZusatzspalte3.Size = New Size(190, 20)
        Me.chkZusatzspalte3.Visible = False
        'btnMitgliedSpeichern
        Me.btnMitgliedSpeichern.Location = New Point(840, 318)
        Me.btnMitgliedSpeichern.Name = "btnMitgliedSpeichern"
        Me.btnMitgliedSpeichern.Size = New Size(130, 26)
        Me.btnMitgliedSpeichern.Text = "Speichern"
        'pnlVersicherungsnehmer
        Me.pnlVersicherungsnehmer.Controls.AddRange(New Control() {Me.lblVersicherungsText, Me.GroupBox5})
        Me.pnlVersicherungsnehmer.Dock = DockStyle.Fill
        Me.pnlVersicherungsnehmer.AutoScroll = True
        Me.pnlVersicherungsnehmer.Name = "pnlVersicherungsnehmer"
        Me.pnlVersicherungsnehmer.Size = New Size(1008, 470)
        Me.pnlVersicherungsnehmer.Visible = False
        'lblVersicherungsText
        Me.lblVersicherungsText.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        Me.lblVersicherungsText.Location = New Point(10, 8)
        Me.lblVersicherungsText.Name = "lblVersicherungsText"
        Me.lblVersicherungsText.Size = New Size(600, 20)
        'GroupBox5
        Me.GroupBox5.Controls.AddRange(New Control() {Me.Label56, Me.txtVersicherungsID, Me.Label57, Me.txtVMitgliedsnr, Me.btnSuche, Me.Label54, Me.txtVerwendungszweck, Me.Label206, Me.cmbVSSparte, Me.Label43, Me.dtpAbschlussdatum, Me.Label153, Me.dtpEnddatum, Me.lblGrundwert, Me.txtGrundwert, Me.Label47, Me.txtGebühr, Me.chkSonderbeitrag, Me.txtSonderbeitrag, Me.Label131, Me.txtVZusatzbeitrag, Me.Label213, Me.cmbVNAnrede, Me.Label46, Me.txtVNName, Me.Label132, Me.txtVNVorname, Me.Label45, Me.txtVNStrasse, Me.Label44, Me.txtVNPLZ, Me.Label42, Me.txtVNOrt, Me.Label41, Me.txtVNTelefon, Me.Label63, Me.txtVNEmail, Me.chkVNNewsletter, Me.Label40, Me.txtVNBank, Me.Label39, Me.txtVNBLZ, Me.Label38, Me.txtVNKonto, Me.Label25, Me.txtVNInhaber, Me.Button1, Me.Label212, Me.dtpVNSEPAUnterrichtung, Me.lblVZusatzspalte1, Me.txtVZusatzspalte1, Me.chkVZusatzspalte1, Me.lblVZusatzspalte2, Me.txtVZusatzspalte2, Me.chkVZusatzspalte2, Me.lblVZusatzspalte3, Me.txtVZusatzspalte3, Me.chkVZusatzspalte3, Me.Label197, Me.txtVKommentar, Me.btnVersicherungSpeichern})
        Me.GroupBox5.Location = New Point(10, 34)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New Size(985, 346)
        Me.GroupBox5.Text = "Beitragsnehmer"
        'Label56
        Me.Label56.Location = New Point(10, 25)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New Size(118, 15)
        Me.Label56.Text = "Beitragsnr."
        'txtVersicherungsID
        Me.txtVersicherungsID.ReadOnly = True
        Me.txtVersicherungsID.Location = New Point(132, 22)
        Me.txtVersicherungsID.Name = "txtVersicherungsID"
        Me.txtVersicherungsID.Size = New Size(190, 20)
        'Label57
        Me.Label57.Location = New Point(10, 51)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New Size(118, 15)
        Me.Label57.Text = "Mitgliedsnr."
        'txtVMitgliedsnr
        Me.txtVMitgliedsnr.Location = New Point(132, 48)
        Me.txtVMitgliedsnr.Name = "txtVMitgliedsnr"
        Me.txtVMitgliedsnr.Size = New Size(156, 20)
        'btnSuche
        Me.btnSuche.Location = New Point(292, 47)
        Me.btnSuche.Name = "btnSuche"
        Me.btnSuche.Size = New Size(30, 22)
        Me.btnSuche.Text = "..."
        'Label54
        Me.Label54.Location = New Point(10, 77)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New Size(118, 15)
        Me.Label54.Text = "Verwendungszweck"
        'txtVerwendungszweck
        Me.txtVerwendungszweck.Location = New Point(132, 74)
        Me.txtVerwendungszweck.Name = "txtVerwendungszweck"
        Me.txtVerwendungszweck.Size = New Size(190, 20)
        'Label206
        Me.Label206.Location = New Point(10, 103)
        Me.Label206.Name = "Label206"
        Me.Label206.Size = New Size(118, 15)
        Me.Label206.Text = "Sparte"
        'cmbVSSparte
        Me.cmbVSSparte.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbVSSparte.Location = New Point(132, 100)
        Me.cmbVSSparte.Name = "cmbVSSparte"
        Me.cmbVSSparte.Size = New Size(190, 20)
        'Label43
        Me.Label43.Location = New Point(10, 129)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New Size(118, 15)
        Me.Label43.Text = "Abschlussdatum"
        'dtpAbschlussdatum
        Me.dtpAbschlussdatum.Format = DateTimePickerFormat.Custom
        Me.dtpAbschlussdatum.CustomFormat = "dd.MM.yyyy"
        Me.dtpAbschlussdatum.Location = New Point(132, 126)
        Me.dtpAbschlussdatum.Name = "dtpAbschlussdatum"
        Me.dtpAbschlussdatum.Size = New Size(100, 20)
        'Label153
        Me.Label153.Location = New Point(10, 155)
        Me.Label153.Name = "Label153"
        Me.Label153.Size = New Size(118, 15)
        Me.Label153.Text = "Enddatum"
        'dtpEnddatum
        Me.dtpEnddatum.Format = DateTimePickerFormat.Custom
        Me.dtpEnddatum.CustomFormat = "dd.MM.yyyy"
        Me.dtpEnddatum.Location = New Point(132, 152)
        Me.dtpEnddatum.Name = "dtpEnddatum"
        Me.dtpEnddatum.Size = New Size(100, 20)
        'lblGrundwert
        Me.lblGrundwert.Location = New Point(10, 181)
        Me.lblGrundwert.Name = "lblGrundwert"
        Me.lblGrundwert.Size = New Size(118, 15)
        Me.lblGrundwert.Text = "Grundwert"
        'txtGrundwert
        Me.txtGrundwert.Location = New Point(132, 178)
        Me.txtGrundwert.Name = "txtGrundwert"
        Me.txtGrundwert.Size = New Size(80, 20)
        'Label47
        Me.Label47.Location = New Point(10, 207)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New Size(118, 15)
        Me.Label47.Text = "Verwaltungsgebühr"
        'txtGebühr
        Me.txtGebühr.Location = New Point(132, 204)
        Me.txtGebühr.Name = "txtGebühr"
        Me.txtGebühr.Size = New Size(80, 20)
        'chkSonderbeitrag
        Me.chkSonderbeitrag.Location = New Point(10, 231)
        Me.chkSonderbeitrag.Name = "chkSonderbeitrag"
        Me.chkSonderbeitrag.Size = New Size(122, 18)
        Me.chkSonderbeitrag.Text = "Sonderbeitrag"
        'txtSonderbeitrag
        Me.txtSonderbeitrag.Location = New Point(132, 230)
        Me.txtSonderbeitrag.Name = "txtSonderbeitrag"
        Me.txtSonderbeitrag.Size = New Size(80, 20)
        Me.txtSonderbeitrag.Enabled = False
        'Label131
        Me.Label131.Location = New Point(10, 259)
        Me.Label131.Name = "Label131"
        Me.Label131.Size = New Size(118, 15)
        Me.Label131.Text = "Zusatzbeitrag"
        'txtVZusatzbeitrag
        Me.txtVZusatzbeitrag.Location = New Point(132, 256)
        Me.txtVZusatzbeitrag.Name = "txtVZusatzbeitrag"
        Me.txtVZusatzbeitrag.Size = New Size(80, 20)
        'Label213
        Me.Label213.Location = New Point(335, 25)
        Me.Label213.Name = "Label213"
        Me.Label213.Size = New Size(118, 15)
        Me.Label213.Text = "Anrede"
        'cmbVNAnrede
        Me.cmbVNAnrede.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbVNAnrede.Items.AddRange(New Object() {"<keine>", "Herr", "Frau", "Firma", "Familie", "Eheleute"})
        Me.cmbVNAnrede.Location = New Point(457, 22)
        Me.cmbVNAnrede.Name = "cmbVNAnrede"
        Me.cmbVNAnrede.Size = New Size(190, 20)
        'Label46
        Me.Label46.Location = New Point(335, 51)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New Size(118, 15)
        Me.Label46.Text = "Name"
        'txtVNName
        Me.txtVNName.Location = New Point(457, 48)
        Me.txtVNName.Name = "txtVNName"
        Me.txtVNName.Size = New Size(190, 20)
        'Label132
        Me.Label132.Location = New Point(335, 77)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New Size(118, 15)
        Me.Label132.Text = "Vorname"
        'txtVNVorname
        Me.txtVNVorname.Location = New Point(457, 74)
        Me.txtVNVorname.Name = "txtVNVorname"
        Me.txtVNVorname.Size = New Size(190, 20)
        'Label45
        Me.Label45.Location = New Point(335, 103)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New Size(118, 15)
        Me.Label45.Text = "Straße"
        'txtVNStrasse
        Me.txtVNStrasse.Location = New Point(457, 100)
        Me.txtVNStrasse.Name = "txtVNStrasse"
        Me.txtVNStrasse.Size = New Size(190, 20)
        'Label44
        Me.Label44.Location = New Point(335, 129)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New Size(118, 15)
        Me.Label44.Text = "PLZ"
        'txtVNPLZ
        Me.txtVNPLZ.Location = New Point(457, 126)
        Me.txtVNPLZ.Name = "txtVNPLZ"
        Me.txtVNPLZ.Size = New Size(70, 20)
        'Label42
        Me.Label42.Location = New Point(335, 155)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New Size(118, 15)
        Me.Label42.Text = "Ort"
        'txtVNOrt
        Me.txtVNOrt.Location = New Point(457, 152)
        Me.txtVNOrt.Name = "txtVNOrt"
        Me.txtVNOrt.Size = New Size(190, 20)
        'Label41
        Me.Label41.Location = New Point(335, 181)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New Size(118, 15)
        Me.Label41.Text = "Telefon"
        'txtVNTelefon
        Me.txtVNTelefon.Location = New Point(457, 178)
        Me.txtVNTelefon.Name = "txtVNTelefon"
        Me.txtVNTelefon.Size = New Size(190, 20)
        'Label63
        Me.Label63.Location = New Point(335, 207)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New Size(118, 15)
        Me.Label63.Text = "E-Mail"
        'txtVNEmail
        Me.txtVNEmail.Location = New Point(457, 204)
        Me.txtVNEmail.Name = "txtVNEmail"
        Me.txtVNEmail.Size = New Size(190, 20)
        'chkVNNewsletter
        Me.chkVNNewsletter.Location = New Point(457, 230)
        Me.chkVNNewsletter.Name = "chkVNNewsletter"
        Me.chkVNNewsletter.Size = New Size(190, 20)
        Me.chkVNNewsletter.Text = "Newsletter per E-Mail"
        'Label40
        Me.Label40.Location = New Point(660, 25)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New Size(118, 15)
        Me.Label40.Text = "Bank"
        'txtVNBank
        Me.txtVNBank.Location = New Point(782, 22)
        Me.txtVNBank.Name = "txtVNBank"
        Me.txtVNBank.Size = New Size(190, 20)
        'Label39
        Me.Label39.Location = New Point(660, 51)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New Size(118, 15)
        Me.Label39.Text = "BLZ"
        'txtVNBLZ
        Me.txtVNBLZ.Location = New Point(782, 48)
        Me.txtVNBLZ.Name = "txtVNBLZ"
        Me.txtVNBLZ.Size = New Size(190, 20)
        'Label38
        Me.Label38.Location = New Point(660, 77)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New Size(118, 15)
        Me.Label38.Text = "Kontonr."
        'txtVNKonto
        Me.txtVNKonto.Location = New Point(782, 74)
        Me.txtVNKonto.Name = "txtVNKonto"
        Me.txtVNKonto.Size = New Size(190, 20)
        'Label25
        Me.Label25.Location = New Point(660, 103)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New Size(118, 15)
        Me.Label25.Text = "Kontoinhaber"
        'txtVNInhaber
        Me.txtVNInhaber.Location = New Point(782, 100)
        Me.txtVNInhaber.Name = "txtVNInhaber"
        Me.txtVNInhaber.Size = New Size(190, 20)
        'Button1
        Me.Button1.Location = New Point(782, 124)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New Size(190, 24)
        Me.Button1.Text = "IBAN eingeben..."
        'Label212
        Me.Label212.Location = New Point(660, 155)
        Me.Label212.Name = "Label212"
        Me.Label212.Size = New Size(118, 15)
        Me.Label212.Text = "SEPA-Unterrichtung"
        'dtpVNSEPAUnterrichtung
        Me.dtpVNSEPAUnterrichtung.Format = DateTimePickerFormat.Custom
        Me.dtpVNSEPAUnterrichtung.CustomFormat = "dd.MM.yyyy"
        Me.dtpVNSEPAUnterrichtung.Location = New Point(782, 152)
        Me.dtpVNSEPAUnterrichtung.Name = "dtpVNSEPAUnterrichtung"
        Me.dtpVNSEPAUnterrichtung.Size = New Size(100, 20)
        'lblVZusatzspalte1
        Me.lblVZusatzspalte1.Location = New Point(660, 181)
        Me.lblVZusatzspalte1.Name = "lblVZusatzspalte1"
        Me.lblVZusatzspalte1.Size = New Size(118, 15)
        Me.lblVZusatzspalte1.Text = "Zusatzspalte 1"
        'txtVZusatzspalte1
        Me.txtVZusatzspalte1.Location = New Point(782, 178)
        Me.txtVZusatzspalte1.Name = "txtVZusatzspalte1"
        Me.txtVZusatzspalte1.Size = New Size(190, 20)
        'chkVZusatzspalte1
        Me.chkVZusatzspalte1.Location = New Point(782, 178)
        Me.chkVZusatzspalte1.Name = "chkVZusatzspalte1"
        Me.chkVZusatzspalte1.Size = New Size(190, 20)
        Me.chkVZusatzspalte1.Visible = False
        'lblVZusatzspalte2
        Me.lblVZusatzspalte2.Location = New Point(660, 207)
        Me.lblVZusatzspalte2.Name = "lblVZusatzspalte2"
        Me.lblVZusatzspalte2.Size = New Size(118, 15)
        Me.lblVZusatzspalte2.Text = "Zusatzspalte 2"
        'txtVZusatzspalte2
        Me.txtVZusatzspalte2.Location = New Point(782, 204)
        Me.txtVZusatzspalte2.Name = "txtVZusatzspalte2"
        Me.txtVZusatzspalte2.Size = New Size(190, 20)
        'chkVZusatzspalte2
        Me.chkVZusatzspalte2.Location = New Point(782, 204)
        Me.chkVZusatzspalte2.Name = "chkVZusatzspalte2"
        Me.chkVZusatzspalte2.Size = New Size(190, 20)
        Me.chkVZusatzspalte2.Visible = False
        'lblVZusatzspalte3
        Me.lblVZusatzspalte3.Location = New Point(660, 233)
        Me.lblVZusatzspalte3.Name = "lblVZusatzspalte3"
        Me.lblVZusatzspalte3.Size = New Size(118, 15)
        Me.lblVZusatzspalte3.Text = "Zusatzspalte 3"
        'txtVZusatzspalte3
        Me.txtVZusatzspalte3.Location = New Point(782, 230)
        Me.txtVZusatzspalte3.Name = "txtVZusatzspalte3"
        Me.txtVZusatzspalte3.Size = New Size(190, 20)
        'chkVZusatzspalte3
        Me.chkVZusatzspalte3.Location = New Point(782, 230)
        Me.chkVZusatzspalte3.Name = "chkVZusatzspalte3"
        Me.chkVZusatzspalte3.Size = New Size(190, 20)
        Me.chkVZusatzspalte3.Visible = False
        'Label197
        Me.Label197.Location = New Point(660, 259)
        Me.Label197.Name = "Label197"
        Me.Label197.Size = New Size(118, 15)
        Me.Label197.Text = "Kommentar"
        'txtVKommentar
        Me.txtVKommentar.Multiline = True
        Me.txtVKommentar.ScrollBars = ScrollBars.Vertical
        Me.txtVKommentar.Location = New Point(782, 256)
        Me.txtVKommentar.Name = "txtVKommentar"
        Me.txtVKommentar.Size = New Size(190, 46)
        'btnVersicherungSpeichern
        Me.btnVersicherungSpeichern.Location = New Point(840, 310)
        Me.btnVersicherungSpeichern.Name = "btnVersicherungSpeichern"
        Me.btnVersicherungSpeichern.Size = New Size(130, 26)
        Me.btnVersicherungSpeichern.Text = "Speichern"
        'pnlEmail
        Me.pnlEmail.Controls.AddRange(New Control() {Me.lblMailTitel, Me.GroupBox4})
        Me.pnlEmail.Dock = DockStyle.Fill
        Me.pnlEmail.AutoScroll = True
        Me.pnlEmail.Name = "pnlEmail"
        Me.pnlEmail.Size = New Size(1008, 470)
        Me.pnlEmail.Visible = False
        'lblMailTitel
        Me.lblMailTitel.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        Me.lblMailTitel.Location = New Point(10, 8)
        Me.lblMailTitel.Name = "lblMailTitel"
        Me.lblMailTitel.Size = New Size(600, 20)
        'GroupBox4
        Me.GroupBox4.Controls.AddRange(New Control() {Me.Label53, Me.txtMailID, Me.Label50, Me.txtAdresse, Me.Label52, Me.cmbBundesland2, Me.Label51, Me.cmbSchulform2, Me.chkEMNewsletter, Me.btnEmailSpeichern})
        Me.GroupBox4.Location = New Point(10, 34)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New Size(335, 200)
        Me.GroupBox4.Text = "Emaileintrag"
        'Label53
        Me.Label53.Location = New Point(10, 25)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New Size(118, 15)
        Me.Label53.Text = "ID"
        'txtMailID
        Me.txtMailID.ReadOnly = True
        Me.txtMailID.Location = New Point(132, 22)
        Me.txtMailID.Name = "txtMailID"
        Me.txtMailID.Size = New Size(190, 20)
        'Label50
        Me.Label50.Location = New Point(10, 51)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New Size(118, 15)
        Me.Label50.Text = "Adresse"
        'txtAdresse
        Me.txtAdresse.Location = New Point(132, 48)
        Me.txtAdresse.Name = "txtAdresse"
        Me.txtAdresse.Size = New Size(190, 20)
        'Label52
        Me.Label52.Location = New Point(10, 77)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New Size(118, 15)
        Me.Label52.Text = "Bundesland"
        'cmbBundesland2
        Me.cmbBundesland2.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbBundesland2.Items.AddRange(New Object() {"Nordrhein-Westfalen", "Baden-Württemberg", "Bayern", "Berlin", "Brandenburg", "Bremen", "Hamburg", "Hessen", "Mecklenburg-Vorpommern", "Niedersachsen", "Rheinland-Pfalz", "Saarland", "Sachsen", "Sachsen-Anhalt", "Schleswig-Holstein", "Thüringen"})
        Me.cmbBundesland2.Location = New Point(132, 74)
        Me.cmbBundesland2.Name = "cmbBundesland2"
        Me.cmbBundesland2.Size = New Size(190, 20)
        'Label51
        Me.Label51.Location = New Point(10, 103)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New Size(118, 15)
        Me.Label51.Text = "Sparte"
        'cmbSchulform2
        Me.cmbSchulform2.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbSchulform2.Location = New Point(132, 100)
        Me.cmbSchulform2.Name = "cmbSchulform2"
        Me.cmbSchulform2.Size = New Size(190, 20)
        'chkEMNewsletter
        Me.chkEMNewsletter.Location = New Point(132, 126)
        Me.chkEMNewsletter.Name = "chkEMNewsletter"
        Me.chkEMNewsletter.Size = New Size(190, 20)
        Me.chkEMNewsletter.Text = "Newsletter per E-Mail"
        'btnEmailSpeichern
        Me.btnEmailSpeichern.Location = New Point(187, 160)
        Me.btnEmailSpeichern.Name = "btnEmailSpeichern"
        Me.btnEmailSpeichern.Size = New Size(130, 26)
        Me.btnEmailSpeichern.Text = "Speichern"
        'pnlNotizen
        Me.pnlNotizen.Controls.AddRange(New Control() {Me.lblTitle, Me.btnNotizNeu, Me.lvNotizen, Me.gbNotiz})
        Me.pnlNotizen.Dock = DockStyle.Fill
        Me.pnlNotizen.AutoScroll = True
        Me.pnlNotizen.Name = "pnlNotizen"
        Me.pnlNotizen.Size = New Size(1008, 470)
        Me.pnlNotizen.Visible = False
        'lblTitle
        Me.lblTitle.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        Me.lblTitle.Location = New Point(10, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New Size(600, 20)
        Me.lblTitle.Text = "Notizen zu: "
        'btnNotizNeu
        Me.btnNotizNeu.Location = New Point(10, 34)
        Me.btnNotizNeu.Name = "btnNotizNeu"
        Me.btnNotizNeu.Size = New Size(150, 26)
        Me.btnNotizNeu.Text = "Neue Notiz..."
        'lvNotizen
        Me.lvNotizen.Anchor = CType(AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left, AnchorStyles)
        Me.lvNotizen.Columns.AddRange(New ColumnHeader() {Me.Datum, Me.Betreff})
        Me.lvNotizen.View = View.Details
        Me.lvNotizen.FullRowSelect = True
        Me.lvNotizen.HideSelection = False
        Me.lvNotizen.MultiSelect = False
        Me.lvNotizen.Location = New Point(10, 66)
        Me.lvNotizen.Name = "lvNotizen"
        Me.lvNotizen.Size = New Size(480, 394)
        Me.Datum.Text = "Datum"
        Me.Datum.Width = 120
        Me.Betreff.Text = "Betreff"
        Me.Betreff.Width = 330
        'gbNotiz
        Me.gbNotiz.Controls.AddRange(New Control() {Me.lblMitgliedID, Me.lblID, Me.Label1, Me.dtpDatum, Me.Label2, Me.txtBetreff, Me.Label3, Me.txtNachricht, Me.pnlNachricht, Me.btnNotizLöschen, Me.btnNotizEditieren})
        Me.gbNotiz.Location = New Point(500, 34)
        Me.gbNotiz.Name = "gbNotiz"
        Me.gbNotiz.Size = New Size(495, 330)
        Me.gbNotiz.Text = "Ausgewählte Notiz"
        Me.gbNotiz.Enabled = False
        'lblMitgliedID
        Me.lblMitgliedID.Location = New Point(300, 20)
        Me.lblMitgliedID.Name = "lblMitgliedID"
        Me.lblMitgliedID.Size = New Size(80, 15)
        Me.lblMitgliedID.Visible = False
        'lblID
        Me.lblID.Location = New Point(390, 20)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New Size(80, 15)
        Me.lblID.Visible = False
        'Label1
        Me.Label1.Location = New Point(10, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New Size(80, 15)
        Me.Label1.Text = "Datum"
        'dtpDatum
        Me.dtpDatum.Format = DateTimePickerFormat.Custom
        Me.dtpDatum.CustomFormat = "dd.MM.yyyy, HH:mm"
        Me.dtpDatum.Location = New Point(95, 22)
        Me.dtpDatum.Name = "dtpDatum"
        Me.dtpDatum.Size = New Size(150, 20)
        'Label2
        Me.Label2.Location = New Point(10, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New Size(80, 15)
        Me.Label2.Text = "Betreff"
        'txtBetreff
        Me.txtBetreff.Location = New Point(95, 48)
        Me.txtBetreff.Name = "txtBetreff"
        Me.txtBetreff.Size = New Size(385, 20)
        'Label3
        Me.Label3.Location = New Point(10, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New Size(80, 15)
        Me.Label3.Text = "Nachricht"
        'txtNachricht
        Me.txtNachricht.Multiline = True
        Me.txtNachricht.ScrollBars = ScrollBars.Vertical
        Me.txtNachricht.Location = New Point(95, 74)
        Me.txtNachricht.Name = "txtNachricht"
        Me.txtNachricht.Size = New Size(385, 210)
        'pnlNachricht
        Me.pnlNachricht.Controls.AddRange(New Control() {Me.lblNachricht, Me.Label177, Me.lnkNachricht, Me.Label178, Me.lblNachricht2})
        Me.pnlNachricht.Location = New Point(95, 74)
        Me.pnlNachricht.Name = "pnlNachricht"
        Me.pnlNachricht.Size = New Size(385, 210)
        Me.pnlNachricht.Visible = False
        'btnNotizLöschen
        Me.btnNotizLöschen.Location = New Point(214, 292)
        Me.btnNotizLöschen.Name = "btnNotizLöschen"
        Me.btnNotizLöschen.Size = New Size(130, 26)
        Me.btnNotizLöschen.Text = "Löschen"
        'btnNotizEditieren
        Me.btnNotizEditieren.Location = New Point(350, 292)
        Me.btnNotizEditieren.Name = "btnNotizEditieren"
        Me.btnNotizEditieren.Size = New Size(130, 26)
        Me.btnNotizEditieren.Text = "Speichern"
        'lblNachricht
        Me.lblNachricht.Location = New Point(5, 8)
        Me.lblNachricht.Name = "lblNachricht"
        Me.lblNachricht.Size = New Size(375, 15)
        'Label177
        Me.Label177.Location = New Point(5, 30)
        Me.Label177.Name = "Label177"
        Me.Label177.Size = New Size(62, 15)
        Me.Label177.Text = "Klicken Sie"
        'lnkNachricht
        Me.lnkNachricht.Location = New Point(67, 30)
        Me.lnkNachricht.Name = "lnkNachricht"
        Me.lnkNachricht.Size = New Size(28, 15)
        Me.lnkNachricht.Text = "hier"
        'Label178
        Me.Label178.Location = New Point(95, 30)
        Me.Label178.Name = "Label178"
        Me.Label178.Size = New Size(58, 15)
        Me.Label178.Text = ", um zum"
        'lblNachricht2
        Me.lblNachricht2.Location = New Point(153, 30)
        Me.lblNachricht2.Name = "lblNachricht2"
        Me.lblNachricht2.Size = New Size(227, 15)
        'pnlDokumente
        Me.pnlDokumente.Controls.AddRange(New Control() {Me.lblTitle2, Me.btnDokumentNeu, Me.lvDokumente, Me.gbDokumente})
        Me.pnlDokumente.Dock = DockStyle.Fill
        Me.pnlDokumente.AutoScroll = True
        Me.pnlDokumente.Name = "pnlDokumente"
        Me.pnlDokumente.Size = New Size(1008, 470)
        Me.pnlDokumente.Visible = False
        'lblTitle2
        Me.lblTitle2.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        Me.lblTitle2.Location = New Point(10, 8)
        Me.lblTitle2.Name = "lblTitle2"
        Me.lblTitle2.Size = New Size(600, 20)
        Me.lblTitle2.Text = "Dokumente zu: "
        'btnDokumentNeu
        Me.btnDokumentNeu.Location = New Point(10, 34)
        Me.btnDokumentNeu.Name = "btnDokumentNeu"
        Me.btnDokumentNeu.Size = New Size(150, 26)
        Me.btnDokumentNeu.Text = "Neues Dokument..."
        'lvDokumente
        Me.lvDokumente.Anchor = CType(AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left, AnchorStyles)
        Me.lvDokumente.Columns.AddRange(New ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvDokumente.View = View.Details
        Me.lvDokumente.FullRowSelect = True
        Me.lvDokumente.HideSelection = False
        Me.lvDokumente.MultiSelect = False
        Me.lvDokumente.SmallImageList = Me.imgList
        Me.lvDokumente.LargeImageList = Me.imgList
        Me.lvDokumente.Location = New Point(10, 66)
        Me.lvDokumente.Name = "lvDokumente"
        Me.lvDokumente.Size = New Size(480, 394)
        Me.ColumnHeader1.Text = "Beschreibung"
        Me.ColumnHeader1.Width = 330
        Me.ColumnHeader2.Text = "Datum"
        Me.ColumnHeader2.Width = 120
        'gbDokumente
        Me.gbDokumente.Controls.AddRange(New Control() {Me.lblMitgliedID2, Me.lblID2, Me.Label4, Me.txtBeschreibung, Me.Label5, Me.dtpDokumenteDatum, Me.Label6, Me.cmbKategorie, Me.btnDokumentvorschau, Me.btnDokumentLöschen, Me.btnDokumentSpeichern})
        Me.gbDokumente.Location = New Point(500, 34)
        Me.gbDokumente.Name = "gbDokumente"
        Me.gbDokumente.Size = New Size(495, 190)
        Me.gbDokumente.Text = "Ausgewähltes Dokument"
        Me.gbDokumente.Enabled = False
        'lblMitgliedID2
        Me.lblMitgliedID2.Location = New Point(300, 20)
        Me.lblMitgliedID2.Name = "lblMitgliedID2"
        Me.lblMitgliedID2.Size = New Size(80, 15)
        Me.lblMitgliedID2.Visible = False
        'lblID2
        Me.lblID2.Location = New Point(390, 20)
        Me.lblID2.Name = "lblID2"
        Me.lblID2.Size = New Size(80, 15)
        Me.lblID2.Visible = False
        'Label4
        Me.Label4.Location = New Point(10, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New Size(80, 15)
        Me.Label4.Text = "Beschreibung"
        'txtBeschreibung
        Me.txtBeschreibung.Location = New Point(95, 22)
        Me.txtBeschreibung.Name = "txtBeschreibung"
        Me.txtBeschreibung.Size = New Size(385, 20)
        'Label5
        Me.Label5.Location = New Point(10, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New Size(80, 15)
        Me.Label5.Text = "Datum"
        'dtpDokumenteDatum
        Me.dtpDokumenteDatum.Format = DateTimePickerFormat.Custom
        Me.dtpDokumenteDatum.CustomFormat = "dd.MM.yyyy, HH:mm"
        Me.dtpDokumenteDatum.Location = New Point(95, 48)
        Me.dtpDokumenteDatum.Name = "dtpDokumenteDatum"
        Me.dtpDokumenteDatum.Size = New Size(150, 20)
        'Label6
        Me.Label6.Location = New Point(10, 77)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New Size(80, 15)
        Me.Label6.Text = "Kategorie"
        'cmbKategorie
        Me.cmbKategorie.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbKategorie.Location = New Point(95, 74)
        Me.cmbKategorie.Name = "cmbKategorie"
        Me.cmbKategorie.Size = New Size(250, 21)
        'btnDokumentvorschau
        Me.btnDokumentvorschau.ImageList = Me.imgList
        Me.btnDokumentvorschau.Location = New Point(95, 110)
        Me.btnDokumentvorschau.Name = "btnDokumentvorschau"
        Me.btnDokumentvorschau.Size = New Size(130, 40)
        Me.btnDokumentvorschau.Text = "Öffnen"
        'btnDokumentLöschen
        Me.btnDokumentLöschen.Location = New Point(214, 156)
        Me.btnDokumentLöschen.Name = "btnDokumentLöschen"
        Me.btnDokumentLöschen.Size = New Size(130, 26)
        Me.btnDokumentLöschen.Text = "Löschen"
        'btnDokumentSpeichern
        Me.btnDokumentSpeichern.Location = New Point(350, 156)
        Me.btnDokumentSpeichern.Name = "btnDokumentSpeichern"
        Me.btnDokumentSpeichern.Size = New Size(130, 26)
        Me.btnDokumentSpeichern.Text = "Speichern"
        'pnlVorlagen
        Me.pnlVorlagen.Controls.AddRange(New Control() {Me.Label61, Me.btnVorlageNeu, Me.lvVorlagen, Me.gbVorlage})
        Me.pnlVorlagen.Dock = DockStyle.Fill
        Me.pnlVorlagen.AutoScroll = True
        Me.pnlVorlagen.Name = "pnlVorlagen"
        Me.pnlVorlagen.Size = New Size(1008, 470)
        Me.pnlVorlagen.Visible = False
        'Label61
        Me.Label61.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        Me.Label61.Location = New Point(10, 8)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New Size(600, 20)
        Me.Label61.Text = "Vorlagen"
        'btnVorlageNeu
        Me.btnVorlageNeu.Location = New Point(10, 34)
        Me.btnVorlageNeu.Name = "btnVorlageNeu"
        Me.btnVorlageNeu.Size = New Size(150, 26)
        Me.btnVorlageNeu.Text = "Neue Vorlage..."
        'lvVorlagen
        Me.lvVorlagen.Anchor = CType(AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left, AnchorStyles)
        Me.lvVorlagen.Columns.AddRange(New ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvVorlagen.View = View.Details
        Me.lvVorlagen.FullRowSelect = True
        Me.lvVorlagen.HideSelection = False
        Me.lvVorlagen.MultiSelect = False
        Me.lvVorlagen.SmallImageList = Me.imgList
        Me.lvVorlagen.LargeImageList = Me.imgList
        Me.lvVorlagen.Location = New Point(10, 66)
        Me.lvVorlagen.Name = "lvVorlagen"
        Me.lvVorlagen.Size = New Size(480, 394)
        Me.ColumnHeader3.Text = "Beschreibung"
        Me.ColumnHeader3.Width = 330
        Me.ColumnHeader4.Text = "Datum"
        Me.ColumnHeader4.Width = 120
        'gbVorlage
        Me.gbVorlage.Controls.AddRange(New Control() {Me.lblID3, Me.Label59, Me.txtVorlageBeschreibung, Me.Label60, Me.dtpVorlage, Me.Label58, Me.cmbVorlageKategorie, Me.btnVorlageVorschau, Me.btnVorlageLöschen, Me.btnVorlageSpeichern})
        Me.gbVorlage.Location = New Point(500, 34)
        Me.gbVorlage.Name = "gbVorlage"
        Me.gbVorlage.Size = New Size(495, 190)
        Me.gbVorlage.Text = "Ausgewählte Vorlage"
        Me.gbVorlage.Enabled = False
        'lblID3
        Me.lblID3.Location = New Point(390, 20)
        Me.lblID3.Name = "lblID3"
        Me.lblID3.Size = New Size(80, 15)
        Me.lblID3.Visible = False
        'Label59
        Me.Label59.Location = New Point(10, 25)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New Size(80, 15)
        Me.Label59.Text = "Beschreibung"
        'txtVorlageBeschreibung
        Me.txtVorlageBeschreibung.Location = New Point(95, 22)
        Me.txtVorlageBeschreibung.Name = "txtVorlageBeschreibung"
        Me.txtVorlageBeschreibung.Size = New Size(385, 20)
        'Label60
        Me.Label60.Location = New Point(10, 51)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New Size(80, 15)
        Me.Label60.Text = "Datum"
        'dtpVorlage
        Me.dtpVorlage.Format = DateTimePickerFormat.Custom
        Me.dtpVorlage.CustomFormat = "dd.MM.yyyy, HH:mm"
        Me.dtpVorlage.Location = New Point(95, 48)
        Me.dtpVorlage.Name = "dtpVorlage"
        Me.dtpVorlage.Size = New Size(150, 20)
        'Label58
        Me.Label58.Location = New Point(10, 77)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New Size(80, 15)
        Me.Label58.Text = "Kategorie"
        'cmbVorlageKategorie
        Me.cmbVorlageKategorie.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbVorlageKategorie.Location = New Point(95, 74)
        Me.cmbVorlageKategorie.Name = "cmbVorlageKategorie"
        Me.cmbVorlageKategorie.Size = New Size(250, 21)
        'btnVorlageVorschau
        Me.btnVorlageVorschau.Location = New Point(95, 110)
        Me.btnVorlageVorschau.Name = "btnVorlageVorschau"
        Me.btnVorlageVorschau.Size = New Size(130, 40)
        Me.btnVorlageVorschau.Text = "Öffnen"
        'btnVorlageLöschen
        Me.btnVorlageLöschen.Location = New Point(214, 156)
        Me.btnVorlageLöschen.Name = "btnVorlageLöschen"
        Me.btnVorlageLöschen.Size = New Size(130, 26)
        Me.btnVorlageLöschen.Text = "Löschen"
        'btnVorlageSpeichern
        Me.btnVorlageSpeichern.Location = New Point(350, 156)
        Me.btnVorlageSpeichern.Name = "btnVorlageSpeichern"
        Me.btnVorlageSpeichern.Size = New Size(130, 26)
        Me.btnVorlageSpeichern.Text = "Speichern"
        'pnlSichtprofile
        Me.pnlSichtprofile.Controls.AddRange(New Control() {Me.Label207, Me.btnSichtprofilNeu, Me.lvSichtprofile, Me.gbAnsichtsprofil})
        Me.pnlSichtprofile.Dock = DockStyle.Fill
        Me.pnlSichtprofile.AutoScroll = True
        Me.pnlSichtprofile.Name = "pnlSichtprofile"
        Me.pnlSichtprofile.Size = New Size(1008, 470)
        Me.pnlSichtprofile.Visible = False
        'Label207
        Me.Label207.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        Me.Label207.Location = New Point(10, 8)
        Me.Label207.Name = "Label207"
        Me.Label207.Size = New Size(600, 20)
        Me.Label207.Text = "Ansichtsprofile"
        'btnSichtprofilNeu
        Me.btnSichtprofilNeu.Location = New Point(10, 34)
        Me.btnSichtprofilNeu.Name = "btnSichtprofilNeu"
        Me.btnSichtprofilNeu.Size = New Size(150, 26)
        Me.btnSichtprofilNeu.Text = "Neues Profil..."
        'lvSichtprofile
        Me.lvSichtprofile.Anchor = CType(AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left, AnchorStyles)
        Me.lvSichtprofile.Columns.AddRange(New ColumnHeader() {Me.profilname})
        Me.lvSichtprofile.View = View.Details
        Me.lvSichtprofile.FullRowSelect = True
        Me.lvSichtprofile.HideSelection = False
        Me.lvSichtprofile.MultiSelect = False
        Me.lvSichtprofile.SmallImageList = Me.imglistSPTypen
        Me.lvSichtprofile.LargeImageList = Me.imglistSPTypen
        Me.lvSichtprofile.Location = New Point(10, 66)
        Me.lvSichtprofile.Name = "lvSichtprofile"
        Me.lvSichtprofile.Size = New Size(480, 394)
        Me.profilname.Text = "Profilname"
        Me.profilname.Width = 450
        'gbAnsichtsprofil
        Me.gbAnsichtsprofil.Controls.AddRange(New Control() {Me.Label210, Me.lblTabellentyp, Me.Label208, Me.cmbFelder, Me.Label209, Me.cmbSortDir, Me.lvSPFelder, Me.btnFeldHoch, Me.btnFeldRunter, Me.btnFeldFilter, Me.btnSPLöschen, Me.btnSPSpeichern})
        Me.gbAnsichtsprofil.Location = New Point(500, 34)
        Me.gbAnsichtsprofil.Name = "gbAnsichtsprofil"
        Me.gbAnsichtsprofil.Size = New Size(495, 426)
        Me.gbAnsichtsprofil.Text = "Ausgewähltes Profil"
        Me.gbAnsichtsprofil.Enabled = False
        'Label210
        Me.Label210.Location = New Point(10, 25)
        Me.Label210.Name = "Label210"
        Me.Label210.Size = New Size(95, 15)
        Me.Label210.Text = "Tabellentyp"
        'lblTabellentyp
        Me.lblTabellentyp.Location = New Point(110, 25)
        Me.lblTabellentyp.Name = "lblTabellentyp"
        Me.lblTabellentyp.Size = New Size(200, 15)
        'Label208
        Me.Label208.Location = New Point(10, 51)
        Me.Label208.Name = "Label208"
        Me.Label208.Size = New Size(95, 15)
        Me.Label208.Text = "Sortieren nach"
        'cmbFelder
        Me.cmbFelder.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbFelder.Location = New Point(110, 48)
        Me.cmbFelder.Name = "cmbFelder"
        Me.cmbFelder.Size = New Size(200, 21)
        'Label209
        Me.Label209.Location = New Point(10, 77)
        Me.Label209.Name = "Label209"
        Me.Label209.Size = New Size(95, 15)
        Me.Label209.Text = "Reihenfolge"
        'cmbSortDir
        Me.cmbSortDir.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbSortDir.Items.AddRange(New Object() {"aufsteigend", "absteigend"})
        Me.cmbSortDir.Location = New Point(110, 74)
        Me.cmbSortDir.Name = "cmbSortDir"
        Me.cmbSortDir.Size = New Size(120, 21)
        'lvSPFelder
        Me.lvSPFelder.Columns.AddRange(New ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lvSPFelder.View = View.Details
        Me.lvSPFelder.FullRowSelect = True
        Me.lvSPFelder.HideSelection = False
        Me.lvSPFelder.MultiSelect = False
        Me.lvSPFelder.CheckBoxes = True
        Me.lvSPFelder.Location = New Point(10, 104)
        Me.lvSPFelder.Name = "lvSPFelder"
        Me.lvSPFelder.Size = New Size(340, 280)
        Me.ColumnHeader5.Text = "Feld"
        Me.ColumnHeader5.Width = 170
        Me.ColumnHeader6.Text = "Filter"
        Me.ColumnHeader6.Width = 145
        'btnFeldHoch
        Me.btnFeldHoch.Location = New Point(358, 104)
        Me.btnFeldHoch.Name = "btnFeldHoch"
        Me.btnFeldHoch.Size = New Size(125, 26)
        Me.btnFeldHoch.Text = "Nach oben"
        'btnFeldRunter
        Me.btnFeldRunter.Location = New Point(358, 134)
        Me.btnFeldRunter.Name = "btnFeldRunter"
        Me.btnFeldRunter.Size = New Size(125, 26)
        Me.btnFeldRunter.Text = "Nach unten"
        'btnFeldFilter
        Me.btnFeldFilter.Location = New Point(358, 164)
        Me.btnFeldFilter.Name = "btnFeldFilter"
        Me.btnFeldFilter.Size = New Size(125, 26)
        Me.btnFeldFilter.Text = "Filter..."
        'btnSPLöschen
        Me.btnSPLöschen.Location = New Point(214, 392)
        Me.btnSPLöschen.Name = "btnSPLöschen"
        Me.btnSPLöschen.Size = New Size(130, 26)
        Me.btnSPLöschen.Text = "Löschen"
        Me.btnSPLöschen.Enabled = False
        'btnSPSpeichern
        Me.btnSPSpeichern.Location = New Point(350, 392)
        Me.btnSPSpeichern.Name = "btnSPSpeichern"
        Me.btnSPSpeichern.Size = New Size(130, 26)
        Me.btnSPSpeichern.Text = "Speichern"
        Me.btnSPSpeichern.Enabled = False
        Me.gbAnsichtsprofil.ResumeLayout(False)
        Me.gbAnsichtsprofil.PerformLayout()
        Me.pnlSichtprofile.ResumeLayout(False)
        Me.pnlSichtprofile.PerformLayout()
        Me.gbVorlage.ResumeLayout(False)
        Me.gbVorlage.PerformLayout()
        Me.pnlVorlagen.ResumeLayout(False)
        Me.pnlVorlagen.PerformLayout()
        Me.gbDokumente.ResumeLayout(False)
        Me.gbDokumente.PerformLayout()
        Me.pnlDokumente.ResumeLayout(False)
        Me.pnlDokumente.PerformLayout()
        Me.pnlNachricht.ResumeLayout(False)
        Me.pnlNachricht.PerformLayout()
        Me.gbNotiz.ResumeLayout(False)
        Me.gbNotiz.PerformLayout()
        Me.pnlNotizen.ResumeLayout(False)
        Me.pnlNotizen.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.pnlEmail.ResumeLayout(False)
        Me.pnlEmail.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.pnlVersicherungsnehmer.ResumeLayout(False)
        Me.pnlVersicherungsnehmer.PerformLayout()
        Me.gbMitgliedEditieren.ResumeLayout(False)
        Me.gbMitgliedEditieren.PerformLayout()
        Me.pnlMitgliedEditieren.ResumeLayout(False)
        Me.pnlMitgliedEditieren.PerformLayout()
    End Sub

End Class
