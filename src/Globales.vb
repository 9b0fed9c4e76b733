''' <summary>
''' Holds the program's shared state and lookup tables: database and SMTP settings, category lists,
''' salutation labels, and pairs of arrays that map display labels to database column names for the
''' Verband, Versicherung and mailing views. The label array and column array in each pair are
''' matched by index, so an entry added or removed in one must be mirrored at the same position in
''' the other. Anreden and sAnreden hold the same code-to-salutation order, one as SQL and one as an
''' array.
''' </summary>
Module Globales

    'Alphabet: Intern
    Friend sAlphabet() As String = New String() { _
    "k", "l", "m", "n", "o", "p", "q", "r", "s", "t", "u", "v", "w", "x", "y", "z", _
    "A", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z", _
    "0", "1", "2", "3", "4", _
    "a", "b", "c", "d", "e", "f", "g", "h", "i", "j", _
    "5", "6", "7", "8", "9", _
    "ä", "ö", "ü", "ß", _
    "!", "§", """", "$", "%", "&", "/", "(", ")", "=", "?", "`", "´", _
    "B", "C", "D", _
    "#", "'", "+", "~", "*", "-", "_", ".", ":", ",", ";", "µ", "€", "@", _
    "^", "°", _
    "<", ">", "|", "{", "[", "]", "}", "²", "³"}

    'Alphabet: echtes ABC
    Friend sEchtesAlphabet() As String = New String() {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", _
                                "R", "S", "T", "U", "V", "W", "X", "Y", "Z", "AA", "AB", "AC", "AD", "AE", "AF", "AG", "AH", "AI"}

    ' Einstellungen zur Datenbankverbindung
    Friend sHost As String = ""
    ''' <summary>
    ''' The port is stored as a string like the other connection settings; all five start empty and
    ''' nothing in this module assigns them.
    ''' </summary>
    Friend sPort As String = ""
    Friend sDatenbank As String = ""
    Friend sUsername As String = ""
    Friend sPasswort As String = ""

    'Tabs
    Friend strCurrentlySelected As String = ""

    'Kontextmenüs
    Friend blnPermissions() As Boolean

    'email Einstellungen
    Friend sSMTPHost As String
    ''' <summary>
    ''' Unlike the database settings, these SMTP fields have no initializer and stay Nothing until
    ''' assigned; concatenation treats Nothing as empty, but calling a member such as Length on one
    ''' throws.
    ''' </summary>
    Friend sSMTPPort As String
    Friend sSMTPUsername As String
    Friend sSMTPPassword As String
    Friend sSMTPSenderAddress As String

    'Kategorien Dokumentendatenbank
    Friend sDokumentkategorien() As String = New String() {"Beitritt", "Verträge", "Zahlungen", "Kündigungen", "sonstige", "archiviert/nicht mehr verwendet", _
                                                           "Einladungen", "Protokolle", "Listen", "Berichte"}

    'Kategorien Notizen
    Friend sNotizKategorien() As String = New String() {"Memos", "Gesprächsnotizen", "Termine", "eingehende Informationen"}
    
    'Anreden
    Friend sAnreden() As String = New String() {"", "Herr", "Frau", "Firma", "Familie", "Eheleute"}
    ''' <summary>
    ''' Builds a SQL CASE expression that turns a stored salutation code into its label, aliased as
    ''' anrede. The column text is inserted verbatim, so passing T1.anrede yields (CASE T1.anrede
    ''' WHEN '0' ... END) AS `anrede`. Codes follow sAnreden's indexes: a stored '2' gives 'Frau',
    ''' the same as sAnreden(2).
    ''' </summary>
    Public Function Anreden(ByRef spalte As String) As String
        ' There is no ELSE branch, so a code outside '0' to '5', or NULL, gives NULL for anrede.
        Return "(CASE " & spalte & " WHEN '0' THEN '' WHEN '1' THEN 'Herr' WHEN '2' THEN 'Frau' WHEN '3' THEN 'Firma' WHEN '4' THEN 'Familie' WHEN '5' THEN 'Eheleute' END) AS `anrede`"
    End Function

    '##########################################################################################################################################
    'Felder Verband
    Friend strVerbandFelder() As String = New String() {"Mitgliedsnr.", "Bundesland", "Sparte", "Organisation", "Straße", "PLZ", "Ort", "Telefon", "Telefax", "e-Mail", _
         "Mitglied/Ansprechpartner Anrede", "Mitglied/Ansprechpartner Name", "Mitglied/Ansprechpartner Vorname", "Eintrittsdatum", "Austrittsdatum", _
          "Beitrag", "Zusatzbeitrag", "Bank", "Kontonr.", "Kontoinhaber", "BLZ", "Alte Nr.", "Kommentar", _
          "Zusatzspalte 1", "Zusatzspalte 2", "Zusatzspalte 3", "Aktiv", "Newsletter", "Newsletterdatum", "SEPA Unterrichtung"}

    ''' <summary>
    ''' Parallel to strVerbandFelder by index, with 30 entries each: zero-based index 3 pairs the
    ''' label Organisation with the column name, and index 27 pairs Newsletter with email_aktiv.
    ''' </summary>
    Friend strVerbandFelderIntern() As String = New String() {"id", "bundesland", "sparte", "name", "strasse", "plz", "ort", "telefon", "fax", "email", _
      "anrede", "ansprechpartner_name", "ansprechpartner_vorname", "eintrittsdatum", "austrittsdatum", _
      "beitrag", "zusatzbeitrag", "bank_institut", "bank_konto", "bank_inhaber", "bank_blz", "old_id", "kommentar", _
      "zusatzspalte1", "zusatzspalte2", "zusatzspalte3", "aktiv", "email_aktiv", "email_deaktivierungsdatum", "sepa_unterrichtung"}

    '##########################################################################################################################################
    'Felder Versicherung
    Friend strVersicherungFelder() As String = New String() {"Beitragsnr.", "Verwendungszweck", "Grundwert (Einheit)", "Zusatzbeitrag", _
                "Sonderbeitrag", "Beitrag", "Verwaltungsgebühr", "Sparte", "Beitragsnehmer Anrede", "Beitragsnehmer Name", "Beitragsnehmer Vorname", "Straße", "PLZ", "Ort", "Telefon", "e-Mail", _
                "BLZ", "Bank", "Kontonr.", "Kontoinhaber", "Abschlussdatum", "Enddatum", "Mitgliedsnr.", "Mitglied bei", _
                "Zusatzspalte 1", "Zusatzspalte 2", "Zusatzspalte 3", "Kommentar", "Aktiv", "Newsletter", "Newsletterdatum", "SEPA Unterrichtung"}

    ''' <summary>
    ''' Parallel to strVersicherungFelder by index, with 32 entries each; index 23 pairs Mitglied
    ''' bei with vereinsname. Here the bank fields run BLZ, Bank, Kontonr., Kontoinhaber, which
    ''' differs from the Verband pair, so positions cannot be reused between the two.
    ''' </summary>
    Friend strVersicherungFelderIntern() As String = New String() {"id", "verwendungszweck", "grundwert", "zusatzbeitrag", _
           "sonderbeitrag_nutzen", "beitrag", "verwaltungsgebuehr", "sparte", "anrede", "vn_name", "vn_vorname", "vn_strasse", "vn_plz", "vn_ort", "vn_telefon", "vn_email", _
           "bank_blz", "bank_institut", "bank_konto", "bank_inhaber", "abschlussdatum", "enddatum", "mitglied_id", "vereinsname", _
            "zusatzspalte1", "zusatzspalte2", "zusatzspalte3", "kommentar", "aktiv", "vn_email_aktiv", "vn_email_deaktivierungsdatum", "sepa_unterrichtung"}

    '##########################################################################################################################################
    'Felder Mailingmodul
    Friend strMailingFelder() As String = New String() {"ID", "Adresse", "Bundesland", "Sparte", "Newsletter", "Newsletterdatum"}
    ''' <summary>
    ''' Parallel to strMailingFelder by index; the label "Sparte" reads the column "sparte".
    ''' </summary>
    Friend strMailingFelderIntern() As String = New String() {"id", "adresse", "bundesland", "sparte", "adresse_aktiv", "adresse_deaktivierungsdatum"}

    'Update-URL
    Friend strUpdateUrl As String = "www.update-server.example/noah"

    ''' <summary>
    ''' The values are set explicitly and do not follow declaration order: Bug is 99 and Laden is
    ''' 255, so comparing or sorting by number puts Bug before Laden.
    ''' </summary>
    Friend Enum FehlerStatus

        OK = 0
        Warnung = 1
        Fehler = 2
        Update = 3
        Laden = 255
        Bug = 99

    End Enum

End Module
