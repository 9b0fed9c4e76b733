-- Schema for NOAH (MariaDB 10.11, utf8mb4), derived only from the SQL in src/.
-- Every column below is read or written by the program.
-- The program creates no tables itself: load this file once into an empty database.

SET NAMES utf8mb4;

-- ---------------------------------------------------------------- configuration / lookup tables

CREATE TABLE system_config (
  name  VARCHAR(100) NOT NULL,          -- 'last_bic_update', 'smtp_senderaddress', 'modules_<MACHINENAME>', ...
  value TEXT NOT NULL,                  -- a NULL here breaks frmMain.Start.vb and frmMain.MailverlaufUndMassenmail.vb
  PRIMARY KEY (name)                    -- REPLACE INTO ... needs it (frmMain.Start.vb)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE system_log (
  id        INT NOT NULL AUTO_INCREMENT,
  zeitpunkt DATETIME NOT NULL,          -- ORDER BY zeitpunkt (frmMain.Einstellungen.vb)
  station   VARCHAR(64) NOT NULL,       -- Environment.MachineName
  eintrag   TEXT NOT NULL,
  PRIMARY KEY (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE update_texts (
  id        INT NOT NULL AUTO_INCREMENT,
  name      VARCHAR(64) NOT NULL,       -- Environment.MachineName (frmMain.Start.vb)
  version   VARCHAR(50) NOT NULL,
  zeitpunkt DATETIME NOT NULL,
  text      TEXT NOT NULL,
  PRIMARY KEY (id),
  KEY (name)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE bicliste (
  bankleitzahl VARCHAR(11) NOT NULL,
  bic          VARCHAR(11) NOT NULL,
  country      VARCHAR(64) NOT NULL,
  PRIMARY KEY (bankleitzahl)            -- REPLACE INTO ... needs a unique key (frmMain.Start.vb)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE sparten (
  id          INT NOT NULL AUTO_INCREMENT,
  bezeichnung VARCHAR(255) NOT NULL,
  PRIMARY KEY (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE spaltennamen (
  verbandspalte      INT NOT NULL,      -- 1..3 with versicherungspalte = 0
  versicherungspalte INT NOT NULL,      -- 1..3 with verbandspalte = 0
  feld_bezeichnung   VARCHAR(255) NOT NULL,
  feld_typ           VARCHAR(20) NOT NULL,   -- 'Integer','Double','Boolean','String' (legacy 'varchar(255)')
  PRIMARY KEY (verbandspalte, versicherungspalte)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE sichtprofile (
  id                  INT NOT NULL AUTO_INCREMENT,
  profilname          VARCHAR(255) NOT NULL,
  originalstation     VARCHAR(64) NOT NULL,   -- Environment.MachineName
  tabellentyp         VARCHAR(20) NOT NULL,   -- 'verband' | 'versicherung' | 'mailingliste'
  spalten_sichtbar    VARCHAR(255) NOT NULL,  -- one '0'/'1' per field
  spalten_reihenfolge VARCHAR(255) NOT NULL,  -- two digits per field
  spalten_filter      TEXT NOT NULL,          -- 'feld=wert;' lines
  sortierung          VARCHAR(20) NOT NULL,   -- e.g. '00-asc'
  PRIMARY KEY (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- ---------------------------------------------------------------- groups and accounts

CREATE TABLE verbaende (
  id            INT NOT NULL AUTO_INCREMENT,
  name          VARCHAR(255) NOT NULL,
  jahresbeitrag DECIMAL(10,2) NOT NULL,
  absender      VARCHAR(255) NOT NULL,
  signatur      TEXT NOT NULL,
  last_sync     DATETIME NULL,
  PRIMARY KEY (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE versicherungen (
  id                 INT NOT NULL AUTO_INCREMENT,
  name               VARCHAR(255) NOT NULL,
  grundwert_name     VARCHAR(255) NOT NULL,
  grundwert_einheit  VARCHAR(50) NOT NULL,   -- '#' means "count of objects"
  formel             VARCHAR(255) NOT NULL,  -- SQL/arith expression with $G, pasted into SELECT
  verwaltungsgebuehr DECIMAL(10,2) NOT NULL,
  absender           VARCHAR(255) NULL,
  signatur           TEXT NULL,
  last_sync          DATETIME NULL,
  PRIMARY KEY (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE konten (
  id            INT NOT NULL AUTO_INCREMENT,
  verband_id    INT NOT NULL,
  bezeichnung   VARCHAR(255) NOT NULL,
  bank_institut VARCHAR(255) NOT NULL,
  bank_inhaber  VARCHAR(255) NOT NULL,
  bank_konto    VARCHAR(34) NOT NULL,
  bank_blz      VARCHAR(11) NOT NULL,
  sepa_idnummer VARCHAR(35) NOT NULL,        -- SEPA creditor id (Gläubiger-ID)
  PRIMARY KEY (id),
  KEY (verband_id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- ---------------------------------------------------------------- people

CREATE TABLE verbandsmitglieder (
  id                        INT NOT NULL AUTO_INCREMENT,
  verband_id                INT NOT NULL,
  name                      VARCHAR(255) NOT NULL,
  bundesland                CHAR(1) NOT NULL,        -- 'A'..'P' (or 'X' from the Excel import)
  schulform                 INT NOT NULL,            -- sparten.id
  strasse                   VARCHAR(255) NOT NULL,
  plz                       VARCHAR(10) NOT NULL,
  ort                       VARCHAR(255) NOT NULL,
  telefon                   VARCHAR(255) NOT NULL,
  fax                       VARCHAR(255) NOT NULL,
  email                     VARCHAR(255) NOT NULL,
  ansprechpartner_anrede    TINYINT NOT NULL,        -- 0..5 index into Globales.sAnreden
  ansprechpartner_name      VARCHAR(255) NOT NULL,
  ansprechpartner_vorname   VARCHAR(255) NOT NULL,
  eintrittsdatum            DATE NOT NULL,
  austrittsdatum            DATE NOT NULL,           -- '4000-01-01' = no exit date
  aktiv                     TINYINT(1) NOT NULL,
  beitrag                   DECIMAL(10,2) NOT NULL,
  zusatzbeitrag             DECIMAL(10,2) NOT NULL,
  bank_institut             VARCHAR(255) NOT NULL,
  bank_blz                  VARCHAR(11) NOT NULL,
  bank_konto                VARCHAR(34) NOT NULL,
  bank_inhaber              VARCHAR(255) NOT NULL,
  old_id                    VARCHAR(255) NOT NULL,   -- '0' = no old number
  kommentar                 TEXT NOT NULL,
  zusatzspalte1             VARCHAR(255) NOT NULL,
  zusatzspalte2             VARCHAR(255) NOT NULL,
  zusatzspalte3             VARCHAR(255) NOT NULL,
  email_aktiv               TINYINT(1) NOT NULL DEFAULT 0,   -- not in the Excel-import INSERT
  email_deaktivierungsdatum DATE NULL DEFAULT NULL,          -- in no INSERT
  sepa_unterrichtung        DATE NULL DEFAULT NULL,          -- not in the Excel-import INSERT
  last_sync                 DATETIME NULL,
  PRIMARY KEY (id),
  KEY (verband_id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 AUTO_INCREMENT=10000000;  -- member numbers must have 8 digits (frmMain.VersicherungSpeichernUndFilterboxen.vb)

CREATE TABLE versicherungsnehmer (
  id                           INT NOT NULL AUTO_INCREMENT,
  versicherungs_id             INT NOT NULL,
  mitglied_id                  INT NOT NULL,         -- verbandsmitglieder.id
  sparte                       INT NOT NULL DEFAULT 1,  -- sparten.id; not in the Excel-import INSERT
  verwendungszweck             VARCHAR(255) NOT NULL,
  grundwert                    DECIMAL(12,2) NOT NULL,
  abschlussdatum               DATE NOT NULL,
  enddatum                     DATE NOT NULL,        -- '4000-01-01' = open end
  aktiv                        TINYINT(1) NOT NULL,
  vn_anrede                    TINYINT NOT NULL,     -- 0..5
  vn_name                      VARCHAR(255) NOT NULL,
  vn_vorname                   VARCHAR(255) NOT NULL,
  vn_strasse                   VARCHAR(255) NOT NULL,
  vn_plz                       VARCHAR(10) NOT NULL,
  vn_ort                       VARCHAR(255) NOT NULL,
  vn_telefon                   VARCHAR(255) NOT NULL,
  vn_email                     VARCHAR(255) NOT NULL,
  vn_email_aktiv               TINYINT(1) NOT NULL DEFAULT 0,  -- not in the Excel-import INSERT
  vn_email_deaktivierungsdatum DATE NULL DEFAULT NULL,         -- in no INSERT
  bank_institut                VARCHAR(255) NOT NULL,
  bank_blz                     VARCHAR(11) NOT NULL,
  bank_konto                   VARCHAR(34) NOT NULL,
  bank_inhaber                 VARCHAR(255) NOT NULL,
  verwaltungsgebuehr           DECIMAL(10,2) NOT NULL,
  sonderbeitrag_nutzen         TINYINT(1) NOT NULL,
  sonderbeitrag_wert           DECIMAL(10,2) NOT NULL,
  zusatzbeitrag                DECIMAL(10,2) NOT NULL,
  kommentar                    TEXT NULL,            -- Excel import binds the raw cell (NULL if empty)
  zusatzspalte1                VARCHAR(255) NOT NULL,
  zusatzspalte2                VARCHAR(255) NOT NULL,
  zusatzspalte3                VARCHAR(255) NOT NULL,
  sepa_unterrichtung           DATE NULL DEFAULT NULL,         -- not in the Excel-import INSERT
  last_sync                    DATETIME NULL,
  PRIMARY KEY (id),
  KEY (versicherungs_id),
  KEY (mitglied_id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE mailingliste (
  id                          INT NOT NULL AUTO_INCREMENT,
  adresse                     VARCHAR(255) NOT NULL,
  bundesland                  CHAR(1) NOT NULL,
  schulform                   INT NOT NULL,                  -- sparten.id
  adresse_aktiv               TINYINT(1) NOT NULL DEFAULT 0, -- not in the Excel-import INSERT
  adresse_deaktivierungsdatum DATE NULL DEFAULT NULL,        -- in no INSERT
  PRIMARY KEY (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- ---------------------------------------------------------------- attachments to people

CREATE TABLE notizen (
  id              INT NOT NULL AUTO_INCREMENT,
  `table`         INT NOT NULL,          -- 1 member, 2 mailing list, 3 Beitragsnehmer (0 = none)
  fremdschluessel INT NOT NULL,
  zeitpunkt       DATETIME NOT NULL,
  notiz           TEXT NOT NULL,         -- or '#EMAIL<id>' / '#BUCHUNG<id>'
  beschreibung    TEXT NOT NULL,
  typ             INT NOT NULL,          -- 1..4 categories, 97 debit, 98 letter, 99 e-mail
  PRIMARY KEY (id),
  KEY (`table`, fremdschluessel)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE dokumente (
  id                  INT NOT NULL AUTO_INCREMENT,
  `table`             INT NOT NULL,      -- 1 member (also for Beitragsnehmer docs), 2 mailing list
  fremdschluessel     INT NOT NULL,
  sekundaerschluessel INT NOT NULL DEFAULT 0,   -- versicherungsnehmer.id or 0
  zeitpunkt           DATETIME NOT NULL,
  extension           VARCHAR(255) NOT NULL,
  typ                 INT NOT NULL,      -- 1..10 = Globales.sDokumentkategorien, 0 = Beitragsnehmer doc
  beschreibung        VARCHAR(255) NOT NULL,
  PRIMARY KEY (id),
  KEY (`table`, fremdschluessel)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE dokumente_blobs (
  dokumente_id INT NOT NULL,
  file         LONGBLOB NOT NULL,
  PRIMARY KEY (dokumente_id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE vorlagen (
  id           INT NOT NULL AUTO_INCREMENT,
  zeitpunkt    DATETIME NOT NULL,
  extension    VARCHAR(255) NOT NULL,
  typ          INT NOT NULL,
  beschreibung VARCHAR(255) NOT NULL,
  PRIMARY KEY (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE vorlagen_blobs (
  vorlagen_id INT NOT NULL,
  file        LONGBLOB NOT NULL,
  PRIMARY KEY (vorlagen_id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- ---------------------------------------------------------------- direct debits

CREATE TABLE buchungen (
  id                 INT NOT NULL AUTO_INCREMENT,
  `table`            INT NOT NULL,       -- 1 member, 2 Beitragsnehmer
  fremdschluessel    INT NOT NULL,
  betrag             DECIMAL(10,2) NOT NULL,
  verwendungszweck   TEXT NOT NULL,
  erfolgreich        INT NOT NULL,       -- 0/1; INT, not TINYINT(1)
  fehlermeldung      TEXT NULL,
  datum              DATE NOT NULL,
  methode            VARCHAR(4) NOT NULL,      -- 'SEPA' | 'DTA'
  realkonto          VARCHAR(255) NOT NULL,
  verwaltungsgebuehr DECIMAL(10,2) NOT NULL,
  zusatzbeitrag      DECIMAL(10,2) NOT NULL,
  zielkonto          VARCHAR(255) NOT NULL,
  PRIMARY KEY (id),
  KEY (`table`, fremdschluessel)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE buchungen_mandate (       -- column order matters: REPLACE ... VALUES (mandat_id, iban)
  mandat_id INT NOT NULL,                -- customer number (member or Beitragsnehmer id)
  iban      VARCHAR(34) NOT NULL,
  PRIMARY KEY (mandat_id, iban)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- ---------------------------------------------------------------- history

CREATE TABLE mailhistory (
  id                INT NOT NULL AUTO_INCREMENT,
  datum             DATETIME NOT NULL,
  betreff           VARCHAR(255) NOT NULL,
  empfaenger        INT NOT NULL,        -- number of recipients sent
  empfaenger_einzel VARCHAR(255) NOT NULL,
  inhalt            TEXT NOT NULL,
  tabelle           VARCHAR(50) NOT NULL,   -- e.g. 'verband_3'
  filters           TEXT NOT NULL,
  PRIMARY KEY (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE briefhistory (             -- written by Einzelbrief/Serienbrief (frmMain.Briefe.vb)
  id         INT NOT NULL AUTO_INCREMENT,
  datum      DATETIME NOT NULL,
  betreff    VARCHAR(255) NOT NULL,
  empfaenger INT NOT NULL,
  tabelle    VARCHAR(50) NOT NULL,
  filters    TEXT NOT NULL,
  extension  VARCHAR(255) NOT NULL,
  PRIMARY KEY (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE briefhistory_blobs (       -- the written letter document
  briefhistory_id INT NOT NULL,
  file            LONGBLOB NOT NULL,
  PRIMARY KEY (briefhistory_id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- ---------------------------------------------------------------- rows the program expects

INSERT INTO spaltennamen (verbandspalte, versicherungspalte, feld_bezeichnung, feld_typ) VALUES
  (1,0,'Zusatzspalte 1','String'), (2,0,'Zusatzspalte 2','String'), (3,0,'Zusatzspalte 3','String'),
  (0,1,'Zusatzspalte 1','String'), (0,2,'Zusatzspalte 2','String'), (0,3,'Zusatzspalte 3','String');
INSERT INTO sparten (bezeichnung) VALUES ('Allgemein');          -- id 1; keep ids gap-free
INSERT INTO system_config (name, value) VALUES ('smtp_senderaddress', 'noah@localhost');
