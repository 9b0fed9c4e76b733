Partial Class frmMain

    'Steuerelemente der Import-Gruppen, die sonst nirgends deklariert sind (Namen werden in MSExcel gesucht)
    Friend WithEvents btnTabellePrüfenMitglieder As System.Windows.Forms.Button
    Friend WithEvents cmbXLSImportStraße As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportPLZ As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportOrt As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportTelefon As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportTelefax As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportEmail As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportAnsprechpartner As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportEintrittsdatum As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportAustrittsdatum As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportBank As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportKonto As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportKontoinhaber As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportBLZ As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportVerband As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportBeitrag As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportAktiv As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportAlteNr As System.Windows.Forms.ComboBox
    Friend WithEvents btnTabellePrüfenVersicherungen As System.Windows.Forms.Button
    Friend WithEvents cmbXLSImportVersicherungstyp As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportVAktiv As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportSonderbeitrag As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportVBeitrag As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportVNBLZ As System.Windows.Forms.ComboBox
    'Beschriftungen dieser Felder und der Importart
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents Label97 As System.Windows.Forms.Label

    ''' <summary>
    ''' Erstellt die Seiten für Excel-Import, Mitglieder- und Beitragsgruppen, Sparten, Modulrechte,
    ''' Datenbank- und Mailserverzugang samt Inhalt. Die Seiten selbst fügt InitializeComponent dem Formular hinzu.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeEinstellungsPanels()
        Me.pnlXLSImport = New Panel()
        Me.Label66 = New Label()
        Me.GroupBox6 = New GroupBox()
        Me.Label67 = New Label()
        Me.txtXLSPfad = New TextBox()
        Me.btnXLSPfad = New Button()
        Me.btnXLSladen = New Button()
        Me.Label97 = New Label()
        Me.cmbImportType = New ComboBox()
        Me.Label68 = New Label()
        Me.dgXLSvorschau = New DataGridView()
        Me.gbImportMitglieder = New GroupBox()
        Me.gbImportVersicherungen = New GroupBox()
        Me.gbImportEmail = New GroupBox()
        Me.Label70 = New Label()
        Me.txtLineOffset = New TextBox()
        Me.Label69 = New Label()
        Me.Label71 = New Label()
        Me.cmbXLSImportName = New ComboBox()
        Me.Label75 = New Label()
        Me.cmbXLSImportSparte = New ComboBox()
        Me.Label76 = New Label()
        Me.Label73 = New Label()
        Me.cmbXLSImportVerband = New ComboBox()
        Me.Label74 = New Label()
        Me.cmbXLSImportBeitrag = New ComboBox()
        Me.Label175 = New Label()
        Me.cmbXLSImportZusatzbeitrag = New ComboBox()
        Me.Label176 = New Label()
        Me.Label77 = New Label()
        Me.cmbXLSImportAktiv = New ComboBox()
        Me.Label78 = New Label()
        Me.cmbXLSImportAlteNr = New ComboBox()
        Me.Label79 = New Label()
        Me.cmbXLSImportEintrittsdatum = New ComboBox()
        Me.Label80 = New Label()
        Me.cmbXLSImportAustrittsdatum = New ComboBox()
        Me.Label72 = New Label()
        Me.cmbXLSImportBundesland = New ComboBox()
        Me.Label187 = New Label()
        Me.cmbXLSImportKommentar = New ComboBox()
        Me.Label196 = New Label()
        Me.lblXLSImportZusatzspalte1 = New Label()
        Me.cmbXLSImportZusatzspalte1 = New ComboBox()
        Me.Label200 = New Label()
        Me.lblXLSImportZusatzspalte2 = New Label()
        Me.cmbXLSImportZusatzspalte2 = New ComboBox()
        Me.Label199 = New Label()
        Me.Label81 = New Label()
        Me.cmbXLSImportAnsprechpartner = New ComboBox()
        Me.Label173 = New Label()
        Me.cmbXLSImportAnsprechpartnerAnrede = New ComboBox()
        Me.Label174 = New Label()
        Me.Label171 = New Label()
        Me.cmbXLSImportAnsprechpartnerVorname = New ComboBox()
        Me.Label172 = New Label()
        Me.Label82 = New Label()
        Me.cmbXLSImportStraße = New ComboBox()
        Me.Label83 = New Label()
        Me.cmbXLSImportPLZ = New ComboBox()
        Me.Label84 = New Label()
        Me.cmbXLSImportOrt = New ComboBox()
        Me.Label85 = New Label()
        Me.cmbXLSImportTelefon = New ComboBox()
        Me.Label86 = New Label()
        Me.cmbXLSImportTelefax = New ComboBox()
        Me.Label87 = New Label()
        Me.cmbXLSImportEmail = New ComboBox()
        Me.Label88 = New Label()
        Me.cmbXLSImportBank = New ComboBox()
        Me.Label89 = New Label()
        Me.cmbXLSImportBLZ = New ComboBox()
        Me.Label90 = New Label()
        Me.cmbXLSImportKonto = New ComboBox()
        Me.Label91 = New Label()
        Me.cmbXLSImportKontoinhaber = New ComboBox()
        Me.lblXLSImportZusatzspalte3 = New Label()
        Me.cmbXLSImportZusatzspalte3 = New ComboBox()
        Me.Label198 = New Label()
        Me.chkXLSImportMitgliederIBAN = New CheckBox()
        Me.btnTabellePrüfenMitglieder = New Button()
        Me.btnStartImportMitglieder = New Button()
        Me.Label151 = New Label()
        Me.txtLineOffset2 = New TextBox()
        Me.Label152 = New Label()
        Me.Label154 = New Label()
        Me.cmbXLSImportMitgliedsnummer = New ComboBox()
        Me.btnXLSHelp1 = New Button()
        Me.Label92 = New Label()
        Me.cmbXLSImportVersicherungstyp = New ComboBox()
        Me.Label93 = New Label()
        Me.cmbXLSImportVAktiv = New ComboBox()
        Me.Label129 = New Label()
        Me.cmbXLSImportAbschlussdatum = New ComboBox()
        Me.Label130 = New Label()
        Me.Label127 = New Label()
        Me.cmbXLSImportEnddatum = New ComboBox()
        Me.Label128 = New Label()
        Me.Label94 = New Label()
        Me.cmbXLSImportVBeitrag = New ComboBox()
        Me.Label95 = New Label()
        Me.cmbXLSImportSonderbeitrag = New ComboBox()
        Me.btnXLSHelp2 = New Button()
        Me.Label169 = New Label()
        Me.cmbXLSImportVZusatzbeitrag = New ComboBox()
        Me.Label170 = New Label()
        Me.Label147 = New Label()
        Me.cmbXLSImportGrundwert = New ComboBox()
        Me.Label148 = New Label()
        Me.Label145 = New Label()
        Me.cmbXLSImportVerwaltungsgebühr = New ComboBox()
        Me.Label146 = New Label()
        Me.Label149 = New Label()
        Me.cmbXLSImportVerwendungszweck = New ComboBox()
        Me.Label150 = New Label()
        Me.Label202 = New Label()
        Me.cmbXLSImportVKommentar = New ComboBox()
        Me.Label204 = New Label()
        Me.lblXLSImportVZusatzspalte1 = New Label()
        Me.cmbXLSImportVZusatzspalte1 = New ComboBox()
        Me.Label201 = New Label()
        Me.Label143 = New Label()
        Me.cmbXLSImportVersicherungsnehmer = New ComboBox()
        Me.Label144 = New Label()
        Me.Label167 = New Label()
        Me.cmbXLSImportVersicherungsnehmerAnrede = New ComboBox()
        Me.Label168 = New Label()
        Me.Label165 = New Label()
        Me.cmbXLSImportVersicherungsnehmerVorname = New ComboBox()
        Me.Label166 = New Label()
        Me.Label141 = New Label()
        Me.cmbXLSImportVNStraße = New ComboBox()
        Me.Label142 = New Label()
        Me.Label139 = New Label()
        Me.cmbXLSImportVNPLZ = New ComboBox()
        Me.Label140 = New Label()
        Me.Label137 = New Label()
        Me.cmbXLSImportVNOrt = New ComboBox()
        Me.Label138 = New Label()
        Me.Label135 = New Label()
        Me.cmbXLSImportVNTelefon = New ComboBox()
        Me.Label136 = New Label()
        Me.Label133 = New Label()
        Me.cmbXLSImportVNEmail = New ComboBox()
        Me.Label134 = New Label()
        Me.Label125 = New Label()
        Me.cmbXLSImportVNBank = New ComboBox()
        Me.Label126 = New Label()
        Me.Label96 = New Label()
        Me.cmbXLSImportVNBLZ = New ComboBox()
        Me.Label123 = New Label()
        Me.cmbXLSImportVNKonto = New ComboBox()
        Me.Label124 = New Label()
        Me.Label121 = New Label()
        Me.cmbXLSImportVNKontoinhaber = New ComboBox()
        Me.Label122 = New Label()
        Me.lblXLSImportVZusatzspalte2 = New Label()
        Me.cmbXLSImportVZusatzspalte2 = New ComboBox()
        Me.Label203 = New Label()
        Me.lblXLSImportVZusatzspalte3 = New Label()
        Me.cmbXLSImportVZusatzspalte3 = New ComboBox()
        Me.Label205 = New Label()
        Me.Label155 = New Label()
        Me.chkXLSImportAlteNr = New CheckBox()
        Me.chkXLSImportVNIBAN = New CheckBox()
        Me.btnTabellePrüfenVersicherungen = New Button()
        Me.btnStartImportVersicherungen = New Button()
        Me.lstMitgliedsnummern = New ListBox()
        Me.lstMitgliedsnummernAlt = New ListBox()
        Me.Label194 = New Label()
        Me.txtLineOffset3 = New TextBox()
        Me.Label195 = New Label()
        Me.Label192 = New Label()
        Me.cmbXLSImportMAdresse = New ComboBox()
        Me.Label193 = New Label()
        Me.Label188 = New Label()
        Me.cmbXLSImportMSparte = New ComboBox()
        Me.Label189 = New Label()
        Me.Label190 = New Label()
        Me.cmbXLSImportMBundesland = New ComboBox()
        Me.Label191 = New Label()
        Me.btnTabellePrüfenEmail = New Button()
        Me.btnStartImportEmail = New Button()
        Me.pnlVereine = New Panel()
        Me.lblVereine = New Label()
        Me.tcVereine = New TabControl()
        Me.pnlVersicherungen = New Panel()
        Me.Label48 = New Label()
        Me.tcVersicherungen = New TabControl()
        Me.pnlSparten = New Panel()
        Me.Label64 = New Label()
        Me.GroupBox10 = New GroupBox()
        Me.lstSparten = New ListBox()
        Me.btnSparteHinzufügen = New Button()
        Me.btnSparteEditieren = New Button()
        Me.GroupBox11 = New GroupBox()
        Me.GroupBox12 = New GroupBox()
        Me.Spaltenbezeichnung = New Label()
        Me.Label180 = New Label()
        Me.txtSpalte10 = New TextBox()
        Me.cmbSpalte10 = New ComboBox()
        Me.btnSpalte10 = New Button()
        Me.txtSpalte20 = New TextBox()
        Me.cmbSpalte20 = New ComboBox()
        Me.btnSpalte20 = New Button()
        Me.txtSpalte30 = New TextBox()
        Me.cmbSpalte30 = New ComboBox()
        Me.btnSpalte30 = New Button()
        Me.GroupBox13 = New GroupBox()
        Me.Label181 = New Label()
        Me.Label184 = New Label()
        Me.txtSpalte01 = New TextBox()
        Me.cmbSpalte01 = New ComboBox()
        Me.btnSpalte01 = New Button()
        Me.txtSpalte02 = New TextBox()
        Me.cmbSpalte02 = New ComboBox()
        Me.btnSpalte02 = New Button()
        Me.txtSpalte03 = New TextBox()
        Me.cmbSpalte03 = New ComboBox()
        Me.btnSpalte03 = New Button()
        Me.pnlModule = New Panel()
        Me.Label12 = New Label()
        Me.GroupBox1 = New GroupBox()
        Me.chkNotizen = New CheckBox()
        Me.chkMailing = New CheckBox()
        Me.chkBanking = New CheckBox()
        Me.chkDokumente = New CheckBox()
        Me.chkSerienbriefe = New CheckBox()
        Me.chkXLSExport = New CheckBox()
        Me.chkXLSImport = New CheckBox()
        Me.chkLöschen = New CheckBox()
        Me.btnModuleSpeichern = New Button()
        Me.GroupBox9 = New GroupBox()
        Me.lstStations = New ListBox()
        Me.lblCount = New Label()
        Me.btnStationLöschen = New Button()
        Me.pnlDatabase = New Panel()
        Me.Label13 = New Label()
        Me.GroupBox2 = New GroupBox()
        Me.Label7 = New Label()
        Me.txtHost = New TextBox()
        Me.Label10 = New Label()
        Me.txtPort = New TextBox()
        Me.Label8 = New Label()
        Me.txtDatabase = New TextBox()
        Me.Label9 = New Label()
        Me.txtUsername = New TextBox()
        Me.Label11 = New Label()
        Me.txtPassword = New TextBox()
        Me.btnDatabaseSpeichern = New Button()
        Me.pnlSMTP = New Panel()
        Me.Label19 = New Label()
        Me.GroupBox3 = New GroupBox()
        Me.Label18 = New Label()
        Me.txtSMTPHost = New TextBox()
        Me.Label17 = New Label()
        Me.txtSMTPPort = New TextBox()
        Me.Label15 = New Label()
        Me.txtSMTPUser = New TextBox()
        Me.Label14 = New Label()
        Me.txtSMTPPassword = New TextBox()
        Me.Label62 = New Label()
        Me.txtSMTPSenderAddress = New TextBox()
        Me.Label16 = New Label()
        Me.bmbAuth = New ComboBox()
        Me.btnSMTPSpeichern = New Button()
        Me.pnlWaitForWord = New Panel()
        Me.GroupBox7 = New GroupBox()
        Me.Label185 = New Label()
        Me.Label179 = New Label()
        Me.GroupBox8 = New GroupBox()
        Me.Label182 = New Label()
        Me.txtBrowse = New TextBox()
        Me.btnBrowse = New Button()
        Me.Label183 = New Label()
        Me.btnTestTemplate = New Button()
        Me.pnlXLSImport.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.gbImportMitglieder.SuspendLayout()
        Me.gbImportVersicherungen.SuspendLayout()
        Me.gbImportEmail.SuspendLayout()
        Me.pnlVereine.SuspendLayout()
        Me.tcVereine.SuspendLayout()
        Me.pnlVersicherungen.SuspendLayout()
        Me.tcVersicherungen.SuspendLayout()
        Me.pnlSparten.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.pnlModule.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.pnlDatabase.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlSMTP.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.pnlWaitForWord.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.dgXLSvorschau, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'pnlXLSImport
        '
        Me.pnlXLSImport.Controls.Add(Me.Label66)
        Me.pnlXLSImport.Controls.Add(Me.GroupBox6)
        Me.pnlXLSImport.Controls.Add(Me.Label68)
        Me.pnlXLSImport.Controls.Add(Me.dgXLSvorschau)
        Me.pnlXLSImport.Controls.Add(Me.gbImportMitglieder)
        Me.pnlXLSImport.Controls.Add(Me.gbImportVersicherungen)
        Me.pnlXLSImport.Controls.Add(Me.gbImportEmail)
        Me.pnlXLSImport.AutoScroll = True
        Me.pnlXLSImport.Dock = DockStyle.Fill
        Me.pnlXLSImport.Name = "pnlXLSImport"
        Me.pnlXLSImport.Visible = False
        Me.Label66.AutoSize = True
        Me.Label66.Location = New Point(10, 8)
        Me.Label66.Name = "Label66"
        Me.Label66.Text = "Excel-Import"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label67)
        Me.GroupBox6.Controls.Add(Me.txtXLSPfad)
        Me.GroupBox6.Controls.Add(Me.btnXLSPfad)
        Me.GroupBox6.Controls.Add(Me.btnXLSladen)
        Me.GroupBox6.Controls.Add(Me.Label97)
        Me.GroupBox6.Controls.Add(Me.cmbImportType)
        Me.GroupBox6.Location = New Point(10, 26)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New Size(980, 56)
        Me.GroupBox6.Text = "Excel-Datei"
        Me.Label67.AutoSize = True
        Me.Label67.Location = New Point(10, 25)
        Me.Label67.Name = "Label67"
        Me.Label67.Text = "Datei:"
        Me.txtXLSPfad.Location = New Point(60, 22)
        Me.txtXLSPfad.Name = "txtXLSPfad"
        Me.txtXLSPfad.Size = New Size(430, 20)
        Me.btnXLSPfad.Location = New Point(496, 20)
        Me.btnXLSPfad.Name = "btnXLSPfad"
        Me.btnXLSPfad.Size = New Size(30, 23)
        Me.btnXLSPfad.Text = "..."
        Me.btnXLSladen.Location = New Point(532, 20)
        Me.btnXLSladen.Name = "btnXLSladen"
        Me.btnXLSladen.Size = New Size(110, 23)
        Me.btnXLSladen.Text = "Laden"
        Me.Label97.AutoSize = True
        Me.Label97.Location = New Point(700, 25)
        Me.Label97.Name = "Label97"
        Me.Label97.Text = "Importart:"
        Me.cmbImportType.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbImportType.Items.AddRange(New Object() {"Mitgliederimport", "Beitragsgruppenimport", "Emailimport"})
        Me.cmbImportType.Location = New Point(770, 21)
        Me.cmbImportType.Name = "cmbImportType"
        Me.cmbImportType.Size = New Size(200, 21)
        Me.Label68.AutoSize = True
        Me.Label68.Location = New Point(10, 90)
        Me.Label68.Name = "Label68"
        Me.Label68.Text = "Vorschau:"
        Me.dgXLSvorschau.AllowUserToAddRows = False
        Me.dgXLSvorschau.AllowUserToDeleteRows = False
        Me.dgXLSvorschau.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgXLSvorschau.Location = New Point(10, 106)
        Me.dgXLSvorschau.Name = "dgXLSvorschau"
        Me.dgXLSvorschau.ReadOnly = True
        Me.dgXLSvorschau.Size = New Size(980, 125)
        '
        'gbImportMitglieder
        '
        Me.gbImportMitglieder.Controls.Add(Me.Label70)
        Me.gbImportMitglieder.Controls.Add(Me.txtLineOffset)
        Me.gbImportMitglieder.Controls.Add(Me.Label69)
        Me.gbImportMitglieder.Controls.Add(Me.Label71)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportName)
        Me.gbImportMitglieder.Controls.Add(Me.Label75)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportSparte)
        Me.gbImportMitglieder.Controls.Add(Me.Label76)
        Me.gbImportMitglieder.Controls.Add(Me.Label73)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportVerband)
        Me.gbImportMitglieder.Controls.Add(Me.Label74)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportBeitrag)
        Me.gbImportMitglieder.Controls.Add(Me.Label175)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportZusatzbeitrag)
        Me.gbImportMitglieder.Controls.Add(Me.Label176)
        Me.gbImportMitglieder.Controls.Add(Me.Label77)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportAktiv)
        Me.gbImportMitglieder.Controls.Add(Me.Label78)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportAlteNr)
        Me.gbImportMitglieder.Controls.Add(Me.Label79)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportEintrittsdatum)
        Me.gbImportMitglieder.Controls.Add(Me.Label80)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportAustrittsdatum)
        Me.gbImportMitglieder.Controls.Add(Me.Label72)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportBundesland)
        Me.gbImportMitglieder.Controls.Add(Me.Label187)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportKommentar)
        Me.gbImportMitglieder.Controls.Add(Me.Label196)
        Me.gbImportMitglieder.Controls.Add(Me.lblXLSImportZusatzspalte1)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportZusatzspalte1)
        Me.gbImportMitglieder.Controls.Add(Me.Label200)
        Me.gbImportMitglieder.Controls.Add(Me.lblXLSImportZusatzspalte2)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportZusatzspalte2)
        Me.gbImportMitglieder.Controls.Add(Me.Label199)
        Me.gbImportMitglieder.Controls.Add(Me.Label81)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportAnsprechpartner)
        Me.gbImportMitglieder.Controls.Add(Me.Label173)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportAnsprechpartnerAnrede)
        Me.gbImportMitglieder.Controls.Add(Me.Label174)
        Me.gbImportMitglieder.Controls.Add(Me.Label171)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportAnsprechpartnerVorname)
        Me.gbImportMitglieder.Controls.Add(Me.Label172)
        Me.gbImportMitglieder.Controls.Add(Me.Label82)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportStraße)
        Me.gbImportMitglieder.Controls.Add(Me.Label83)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportPLZ)
        Me.gbImportMitglieder.Controls.Add(Me.Label84)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportOrt)
        Me.gbImportMitglieder.Controls.Add(Me.Label85)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportTelefon)
        Me.gbImportMitglieder.Controls.Add(Me.Label86)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportTelefax)
        Me.gbImportMitglieder.Controls.Add(Me.Label87)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportEmail)
        Me.gbImportMitglieder.Controls.Add(Me.Label88)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportBank)
        Me.gbImportMitglieder.Controls.Add(Me.Label89)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportBLZ)
        Me.gbImportMitglieder.Controls.Add(Me.Label90)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportKonto)
        Me.gbImportMitglieder.Controls.Add(Me.Label91)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportKontoinhaber)
        Me.gbImportMitglieder.Controls.Add(Me.lblXLSImportZusatzspalte3)
        Me.gbImportMitglieder.Controls.Add(Me.cmbXLSImportZusatzspalte3)
        Me.gbImportMitglieder.Controls.Add(Me.Label198)
        Me.gbImportMitglieder.Controls.Add(Me.chkXLSImportMitgliederIBAN)
        Me.gbImportMitglieder.Controls.Add(Me.btnTabellePrüfenMitglieder)
        Me.gbImportMitglieder.Controls.Add(Me.btnStartImportMitglieder)
        Me.gbImportMitglieder.Location = New Point(10, 238)
        Me.gbImportMitglieder.Name = "gbImportMitglieder"
        Me.gbImportMitglieder.Size = New Size(980, 350)
        Me.gbImportMitglieder.Text = "Mitglieder importieren"
        '
        'gbImportVersicherungen
        '
        Me.gbImportVersicherungen.Controls.Add(Me.Label151)
        Me.gbImportVersicherungen.Controls.Add(Me.txtLineOffset2)
        Me.gbImportVersicherungen.Controls.Add(Me.Label152)
        Me.gbImportVersicherungen.Controls.Add(Me.Label154)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportMitgliedsnummer)
        Me.gbImportVersicherungen.Controls.Add(Me.btnXLSHelp1)
        Me.gbImportVersicherungen.Controls.Add(Me.Label92)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVersicherungstyp)
        Me.gbImportVersicherungen.Controls.Add(Me.Label93)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVAktiv)
        Me.gbImportVersicherungen.Controls.Add(Me.Label129)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportAbschlussdatum)
        Me.gbImportVersicherungen.Controls.Add(Me.Label130)
        Me.gbImportVersicherungen.Controls.Add(Me.Label127)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportEnddatum)
        Me.gbImportVersicherungen.Controls.Add(Me.Label128)
        Me.gbImportVersicherungen.Controls.Add(Me.Label94)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVBeitrag)
        Me.gbImportVersicherungen.Controls.Add(Me.Label95)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportSonderbeitrag)
        Me.gbImportVersicherungen.Controls.Add(Me.btnXLSHelp2)
        Me.gbImportVersicherungen.Controls.Add(Me.Label169)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVZusatzbeitrag)
        Me.gbImportVersicherungen.Controls.Add(Me.Label170)
        Me.gbImportVersicherungen.Controls.Add(Me.Label147)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportGrundwert)
        Me.gbImportVersicherungen.Controls.Add(Me.Label148)
        Me.gbImportVersicherungen.Controls.Add(Me.Label145)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVerwaltungsgebühr)
        Me.gbImportVersicherungen.Controls.Add(Me.Label146)
        Me.gbImportVersicherungen.Controls.Add(Me.Label149)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVerwendungszweck)
        Me.gbImportVersicherungen.Controls.Add(Me.Label150)
        Me.gbImportVersicherungen.Controls.Add(Me.Label202)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVKommentar)
        Me.gbImportVersicherungen.Controls.Add(Me.Label204)
        Me.gbImportVersicherungen.Controls.Add(Me.lblXLSImportVZusatzspalte1)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVZusatzspalte1)
        Me.gbImportVersicherungen.Controls.Add(Me.Label201)
        Me.gbImportVersicherungen.Controls.Add(Me.Label143)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVersicherungsnehmer)
        Me.gbImportVersicherungen.Controls.Add(Me.Label144)
        Me.gbImportVersicherungen.Controls.Add(Me.Label167)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVersicherungsnehmerAnrede)
        Me.gbImportVersicherungen.Controls.Add(Me.Label168)
        Me.gbImportVersicherungen.Controls.Add(Me.Label165)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVersicherungsnehmerVorname)
        Me.gbImportVersicherungen.Controls.Add(Me.Label166)
        Me.gbImportVersicherungen.Controls.Add(Me.Label141)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVNStraße)
        Me.gbImportVersicherungen.Controls.Add(Me.Label142)
        Me.gbImportVersicherungen.Controls.Add(Me.Label139)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVNPLZ)
        Me.gbImportVersicherungen.Controls.Add(Me.Label140)
        Me.gbImportVersicherungen.Controls.Add(Me.Label137)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVNOrt)
        Me.gbImportVersicherungen.Controls.Add(Me.Label138)
        Me.gbImportVersicherungen.Controls.Add(Me.Label135)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVNTelefon)
        Me.gbImportVersicherungen.Controls.Add(Me.Label136)
        Me.gbImportVersicherungen.Controls.Add(Me.Label133)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVNEmail)
        Me.gbImportVersicherungen.Controls.Add(Me.Label134)
        Me.gbImportVersicherungen.Controls.Add(Me.Label125)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVNBank)
        Me.gbImportVersicherungen.Controls.Add(Me.Label126)
        Me.gbImportVersicherungen.Controls.Add(Me.Label96)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVNBLZ)
        Me.gbImportVersicherungen.Controls.Add(Me.Label123)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVNKonto)
        Me.gbImportVersicherungen.Controls.Add(Me.Label124)
        Me.gbImportVersicherungen.Controls.Add(Me.Label121)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVNKontoinhaber)
        Me.gbImportVersicherungen.Controls.Add(Me.Label122)
        Me.gbImportVersicherungen.Controls.Add(Me.lblXLSImportVZusatzspalte2)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVZusatzspalte2)
        Me.gbImportVersicherungen.Controls.Add(Me.Label203)
        Me.gbImportVersicherungen.Controls.Add(Me.lblXLSImportVZusatzspalte3)
        Me.gbImportVersicherungen.Controls.Add(Me.cmbXLSImportVZusatzspalte3)
        Me.gbImportVersicherungen.Controls.Add(Me.Label205)
        Me.gbImportVersicherungen.Controls.Add(Me.Label155)
        Me.gbImportVersicherungen.Controls.Add(Me.chkXLSImportAlteNr)
        Me.gbImportVersicherungen.Controls.Add(Me.chkXLSImportVNIBAN)
        Me.gbImportVersicherungen.Controls.Add(Me.btnTabellePrüfenVersicherungen)
        Me.gbImportVersicherungen.Controls.Add(Me.btnStartImportVersicherungen)
        Me.gbImportVersicherungen.Controls.Add(Me.lstMitgliedsnummern)
        Me.gbImportVersicherungen.Controls.Add(Me.lstMitgliedsnummernAlt)
        Me.gbImportVersicherungen.Location = New Point(10, 238)
        Me.gbImportVersicherungen.Name = "gbImportVersicherungen"
        Me.gbImportVersicherungen.Size = New Size(980, 350)
        Me.gbImportVersicherungen.Text = "Beitragsgruppen importieren"
        Me.gbImportVersicherungen.Visible = False
        '
        'gbImportEmail
        '
        Me.gbImportEmail.Controls.Add(Me.Label194)
        Me.gbImportEmail.Controls.Add(Me.txtLineOffset3)
        Me.gbImportEmail.Controls.Add(Me.Label195)
        Me.gbImportEmail.Controls.Add(Me.Label192)
        Me.gbImportEmail.Controls.Add(Me.cmbXLSImportMAdresse)
        Me.gbImportEmail.Controls.Add(Me.Label193)
        Me.gbImportEmail.Controls.Add(Me.Label188)
        Me.gbImportEmail.Controls.Add(Me.cmbXLSImportMSparte)
        Me.gbImportEmail.Controls.Add(Me.Label189)
        Me.gbImportEmail.Controls.Add(Me.Label190)
        Me.gbImportEmail.Controls.Add(Me.cmbXLSImportMBundesland)
        Me.gbImportEmail.Controls.Add(Me.Label191)
        Me.gbImportEmail.Controls.Add(Me.btnTabellePrüfenEmail)
        Me.gbImportEmail.Controls.Add(Me.btnStartImportEmail)
        Me.gbImportEmail.Location = New Point(10, 238)
        Me.gbImportEmail.Name = "gbImportEmail"
        Me.gbImportEmail.Size = New Size(980, 350)
        Me.gbImportEmail.Text = "Mailingliste importieren"
        Me.gbImportEmail.Visible = False
        Me.Label70.AutoSize = True
        Me.Label70.Location = New Point(8, 23)
        Me.Label70.Name = "Label70"
        Me.Label70.Text = "Import ab Zeile:"
        Me.txtLineOffset.Location = New Point(135, 20)
        Me.txtLineOffset.Name = "txtLineOffset"
        Me.txtLineOffset.Size = New Size(40, 20)
        Me.txtLineOffset.Text = "2"
        Me.Label69.AutoSize = True
        Me.Label69.Location = New Point(180, 23)
        Me.Label69.Name = "Label69"
        Me.Label69.Text = "(2 = ohne Überschrift)"
        Me.Label71.AutoSize = True
        Me.Label71.Location = New Point(8, 46)
        Me.Label71.Name = "Label71"
        Me.Label71.Text = "Name:"
        Me.cmbXLSImportName.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportName.Location = New Point(135, 43)
        Me.cmbXLSImportName.Name = "cmbXLSImportName"
        Me.cmbXLSImportName.Size = New Size(165, 21)
        Me.Label75.AutoSize = True
        Me.Label75.Location = New Point(8, 69)
        Me.Label75.Name = "Label75"
        Me.Label75.Text = "Sparte:"
        Me.cmbXLSImportSparte.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportSparte.Location = New Point(135, 66)
        Me.cmbXLSImportSparte.Name = "cmbXLSImportSparte"
        Me.cmbXLSImportSparte.Size = New Size(165, 21)
        Me.Label76.AutoSize = True
        Me.Label76.Location = New Point(305, 69)
        Me.Label76.Name = "Label76"
        Me.Label76.Text = "Spartenname"
        Me.Label73.AutoSize = True
        Me.Label73.Location = New Point(8, 92)
        Me.Label73.Name = "Label73"
        Me.Label73.Text = "Verband:"
        Me.cmbXLSImportVerband.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVerband.Location = New Point(135, 89)
        Me.cmbXLSImportVerband.Name = "cmbXLSImportVerband"
        Me.cmbXLSImportVerband.Size = New Size(165, 21)
        Me.Label74.AutoSize = True
        Me.Label74.Location = New Point(8, 115)
        Me.Label74.Name = "Label74"
        Me.Label74.Text = "Beitrag:"
        Me.cmbXLSImportBeitrag.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportBeitrag.Location = New Point(135, 112)
        Me.cmbXLSImportBeitrag.Name = "cmbXLSImportBeitrag"
        Me.cmbXLSImportBeitrag.Size = New Size(165, 21)
        Me.Label175.AutoSize = True
        Me.Label175.Location = New Point(8, 138)
        Me.Label175.Name = "Label175"
        Me.Label175.Text = "Zusatzbeitrag:"
        Me.cmbXLSImportZusatzbeitrag.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportZusatzbeitrag.Location = New Point(135, 135)
        Me.cmbXLSImportZusatzbeitrag.Name = "cmbXLSImportZusatzbeitrag"
        Me.cmbXLSImportZusatzbeitrag.Size = New Size(165, 21)
        Me.Label176.AutoSize = True
        Me.Label176.Location = New Point(305, 138)
        Me.Label176.Name = "Label176"
        Me.Label176.Text = "Betrag"
        Me.Label77.AutoSize = True
        Me.Label77.Location = New Point(8, 161)
        Me.Label77.Name = "Label77"
        Me.Label77.Text = "Aktiv:"
        Me.cmbXLSImportAktiv.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportAktiv.Location = New Point(135, 158)
        Me.cmbXLSImportAktiv.Name = "cmbXLSImportAktiv"
        Me.cmbXLSImportAktiv.Size = New Size(165, 21)
        Me.Label78.AutoSize = True
        Me.Label78.Location = New Point(8, 184)
        Me.Label78.Name = "Label78"
        Me.Label78.Text = "Alte Nr.:"
        Me.cmbXLSImportAlteNr.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportAlteNr.Location = New Point(135, 181)
        Me.cmbXLSImportAlteNr.Name = "cmbXLSImportAlteNr"
        Me.cmbXLSImportAlteNr.Size = New Size(165, 21)
        Me.Label79.AutoSize = True
        Me.Label79.Location = New Point(8, 207)
        Me.Label79.Name = "Label79"
        Me.Label79.Text = "Eintrittsdatum:"
        Me.cmbXLSImportEintrittsdatum.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportEintrittsdatum.Location = New Point(135, 204)
        Me.cmbXLSImportEintrittsdatum.Name = "cmbXLSImportEintrittsdatum"
        Me.cmbXLSImportEintrittsdatum.Size = New Size(165, 21)
        Me.Label80.AutoSize = True
        Me.Label80.Location = New Point(8, 230)
        Me.Label80.Name = "Label80"
        Me.Label80.Text = "Austrittsdatum:"
        Me.cmbXLSImportAustrittsdatum.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportAustrittsdatum.Location = New Point(135, 227)
        Me.cmbXLSImportAustrittsdatum.Name = "cmbXLSImportAustrittsdatum"
        Me.cmbXLSImportAustrittsdatum.Size = New Size(165, 21)
        Me.Label72.AutoSize = True
        Me.Label72.Location = New Point(8, 253)
        Me.Label72.Name = "Label72"
        Me.Label72.Text = "Bundesland:"
        Me.cmbXLSImportBundesland.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportBundesland.Location = New Point(135, 250)
        Me.cmbXLSImportBundesland.Name = "cmbXLSImportBundesland"
        Me.cmbXLSImportBundesland.Size = New Size(165, 21)
        Me.Label187.AutoSize = True
        Me.Label187.Location = New Point(8, 276)
        Me.Label187.Name = "Label187"
        Me.Label187.Text = "Kommentar:"
        Me.cmbXLSImportKommentar.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportKommentar.Location = New Point(135, 273)
        Me.cmbXLSImportKommentar.Name = "cmbXLSImportKommentar"
        Me.cmbXLSImportKommentar.Size = New Size(165, 21)
        Me.Label196.AutoSize = True
        Me.Label196.Location = New Point(305, 276)
        Me.Label196.Name = "Label196"
        Me.Label196.Text = "Text"
        Me.lblXLSImportZusatzspalte1.AutoSize = True
        Me.lblXLSImportZusatzspalte1.Location = New Point(8, 299)
        Me.lblXLSImportZusatzspalte1.Name = "lblXLSImportZusatzspalte1"
        Me.lblXLSImportZusatzspalte1.Text = "Zusatzspalte 1"
        Me.cmbXLSImportZusatzspalte1.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportZusatzspalte1.Location = New Point(135, 296)
        Me.cmbXLSImportZusatzspalte1.Name = "cmbXLSImportZusatzspalte1"
        Me.cmbXLSImportZusatzspalte1.Size = New Size(165, 21)
        Me.Label200.AutoSize = True
        Me.Label200.Location = New Point(305, 299)
        Me.Label200.Name = "Label200"
        Me.Label200.Text = "Zusatzspalte"
        Me.lblXLSImportZusatzspalte2.AutoSize = True
        Me.lblXLSImportZusatzspalte2.Location = New Point(8, 322)
        Me.lblXLSImportZusatzspalte2.Name = "lblXLSImportZusatzspalte2"
        Me.lblXLSImportZusatzspalte2.Text = "Zusatzspalte 2"
        Me.cmbXLSImportZusatzspalte2.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportZusatzspalte2.Location = New Point(135, 319)
        Me.cmbXLSImportZusatzspalte2.Name = "cmbXLSImportZusatzspalte2"
        Me.cmbXLSImportZusatzspalte2.Size = New Size(165, 21)
        Me.Label199.AutoSize = True
        Me.Label199.Location = New Point(305, 322)
        Me.Label199.Name = "Label199"
        Me.Label199.Text = "Zusatzspalte"
        Me.Label81.AutoSize = True
        Me.Label81.Location = New Point(408, 23)
        Me.Label81.Name = "Label81"
        Me.Label81.Text = "Ansprechpartner:"
        Me.cmbXLSImportAnsprechpartner.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportAnsprechpartner.Location = New Point(535, 20)
        Me.cmbXLSImportAnsprechpartner.Name = "cmbXLSImportAnsprechpartner"
        Me.cmbXLSImportAnsprechpartner.Size = New Size(165, 21)
        Me.Label173.AutoSize = True
        Me.Label173.Location = New Point(408, 46)
        Me.Label173.Name = "Label173"
        Me.Label173.Text = "Anrede:"
        Me.cmbXLSImportAnsprechpartnerAnrede.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportAnsprechpartnerAnrede.Location = New Point(535, 43)
        Me.cmbXLSImportAnsprechpartnerAnrede.Name = "cmbXLSImportAnsprechpartnerAnrede"
        Me.cmbXLSImportAnsprechpartnerAnrede.Size = New Size(165, 21)
        Me.Label174.AutoSize = True
        Me.Label174.Location = New Point(705, 46)
        Me.Label174.Name = "Label174"
        Me.Label174.Text = "Herr, Frau, ..."
        Me.Label171.AutoSize = True
        Me.Label171.Location = New Point(408, 69)
        Me.Label171.Name = "Label171"
        Me.Label171.Text = "Vorname:"
        Me.cmbXLSImportAnsprechpartnerVorname.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportAnsprechpartnerVorname.Location = New Point(535, 66)
        Me.cmbXLSImportAnsprechpartnerVorname.Name = "cmbXLSImportAnsprechpartnerVorname"
        Me.cmbXLSImportAnsprechpartnerVorname.Size = New Size(165, 21)
        Me.Label172.AutoSize = True
        Me.Label172.Location = New Point(705, 69)
        Me.Label172.Name = "Label172"
        Me.Label172.Text = "Text"
        Me.Label82.AutoSize = True
        Me.Label82.Location = New Point(408, 92)
        Me.Label82.Name = "Label82"
        Me.Label82.Text = "Straße:"
        Me.cmbXLSImportStraße.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportStraße.Location = New Point(535, 89)
        Me.cmbXLSImportStraße.Name = "cmbXLSImportStraße"
        Me.cmbXLSImportStraße.Size = New Size(165, 21)
        Me.Label83.AutoSize = True
        Me.Label83.Location = New Point(408, 115)
        Me.Label83.Name = "Label83"
        Me.Label83.Text = "PLZ:"
        Me.cmbXLSImportPLZ.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportPLZ.Location = New Point(535, 112)
        Me.cmbXLSImportPLZ.Name = "cmbXLSImportPLZ"
        Me.cmbXLSImportPLZ.Size = New Size(165, 21)
        Me.Label84.AutoSize = True
        Me.Label84.Location = New Point(408, 138)
        Me.Label84.Name = "Label84"
        Me.Label84.Text = "Ort:"
        Me.cmbXLSImportOrt.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportOrt.Location = New Point(535, 135)
        Me.cmbXLSImportOrt.Name = "cmbXLSImportOrt"
        Me.cmbXLSImportOrt.Size = New Size(165, 21)
        Me.Label85.AutoSize = True
        Me.Label85.Location = New Point(408, 161)
        Me.Label85.Name = "Label85"
        Me.Label85.Text = "Telefon:"
        Me.cmbXLSImportTelefon.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportTelefon.Location = New Point(535, 158)
        Me.cmbXLSImportTelefon.Name = "cmbXLSImportTelefon"
        Me.cmbXLSImportTelefon.Size = New Size(165, 21)
        Me.Label86.AutoSize = True
        Me.Label86.Location = New Point(408, 184)
        Me.Label86.Name = "Label86"
        Me.Label86.Text = "Telefax:"
        Me.cmbXLSImportTelefax.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportTelefax.Location = New Point(535, 181)
        Me.cmbXLSImportTelefax.Name = "cmbXLSImportTelefax"
        Me.cmbXLSImportTelefax.Size = New Size(165, 21)
        Me.Label87.AutoSize = True
        Me.Label87.Location = New Point(408, 207)
        Me.Label87.Name = "Label87"
        Me.Label87.Text = "Email:"
        Me.cmbXLSImportEmail.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportEmail.Location = New Point(535, 204)
        Me.cmbXLSImportEmail.Name = "cmbXLSImportEmail"
        Me.cmbXLSImportEmail.Size = New Size(165, 21)
        Me.Label88.AutoSize = True
        Me.Label88.Location = New Point(408, 230)
        Me.Label88.Name = "Label88"
        Me.Label88.Text = "Bank:"
        Me.cmbXLSImportBank.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportBank.Location = New Point(535, 227)
        Me.cmbXLSImportBank.Name = "cmbXLSImportBank"
        Me.cmbXLSImportBank.Size = New Size(165, 21)
        Me.Label89.AutoSize = True
        Me.Label89.Location = New Point(408, 253)
        Me.Label89.Name = "Label89"
        Me.Label89.Text = "BLZ:"
        Me.cmbXLSImportBLZ.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportBLZ.Location = New Point(535, 250)
        Me.cmbXLSImportBLZ.Name = "cmbXLSImportBLZ"
        Me.cmbXLSImportBLZ.Size = New Size(165, 21)
        Me.Label90.AutoSize = True
        Me.Label90.Location = New Point(408, 276)
        Me.Label90.Name = "Label90"
        Me.Label90.Text = "Konto:"
        Me.cmbXLSImportKonto.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportKonto.Location = New Point(535, 273)
        Me.cmbXLSImportKonto.Name = "cmbXLSImportKonto"
        Me.cmbXLSImportKonto.Size = New Size(165, 21)
        Me.Label91.AutoSize = True
        Me.Label91.Location = New Point(408, 299)
        Me.Label91.Name = "Label91"
        Me.Label91.Text = "Kontoinhaber:"
        Me.cmbXLSImportKontoinhaber.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportKontoinhaber.Location = New Point(535, 296)
        Me.cmbXLSImportKontoinhaber.Name = "cmbXLSImportKontoinhaber"
        Me.cmbXLSImportKontoinhaber.Size = New Size(165, 21)
        Me.lblXLSImportZusatzspalte3.AutoSize = True
        Me.lblXLSImportZusatzspalte3.Location = New Point(408, 322)
        Me.lblXLSImportZusatzspalte3.Name = "lblXLSImportZusatzspalte3"
        Me.lblXLSImportZusatzspalte3.Text = "Zusatzspalte 3"
        Me.cmbXLSImportZusatzspalte3.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportZusatzspalte3.Location = New Point(535, 319)
        Me.cmbXLSImportZusatzspalte3.Name = "cmbXLSImportZusatzspalte3"
        Me.cmbXLSImportZusatzspalte3.Size = New Size(165, 21)
        Me.Label198.AutoSize = True
        Me.Label198.Location = New Point(705, 322)
        Me.Label198.Name = "Label198"
        Me.Label198.Text = "Zusatzspalte"
        Me.chkXLSImportMitgliederIBAN.AutoSize = True
        Me.chkXLSImportMitgliederIBAN.Location = New Point(800, 22)
        Me.chkXLSImportMitgliederIBAN.Name = "chkXLSImportMitgliederIBAN"
        Me.chkXLSImportMitgliederIBAN.Text = "Konto als IBAN"
        Me.btnTabellePrüfenMitglieder.Location = New Point(800, 50)
        Me.btnTabellePrüfenMitglieder.Name = "btnTabellePrüfenMitglieder"
        Me.btnTabellePrüfenMitglieder.Size = New Size(170, 25)
        Me.btnTabellePrüfenMitglieder.Text = "Tabelle prüfen"
        Me.btnStartImportMitglieder.Enabled = False
        Me.btnStartImportMitglieder.Location = New Point(800, 82)
        Me.btnStartImportMitglieder.Name = "btnStartImportMitglieder"
        Me.btnStartImportMitglieder.Size = New Size(170, 25)
        Me.btnStartImportMitglieder.Text = "Import starten"
        Me.Label151.AutoSize = True
        Me.Label151.Location = New Point(8, 23)
        Me.Label151.Name = "Label151"
        Me.Label151.Text = "Import ab Zeile:"
        Me.txtLineOffset2.Location = New Point(135, 20)
        Me.txtLineOffset2.Name = "txtLineOffset2"
        Me.txtLineOffset2.Size = New Size(40, 20)
        Me.txtLineOffset2.Text = "2"
        Me.Label152.AutoSize = True
        Me.Label152.Location = New Point(180, 23)
        Me.Label152.Name = "Label152"
        Me.Label152.Text = "(2 = ohne Überschrift)"
        Me.Label154.AutoSize = True
        Me.Label154.Location = New Point(8, 46)
        Me.Label154.Name = "Label154"
        Me.Label154.Text = "Mitgliedsnummer:"
        Me.cmbXLSImportMitgliedsnummer.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportMitgliedsnummer.Location = New Point(135, 43)
        Me.cmbXLSImportMitgliedsnummer.Name = "cmbXLSImportMitgliedsnummer"
        Me.cmbXLSImportMitgliedsnummer.Size = New Size(165, 21)
        Me.btnXLSHelp1.Location = New Point(303, 42)
        Me.btnXLSHelp1.Name = "btnXLSHelp1"
        Me.btnXLSHelp1.Size = New Size(22, 23)
        Me.btnXLSHelp1.Text = "?"
        Me.Label92.AutoSize = True
        Me.Label92.Location = New Point(8, 69)
        Me.Label92.Name = "Label92"
        Me.Label92.Text = "Beitragsgruppe:"
        Me.cmbXLSImportVersicherungstyp.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVersicherungstyp.Location = New Point(135, 66)
        Me.cmbXLSImportVersicherungstyp.Name = "cmbXLSImportVersicherungstyp"
        Me.cmbXLSImportVersicherungstyp.Size = New Size(165, 21)
        Me.Label93.AutoSize = True
        Me.Label93.Location = New Point(8, 92)
        Me.Label93.Name = "Label93"
        Me.Label93.Text = "Aktiv:"
        Me.cmbXLSImportVAktiv.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVAktiv.Location = New Point(135, 89)
        Me.cmbXLSImportVAktiv.Name = "cmbXLSImportVAktiv"
        Me.cmbXLSImportVAktiv.Size = New Size(165, 21)
        Me.Label129.AutoSize = True
        Me.Label129.Location = New Point(8, 115)
        Me.Label129.Name = "Label129"
        Me.Label129.Text = "Abschlussdatum:"
        Me.cmbXLSImportAbschlussdatum.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportAbschlussdatum.Location = New Point(135, 112)
        Me.cmbXLSImportAbschlussdatum.Name = "cmbXLSImportAbschlussdatum"
        Me.cmbXLSImportAbschlussdatum.Size = New Size(165, 21)
        Me.Label130.AutoSize = True
        Me.Label130.Location = New Point(305, 115)
        Me.Label130.Name = "Label130"
        Me.Label130.Text = "Datum"
        Me.Label127.AutoSize = True
        Me.Label127.Location = New Point(8, 138)
        Me.Label127.Name = "Label127"
        Me.Label127.Text = "Enddatum:"
        Me.cmbXLSImportEnddatum.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportEnddatum.Location = New Point(135, 135)
        Me.cmbXLSImportEnddatum.Name = "cmbXLSImportEnddatum"
        Me.cmbXLSImportEnddatum.Size = New Size(165, 21)
        Me.Label128.AutoSize = True
        Me.Label128.Location = New Point(305, 138)
        Me.Label128.Name = "Label128"
        Me.Label128.Text = "Datum"
        Me.Label94.AutoSize = True
        Me.Label94.Location = New Point(8, 161)
        Me.Label94.Name = "Label94"
        Me.Label94.Text = "Beitrag:"
        Me.cmbXLSImportVBeitrag.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVBeitrag.Location = New Point(135, 158)
        Me.cmbXLSImportVBeitrag.Name = "cmbXLSImportVBeitrag"
        Me.cmbXLSImportVBeitrag.Size = New Size(165, 21)
        Me.Label95.AutoSize = True
        Me.Label95.Location = New Point(8, 184)
        Me.Label95.Name = "Label95"
        Me.Label95.Text = "Sonderbeitrag:"
        Me.cmbXLSImportSonderbeitrag.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportSonderbeitrag.Location = New Point(135, 181)
        Me.cmbXLSImportSonderbeitrag.Name = "cmbXLSImportSonderbeitrag"
        Me.cmbXLSImportSonderbeitrag.Size = New Size(165, 21)
        Me.btnXLSHelp2.Location = New Point(303, 180)
        Me.btnXLSHelp2.Name = "btnXLSHelp2"
        Me.btnXLSHelp2.Size = New Size(22, 23)
        Me.btnXLSHelp2.Text = "?"
        Me.Label169.AutoSize = True
        Me.Label169.Location = New Point(8, 207)
        Me.Label169.Name = "Label169"
        Me.Label169.Text = "Zusatzbeitrag:"
        Me.cmbXLSImportVZusatzbeitrag.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVZusatzbeitrag.Location = New Point(135, 204)
        Me.cmbXLSImportVZusatzbeitrag.Name = "cmbXLSImportVZusatzbeitrag"
        Me.cmbXLSImportVZusatzbeitrag.Size = New Size(165, 21)
        Me.Label170.AutoSize = True
        Me.Label170.Location = New Point(305, 207)
        Me.Label170.Name = "Label170"
        Me.Label170.Text = "Betrag"
        Me.Label147.AutoSize = True
        Me.Label147.Location = New Point(8, 230)
        Me.Label147.Name = "Label147"
        Me.Label147.Text = "Grundwert:"
        Me.cmbXLSImportGrundwert.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportGrundwert.Location = New Point(135, 227)
        Me.cmbXLSImportGrundwert.Name = "cmbXLSImportGrundwert"
        Me.cmbXLSImportGrundwert.Size = New Size(165, 21)
        Me.Label148.AutoSize = True
        Me.Label148.Location = New Point(305, 230)
        Me.Label148.Name = "Label148"
        Me.Label148.Text = "Zahl"
        Me.Label145.AutoSize = True
        Me.Label145.Location = New Point(8, 253)
        Me.Label145.Name = "Label145"
        Me.Label145.Text = "Verwaltungsgebühr:"
        Me.cmbXLSImportVerwaltungsgebühr.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVerwaltungsgebühr.Location = New Point(135, 250)
        Me.cmbXLSImportVerwaltungsgebühr.Name = "cmbXLSImportVerwaltungsgebühr"
        Me.cmbXLSImportVerwaltungsgebühr.Size = New Size(165, 21)
        Me.Label146.AutoSize = True
        Me.Label146.Location = New Point(305, 253)
        Me.Label146.Name = "Label146"
        Me.Label146.Text = "Betrag"
        Me.Label149.AutoSize = True
        Me.Label149.Location = New Point(8, 276)
        Me.Label149.Name = "Label149"
        Me.Label149.Text = "Verwendungszweck:"
        Me.cmbXLSImportVerwendungszweck.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVerwendungszweck.Location = New Point(135, 273)
        Me.cmbXLSImportVerwendungszweck.Name = "cmbXLSImportVerwendungszweck"
        Me.cmbXLSImportVerwendungszweck.Size = New Size(165, 21)
        Me.Label150.AutoSize = True
        Me.Label150.Location = New Point(305, 276)
        Me.Label150.Name = "Label150"
        Me.Label150.Text = "Text"
        Me.Label202.AutoSize = True
        Me.Label202.Location = New Point(8, 299)
        Me.Label202.Name = "Label202"
        Me.Label202.Text = "Kommentar:"
        Me.cmbXLSImportVKommentar.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVKommentar.Location = New Point(135, 296)
        Me.cmbXLSImportVKommentar.Name = "cmbXLSImportVKommentar"
        Me.cmbXLSImportVKommentar.Size = New Size(165, 21)
        Me.Label204.AutoSize = True
        Me.Label204.Location = New Point(305, 299)
        Me.Label204.Name = "Label204"
        Me.Label204.Text = "Text"
        Me.lblXLSImportVZusatzspalte1.AutoSize = True
        Me.lblXLSImportVZusatzspalte1.Location = New Point(8, 322)
        Me.lblXLSImportVZusatzspalte1.Name = "lblXLSImportVZusatzspalte1"
        Me.lblXLSImportVZusatzspalte1.Text = "Zusatzspalte 1"
        Me.cmbXLSImportVZusatzspalte1.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVZusatzspalte1.Location = New Point(135, 319)
        Me.cmbXLSImportVZusatzspalte1.Name = "cmbXLSImportVZusatzspalte1"
        Me.cmbXLSImportVZusatzspalte1.Size = New Size(165, 21)
        Me.Label201.AutoSize = True
        Me.Label201.Location = New Point(305, 322)
        Me.Label201.Name = "Label201"
        Me.Label201.Text = "Zusatzspalte"
        Me.Label143.AutoSize = True
        Me.Label143.Location = New Point(408, 23)
        Me.Label143.Name = "Label143"
        Me.Label143.Text = "Versicherungsnehmer:"
        Me.cmbXLSImportVersicherungsnehmer.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVersicherungsnehmer.Location = New Point(535, 20)
        Me.cmbXLSImportVersicherungsnehmer.Name = "cmbXLSImportVersicherungsnehmer"
        Me.cmbXLSImportVersicherungsnehmer.Size = New Size(165, 21)
        Me.Label144.AutoSize = True
        Me.Label144.Location = New Point(705, 23)
        Me.Label144.Name = "Label144"
        Me.Label144.Text = "Name"
        Me.Label167.AutoSize = True
        Me.Label167.Location = New Point(408, 46)
        Me.Label167.Name = "Label167"
        Me.Label167.Text = "Anrede:"
        Me.cmbXLSImportVersicherungsnehmerAnrede.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVersicherungsnehmerAnrede.Location = New Point(535, 43)
        Me.cmbXLSImportVersicherungsnehmerAnrede.Name = "cmbXLSImportVersicherungsnehmerAnrede"
        Me.cmbXLSImportVersicherungsnehmerAnrede.Size = New Size(165, 21)
        Me.Label168.AutoSize = True
        Me.Label168.Location = New Point(705, 46)
        Me.Label168.Name = "Label168"
        Me.Label168.Text = "Herr, Frau, ..."
        Me.Label165.AutoSize = True
        Me.Label165.Location = New Point(408, 69)
        Me.Label165.Name = "Label165"
        Me.Label165.Text = "Vorname:"
        Me.cmbXLSImportVersicherungsnehmerVorname.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVersicherungsnehmerVorname.Location = New Point(535, 66)
        Me.cmbXLSImportVersicherungsnehmerVorname.Name = "cmbXLSImportVersicherungsnehmerVorname"
        Me.cmbXLSImportVersicherungsnehmerVorname.Size = New Size(165, 21)
        Me.Label166.AutoSize = True
        Me.Label166.Location = New Point(705, 69)
        Me.Label166.Name = "Label166"
        Me.Label166.Text = "Text"
        Me.Label141.AutoSize = True
        Me.Label141.Location = New Point(408, 92)
        Me.Label141.Name = "Label141"
        Me.Label141.Text = "Straße:"
        Me.cmbXLSImportVNStraße.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVNStraße.Location = New Point(535, 89)
        Me.cmbXLSImportVNStraße.Name = "cmbXLSImportVNStraße"
        Me.cmbXLSImportVNStraße.Size = New Size(165, 21)
        Me.Label142.AutoSize = True
        Me.Label142.Location = New Point(705, 92)
        Me.Label142.Name = "Label142"
        Me.Label142.Text = "Text"
        Me.Label139.AutoSize = True
        Me.Label139.Location = New Point(408, 115)
        Me.Label139.Name = "Label139"
        Me.Label139.Text = "PLZ:"
        Me.cmbXLSImportVNPLZ.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVNPLZ.Location = New Point(535, 112)
        Me.cmbXLSImportVNPLZ.Name = "cmbXLSImportVNPLZ"
        Me.cmbXLSImportVNPLZ.Size = New Size(165, 21)
        Me.Label140.AutoSize = True
        Me.Label140.Location = New Point(705, 115)
        Me.Label140.Name = "Label140"
        Me.Label140.Text = "bis 5 Ziffern"
        Me.Label137.AutoSize = True
        Me.Label137.Location = New Point(408, 138)
        Me.Label137.Name = "Label137"
        Me.Label137.Text = "Ort:"
        Me.cmbXLSImportVNOrt.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVNOrt.Location = New Point(535, 135)
        Me.cmbXLSImportVNOrt.Name = "cmbXLSImportVNOrt"
        Me.cmbXLSImportVNOrt.Size = New Size(165, 21)
        Me.Label138.AutoSize = True
        Me.Label138.Location = New Point(705, 138)
        Me.Label138.Name = "Label138"
        Me.Label138.Text = "Text"
        Me.Label135.AutoSize = True
        Me.Label135.Location = New Point(408, 161)
        Me.Label135.Name = "Label135"
        Me.Label135.Text = "Telefon:"
        Me.cmbXLSImportVNTelefon.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVNTelefon.Location = New Point(535, 158)
        Me.cmbXLSImportVNTelefon.Name = "cmbXLSImportVNTelefon"
        Me.cmbXLSImportVNTelefon.Size = New Size(165, 21)
        Me.Label136.AutoSize = True
        Me.Label136.Location = New Point(705, 161)
        Me.Label136.Name = "Label136"
        Me.Label136.Text = "Text"
        Me.Label133.AutoSize = True
        Me.Label133.Location = New Point(408, 184)
        Me.Label133.Name = "Label133"
        Me.Label133.Text = "Email:"
        Me.cmbXLSImportVNEmail.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVNEmail.Location = New Point(535, 181)
        Me.cmbXLSImportVNEmail.Name = "cmbXLSImportVNEmail"
        Me.cmbXLSImportVNEmail.Size = New Size(165, 21)
        Me.Label134.AutoSize = True
        Me.Label134.Location = New Point(705, 184)
        Me.Label134.Name = "Label134"
        Me.Label134.Text = "Adresse"
        Me.Label125.AutoSize = True
        Me.Label125.Location = New Point(408, 207)
        Me.Label125.Name = "Label125"
        Me.Label125.Text = "Bank:"
        Me.cmbXLSImportVNBank.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVNBank.Location = New Point(535, 204)
        Me.cmbXLSImportVNBank.Name = "cmbXLSImportVNBank"
        Me.cmbXLSImportVNBank.Size = New Size(165, 21)
        Me.Label126.AutoSize = True
        Me.Label126.Location = New Point(705, 207)
        Me.Label126.Name = "Label126"
        Me.Label126.Text = "Text"
        Me.Label96.AutoSize = True
        Me.Label96.Location = New Point(408, 230)
        Me.Label96.Name = "Label96"
        Me.Label96.Text = "BLZ:"
        Me.cmbXLSImportVNBLZ.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVNBLZ.Location = New Point(535, 227)
        Me.cmbXLSImportVNBLZ.Name = "cmbXLSImportVNBLZ"
        Me.cmbXLSImportVNBLZ.Size = New Size(165, 21)
        Me.Label123.AutoSize = True
        Me.Label123.Location = New Point(408, 253)
        Me.Label123.Name = "Label123"
        Me.Label123.Text = "Konto:"
        Me.cmbXLSImportVNKonto.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVNKonto.Location = New Point(535, 250)
        Me.cmbXLSImportVNKonto.Name = "cmbXLSImportVNKonto"
        Me.cmbXLSImportVNKonto.Size = New Size(165, 21)
        Me.Label124.AutoSize = True
        Me.Label124.Location = New Point(705, 253)
        Me.Label124.Name = "Label124"
        Me.Label124.Text = "Nr. oder IBAN"
        Me.Label121.AutoSize = True
        Me.Label121.Location = New Point(408, 276)
        Me.Label121.Name = "Label121"
        Me.Label121.Text = "Kontoinhaber:"
        Me.cmbXLSImportVNKontoinhaber.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVNKontoinhaber.Location = New Point(535, 273)
        Me.cmbXLSImportVNKontoinhaber.Name = "cmbXLSImportVNKontoinhaber"
        Me.cmbXLSImportVNKontoinhaber.Size = New Size(165, 21)
        Me.Label122.AutoSize = True
        Me.Label122.Location = New Point(705, 276)
        Me.Label122.Name = "Label122"
        Me.Label122.Text = "Text"
        Me.lblXLSImportVZusatzspalte2.AutoSize = True
        Me.lblXLSImportVZusatzspalte2.Location = New Point(408, 299)
        Me.lblXLSImportVZusatzspalte2.Name = "lblXLSImportVZusatzspalte2"
        Me.lblXLSImportVZusatzspalte2.Text = "Zusatzspalte 2"
        Me.cmbXLSImportVZusatzspalte2.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVZusatzspalte2.Location = New Point(535, 296)
        Me.cmbXLSImportVZusatzspalte2.Name = "cmbXLSImportVZusatzspalte2"
        Me.cmbXLSImportVZusatzspalte2.Size = New Size(165, 21)
        Me.Label203.AutoSize = True
        Me.Label203.Location = New Point(705, 299)
        Me.Label203.Name = "Label203"
        Me.Label203.Text = "Zusatzspalte"
        Me.lblXLSImportVZusatzspalte3.AutoSize = True
        Me.lblXLSImportVZusatzspalte3.Location = New Point(408, 322)
        Me.lblXLSImportVZusatzspalte3.Name = "lblXLSImportVZusatzspalte3"
        Me.lblXLSImportVZusatzspalte3.Text = "Zusatzspalte 3"
        Me.cmbXLSImportVZusatzspalte3.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportVZusatzspalte3.Location = New Point(535, 319)
        Me.cmbXLSImportVZusatzspalte3.Name = "cmbXLSImportVZusatzspalte3"
        Me.cmbXLSImportVZusatzspalte3.Size = New Size(165, 21)
        Me.Label205.AutoSize = True
        Me.Label205.Location = New Point(705, 322)
        Me.Label205.Name = "Label205"
        Me.Label205.Text = "Zusatzspalte"
        Me.Label155.AutoSize = True
        Me.Label155.Location = New Point(800, 22)
        Me.Label155.Name = "Label155"
        Me.Label155.Text = "Mitglieder zuordnen über:"
        Me.chkXLSImportAlteNr.AutoSize = True
        Me.chkXLSImportAlteNr.Location = New Point(800, 40)
        Me.chkXLSImportAlteNr.Name = "chkXLSImportAlteNr"
        Me.chkXLSImportAlteNr.Text = "Alte Nr. verwenden"
        Me.chkXLSImportVNIBAN.AutoSize = True
        Me.chkXLSImportVNIBAN.Location = New Point(800, 64)
        Me.chkXLSImportVNIBAN.Name = "chkXLSImportVNIBAN"
        Me.chkXLSImportVNIBAN.Text = "Konto als IBAN"
        Me.btnTabellePrüfenVersicherungen.Location = New Point(800, 92)
        Me.btnTabellePrüfenVersicherungen.Name = "btnTabellePrüfenVersicherungen"
        Me.btnTabellePrüfenVersicherungen.Size = New Size(170, 25)
        Me.btnTabellePrüfenVersicherungen.Text = "Tabelle prüfen"
        Me.btnStartImportVersicherungen.Enabled = False
        Me.btnStartImportVersicherungen.Location = New Point(800, 124)
        Me.btnStartImportVersicherungen.Name = "btnStartImportVersicherungen"
        Me.btnStartImportVersicherungen.Size = New Size(170, 25)
        Me.btnStartImportVersicherungen.Text = "Import starten"
        Me.lstMitgliedsnummern.Location = New Point(790, 160)
        Me.lstMitgliedsnummern.Name = "lstMitgliedsnummern"
        Me.lstMitgliedsnummern.Size = New Size(80, 30)
        Me.lstMitgliedsnummern.Visible = False
        Me.lstMitgliedsnummernAlt.Location = New Point(880, 160)
        Me.lstMitgliedsnummernAlt.Name = "lstMitgliedsnummernAlt"
        Me.lstMitgliedsnummernAlt.Size = New Size(80, 30)
        Me.lstMitgliedsnummernAlt.Visible = False
        Me.Label194.AutoSize = True
        Me.Label194.Location = New Point(8, 23)
        Me.Label194.Name = "Label194"
        Me.Label194.Text = "Import ab Zeile:"
        Me.txtLineOffset3.Location = New Point(135, 20)
        Me.txtLineOffset3.Name = "txtLineOffset3"
        Me.txtLineOffset3.Size = New Size(40, 20)
        Me.txtLineOffset3.Text = "2"
        Me.Label195.AutoSize = True
        Me.Label195.Location = New Point(180, 23)
        Me.Label195.Name = "Label195"
        Me.Label195.Text = "(2 = ohne Überschrift)"
        Me.Label192.AutoSize = True
        Me.Label192.Location = New Point(8, 46)
        Me.Label192.Name = "Label192"
        Me.Label192.Text = "Emailadresse:"
        Me.cmbXLSImportMAdresse.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportMAdresse.Location = New Point(135, 43)
        Me.cmbXLSImportMAdresse.Name = "cmbXLSImportMAdresse"
        Me.cmbXLSImportMAdresse.Size = New Size(165, 21)
        Me.Label193.AutoSize = True
        Me.Label193.Location = New Point(305, 46)
        Me.Label193.Name = "Label193"
        Me.Label193.Text = "Adresse"
        Me.Label188.AutoSize = True
        Me.Label188.Location = New Point(8, 69)
        Me.Label188.Name = "Label188"
        Me.Label188.Text = "Sparte:"
        Me.cmbXLSImportMSparte.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportMSparte.Location = New Point(135, 66)
        Me.cmbXLSImportMSparte.Name = "cmbXLSImportMSparte"
        Me.cmbXLSImportMSparte.Size = New Size(165, 21)
        Me.Label189.AutoSize = True
        Me.Label189.Location = New Point(305, 69)
        Me.Label189.Name = "Label189"
        Me.Label189.Text = "Spartenname"
        Me.Label190.AutoSize = True
        Me.Label190.Location = New Point(8, 92)
        Me.Label190.Name = "Label190"
        Me.Label190.Text = "Bundesland:"
        Me.cmbXLSImportMBundesland.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbXLSImportMBundesland.Location = New Point(135, 89)
        Me.cmbXLSImportMBundesland.Name = "cmbXLSImportMBundesland"
        Me.cmbXLSImportMBundesland.Size = New Size(165, 21)
        Me.Label191.AutoSize = True
        Me.Label191.Location = New Point(305, 92)
        Me.Label191.Name = "Label191"
        Me.Label191.Text = "Landesname"
        Me.btnTabellePrüfenEmail.Location = New Point(800, 50)
        Me.btnTabellePrüfenEmail.Name = "btnTabellePrüfenEmail"
        Me.btnTabellePrüfenEmail.Size = New Size(170, 25)
        Me.btnTabellePrüfenEmail.Text = "Tabelle prüfen"
        Me.btnStartImportEmail.Enabled = False
        Me.btnStartImportEmail.Location = New Point(800, 82)
        Me.btnStartImportEmail.Name = "btnStartImportEmail"
        Me.btnStartImportEmail.Size = New Size(170, 25)
        Me.btnStartImportEmail.Text = "Import starten"
        '
        'pnlVereine
        '
        Me.pnlVereine.Controls.Add(Me.lblVereine)
        Me.pnlVereine.Controls.Add(Me.tcVereine)
        Me.pnlVereine.Dock = DockStyle.Fill
        Me.pnlVereine.Name = "pnlVereine"
        Me.pnlVereine.Visible = False
        Me.lblVereine.AutoSize = True
        Me.lblVereine.Location = New Point(10, 8)
        Me.lblVereine.Name = "lblVereine"
        Me.lblVereine.Text = "Mitgliedergruppen"
        '
        'tcVereine
        '
        Me.tcVereine.Location = New Point(10, 28)
        Me.tcVereine.Name = "tcVereine"
        Me.tcVereine.Size = New Size(640, 440)
        '
        'pnlVersicherungen
        '
        Me.pnlVersicherungen.Controls.Add(Me.Label48)
        Me.pnlVersicherungen.Controls.Add(Me.tcVersicherungen)
        Me.pnlVersicherungen.Dock = DockStyle.Fill
        Me.pnlVersicherungen.Name = "pnlVersicherungen"
        Me.pnlVersicherungen.Visible = False
        Me.Label48.AutoSize = True
        Me.Label48.Location = New Point(10, 8)
        Me.Label48.Name = "Label48"
        Me.Label48.Text = "Beitragsgruppen"
        '
        'tcVersicherungen
        '
        Me.tcVersicherungen.Location = New Point(10, 28)
        Me.tcVersicherungen.Name = "tcVersicherungen"
        Me.tcVersicherungen.Size = New Size(640, 530)
        '
        'pnlSparten
        '
        Me.pnlSparten.Controls.Add(Me.Label64)
        Me.pnlSparten.Controls.Add(Me.GroupBox10)
        Me.pnlSparten.Controls.Add(Me.GroupBox11)
        Me.pnlSparten.Dock = DockStyle.Fill
        Me.pnlSparten.Name = "pnlSparten"
        Me.pnlSparten.Visible = False
        Me.Label64.AutoSize = True
        Me.Label64.Location = New Point(10, 8)
        Me.Label64.Name = "Label64"
        Me.Label64.Text = "Sparten und Zusatzspalten"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.lstSparten)
        Me.GroupBox10.Controls.Add(Me.btnSparteHinzufügen)
        Me.GroupBox10.Controls.Add(Me.btnSparteEditieren)
        Me.GroupBox10.Location = New Point(10, 28)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New Size(270, 340)
        Me.GroupBox10.Text = "Sparten"
        Me.lstSparten.Location = New Point(10, 20)
        Me.lstSparten.Name = "lstSparten"
        Me.lstSparten.Size = New Size(250, 277)
        Me.btnSparteHinzufügen.Location = New Point(10, 305)
        Me.btnSparteHinzufügen.Name = "btnSparteHinzufügen"
        Me.btnSparteHinzufügen.Size = New Size(120, 25)
        Me.btnSparteHinzufügen.Text = "Hinzufügen  "
        Me.btnSparteEditieren.Location = New Point(140, 305)
        Me.btnSparteEditieren.Name = "btnSparteEditieren"
        Me.btnSparteEditieren.Size = New Size(120, 25)
        Me.btnSparteEditieren.Text = "Editieren"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.GroupBox12)
        Me.GroupBox11.Controls.Add(Me.GroupBox13)
        Me.GroupBox11.Location = New Point(290, 28)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New Size(520, 340)
        Me.GroupBox11.Text = "Zusatzspalten"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Spaltenbezeichnung)
        Me.GroupBox12.Controls.Add(Me.Label180)
        Me.GroupBox12.Controls.Add(Me.txtSpalte10)
        Me.GroupBox12.Controls.Add(Me.cmbSpalte10)
        Me.GroupBox12.Controls.Add(Me.btnSpalte10)
        Me.GroupBox12.Controls.Add(Me.txtSpalte20)
        Me.GroupBox12.Controls.Add(Me.cmbSpalte20)
        Me.GroupBox12.Controls.Add(Me.btnSpalte20)
        Me.GroupBox12.Controls.Add(Me.txtSpalte30)
        Me.GroupBox12.Controls.Add(Me.cmbSpalte30)
        Me.GroupBox12.Controls.Add(Me.btnSpalte30)
        Me.GroupBox12.Location = New Point(10, 20)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New Size(500, 150)
        Me.GroupBox12.Text = "Mitgliedergruppen"
        Me.Spaltenbezeichnung.AutoSize = True
        Me.Spaltenbezeichnung.Location = New Point(10, 22)
        Me.Spaltenbezeichnung.Name = "Spaltenbezeichnung"
        Me.Spaltenbezeichnung.Text = "Spaltenbezeichnung"
        Me.Label180.AutoSize = True
        Me.Label180.Location = New Point(230, 22)
        Me.Label180.Name = "Label180"
        Me.Label180.Text = "Datentyp"
        Me.txtSpalte10.Location = New Point(10, 42)
        Me.txtSpalte10.Name = "txtSpalte10"
        Me.txtSpalte10.Size = New Size(210, 20)
        Me.cmbSpalte10.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbSpalte10.Items.AddRange(New Object() {"ganze Zahl", "Betrag", "Ja/Nein", "Text"})
        Me.cmbSpalte10.Location = New Point(230, 42)
        Me.cmbSpalte10.Name = "cmbSpalte10"
        Me.cmbSpalte10.Size = New Size(130, 21)
        Me.btnSpalte10.Location = New Point(370, 41)
        Me.btnSpalte10.Name = "btnSpalte10"
        Me.btnSpalte10.Size = New Size(110, 23)
        Me.btnSpalte10.Text = "Speichern"
        Me.txtSpalte20.Location = New Point(10, 72)
        Me.txtSpalte20.Name = "txtSpalte20"
        Me.txtSpalte20.Size = New Size(210, 20)
        Me.cmbSpalte20.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbSpalte20.Items.AddRange(New Object() {"ganze Zahl", "Betrag", "Ja/Nein", "Text"})
        Me.cmbSpalte20.Location = New Point(230, 72)
        Me.cmbSpalte20.Name = "cmbSpalte20"
        Me.cmbSpalte20.Size = New Size(130, 21)
        Me.btnSpalte20.Location = New Point(370, 71)
        Me.btnSpalte20.Name = "btnSpalte20"
        Me.btnSpalte20.Size = New Size(110, 23)
        Me.btnSpalte20.Text = "Speichern"
        Me.txtSpalte30.Location = New Point(10, 102)
        Me.txtSpalte30.Name = "txtSpalte30"
        Me.txtSpalte30.Size = New Size(210, 20)
        Me.cmbSpalte30.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbSpalte30.Items.AddRange(New Object() {"ganze Zahl", "Betrag", "Ja/Nein", "Text"})
        Me.cmbSpalte30.Location = New Point(230, 102)
        Me.cmbSpalte30.Name = "cmbSpalte30"
        Me.cmbSpalte30.Size = New Size(130, 21)
        Me.btnSpalte30.Location = New Point(370, 101)
        Me.btnSpalte30.Name = "btnSpalte30"
        Me.btnSpalte30.Size = New Size(110, 23)
        Me.btnSpalte30.Text = "Speichern"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Label181)
        Me.GroupBox13.Controls.Add(Me.Label184)
        Me.GroupBox13.Controls.Add(Me.txtSpalte01)
        Me.GroupBox13.Controls.Add(Me.cmbSpalte01)
        Me.GroupBox13.Controls.Add(Me.btnSpalte01)
        Me.GroupBox13.Controls.Add(Me.txtSpalte02)
        Me.GroupBox13.Controls.Add(Me.cmbSpalte02)
        Me.GroupBox13.Controls.Add(Me.btnSpalte02)
        Me.GroupBox13.Controls.Add(Me.txtSpalte03)
        Me.GroupBox13.Controls.Add(Me.cmbSpalte03)
        Me.GroupBox13.Controls.Add(Me.btnSpalte03)
        Me.GroupBox13.Location = New Point(10, 178)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New Size(500, 150)
        Me.GroupBox13.Text = "Beitragsgruppen"
        Me.Label181.AutoSize = True
        Me.Label181.Location = New Point(10, 22)
        Me.Label181.Name = "Label181"
        Me.Label181.Text = "Spaltenbezeichnung"
        Me.Label184.AutoSize = True
        Me.Label184.Location = New Point(230, 22)
        Me.Label184.Name = "Label184"
        Me.Label184.Text = "Datentyp"
        Me.txtSpalte01.Location = New Point(10, 42)
        Me.txtSpalte01.Name = "txtSpalte01"
        Me.txtSpalte01.Size = New Size(210, 20)
        Me.cmbSpalte01.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbSpalte01.Items.AddRange(New Object() {"ganze Zahl", "Betrag", "Ja/Nein", "Text"})
        Me.cmbSpalte01.Location = New Point(230, 42)
        Me.cmbSpalte01.Name = "cmbSpalte01"
        Me.cmbSpalte01.Size = New Size(130, 21)
        Me.btnSpalte01.Location = New Point(370, 41)
        Me.btnSpalte01.Name = "btnSpalte01"
        Me.btnSpalte01.Size = New Size(110, 23)
        Me.btnSpalte01.Text = "Speichern"
        Me.txtSpalte02.Location = New Point(10, 72)
        Me.txtSpalte02.Name = "txtSpalte02"
        Me.txtSpalte02.Size = New Size(210, 20)
        Me.cmbSpalte02.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbSpalte02.Items.AddRange(New Object() {"ganze Zahl", "Betrag", "Ja/Nein", "Text"})
        Me.cmbSpalte02.Location = New Point(230, 72)
        Me.cmbSpalte02.Name = "cmbSpalte02"
        Me.cmbSpalte02.Size = New Size(130, 21)
        Me.btnSpalte02.Location = New Point(370, 71)
        Me.btnSpalte02.Name = "btnSpalte02"
        Me.btnSpalte02.Size = New Size(110, 23)
        Me.btnSpalte02.Text = "Speichern"
        Me.txtSpalte03.Location = New Point(10, 102)
        Me.txtSpalte03.Name = "txtSpalte03"
        Me.txtSpalte03.Size = New Size(210, 20)
        Me.cmbSpalte03.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbSpalte03.Items.AddRange(New Object() {"ganze Zahl", "Betrag", "Ja/Nein", "Text"})
        Me.cmbSpalte03.Location = New Point(230, 102)
        Me.cmbSpalte03.Name = "cmbSpalte03"
        Me.cmbSpalte03.Size = New Size(130, 21)
        Me.btnSpalte03.Location = New Point(370, 101)
        Me.btnSpalte03.Name = "btnSpalte03"
        Me.btnSpalte03.Size = New Size(110, 23)
        Me.btnSpalte03.Text = "Speichern"
        '
        'pnlModule
        '
        Me.pnlModule.Controls.Add(Me.Label12)
        Me.pnlModule.Controls.Add(Me.GroupBox1)
        Me.pnlModule.Controls.Add(Me.GroupBox9)
        Me.pnlModule.Dock = DockStyle.Fill
        Me.pnlModule.Name = "pnlModule"
        Me.pnlModule.Visible = False
        Me.Label12.AutoSize = True
        Me.Label12.Location = New Point(10, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Modulrechte dieser Station"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkNotizen)
        Me.GroupBox1.Controls.Add(Me.chkMailing)
        Me.GroupBox1.Controls.Add(Me.chkBanking)
        Me.GroupBox1.Controls.Add(Me.chkDokumente)
        Me.GroupBox1.Controls.Add(Me.chkSerienbriefe)
        Me.GroupBox1.Controls.Add(Me.chkXLSExport)
        Me.GroupBox1.Controls.Add(Me.chkXLSImport)
        Me.GroupBox1.Controls.Add(Me.chkLöschen)
        Me.GroupBox1.Controls.Add(Me.btnModuleSpeichern)
        Me.GroupBox1.Location = New Point(10, 28)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New Size(250, 290)
        Me.GroupBox1.Text = "Module"
        Me.chkNotizen.AutoSize = True
        Me.chkNotizen.Location = New Point(15, 24)
        Me.chkNotizen.Name = "chkNotizen"
        Me.chkNotizen.Text = "Notizen"
        Me.chkMailing.AutoSize = True
        Me.chkMailing.Location = New Point(15, 50)
        Me.chkMailing.Name = "chkMailing"
        Me.chkMailing.Text = "Mailing"
        Me.chkBanking.AutoSize = True
        Me.chkBanking.Location = New Point(15, 76)
        Me.chkBanking.Name = "chkBanking"
        Me.chkBanking.Text = "Banking"
        Me.chkDokumente.AutoSize = True
        Me.chkDokumente.Location = New Point(15, 102)
        Me.chkDokumente.Name = "chkDokumente"
        Me.chkDokumente.Text = "Dokumente"
        Me.chkSerienbriefe.AutoSize = True
        Me.chkSerienbriefe.Location = New Point(15, 128)
        Me.chkSerienbriefe.Name = "chkSerienbriefe"
        Me.chkSerienbriefe.Text = "Serienbriefe"
        Me.chkXLSExport.AutoSize = True
        Me.chkXLSExport.Location = New Point(15, 154)
        Me.chkXLSExport.Name = "chkXLSExport"
        Me.chkXLSExport.Text = "Excel-Export"
        Me.chkXLSImport.AutoSize = True
        Me.chkXLSImport.Location = New Point(15, 180)
        Me.chkXLSImport.Name = "chkXLSImport"
        Me.chkXLSImport.Text = "Excel-Import"
        Me.chkLöschen.AutoSize = True
        Me.chkLöschen.Location = New Point(15, 206)
        Me.chkLöschen.Name = "chkLöschen"
        Me.chkLöschen.Text = "Löschen"
        Me.btnModuleSpeichern.Location = New Point(15, 250)
        Me.btnModuleSpeichern.Name = "btnModuleSpeichern"
        Me.btnModuleSpeichern.Size = New Size(120, 25)
        Me.btnModuleSpeichern.Text = "Speichern"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.lstStations)
        Me.GroupBox9.Controls.Add(Me.lblCount)
        Me.GroupBox9.Controls.Add(Me.btnStationLöschen)
        Me.GroupBox9.Location = New Point(270, 28)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New Size(300, 290)
        Me.GroupBox9.Text = "Stationen"
        Me.lstStations.Location = New Point(10, 20)
        Me.lstStations.Name = "lstStations"
        Me.lstStations.Size = New Size(280, 199)
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New Point(10, 228)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Text = "Anzahl gesamt: 0"
        Me.btnStationLöschen.Location = New Point(10, 250)
        Me.btnStationLöschen.Name = "btnStationLöschen"
        Me.btnStationLöschen.Size = New Size(140, 25)
        Me.btnStationLöschen.Text = "Station löschen"
        '
        'pnlDatabase
        '
        Me.pnlDatabase.Controls.Add(Me.Label13)
        Me.pnlDatabase.Controls.Add(Me.GroupBox2)
        Me.pnlDatabase.Dock = DockStyle.Fill
        Me.pnlDatabase.Name = "pnlDatabase"
        Me.pnlDatabase.Visible = False
        Me.Label13.AutoSize = True
        Me.Label13.Location = New Point(10, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Datenbankzugang"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtHost)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.txtPort)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtDatabase)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtUsername)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.txtPassword)
        Me.GroupBox2.Controls.Add(Me.btnDatabaseSpeichern)
        Me.GroupBox2.Location = New Point(10, 28)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New Size(380, 205)
        Me.GroupBox2.Text = "Zugangsdaten"
        Me.Label7.AutoSize = True
        Me.Label7.Location = New Point(15, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Host:"
        Me.txtHost.Location = New Point(140, 24)
        Me.txtHost.Name = "txtHost"
        Me.txtHost.Size = New Size(220, 20)
        Me.Label10.AutoSize = True
        Me.Label10.Location = New Point(15, 55)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Port:"
        Me.txtPort.Location = New Point(140, 52)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New Size(220, 20)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New Point(15, 83)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Datenbank:"
        Me.txtDatabase.Location = New Point(140, 80)
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.Size = New Size(220, 20)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New Point(15, 111)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Benutzer:"
        Me.txtUsername.Location = New Point(140, 108)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New Size(220, 20)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New Point(15, 139)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Passwort:"
        Me.txtPassword.Location = New Point(140, 136)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = "*"c
        Me.txtPassword.Size = New Size(220, 20)
        Me.btnDatabaseSpeichern.Location = New Point(140, 168)
        Me.btnDatabaseSpeichern.Name = "btnDatabaseSpeichern"
        Me.btnDatabaseSpeichern.Size = New Size(120, 25)
        Me.btnDatabaseSpeichern.Text = "Speichern"
        '
        'pnlSMTP
        '
        Me.pnlSMTP.Controls.Add(Me.Label19)
        Me.pnlSMTP.Controls.Add(Me.GroupBox3)
        Me.pnlSMTP.Dock = DockStyle.Fill
        Me.pnlSMTP.Name = "pnlSMTP"
        Me.pnlSMTP.Visible = False
        Me.Label19.AutoSize = True
        Me.Label19.Location = New Point(10, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Text = "Mailserverzugang (SMTP)"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.txtSMTPHost)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.txtSMTPPort)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.txtSMTPUser)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.txtSMTPPassword)
        Me.GroupBox3.Controls.Add(Me.Label62)
        Me.GroupBox3.Controls.Add(Me.txtSMTPSenderAddress)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.bmbAuth)
        Me.GroupBox3.Controls.Add(Me.btnSMTPSpeichern)
        Me.GroupBox3.Location = New Point(10, 28)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New Size(380, 233)
        Me.GroupBox3.Text = "Zugangsdaten"
        Me.Label18.AutoSize = True
        Me.Label18.Location = New Point(15, 27)
        Me.Label18.Name = "Label18"
        Me.Label18.Text = "Host:"
        Me.txtSMTPHost.Location = New Point(140, 24)
        Me.txtSMTPHost.Name = "txtSMTPHost"
        Me.txtSMTPHost.Size = New Size(220, 20)
        Me.Label17.AutoSize = True
        Me.Label17.Location = New Point(15, 55)
        Me.Label17.Name = "Label17"
        Me.Label17.Text = "Port:"
        Me.txtSMTPPort.Location = New Point(140, 52)
        Me.txtSMTPPort.Name = "txtSMTPPort"
        Me.txtSMTPPort.Size = New Size(220, 20)
        Me.Label15.AutoSize = True
        Me.Label15.Location = New Point(15, 83)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Benutzer:"
        Me.txtSMTPUser.Location = New Point(140, 80)
        Me.txtSMTPUser.Name = "txtSMTPUser"
        Me.txtSMTPUser.Size = New Size(220, 20)
        Me.Label14.AutoSize = True
        Me.Label14.Location = New Point(15, 111)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Passwort:"
        Me.txtSMTPPassword.Location = New Point(140, 108)
        Me.txtSMTPPassword.Name = "txtSMTPPassword"
        Me.txtSMTPPassword.PasswordChar = "*"c
        Me.txtSMTPPassword.Size = New Size(220, 20)
        Me.Label62.AutoSize = True
        Me.Label62.Location = New Point(15, 139)
        Me.Label62.Name = "Label62"
        Me.Label62.Text = "Absenderadresse:"
        Me.txtSMTPSenderAddress.Location = New Point(140, 136)
        Me.txtSMTPSenderAddress.Name = "txtSMTPSenderAddress"
        Me.txtSMTPSenderAddress.Size = New Size(220, 20)
        Me.Label16.AutoSize = True
        Me.Label16.Location = New Point(15, 167)
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "Authentifizierung:"
        Me.bmbAuth.DropDownStyle = ComboBoxStyle.DropDownList
        Me.bmbAuth.Location = New Point(140, 164)
        Me.bmbAuth.Name = "bmbAuth"
        Me.bmbAuth.Size = New Size(220, 21)
        Me.btnSMTPSpeichern.Location = New Point(140, 196)
        Me.btnSMTPSpeichern.Name = "btnSMTPSpeichern"
        Me.btnSMTPSpeichern.Size = New Size(120, 25)
        Me.btnSMTPSpeichern.Text = "Speichern"
        '
        'pnlWaitForWord
        '
        Me.pnlWaitForWord.Controls.Add(Me.GroupBox7)
        Me.pnlWaitForWord.Dock = DockStyle.Fill
        Me.pnlWaitForWord.Name = "pnlWaitForWord"
        Me.pnlWaitForWord.Visible = False
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label185)
        Me.GroupBox7.Controls.Add(Me.Label179)
        Me.GroupBox7.Location = New Point(10, 10)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New Size(380, 75)
        Me.GroupBox7.Text = "Bitte warten"
        Me.Label185.AutoSize = True
        Me.Label185.Location = New Point(15, 24)
        Me.Label185.Name = "Label185"
        Me.Label185.Text = "Das Word-Dokument wird geladen."
        Me.Label179.AutoSize = True
        Me.Label179.Location = New Point(15, 46)
        Me.Label179.Name = "Label179"
        Me.Label179.Text = "Bitte warten Sie, bis Word bereit ist."
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label182)
        Me.GroupBox8.Controls.Add(Me.txtBrowse)
        Me.GroupBox8.Controls.Add(Me.btnBrowse)
        Me.GroupBox8.Controls.Add(Me.Label183)
        Me.GroupBox8.Controls.Add(Me.btnTestTemplate)
        Me.pnlVorlagen.Controls.Add(Me.GroupBox8)
        Me.GroupBox8.Location = New Point(500, 234)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New Size(380, 110)
        Me.GroupBox8.Text = "Vorlage testen"
        Me.Label182.AutoSize = True
        Me.Label182.Location = New Point(15, 27)
        Me.Label182.Name = "Label182"
        Me.Label182.Text = "Vorlage:"
        Me.txtBrowse.Location = New Point(80, 24)
        Me.txtBrowse.Name = "txtBrowse"
        Me.txtBrowse.Size = New Size(250, 20)
        Me.btnBrowse.Location = New Point(336, 22)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New Size(30, 23)
        Me.btnBrowse.Text = "..."
        Me.Label183.AutoSize = True
        Me.Label183.Location = New Point(15, 55)
        Me.Label183.Name = "Label183"
        Me.Label183.Text = "Vorlage mit dem gewählten Datensatz füllen:"
        Me.btnTestTemplate.Location = New Point(80, 75)
        Me.btnTestTemplate.Name = "btnTestTemplate"
        Me.btnTestTemplate.Size = New Size(120, 23)
        Me.btnTestTemplate.Text = "Testen"
        CType(Me.dgXLSvorschau, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.pnlWaitForWord.ResumeLayout(False)
        Me.pnlWaitForWord.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.pnlSMTP.ResumeLayout(False)
        Me.pnlSMTP.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.pnlDatabase.ResumeLayout(False)
        Me.pnlDatabase.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlModule.ResumeLayout(False)
        Me.pnlModule.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.pnlSparten.ResumeLayout(False)
        Me.pnlSparten.PerformLayout()
        Me.tcVersicherungen.ResumeLayout(False)
        Me.pnlVersicherungen.ResumeLayout(False)
        Me.pnlVersicherungen.PerformLayout()
        Me.tcVereine.ResumeLayout(False)
        Me.pnlVereine.ResumeLayout(False)
        Me.pnlVereine.PerformLayout()
        Me.gbImportEmail.ResumeLayout(False)
        Me.gbImportEmail.PerformLayout()
        Me.gbImportVersicherungen.ResumeLayout(False)
        Me.gbImportVersicherungen.PerformLayout()
        Me.gbImportMitglieder.ResumeLayout(False)
        Me.gbImportMitglieder.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.pnlXLSImport.ResumeLayout(False)
        Me.pnlXLSImport.PerformLayout()
    End Sub

End Class
