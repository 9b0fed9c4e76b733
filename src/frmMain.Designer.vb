Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents Ribbon1 As System.Windows.Forms.Ribbon
    Friend WithEvents tabDaten As System.Windows.Forms.RibbonTab
    Friend WithEvents panDatensatz As System.Windows.Forms.RibbonPanel
    Friend WithEvents btnNeu As System.Windows.Forms.RibbonButton
    Friend WithEvents btnEditieren As System.Windows.Forms.RibbonButton
    Friend WithEvents btnLöschen As System.Windows.Forms.RibbonButton
    Friend WithEvents sep1 As System.Windows.Forms.RibbonSeparator
    Friend WithEvents btnNotizen As System.Windows.Forms.RibbonButton
    Friend WithEvents btnDokumente As System.Windows.Forms.RibbonButton
    Friend WithEvents panSelect As System.Windows.Forms.RibbonPanel
    Friend WithEvents grpManage As System.Windows.Forms.RibbonItemGroup
    Friend WithEvents btnVereine As System.Windows.Forms.RibbonButton
    Friend WithEvents btnVersicherungen As System.Windows.Forms.RibbonButton
    Friend WithEvents tabEinstellungen As System.Windows.Forms.RibbonTab
    Friend WithEvents dgView As System.Windows.Forms.DataGridView
    Friend WithEvents barStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents btnVereineNeu As System.Windows.Forms.RibbonButton
    Friend WithEvents btnVereineEditieren As System.Windows.Forms.RibbonButton
    Friend WithEvents btnVersicherungenNeu As System.Windows.Forms.RibbonButton
    Friend WithEvents btnVersicherungenEditieren As System.Windows.Forms.RibbonButton
    Friend WithEvents tabKonfiguration As System.Windows.Forms.RibbonPanel
    Friend WithEvents tabZugangsdaten As System.Windows.Forms.RibbonPanel
    Friend WithEvents btnDatabase As System.Windows.Forms.RibbonButton
    Friend WithEvents btnSmtp As System.Windows.Forms.RibbonButton
    Friend WithEvents btnModule As System.Windows.Forms.RibbonButton
    Friend WithEvents menuVereine As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnBuchung1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnMailing1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuVersicherungen As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnEdit2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnBuchung2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnMailing2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuMailinglist As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnEdit3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnMailing3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnArchiv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnArchiv2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNotizenAnsehen1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnDokumenteAnsehen1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnNotizenAnsehen2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnDokumenteAnsehen2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuNeueNotiz As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NeueNotizToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNeueNotiz1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNeueNotiz2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNeueNotiz3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents menuNeuesDokument As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NeuesDokumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AusDateiImportierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DirektscanTwainToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNotizenAnsehen3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnDokumenteAnsehen3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnEinstellungen As System.Windows.Forms.RibbonButton
    Friend WithEvents tabLog As System.Windows.Forms.RibbonPanel
    Friend WithEvents btnLog As System.Windows.Forms.RibbonButton
    Friend WithEvents pnlModule As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkMailing As System.Windows.Forms.CheckBox
    Friend WithEvents chkBanking As System.Windows.Forms.CheckBox
    Friend WithEvents chkDokumente As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotizen As System.Windows.Forms.CheckBox
    Friend WithEvents btnModuleSpeichern As System.Windows.Forms.Button
    Friend WithEvents pnlDatabase As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnDatabaseSpeichern As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtHost As System.Windows.Forms.TextBox
    Friend WithEvents txtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents pnlSMTP As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSMTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtSMTPUser As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtSMTPPort As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtSMTPHost As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnSMTPSpeichern As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents bmbAuth As System.Windows.Forms.ComboBox
    Friend WithEvents dgLog As System.Windows.Forms.DataGridView
    Friend WithEvents pnlMitgliedEditieren As System.Windows.Forms.Panel
    Friend WithEvents gbMitgliedEditieren As System.Windows.Forms.GroupBox
    Friend WithEvents txtMitgliedsnr As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblMitgliedEditieren As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cmbBundesland As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSchulform As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtOrt As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtPLZ As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtStraße As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtTelefon As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents dtpEintritt As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtBLZ As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtBank As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtKontonr As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtInhaber As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtAlteID As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents btnMitgliedSpeichern As System.Windows.Forms.Button
    Friend WithEvents pnlEmail As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnEmailSpeichern As System.Windows.Forms.Button
    Friend WithEvents txtAdresse As System.Windows.Forms.TextBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents cmbSchulform2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents cmbBundesland2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents txtMailID As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents lblMailTitel As System.Windows.Forms.Label
    Friend WithEvents btnClean As System.Windows.Forms.RibbonButton
    Friend WithEvents pnlVersicherungsnehmer As System.Windows.Forms.Panel
    Friend WithEvents lblVersicherungsText As System.Windows.Forms.Label
    Friend WithEvents lblDatensätze As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SysInfo As ctlSysInfo
    Friend WithEvents pnlFilters As System.Windows.Forms.Panel
    Friend WithEvents bsDatensatz As System.Windows.Forms.BindingSource
    Friend WithEvents bsLog As System.Windows.Forms.BindingSource
    Friend WithEvents pnlVereine As System.Windows.Forms.Panel
    Friend WithEvents lblVereine As System.Windows.Forms.Label
    Friend WithEvents tcVereine As System.Windows.Forms.TabControl
    Friend WithEvents pnlVersicherungen As System.Windows.Forms.Panel
    Friend WithEvents tcVersicherungen As System.Windows.Forms.TabControl
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents dgBuchungen As System.Windows.Forms.DataGridView
    Friend WithEvents panEmail As System.Windows.Forms.RibbonPanel
    Friend WithEvents btnEmailSenden As System.Windows.Forms.RibbonButton
    Friend WithEvents btnEmailliste As System.Windows.Forms.RibbonButton
    Friend WithEvents btnEmailEinzel As System.Windows.Forms.RibbonButton
    Friend WithEvents btnEmailMasse As System.Windows.Forms.RibbonButton
    Friend WithEvents bsBuchung As System.Windows.Forms.BindingSource
    Friend WithEvents panSerienbrief As System.Windows.Forms.RibbonPanel
    Friend WithEvents btnVorlagen As System.Windows.Forms.RibbonButton
    Friend WithEvents btnBriefe As System.Windows.Forms.RibbonButton
    Friend WithEvents btnEinzelbrief As System.Windows.Forms.RibbonButton
    Friend WithEvents btnSerienbrief As System.Windows.Forms.RibbonButton
    Friend WithEvents chkSerienbriefe As System.Windows.Forms.CheckBox
    Friend WithEvents menuBuchungen As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AlsErfolgreichMarkierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlsErfolglosMarkierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtGrund As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnBuchungWiederholen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlNotizen As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lvNotizen As System.Windows.Forms.ListView
    Friend WithEvents Datum As System.Windows.Forms.ColumnHeader
    Friend WithEvents Betreff As System.Windows.Forms.ColumnHeader
    Friend WithEvents gbNotiz As System.Windows.Forms.GroupBox
    Friend WithEvents lblMitgliedID As System.Windows.Forms.Label
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents dtpDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnNotizLöschen As System.Windows.Forms.Button
    Friend WithEvents btnNotizEditieren As System.Windows.Forms.Button
    Friend WithEvents txtNachricht As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtBetreff As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlVorlagen As System.Windows.Forms.Panel
    Friend WithEvents gbVorlage As System.Windows.Forms.GroupBox
    Friend WithEvents lblID3 As System.Windows.Forms.Label
    Friend WithEvents btnVorlageLöschen As System.Windows.Forms.Button
    Friend WithEvents btnVorlageSpeichern As System.Windows.Forms.Button
    Friend WithEvents cmbVorlageKategorie As System.Windows.Forms.ComboBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents dtpVorlage As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtVorlageBeschreibung As System.Windows.Forms.TextBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents lvVorlagen As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnVorlageVorschau As System.Windows.Forms.Button
    Friend WithEvents menuNeueVorlage As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnNeueVorlage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnNotizNeu As System.Windows.Forms.Button
    Friend WithEvents btnAlleBuchungenWiederholen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnVorlageNeu As System.Windows.Forms.Button
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents txtBeitrag As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents lblDatensätze2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblAddInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tabZusatzfunktionen As System.Windows.Forms.RibbonTab
    Friend WithEvents panImportExport As System.Windows.Forms.RibbonPanel
    Friend WithEvents chkXLSExport As System.Windows.Forms.CheckBox
    Friend WithEvents btnImport As System.Windows.Forms.RibbonButton
    Friend WithEvents btnExport As System.Windows.Forms.RibbonButton
    Friend WithEvents chkXLSImport As System.Windows.Forms.CheckBox
    Friend WithEvents pnlFilters3 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents dgMailing As System.Windows.Forms.DataGridView
    Friend WithEvents bsEmail As System.Windows.Forms.BindingSource
    Friend WithEvents txtSMTPSenderAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSonderbeitrag As System.Windows.Forms.TextBox
    Friend WithEvents chkSonderbeitrag As System.Windows.Forms.CheckBox
    Friend WithEvents txtGebühr As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents dtpAbschlussdatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents txtGrundwert As System.Windows.Forms.TextBox
    Friend WithEvents lblGrundwert As System.Windows.Forms.Label
    Friend WithEvents txtVNInhaber As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtVNKonto As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtVNBLZ As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtVNBank As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents txtVNTelefon As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txtVNOrt As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents txtVNPLZ As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents txtVNStrasse As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents txtVNName As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents btnVersicherungSpeichern As System.Windows.Forms.Button
    Friend WithEvents txtVerwendungszweck As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents txtVersicherungsID As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents txtVMitgliedsnr As System.Windows.Forms.TextBox
    Friend WithEvents btnSuche As System.Windows.Forms.Button
    Friend WithEvents pnlFilters2 As System.Windows.Forms.Panel
    Friend WithEvents pnlDokumente As System.Windows.Forms.Panel
    Friend WithEvents btnDokumentNeu As System.Windows.Forms.Button
    Friend WithEvents pnlSysInfo As System.Windows.Forms.Panel
    Friend WithEvents gbDokumente As System.Windows.Forms.GroupBox
    Friend WithEvents btnDokumentvorschau As System.Windows.Forms.Button
    Friend WithEvents lblID2 As System.Windows.Forms.Label
    Friend WithEvents btnDokumentLöschen As System.Windows.Forms.Button
    Friend WithEvents lblMitgliedID2 As System.Windows.Forms.Label
    Friend WithEvents btnDokumentSpeichern As System.Windows.Forms.Button
    Friend WithEvents cmbKategorie As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dtpDokumenteDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtBeschreibung As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblTitle2 As System.Windows.Forms.Label
    Friend WithEvents lvDokumente As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtVNEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents pnlSparten As System.Windows.Forms.Panel
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents RibbonSeparator1 As System.Windows.Forms.RibbonSeparator
    Friend WithEvents btnSparten As System.Windows.Forms.RibbonButton
    Friend WithEvents dtpAustritt As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents pnlXLSImport As System.Windows.Forms.Panel
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents txtXLSPfad As System.Windows.Forms.TextBox
    Friend WithEvents btnXLSPfad As System.Windows.Forms.Button
    Friend WithEvents btnXLSladen As System.Windows.Forms.Button
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents dgXLSvorschau As System.Windows.Forms.DataGridView
    Friend WithEvents bsXLSImport As System.Windows.Forms.BindingSource
    Friend WithEvents gbImportMitglieder As System.Windows.Forms.GroupBox
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents txtLineOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportName As System.Windows.Forms.ComboBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportBundesland As System.Windows.Forms.ComboBox
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportSparte As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXLSImportVNKontoinhaber As System.Windows.Forms.ComboBox
    Friend WithEvents Label121 As System.Windows.Forms.Label
    Friend WithEvents Label122 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVNKonto As System.Windows.Forms.ComboBox
    Friend WithEvents Label123 As System.Windows.Forms.Label
    Friend WithEvents Label124 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVNBank As System.Windows.Forms.ComboBox
    Friend WithEvents Label125 As System.Windows.Forms.Label
    Friend WithEvents Label126 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportEnddatum As System.Windows.Forms.ComboBox
    Friend WithEvents Label127 As System.Windows.Forms.Label
    Friend WithEvents Label128 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportAbschlussdatum As System.Windows.Forms.ComboBox
    Friend WithEvents Label129 As System.Windows.Forms.Label
    Friend WithEvents Label130 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVNEmail As System.Windows.Forms.ComboBox
    Friend WithEvents Label133 As System.Windows.Forms.Label
    Friend WithEvents Label134 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVNTelefon As System.Windows.Forms.ComboBox
    Friend WithEvents Label135 As System.Windows.Forms.Label
    Friend WithEvents Label136 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVNOrt As System.Windows.Forms.ComboBox
    Friend WithEvents Label137 As System.Windows.Forms.Label
    Friend WithEvents Label138 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVNPLZ As System.Windows.Forms.ComboBox
    Friend WithEvents Label139 As System.Windows.Forms.Label
    Friend WithEvents Label140 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVNStraße As System.Windows.Forms.ComboBox
    Friend WithEvents Label141 As System.Windows.Forms.Label
    Friend WithEvents Label142 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVersicherungsnehmer As System.Windows.Forms.ComboBox
    Friend WithEvents Label143 As System.Windows.Forms.Label
    Friend WithEvents Label144 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVerwaltungsgebühr As System.Windows.Forms.ComboBox
    Friend WithEvents Label145 As System.Windows.Forms.Label
    Friend WithEvents Label146 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportGrundwert As System.Windows.Forms.ComboBox
    Friend WithEvents Label147 As System.Windows.Forms.Label
    Friend WithEvents Label148 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVerwendungszweck As System.Windows.Forms.ComboBox
    Friend WithEvents Label149 As System.Windows.Forms.Label
    Friend WithEvents Label150 As System.Windows.Forms.Label
    Friend WithEvents txtLineOffset2 As System.Windows.Forms.TextBox
    Friend WithEvents Label151 As System.Windows.Forms.Label
    Friend WithEvents Label152 As System.Windows.Forms.Label
    Friend WithEvents cmbImportType As System.Windows.Forms.ComboBox
    Friend WithEvents dtpEnddatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label153 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportMitgliedsnummer As System.Windows.Forms.ComboBox
    Friend WithEvents Label154 As System.Windows.Forms.Label
    Friend WithEvents Label155 As System.Windows.Forms.Label
    Friend WithEvents chkXLSImportAlteNr As System.Windows.Forms.CheckBox
    Friend WithEvents btnXLSHelp1 As System.Windows.Forms.Button
    Friend WithEvents btnXLSHelp2 As System.Windows.Forms.Button
    Friend WithEvents lstMitgliedsnummern As System.Windows.Forms.ListBox
    Friend WithEvents lstMitgliedsnummernAlt As System.Windows.Forms.ListBox
    Friend WithEvents gbImportEmail As System.Windows.Forms.GroupBox
    Friend WithEvents btnStartImportEmail As System.Windows.Forms.Button
    Friend WithEvents btnTabellePrüfenEmail As System.Windows.Forms.Button
    Friend WithEvents cmbXLSImportMSparte As System.Windows.Forms.ComboBox
    Friend WithEvents Label188 As System.Windows.Forms.Label
    Friend WithEvents Label189 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportMBundesland As System.Windows.Forms.ComboBox
    Friend WithEvents Label190 As System.Windows.Forms.Label
    Friend WithEvents Label191 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportMAdresse As System.Windows.Forms.ComboBox
    Friend WithEvents Label192 As System.Windows.Forms.Label
    Friend WithEvents Label193 As System.Windows.Forms.Label
    Friend WithEvents txtLineOffset3 As System.Windows.Forms.TextBox
    Friend WithEvents Label194 As System.Windows.Forms.Label
    Friend WithEvents Label195 As System.Windows.Forms.Label
    Friend WithEvents txtVZusatzbeitrag As System.Windows.Forms.TextBox
    Friend WithEvents Label131 As System.Windows.Forms.Label
    Friend WithEvents txtVNVorname As System.Windows.Forms.TextBox
    Friend WithEvents Label132 As System.Windows.Forms.Label
    Friend WithEvents cmbVNAnrede As System.Windows.Forms.ComboBox
    Friend WithEvents Label156 As System.Windows.Forms.Label
    Friend WithEvents Label157 As System.Windows.Forms.Label
    Friend WithEvents Label159 As System.Windows.Forms.Label
    Friend WithEvents Label158 As System.Windows.Forms.Label
    Friend WithEvents Label160 As System.Windows.Forms.Label
    Friend WithEvents cmbAnrede As System.Windows.Forms.ComboBox
    Friend WithEvents Label161 As System.Windows.Forms.Label
    Friend WithEvents txtAnsprechpartnerVorname As System.Windows.Forms.TextBox
    Friend WithEvents Label162 As System.Windows.Forms.Label
    Friend WithEvents txtAnsprechpartner As System.Windows.Forms.TextBox
    Friend WithEvents Label163 As System.Windows.Forms.Label
    Friend WithEvents txtZusatzbeitrag As System.Windows.Forms.TextBox
    Friend WithEvents Label164 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVersicherungsnehmerAnrede As System.Windows.Forms.ComboBox
    Friend WithEvents Label167 As System.Windows.Forms.Label
    Friend WithEvents Label168 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVersicherungsnehmerVorname As System.Windows.Forms.ComboBox
    Friend WithEvents Label165 As System.Windows.Forms.Label
    Friend WithEvents Label166 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVZusatzbeitrag As System.Windows.Forms.ComboBox
    Friend WithEvents Label169 As System.Windows.Forms.Label
    Friend WithEvents Label170 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportAnsprechpartnerVorname As System.Windows.Forms.ComboBox
    Friend WithEvents Label171 As System.Windows.Forms.Label
    Friend WithEvents Label172 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportAnsprechpartnerAnrede As System.Windows.Forms.ComboBox
    Friend WithEvents Label173 As System.Windows.Forms.Label
    Friend WithEvents Label174 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportZusatzbeitrag As System.Windows.Forms.ComboBox
    Friend WithEvents Label175 As System.Windows.Forms.Label
    Friend WithEvents Label176 As System.Windows.Forms.Label
    Friend WithEvents grpSelect As System.Windows.Forms.RibbonItemGroup
    Friend WithEvents cmbSelect As System.Windows.Forms.RibbonButton
    Friend WithEvents btnRefresh As System.Windows.Forms.RibbonButton
    Friend WithEvents ctlLoadControl As NOAH.ctlLoading
    Friend WithEvents btnBriefVerlauf As System.Windows.Forms.RibbonButton
    Friend WithEvents dgBriefe As System.Windows.Forms.DataGridView
    Friend WithEvents pnlFilters4 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents bsBriefe As System.Windows.Forms.BindingSource
    Friend WithEvents pnlNachricht As System.Windows.Forms.Panel
    Friend WithEvents Label177 As System.Windows.Forms.Label
    Friend WithEvents lnkNachricht As System.Windows.Forms.LinkLabel
    Friend WithEvents lblNachricht As System.Windows.Forms.Label
    Friend WithEvents Label178 As System.Windows.Forms.Label
    Friend WithEvents lblNachricht2 As System.Windows.Forms.Label
    Friend WithEvents panBuchung As System.Windows.Forms.RibbonPanel
    Friend WithEvents btnBuchung As System.Windows.Forms.RibbonButton
    Friend WithEvents btnEinzelbuchung As System.Windows.Forms.RibbonButton
    Friend WithEvents btnMassenbuchung As System.Windows.Forms.RibbonButton
    Friend WithEvents btnBuchungsAnsicht As System.Windows.Forms.RibbonButton
    Friend WithEvents panAnsicht As System.Windows.Forms.RibbonPanel
    Friend WithEvents btnSichten As System.Windows.Forms.RibbonButton
    Friend WithEvents btnSpezialselektion As System.Windows.Forms.RibbonButton
    Friend WithEvents btnSelektionMulti As System.Windows.Forms.RibbonButton
    Friend WithEvents btnSelektionSpezial As System.Windows.Forms.RibbonButton
    Friend WithEvents pnlWaitForWord As System.Windows.Forms.Panel
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label185 As System.Windows.Forms.Label
    Friend WithEvents Label179 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents btnTestTemplate As System.Windows.Forms.Button
    Friend WithEvents txtBrowse As System.Windows.Forms.TextBox
    Friend WithEvents Label182 As System.Windows.Forms.Label
    Friend WithEvents Label183 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents panNOAHinfo As System.Windows.Forms.RibbonPanel
    Friend WithEvents btnFeedback As System.Windows.Forms.RibbonButton
    Friend WithEvents btnInfo As System.Windows.Forms.RibbonButton
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents lstStations As System.Windows.Forms.ListBox
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents btnStationLöschen As System.Windows.Forms.Button
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSparteEditieren As System.Windows.Forms.Button
    Friend WithEvents btnSparteHinzufügen As System.Windows.Forms.Button
    Friend WithEvents lstSparten As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbSpalte10 As System.Windows.Forms.ComboBox
    Friend WithEvents txtSpalte10 As System.Windows.Forms.TextBox
    Friend WithEvents btnSpalte10 As System.Windows.Forms.Button
    Friend WithEvents btnSpalte30 As System.Windows.Forms.Button
    Friend WithEvents cmbSpalte30 As System.Windows.Forms.ComboBox
    Friend WithEvents txtSpalte30 As System.Windows.Forms.TextBox
    Friend WithEvents btnSpalte20 As System.Windows.Forms.Button
    Friend WithEvents cmbSpalte20 As System.Windows.Forms.ComboBox
    Friend WithEvents txtSpalte20 As System.Windows.Forms.TextBox
    Friend WithEvents Label180 As System.Windows.Forms.Label
    Friend WithEvents Spaltenbezeichnung As System.Windows.Forms.Label
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents Label181 As System.Windows.Forms.Label
    Friend WithEvents Label184 As System.Windows.Forms.Label
    Friend WithEvents btnSpalte03 As System.Windows.Forms.Button
    Friend WithEvents cmbSpalte03 As System.Windows.Forms.ComboBox
    Friend WithEvents txtSpalte03 As System.Windows.Forms.TextBox
    Friend WithEvents btnSpalte02 As System.Windows.Forms.Button
    Friend WithEvents cmbSpalte02 As System.Windows.Forms.ComboBox
    Friend WithEvents txtSpalte02 As System.Windows.Forms.TextBox
    Friend WithEvents btnSpalte01 As System.Windows.Forms.Button
    Friend WithEvents cmbSpalte01 As System.Windows.Forms.ComboBox
    Friend WithEvents txtSpalte01 As System.Windows.Forms.TextBox
    Friend WithEvents txtZusatzspalte3 As System.Windows.Forms.TextBox
    Friend WithEvents lblZusatzspalte3 As System.Windows.Forms.Label
    Friend WithEvents txtZusatzspalte2 As System.Windows.Forms.TextBox
    Friend WithEvents lblZusatzspalte2 As System.Windows.Forms.Label
    Friend WithEvents txtZusatzspalte1 As System.Windows.Forms.TextBox
    Friend WithEvents lblZusatzspalte1 As System.Windows.Forms.Label
    Friend WithEvents txtKommentar As System.Windows.Forms.TextBox
    Friend WithEvents Label186 As System.Windows.Forms.Label
    Friend WithEvents chkZusatzspalte3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZusatzspalte2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZusatzspalte1 As System.Windows.Forms.CheckBox
    Friend WithEvents lblVZusatzspalte3 As System.Windows.Forms.Label
    Friend WithEvents chkVZusatzspalte3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVZusatzspalte2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVZusatzspalte1 As System.Windows.Forms.CheckBox
    Friend WithEvents txtVZusatzspalte3 As System.Windows.Forms.TextBox
    Friend WithEvents txtVZusatzspalte2 As System.Windows.Forms.TextBox
    Friend WithEvents lblVZusatzspalte2 As System.Windows.Forms.Label
    Friend WithEvents txtVZusatzspalte1 As System.Windows.Forms.TextBox
    Friend WithEvents lblVZusatzspalte1 As System.Windows.Forms.Label
    Friend WithEvents txtVKommentar As System.Windows.Forms.TextBox
    Friend WithEvents Label197 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportKommentar As System.Windows.Forms.ComboBox
    Friend WithEvents Label187 As System.Windows.Forms.Label
    Friend WithEvents Label196 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportZusatzspalte3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label198 As System.Windows.Forms.Label
    Friend WithEvents lblXLSImportZusatzspalte3 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportZusatzspalte1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label200 As System.Windows.Forms.Label
    Friend WithEvents lblXLSImportZusatzspalte1 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportZusatzspalte2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label199 As System.Windows.Forms.Label
    Friend WithEvents lblXLSImportZusatzspalte2 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVZusatzspalte1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label201 As System.Windows.Forms.Label
    Friend WithEvents lblXLSImportVZusatzspalte1 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVZusatzspalte2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label203 As System.Windows.Forms.Label
    Friend WithEvents lblXLSImportVZusatzspalte2 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVZusatzspalte3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label205 As System.Windows.Forms.Label
    Friend WithEvents lblXLSImportVZusatzspalte3 As System.Windows.Forms.Label
    Friend WithEvents cmbXLSImportVKommentar As System.Windows.Forms.ComboBox
    Friend WithEvents Label202 As System.Windows.Forms.Label
    Friend WithEvents Label204 As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ZuDiesemEintragInGruppentabelleSpringenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents panStatistiken As System.Windows.Forms.RibbonPanel
    Friend WithEvents btnBeitragssummen As System.Windows.Forms.RibbonButton
    Friend WithEvents btnNeueNotiz4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnTeamviewer As System.Windows.Forms.RibbonButton
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnVerschieben As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnVersicherungKopieren As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label206 As System.Windows.Forms.Label
    Friend WithEvents cmbVSSparte As System.Windows.Forms.ComboBox
    Friend WithEvents lblDB As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents chkLöschen As System.Windows.Forms.CheckBox
    Friend WithEvents panLöschen As System.Windows.Forms.RibbonPanel
    Friend WithEvents btnDatensatzLöschen As System.Windows.Forms.RibbonButton
    Friend WithEvents btnDatensatzLöschenEinzel As System.Windows.Forms.RibbonButton
    Friend WithEvents btnDatensatzLöschenMasse As System.Windows.Forms.RibbonButton
    Friend WithEvents btnSichtProfile As System.Windows.Forms.RibbonButton
    Friend WithEvents RibbonSeparator2 As System.Windows.Forms.RibbonSeparator
    Friend WithEvents btnSichtSpeichern As System.Windows.Forms.RibbonButton
    Friend WithEvents RibbonSeparator3 As System.Windows.Forms.RibbonSeparator
    Friend WithEvents pnlSichtprofile As System.Windows.Forms.Panel
    Friend WithEvents Label207 As System.Windows.Forms.Label
    Friend WithEvents lvSichtprofile As System.Windows.Forms.ListView
    Friend WithEvents gbAnsichtsprofil As System.Windows.Forms.GroupBox
    Friend WithEvents btnSPLöschen As System.Windows.Forms.Button
    Friend WithEvents btnSPSpeichern As System.Windows.Forms.Button
    Friend WithEvents profilname As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmbFelder As System.Windows.Forms.ComboBox
    Friend WithEvents Label208 As System.Windows.Forms.Label
    Friend WithEvents Label209 As System.Windows.Forms.Label
    Friend WithEvents lvSPFelder As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblTabellentyp As System.Windows.Forms.Label
    Friend WithEvents Label210 As System.Windows.Forms.Label
    Friend WithEvents btnFeldFilter As System.Windows.Forms.Button
    Friend WithEvents btnFeldRunter As System.Windows.Forms.Button
    Friend WithEvents btnFeldHoch As System.Windows.Forms.Button
    Friend WithEvents cmbSortDir As System.Windows.Forms.ComboBox
    Friend WithEvents imglistSPTypen As System.Windows.Forms.ImageList
    Friend WithEvents btnSichtprofilNeu As System.Windows.Forms.Button
    Friend WithEvents menuNeuesAnsichtsprofil As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiNeuesProfil As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnHandbuch As System.Windows.Forms.RibbonButton
    Friend WithEvents chkNewsletter As System.Windows.Forms.CheckBox
    Friend WithEvents chkVNNewsletter As System.Windows.Forms.CheckBox
    Friend WithEvents chkEMNewsletter As System.Windows.Forms.CheckBox
    Friend WithEvents btnAddIBAN As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnUnterrichtung As System.Windows.Forms.RibbonButton
    Friend WithEvents chkXLSImportMitgliederIBAN As System.Windows.Forms.CheckBox
    Friend WithEvents chkXLSImportVNIBAN As System.Windows.Forms.CheckBox
    Friend WithEvents btnSEPAHandbuch As System.Windows.Forms.RibbonButton
    Friend WithEvents RibbonButton1 As System.Windows.Forms.RibbonButton
    Friend WithEvents btnUnterrichtungEinzel As System.Windows.Forms.RibbonButton
    Friend WithEvents btnUnterrichtungMasse As System.Windows.Forms.RibbonButton
    Friend WithEvents dtpSEPAUnterrichtung As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label211 As System.Windows.Forms.Label
    Friend WithEvents dtpVNSEPAUnterrichtung As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label212 As System.Windows.Forms.Label
    Friend WithEvents Label213 As System.Windows.Forms.Label
    Friend WithEvents btnUpdateHistory As System.Windows.Forms.RibbonButton

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Die Seiten der Bearbeitungs- und Einstellungsansichten legen InitializeBearbeitungsPanels
    '(frmMain.Bearbeiten.Designer.vb) und InitializeEinstellungsPanels (frmMain.Einstellungen.Designer.vb) an.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.imglistSPTypen = New System.Windows.Forms.ImageList(Me.components)
        Me.bsDatensatz = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsLog = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsBuchung = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsEmail = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsBriefe = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsXLSImport = New System.Windows.Forms.BindingSource(Me.components)
        Me.menuVereine = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnArchiv = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnNotizenAnsehen1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDokumenteAnsehen1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBuchung1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnMailing1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnVerschieben = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuVersicherungen = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnEdit2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnArchiv2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBuchung2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnMailing2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNotizenAnsehen2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDokumenteAnsehen2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnVersicherungKopieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuMailinglist = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnEdit3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnMailing3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnNotizenAnsehen3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDokumenteAnsehen3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuBuchungen = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AlsErfolgreichMarkierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlsErfolglosMarkierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBuchungWiederholen = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAlleBuchungenWiederholen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZuDiesemEintragInGruppentabelleSpringenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtGrund = New System.Windows.Forms.ToolStripTextBox()
        Me.menuNeueNotiz = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NeueNotizToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNeueNotiz1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNeueNotiz2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNeueNotiz3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNeueNotiz4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuNeuesDokument = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NeuesDokumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AusDateiImportierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DirektscanTwainToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuNeueVorlage = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnNeueVorlage = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuNeuesAnsichtsprofil = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiNeuesProfil = New System.Windows.Forms.ToolStripMenuItem()
        Me.Ribbon1 = New System.Windows.Forms.Ribbon()
        Me.tabDaten = New System.Windows.Forms.RibbonTab()
        Me.panSelect = New System.Windows.Forms.RibbonPanel()
        Me.grpSelect = New System.Windows.Forms.RibbonItemGroup()
        Me.cmbSelect = New System.Windows.Forms.RibbonButton()
        Me.btnRefresh = New System.Windows.Forms.RibbonButton()
        Me.grpManage = New System.Windows.Forms.RibbonItemGroup()
        Me.btnVereine = New System.Windows.Forms.RibbonButton()
        Me.btnVereineNeu = New System.Windows.Forms.RibbonButton()
        Me.btnVereineEditieren = New System.Windows.Forms.RibbonButton()
        Me.RibbonSeparator1 = New System.Windows.Forms.RibbonSeparator()
        Me.btnSparten = New System.Windows.Forms.RibbonButton()
        Me.btnVersicherungen = New System.Windows.Forms.RibbonButton()
        Me.btnVersicherungenNeu = New System.Windows.Forms.RibbonButton()
        Me.btnVersicherungenEditieren = New System.Windows.Forms.RibbonButton()
        Me.panDatensatz = New System.Windows.Forms.RibbonPanel()
        Me.btnNeu = New System.Windows.Forms.RibbonButton()
        Me.btnEditieren = New System.Windows.Forms.RibbonButton()
        Me.btnLöschen = New System.Windows.Forms.RibbonButton()
        Me.sep1 = New System.Windows.Forms.RibbonSeparator()
        Me.btnNotizen = New System.Windows.Forms.RibbonButton()
        Me.btnDokumente = New System.Windows.Forms.RibbonButton()
        Me.panAnsicht = New System.Windows.Forms.RibbonPanel()
        Me.btnSichten = New System.Windows.Forms.RibbonButton()
        Me.btnSichtProfile = New System.Windows.Forms.RibbonButton()
        Me.RibbonSeparator2 = New System.Windows.Forms.RibbonSeparator()
        Me.btnSichtSpeichern = New System.Windows.Forms.RibbonButton()
        Me.RibbonSeparator3 = New System.Windows.Forms.RibbonSeparator()
        Me.btnSpezialselektion = New System.Windows.Forms.RibbonButton()
        Me.btnSelektionMulti = New System.Windows.Forms.RibbonButton()
        Me.btnSelektionSpezial = New System.Windows.Forms.RibbonButton()
        Me.panEmail = New System.Windows.Forms.RibbonPanel()
        Me.btnEmailSenden = New System.Windows.Forms.RibbonButton()
        Me.btnEmailEinzel = New System.Windows.Forms.RibbonButton()
        Me.btnEmailMasse = New System.Windows.Forms.RibbonButton()
        Me.btnEmailliste = New System.Windows.Forms.RibbonButton()
        Me.panSerienbrief = New System.Windows.Forms.RibbonPanel()
        Me.btnVorlagen = New System.Windows.Forms.RibbonButton()
        Me.btnBriefe = New System.Windows.Forms.RibbonButton()
        Me.btnEinzelbrief = New System.Windows.Forms.RibbonButton()
        Me.btnSerienbrief = New System.Windows.Forms.RibbonButton()
        Me.btnBriefVerlauf = New System.Windows.Forms.RibbonButton()
        Me.tabZusatzfunktionen = New System.Windows.Forms.RibbonTab()
        Me.panBuchung = New System.Windows.Forms.RibbonPanel()
        Me.btnBuchung = New System.Windows.Forms.RibbonButton()
        Me.btnEinzelbuchung = New System.Windows.Forms.RibbonButton()
        Me.btnMassenbuchung = New System.Windows.Forms.RibbonButton()
        Me.btnBuchungsAnsicht = New System.Windows.Forms.RibbonButton()
        Me.btnUnterrichtung = New System.Windows.Forms.RibbonButton()
        Me.btnUnterrichtungEinzel = New System.Windows.Forms.RibbonButton()
        Me.btnUnterrichtungMasse = New System.Windows.Forms.RibbonButton()
        Me.panImportExport = New System.Windows.Forms.RibbonPanel()
        Me.btnImport = New System.Windows.Forms.RibbonButton()
        Me.btnExport = New System.Windows.Forms.RibbonButton()
        Me.panStatistiken = New System.Windows.Forms.RibbonPanel()
        Me.btnBeitragssummen = New System.Windows.Forms.RibbonButton()
        Me.panLöschen = New System.Windows.Forms.RibbonPanel()
        Me.btnDatensatzLöschen = New System.Windows.Forms.RibbonButton()
        Me.btnDatensatzLöschenEinzel = New System.Windows.Forms.RibbonButton()
        Me.btnDatensatzLöschenMasse = New System.Windows.Forms.RibbonButton()
        Me.tabEinstellungen = New System.Windows.Forms.RibbonTab()
        Me.tabKonfiguration = New System.Windows.Forms.RibbonPanel()
        Me.btnModule = New System.Windows.Forms.RibbonButton()
        Me.btnEinstellungen = New System.Windows.Forms.RibbonButton()
        Me.tabZugangsdaten = New System.Windows.Forms.RibbonPanel()
        Me.btnDatabase = New System.Windows.Forms.RibbonButton()
        Me.btnSmtp = New System.Windows.Forms.RibbonButton()
        Me.tabLog = New System.Windows.Forms.RibbonPanel()
        Me.btnLog = New System.Windows.Forms.RibbonButton()
        Me.btnClean = New System.Windows.Forms.RibbonButton()
        Me.panNOAHinfo = New System.Windows.Forms.RibbonPanel()
        Me.btnFeedback = New System.Windows.Forms.RibbonButton()
        Me.btnInfo = New System.Windows.Forms.RibbonButton()
        Me.btnTeamviewer = New System.Windows.Forms.RibbonButton()
        Me.btnHandbuch = New System.Windows.Forms.RibbonButton()
        Me.btnSEPAHandbuch = New System.Windows.Forms.RibbonButton()
        Me.btnUpdateHistory = New System.Windows.Forms.RibbonButton()
        Me.RibbonButton1 = New System.Windows.Forms.RibbonButton()
        Me.barStatus = New System.Windows.Forms.StatusStrip()
        Me.lblDatensätze = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDatensätze2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblAddInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDB = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dgView = New System.Windows.Forms.DataGridView()
        Me.dgBuchungen = New System.Windows.Forms.DataGridView()
        Me.dgMailing = New System.Windows.Forms.DataGridView()
        Me.dgBriefe = New System.Windows.Forms.DataGridView()
        Me.dgLog = New System.Windows.Forms.DataGridView()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.pnlFilters = New System.Windows.Forms.Panel()
        Me.pnlFilters2 = New System.Windows.Forms.Panel()
        Me.pnlFilters3 = New System.Windows.Forms.Panel()
        Me.pnlFilters4 = New System.Windows.Forms.Panel()
        Me.pnlSysInfo = New System.Windows.Forms.Panel()
        Me.SysInfo = New ctlSysInfo()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ctlLoadControl = New NOAH.ctlLoading()
        Me.menuVereine.SuspendLayout()
        Me.menuVersicherungen.SuspendLayout()
        Me.menuMailinglist.SuspendLayout()
        Me.menuBuchungen.SuspendLayout()
        Me.menuNeueNotiz.SuspendLayout()
        Me.menuNeuesDokument.SuspendLayout()
        Me.menuNeueVorlage.SuspendLayout()
        Me.menuNeuesAnsichtsprofil.SuspendLayout()
        Me.barStatus.SuspendLayout()
        CType(Me.dgView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgBuchungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgMailing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgBriefe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSysInfo.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgList (Dateityp-Symbole, zur Laufzeit gefüllt)
        '
        Me.imgList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgList.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        '
        'imglistSPTypen (0 = Verband, 1 = Versicherung, 2 = Mailingliste)
        '
        Me.imglistSPTypen.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imglistSPTypen.ImageSize = New System.Drawing.Size(16, 16)
        Me.imglistSPTypen.TransparentColor = System.Drawing.Color.Transparent
        Me.imglistSPTypen.Images.Add(Global.NOAH.My.Resources.Resources.Verbaende16x16)
        Me.imglistSPTypen.Images.Add(Global.NOAH.My.Resources.Resources.Versicherungen16x16)
        Me.imglistSPTypen.Images.Add(Global.NOAH.My.Resources.Resources.Mailing16x16)
        '
        'menuVereine
        '
        Me.menuVereine.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnEdit, Me.ToolStripMenuItem1, Me.btnArchiv, Me.ToolStripMenuItem2, Me.btnNotizenAnsehen1, Me.btnDokumenteAnsehen1, Me.ToolStripMenuItem11, Me.btnBuchung1, Me.btnMailing1, Me.ToolStripMenuItem6, Me.btnVerschieben})
        Me.menuVereine.Name = "menuVereine"
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Text = "Bearbeiten"
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.btnArchiv.Name = "btnArchiv"
        Me.btnArchiv.Text = "Archivieren"
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.btnNotizenAnsehen1.Name = "btnNotizenAnsehen1"
        Me.btnNotizenAnsehen1.Text = "Notizen anzeigen"
        Me.btnDokumenteAnsehen1.Name = "btnDokumenteAnsehen1"
        Me.btnDokumenteAnsehen1.Text = "Dokumente anzeigen"
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.btnBuchung1.Name = "btnBuchung1"
        Me.btnBuchung1.Text = "Buchung"
        Me.btnMailing1.Name = "btnMailing1"
        Me.btnMailing1.Text = "E-Mail senden"
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.btnVerschieben.Name = "btnVerschieben"
        Me.btnVerschieben.Text = "In andere Mitgliedergruppe verschieben"
        '
        'menuVersicherungen
        '
        Me.menuVersicherungen.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnEdit2, Me.btnArchiv2, Me.ToolStripSeparator1, Me.ToolStripMenuItem4, Me.ToolStripSeparator2, Me.btnBuchung2, Me.btnMailing2, Me.btnNotizenAnsehen2, Me.btnDokumenteAnsehen2, Me.ToolStripMenuItem7, Me.btnVersicherungKopieren})
        Me.menuVersicherungen.Name = "menuVersicherungen"
        Me.btnEdit2.Name = "btnEdit2"
        Me.btnEdit2.Text = "Bearbeiten"
        Me.btnArchiv2.Name = "btnArchiv2"
        Me.btnArchiv2.Text = "Archivieren"
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Text = "Zugehöriges Mitglied anzeigen"
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.btnBuchung2.Name = "btnBuchung2"
        Me.btnBuchung2.Text = "Buchung"
        Me.btnMailing2.Name = "btnMailing2"
        Me.btnMailing2.Text = "E-Mail senden"
        Me.btnNotizenAnsehen2.Name = "btnNotizenAnsehen2"
        Me.btnNotizenAnsehen2.Text = "Notizen anzeigen"
        Me.btnDokumenteAnsehen2.Name = "btnDokumenteAnsehen2"
        Me.btnDokumenteAnsehen2.Text = "Dokumente anzeigen"
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.btnVersicherungKopieren.Name = "btnVersicherungKopieren"
        Me.btnVersicherungKopieren.Text = "Versicherung kopieren"
        '
        'menuMailinglist
        '
        Me.menuMailinglist.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnEdit3, Me.btnDelete, Me.ToolStripMenuItem8, Me.btnMailing3, Me.ToolStripMenuItem12, Me.btnNotizenAnsehen3, Me.btnDokumenteAnsehen3})
        Me.menuMailinglist.Name = "menuMailinglist"
        Me.btnEdit3.Name = "btnEdit3"
        Me.btnEdit3.Text = "Bearbeiten"
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Text = "Löschen"
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.btnMailing3.Name = "btnMailing3"
        Me.btnMailing3.Text = "E-Mail senden"
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.btnNotizenAnsehen3.Name = "btnNotizenAnsehen3"
        Me.btnNotizenAnsehen3.Text = "Notizen anzeigen"
        Me.btnDokumenteAnsehen3.Name = "btnDokumenteAnsehen3"
        Me.btnDokumenteAnsehen3.Text = "Dokumente anzeigen"
        '
        'menuBuchungen
        '
        Me.menuBuchungen.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlsErfolgreichMarkierenToolStripMenuItem, Me.AlsErfolglosMarkierenToolStripMenuItem, Me.ToolStripMenuItem3, Me.btnBuchungWiederholen, Me.btnAlleBuchungenWiederholen, Me.ToolStripMenuItem5, Me.ZuDiesemEintragInGruppentabelleSpringenToolStripMenuItem})
        Me.menuBuchungen.Name = "menuBuchungen"
        Me.AlsErfolgreichMarkierenToolStripMenuItem.Name = "AlsErfolgreichMarkierenToolStripMenuItem"
        Me.AlsErfolgreichMarkierenToolStripMenuItem.Text = "Als erfolgreich markieren"
        Me.AlsErfolglosMarkierenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txtGrund})
        Me.AlsErfolglosMarkierenToolStripMenuItem.Name = "AlsErfolglosMarkierenToolStripMenuItem"
        Me.txtGrund.Name = "txtGrund"
        Me.txtGrund.Size = New System.Drawing.Size(200, 23)
        Me.txtGrund.ToolTipText = "Grund eingeben und mit Enter bestätigen"
        Me.AlsErfolglosMarkierenToolStripMenuItem.Text = "Als erfolglos markieren"
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.btnBuchungWiederholen.Name = "btnBuchungWiederholen"
        Me.btnBuchungWiederholen.Text = "Buchung wiederholen"
        Me.btnAlleBuchungenWiederholen.Name = "btnAlleBuchungenWiederholen"
        Me.btnAlleBuchungenWiederholen.Text = "Alle Buchungen wiederholen"
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ZuDiesemEintragInGruppentabelleSpringenToolStripMenuItem.Name = "ZuDiesemEintragInGruppentabelleSpringenToolStripMenuItem"
        Me.ZuDiesemEintragInGruppentabelleSpringenToolStripMenuItem.Text = "Zu diesem Eintrag in der Gruppentabelle springen"
        '
        'menuNeueNotiz
        '
        Me.menuNeueNotiz.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeueNotizToolStripMenuItem})
        Me.menuNeueNotiz.Name = "menuNeueNotiz"
        Me.NeueNotizToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNeueNotiz1, Me.btnNeueNotiz2, Me.btnNeueNotiz3, Me.btnNeueNotiz4})
        Me.NeueNotizToolStripMenuItem.Name = "NeueNotizToolStripMenuItem"
        Me.btnNeueNotiz1.Name = "btnNeueNotiz1"
        Me.btnNeueNotiz1.Text = "Memo"
        Me.btnNeueNotiz2.Name = "btnNeueNotiz2"
        Me.btnNeueNotiz2.Text = "Gesprächsnotiz"
        Me.btnNeueNotiz3.Name = "btnNeueNotiz3"
        Me.btnNeueNotiz3.Text = "Termin"
        Me.btnNeueNotiz4.Name = "btnNeueNotiz4"
        Me.btnNeueNotiz4.Text = "Eingehende Information"
        Me.NeueNotizToolStripMenuItem.Text = "Neue Notiz"
        '
        'menuNeuesDokument
        '
        Me.menuNeuesDokument.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeuesDokumentToolStripMenuItem})
        Me.menuNeuesDokument.Name = "menuNeuesDokument"
        Me.NeuesDokumentToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AusDateiImportierenToolStripMenuItem, Me.DirektscanTwainToolStripMenuItem})
        Me.NeuesDokumentToolStripMenuItem.Name = "NeuesDokumentToolStripMenuItem"
        Me.AusDateiImportierenToolStripMenuItem.Name = "AusDateiImportierenToolStripMenuItem"
        Me.AusDateiImportierenToolStripMenuItem.Text = "Aus Datei importieren"
        Me.DirektscanTwainToolStripMenuItem.Name = "DirektscanTwainToolStripMenuItem"
        Me.DirektscanTwainToolStripMenuItem.Text = "Direktscan (Twain)"
        Me.NeuesDokumentToolStripMenuItem.Text = "Neues Dokument"
        '
        'menuNeueVorlage
        '
        Me.menuNeueVorlage.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNeueVorlage})
        Me.menuNeueVorlage.Name = "menuNeueVorlage"
        Me.btnNeueVorlage.Name = "btnNeueVorlage"
        Me.btnNeueVorlage.Text = "Neue Vorlage"
        '
        'menuNeuesAnsichtsprofil
        '
        Me.menuNeuesAnsichtsprofil.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiNeuesProfil})
        Me.menuNeuesAnsichtsprofil.Name = "menuNeuesAnsichtsprofil"
        Me.tsmiNeuesProfil.Name = "tsmiNeuesProfil"
        Me.tsmiNeuesProfil.Text = "Neues Ansichtsprofil"
        '
        'Ribbon1
        '
        Me.Ribbon1.Tabs.Add(Me.tabDaten)
        Me.tabDaten.Panels.Add(Me.panSelect)
        Me.panSelect.Items.Add(Me.grpSelect)
        Me.grpSelect.Items.Add(Me.cmbSelect)
        Me.grpSelect.Items.Add(Me.btnRefresh)
        Me.panSelect.Items.Add(Me.grpManage)
        Me.grpManage.Items.Add(Me.btnVereine)
        Me.btnVereine.DropDownItems.Add(Me.btnVereineNeu)
        Me.btnVereine.DropDownItems.Add(Me.btnVereineEditieren)
        Me.btnVereine.DropDownItems.Add(Me.RibbonSeparator1)
        Me.btnVereine.DropDownItems.Add(Me.btnSparten)
        Me.grpManage.Items.Add(Me.btnVersicherungen)
        Me.btnVersicherungen.DropDownItems.Add(Me.btnVersicherungenNeu)
        Me.btnVersicherungen.DropDownItems.Add(Me.btnVersicherungenEditieren)
        Me.tabDaten.Panels.Add(Me.panDatensatz)
        Me.panDatensatz.Items.Add(Me.btnNeu)
        Me.panDatensatz.Items.Add(Me.btnEditieren)
        Me.panDatensatz.Items.Add(Me.btnLöschen)
        Me.panDatensatz.Items.Add(Me.sep1)
        Me.panDatensatz.Items.Add(Me.btnNotizen)
        Me.panDatensatz.Items.Add(Me.btnDokumente)
        Me.tabDaten.Panels.Add(Me.panAnsicht)
        Me.panAnsicht.Items.Add(Me.btnSichten)
        Me.btnSichten.DropDownItems.Add(Me.btnSichtProfile)
        Me.btnSichten.DropDownItems.Add(Me.RibbonSeparator2)
        Me.btnSichten.DropDownItems.Add(Me.btnSichtSpeichern)
        Me.btnSichten.DropDownItems.Add(Me.RibbonSeparator3)
        Me.panAnsicht.Items.Add(Me.btnSpezialselektion)
        Me.btnSpezialselektion.DropDownItems.Add(Me.btnSelektionMulti)
        Me.btnSpezialselektion.DropDownItems.Add(Me.btnSelektionSpezial)
        Me.tabDaten.Panels.Add(Me.panEmail)
        Me.panEmail.Items.Add(Me.btnEmailSenden)
        Me.btnEmailSenden.DropDownItems.Add(Me.btnEmailEinzel)
        Me.btnEmailSenden.DropDownItems.Add(Me.btnEmailMasse)
        Me.panEmail.Items.Add(Me.btnEmailliste)
        Me.tabDaten.Panels.Add(Me.panSerienbrief)
        Me.panSerienbrief.Items.Add(Me.btnVorlagen)
        Me.panSerienbrief.Items.Add(Me.btnBriefe)
        Me.btnBriefe.DropDownItems.Add(Me.btnEinzelbrief)
        Me.btnBriefe.DropDownItems.Add(Me.btnSerienbrief)
        Me.panSerienbrief.Items.Add(Me.btnBriefVerlauf)
        Me.Ribbon1.Tabs.Add(Me.tabZusatzfunktionen)
        Me.tabZusatzfunktionen.Panels.Add(Me.panBuchung)
        Me.panBuchung.Items.Add(Me.btnBuchung)
        Me.btnBuchung.DropDownItems.Add(Me.btnEinzelbuchung)
        Me.btnBuchung.DropDownItems.Add(Me.btnMassenbuchung)
        Me.panBuchung.Items.Add(Me.btnBuchungsAnsicht)
        Me.panBuchung.Items.Add(Me.btnUnterrichtung)
        Me.btnUnterrichtung.DropDownItems.Add(Me.btnUnterrichtungEinzel)
        Me.btnUnterrichtung.DropDownItems.Add(Me.btnUnterrichtungMasse)
        Me.tabZusatzfunktionen.Panels.Add(Me.panImportExport)
        Me.panImportExport.Items.Add(Me.btnImport)
        Me.panImportExport.Items.Add(Me.btnExport)
        Me.tabZusatzfunktionen.Panels.Add(Me.panStatistiken)
        Me.panStatistiken.Items.Add(Me.btnBeitragssummen)
        Me.tabZusatzfunktionen.Panels.Add(Me.panLöschen)
        Me.panLöschen.Items.Add(Me.btnDatensatzLöschen)
        Me.btnDatensatzLöschen.DropDownItems.Add(Me.btnDatensatzLöschenEinzel)
        Me.btnDatensatzLöschen.DropDownItems.Add(Me.btnDatensatzLöschenMasse)
        Me.Ribbon1.Tabs.Add(Me.tabEinstellungen)
        Me.tabEinstellungen.Panels.Add(Me.tabKonfiguration)
        Me.tabKonfiguration.Items.Add(Me.btnModule)
        Me.tabKonfiguration.Items.Add(Me.btnEinstellungen)
        Me.tabEinstellungen.Panels.Add(Me.tabZugangsdaten)
        Me.tabZugangsdaten.Items.Add(Me.btnDatabase)
        Me.tabZugangsdaten.Items.Add(Me.btnSmtp)
        Me.tabEinstellungen.Panels.Add(Me.tabLog)
        Me.tabLog.Items.Add(Me.btnLog)
        Me.tabLog.Items.Add(Me.btnClean)
        Me.tabEinstellungen.Panels.Add(Me.panNOAHinfo)
        Me.panNOAHinfo.Items.Add(Me.btnFeedback)
        Me.panNOAHinfo.Items.Add(Me.btnInfo)
        Me.panNOAHinfo.Items.Add(Me.btnTeamviewer)
        Me.panNOAHinfo.Items.Add(Me.btnHandbuch)
        Me.panNOAHinfo.Items.Add(Me.btnSEPAHandbuch)
        Me.panNOAHinfo.Items.Add(Me.btnUpdateHistory)
        Me.Ribbon1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.Ribbon1.Name = "Ribbon1"
        Me.Ribbon1.Size = New System.Drawing.Size(1008, 115)
        Me.tabDaten.Text = "Daten"
        Me.panSelect.Text = "Tabelle"
        Me.cmbSelect.Text = "Tabelle wählen"
        Me.cmbSelect.Style = System.Windows.Forms.RibbonButtonStyle.DropDown
        Me.btnRefresh.Text = "Neu laden"
        Me.btnVereine.Text = "Mitgliedergruppen"
        Me.btnVereine.Style = System.Windows.Forms.RibbonButtonStyle.DropDown
        Me.btnVereineNeu.Text = "Neue Mitgliedergruppe"
        Me.btnVereineEditieren.Text = "Mitgliedergruppen bearbeiten"
        Me.btnSparten.Text = "Sparten und Zusatzspalten"
        Me.btnVersicherungen.Text = "Beitragsgruppen"
        Me.btnVersicherungen.Style = System.Windows.Forms.RibbonButtonStyle.DropDown
        Me.btnVersicherungenNeu.Text = "Neue Beitragsgruppe"
        Me.btnVersicherungenEditieren.Text = "Beitragsgruppen bearbeiten"
        Me.panDatensatz.Text = "Datensatz"
        Me.btnNeu.Text = "Neu"
        Me.btnEditieren.Text = "Bearbeiten"
        Me.btnLöschen.Text = "Löschen"
        Me.btnLöschen.Image = Global.NOAH.My.Resources.Resources.button_delete
        Me.btnNotizen.Text = "Notizen"
        Me.btnDokumente.Text = "Dokumente"
        Me.panAnsicht.Text = "Ansicht"
        Me.btnSichten.Text = "Ansichtsprofile"
        Me.btnSichten.Style = System.Windows.Forms.RibbonButtonStyle.DropDown
        Me.btnSichtProfile.Text = "Ansichtsprofile verwalten"
        Me.btnSichtSpeichern.Text = "Ansicht speichern"
        Me.btnSpezialselektion.Text = "Selektion"
        Me.btnSpezialselektion.Style = System.Windows.Forms.RibbonButtonStyle.DropDown
        Me.btnSelektionMulti.Text = "Mehrfachauswahl"
        Me.btnSelektionSpezial.Text = "Spezialselektion"
        Me.panEmail.Text = "E-Mail"
        Me.btnEmailSenden.Text = "E-Mail senden"
        Me.btnEmailSenden.Style = System.Windows.Forms.RibbonButtonStyle.DropDown
        Me.btnEmailEinzel.Text = "Einzelmail"
        Me.btnEmailMasse.Text = "Massenmail"
        Me.btnEmailliste.Text = "E-Mail-Verlauf"
        Me.panSerienbrief.Text = "Briefe"
        Me.btnVorlagen.Text = "Vorlagen"
        Me.btnBriefe.Text = "Briefe"
        Me.btnBriefe.Style = System.Windows.Forms.RibbonButtonStyle.DropDown
        Me.btnEinzelbrief.Text = "Einzelbrief"
        Me.btnSerienbrief.Text = "Serienbrief"
        Me.btnBriefVerlauf.Text = "Briefverlauf"
        Me.tabZusatzfunktionen.Text = "Zusatzfunktionen"
        Me.panBuchung.Text = "Buchungen"
        Me.btnBuchung.Text = "Buchung"
        Me.btnBuchung.Style = System.Windows.Forms.RibbonButtonStyle.DropDown
        Me.btnEinzelbuchung.Text = "Einzelbuchung"
        Me.btnMassenbuchung.Text = "Massenbuchung"
        Me.btnBuchungsAnsicht.Text = "Buchungsübersicht"
        Me.btnUnterrichtung.Text = "SEPA-Unterrichtung"
        Me.btnUnterrichtung.Style = System.Windows.Forms.RibbonButtonStyle.DropDown
        Me.btnUnterrichtungEinzel.Text = "Einzelunterrichtung"
        Me.btnUnterrichtungMasse.Text = "Massenunterrichtung"
        Me.panImportExport.Text = "Import/Export"
        Me.btnImport.Text = "Import"
        Me.btnExport.Text = "Export"
        Me.panStatistiken.Text = "Statistiken"
        Me.btnBeitragssummen.Text = "Beitragssummen"
        Me.panLöschen.Text = "Löschen"
        Me.btnDatensatzLöschen.Text = "Datensätze löschen"
        Me.btnDatensatzLöschen.Style = System.Windows.Forms.RibbonButtonStyle.DropDown
        Me.btnDatensatzLöschenEinzel.Text = "Einzeln löschen"
        Me.btnDatensatzLöschenMasse.Text = "Massenlöschung"
        Me.tabEinstellungen.Text = "Einstellungen"
        Me.tabKonfiguration.Text = "Konfiguration"
        Me.btnModule.Text = "Module"
        Me.btnEinstellungen.Text = "Einstellungen"
        Me.tabZugangsdaten.Text = "Zugangsdaten"
        Me.btnDatabase.Text = "Datenbank"
        Me.btnSmtp.Text = "SMTP-Server"
        Me.tabLog.Text = "Protokoll"
        Me.btnLog.Text = "Systemprotokoll"
        Me.btnClean.Text = "Aufräumen"
        Me.panNOAHinfo.Text = "Info und Hilfe"
        Me.btnFeedback.Text = "Feedback"
        Me.btnInfo.Text = "Info"
        Me.btnTeamviewer.Text = "Fernwartung"
        Me.btnHandbuch.Text = "Handbuch"
        Me.btnSEPAHandbuch.Text = "SEPA-Handbuch"
        Me.btnUpdateHistory.Text = "Update-Verlauf"
        '
        'barStatus
        '
        Me.barStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblDatensätze, Me.lblDatensätze2, Me.ToolStripStatusLabel1, Me.lblAddInfo, Me.lblDB})
        Me.barStatus.Name = "barStatus"
        Me.lblDatensätze.Name = "lblDatensätze"
        Me.lblDatensätze2.Name = "lblDatensätze2"
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Spring = True
        Me.lblAddInfo.Name = "lblAddInfo"
        Me.lblDB.Name = "lblDB"
        '
        'dgView
        '
        Me.dgView.AllowUserToAddRows = False
        Me.dgView.AllowUserToDeleteRows = False
        Me.dgView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgView.MultiSelect = False
        Me.dgView.Name = "dgView"
        Me.dgView.ReadOnly = True
        Me.dgView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgView.Visible = False
        '
        'dgBuchungen
        '
        Me.dgBuchungen.AllowUserToAddRows = False
        Me.dgBuchungen.AllowUserToDeleteRows = False
        Me.dgBuchungen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgBuchungen.ContextMenuStrip = Me.menuBuchungen
        Me.dgBuchungen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgBuchungen.MultiSelect = False
        Me.dgBuchungen.Name = "dgBuchungen"
        Me.dgBuchungen.ReadOnly = True
        Me.dgBuchungen.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgBuchungen.Visible = False
        '
        'dgMailing
        '
        Me.dgMailing.AllowUserToAddRows = False
        Me.dgMailing.AllowUserToDeleteRows = False
        Me.dgMailing.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgMailing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgMailing.MultiSelect = False
        Me.dgMailing.Name = "dgMailing"
        Me.dgMailing.ReadOnly = True
        Me.dgMailing.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgMailing.Visible = False
        '
        'dgBriefe
        '
        Me.dgBriefe.AllowUserToAddRows = False
        Me.dgBriefe.AllowUserToDeleteRows = False
        Me.dgBriefe.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgBriefe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgBriefe.MultiSelect = False
        Me.dgBriefe.Name = "dgBriefe"
        Me.dgBriefe.ReadOnly = True
        Me.dgBriefe.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgBriefe.Visible = False
        '
        'dgLog
        '
        Me.dgLog.AllowUserToAddRows = False
        Me.dgLog.AllowUserToDeleteRows = False
        Me.dgLog.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgLog.Name = "dgLog"
        Me.dgLog.ReadOnly = True
        Me.dgLog.Visible = False
        '
        'DataGridView1, DataGridView2 (ohne Verwendung)
        '
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Visible = False
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.Visible = False
        '
        'pnlFilters .. pnlFilters4 (Filterleisten über den Tabellen, Textfelder entstehen zur Laufzeit)
        '
        Me.pnlFilters.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilters.Name = "pnlFilters"
        Me.pnlFilters.Size = New System.Drawing.Size(1008, 22)
        Me.pnlFilters.Visible = False
        Me.pnlFilters2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilters2.Name = "pnlFilters2"
        Me.pnlFilters2.Size = New System.Drawing.Size(1008, 22)
        Me.pnlFilters2.Visible = False
        Me.pnlFilters3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilters3.Name = "pnlFilters3"
        Me.pnlFilters3.Size = New System.Drawing.Size(1008, 22)
        Me.pnlFilters3.Visible = False
        Me.pnlFilters4.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilters4.Name = "pnlFilters4"
        Me.pnlFilters4.Size = New System.Drawing.Size(1008, 22)
        Me.pnlFilters4.Visible = False
        '
        'pnlSysInfo
        '
        Me.pnlSysInfo.Controls.Add(Me.SysInfo)
        Me.pnlSysInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSysInfo.Name = "pnlSysInfo"
        Me.pnlSysInfo.Size = New System.Drawing.Size(1008, 130)
        '
        'SysInfo
        '
        Me.SysInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SysInfo.Name = "SysInfo"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Name = "Panel2"
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = Global.NOAH.My.Resources.Resources.logo2
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabStop = False
        '
        'ctlLoadControl
        '
        Me.ctlLoadControl.Location = New System.Drawing.Point(387, 259)
        Me.ctlLoadControl.Name = "ctlLoadControl"
        Me.ctlLoadControl.Size = New System.Drawing.Size(250, 250)
        Me.ctlLoadControl.Visible = False
        '
        'Bearbeitungs- und Einstellungsseiten
        '
        Me.InitializeBearbeitungsPanels()
        Me.InitializeEinstellungsPanels()
        '
        'frmMain
        '
        Me.Controls.Add(Me.ctlLoadControl)
        Me.Controls.Add(Me.dgView)
        Me.Controls.Add(Me.dgBuchungen)
        Me.Controls.Add(Me.dgMailing)
        Me.Controls.Add(Me.dgBriefe)
        Me.Controls.Add(Me.dgLog)
        Me.Controls.Add(Me.pnlMitgliedEditieren)
        Me.Controls.Add(Me.pnlVersicherungsnehmer)
        Me.Controls.Add(Me.pnlEmail)
        Me.Controls.Add(Me.pnlNotizen)
        Me.Controls.Add(Me.pnlDokumente)
        Me.Controls.Add(Me.pnlVorlagen)
        Me.Controls.Add(Me.pnlSichtprofile)
        Me.Controls.Add(Me.pnlXLSImport)
        Me.Controls.Add(Me.pnlVereine)
        Me.Controls.Add(Me.pnlVersicherungen)
        Me.Controls.Add(Me.pnlSparten)
        Me.Controls.Add(Me.pnlModule)
        Me.Controls.Add(Me.pnlDatabase)
        Me.Controls.Add(Me.pnlSMTP)
        Me.Controls.Add(Me.pnlWaitForWord)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.pnlFilters)
        Me.Controls.Add(Me.pnlFilters2)
        Me.Controls.Add(Me.pnlFilters3)
        Me.Controls.Add(Me.pnlFilters4)
        Me.Controls.Add(Me.pnlSysInfo)
        Me.Controls.Add(Me.barStatus)
        Me.Controls.Add(Me.Ribbon1)
        Me.Name = "frmMain"
        Me.Size = New System.Drawing.Size(1024, 768)
        Me.Text = "frmMain"
        Me.menuVereine.ResumeLayout(False)
        Me.menuVersicherungen.ResumeLayout(False)
        Me.menuMailinglist.ResumeLayout(False)
        Me.menuBuchungen.ResumeLayout(False)
        Me.menuNeueNotiz.ResumeLayout(False)
        Me.menuNeuesDokument.ResumeLayout(False)
        Me.menuNeueVorlage.ResumeLayout(False)
        Me.menuNeuesAnsichtsprofil.ResumeLayout(False)
        Me.barStatus.ResumeLayout(False)
        Me.barStatus.PerformLayout()
        CType(Me.dgView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgBuchungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgMailing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgBriefe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSysInfo.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
