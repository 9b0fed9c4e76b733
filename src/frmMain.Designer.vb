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
