' Sends plain-text mail over SMTP. The first kind is a bulk mailing to addresses held in
' DataGridView rows, with the placeholders in the message filled from each row. The other two
' kinds are single reports to a fixed recipient. SendMassMail loads the SMTP settings from
' Settings and picks the address column from the prefix of Globales.strCurrentlySelected. When
' permission 2 is set, it also opens a MySQL connection that ReplacePlaceHoldersInMessage passes
' on to Banking for the BIC lookup. Every method reports progress through a callback taking a
' fraction and a status text. Sending runs on the calling thread, pumping the message loop between
' messages.
Imports MySql.Data.MySqlClient

Public Class Mailing

    ''' <summary>
    ''' Returns how many recipient mails went out. In single-row mode that is 1 or 0. In all-rows
    ''' mode it starts at the row count and loses one per failed row. The copy to self is never
    ''' counted. Failures inside the per-recipient Try blocks are swallowed. Errors in the setup
    ''' steps or in the self copy leave the method as exceptions. fCallbackProgress is invoked
    ''' without a Nothing check, so callers must supply it.
    ''' </summary>
    Public Shared Function SendMassMail(
                                     ByVal strAbsendername As String,
                                     ByVal strAntwortAn As String,
                                     ByVal strBetreff As String,
                                     ByVal strNachricht As String,
                                     ByVal lstAnhänge As List(Of String),
                                     ByRef dgview As System.Windows.Forms.DataGridView,
                                     ByVal blnOnlySelectedRow As Boolean,
                                     ByRef fCallbackProgress As System.Action(Of Single, String),
                                     ByVal blnSendSelf As Boolean,
                                     Optional ByVal sOverrideSingleMail As String = "") As Long


        Dim myConnection As MySqlConnection

        'Laden der SMTP Einstellungen
        Dim strSMTPServer As String = ""
        Dim strSMTPUserName As String = ""
        Dim strSMTPUserPassword As String = ""
        Dim strSMTPPort As String = ""
        Dim strSMTPSenderEmail As String = ""
        ' Fills the five ByRef strings. The port stays text until the SmtpClient constructor
        ' converts it to Integer, so a non-numeric port throws there, before any mail is sent.
        Settings.LoadSMTPSettings(strSMTPServer, strSMTPPort, strSMTPUserName, strSMTPUserPassword, strSMTPSenderEmail)

        Dim myMailAddress As System.Net.Mail.MailAddress
        Dim myMailAddressAnswerTo As System.Net.Mail.MailAddress
        Dim credentials As System.Net.NetworkCredential
        Dim mySmtpClient As System.Net.Mail.SmtpClient

        Dim lngResult As Long

        'Namen der Spalte ermitteln die die Email Adressen enthält
        Dim strEmailSpalte As String
        ' ReplacePlaceHoldersInMessage tests the same two prefixes to choose its placeholder
        ' tables, so both checks must stay in step.
        If Globales.strCurrentlySelected.StartsWith("verband") Then
            strEmailSpalte = "email"
        ElseIf Globales.strCurrentlySelected.StartsWith("versicherung") Then
            strEmailSpalte = "vn_email"
        Else
            strEmailSpalte = "adresse"
        End If

        'Adressen einsetzen
        myMailAddress = New System.Net.Mail.MailAddress(strSMTPSenderEmail, strAbsendername)
        ' A Reply-To that is Nothing, empty or only spaces falls back to the configured sender
        ' address.
        If Not strAntwortAn Is Nothing AndAlso strAntwortAn.Trim.Length > 0 Then
            myMailAddressAnswerTo = New System.Net.Mail.MailAddress(strAntwortAn.Trim)
        Else
            myMailAddressAnswerTo = New System.Net.Mail.MailAddress(strSMTPSenderEmail.Trim)
        End If


        credentials = New System.Net.NetworkCredential(strSMTPUserName, strSMTPUserPassword)
        mySmtpClient = New System.Net.Mail.SmtpClient(strSMTPServer, strSMTPPort)
        mySmtpClient.UseDefaultCredentials = False
        mySmtpClient.Credentials = credentials

        'Verbindung zur DB aufbauen
        myConnection = Nothing
        ' Without this permission myConnection stays Nothing and is passed on as is. The BIC step
        ' in ReplacePlaceHoldersInMessage runs inside a Try, so any failure there only blanks
        ' <BIC>.
        If Globales.blnPermissions(2) Then

            myConnection = New MySqlConnection("Database=" + Globales.sDatenbank +
                                               ";Data Source=" + Globales.sHost +
                                               ";Port=" + Globales.sPort +
                                               ";User Id=" + Globales.sUsername +
                                               ";Password=" + Globales.sPasswort +
                                               ";Compress=true")
            myConnection.Open()

        End If


        ' Single-row mode reads only SelectedRows(0). With no row selected that access throws
        ' inside the Try below, and the result becomes 0.
        If blnOnlySelectedRow Then
            'Nur eine Mail senden
            lngResult = 1

            ' Only one message is sent in this mode, so progress jumps straight to a fixed quarter
            ' before the final 1.
            fCallbackProgress.Invoke(0.25F, "Sende")

            'Prüfen ob überhaupt eine Emailadresse vorhanden ist
            Try

                ' Cell values are Object, so Trim is bound at run time. An empty or non-string
                ' cell throws here or fails the length test, and the Catch treats both like a
                ' missing address.
                If dgview.SelectedRows(0).Cells(strEmailSpalte).Value.Trim.Length = 0 Then
                    Throw New System.Exception("Keine Emailadresse")
                End If

                Dim mailAdresse As System.Net.Mail.MailAddress
                ' The override changes only the recipient. The selected row must still hold a
                ' non-empty address, because the check above runs first, and its cells still fill
                ' the placeholders.
                If sOverrideSingleMail.Length = 0 Then
                    'Mailadresse aus DGV Lesen
                    mailAdresse = New System.Net.Mail.MailAddress(dgview.SelectedRows(0).Cells(strEmailSpalte).Value.Trim)
                Else
                    'Mailadresse als Parameter übergeben
                    mailAdresse = New System.Net.Mail.MailAddress(sOverrideSingleMail)
                End If


                'Mail fertigstellen
                Using myMail As New System.Net.Mail.MailMessage(myMailAddress, mailAdresse)

                    'Mailnachricht vorbereiten (Platzhalter ersetzen.)
                    With myMail
                        ' Each recipient gets the template filled from its own row, using the
                        ' connection opened above.
                        .Body = ReplacePlaceHoldersInMessage(strNachricht, dgview.SelectedRows(0), myConnection)
                        .Subject = strBetreff
                        .IsBodyHtml = False
                        .Priority = System.Net.Mail.MailPriority.Normal
                        .ReplyTo = myMailAddressAnswerTo

                    End With

                    'Anhänge einbinden
                    For Each strAnhang As String In lstAnhänge
                        ' Each path is opened as a file when the attachment is created. A missing
                        ' file throws, and the message counts as failed. The Using block disposes
                        ' the message together with its attachments.
                        myMail.Attachments.Add(New System.Net.Mail.Attachment(strAnhang))
                    Next

                    mySmtpClient.Send(myMail)
                End Using

                ' Pauses 50 ms between sends. DoEvents lets the form repaint and handle input,
                ' because this loop runs on the UI thread.
                Threading.Thread.Sleep(50)
                Application.DoEvents()

            Catch ex As Exception
                ' Missing or malformed address, unreadable attachment and SMTP error all end here
                ' with a result of 0.
                lngResult = 0
            End Try

        Else
            'DataGridView durchgehen
            'Zählvariable für die Größe des Fortschrittbalkens
            lngResult = dgview.Rows.Count

            ' Every row in Rows is visited. Rows whose address cell is empty fail the check and
            ' are subtracted from the starting count. For example, 5 rows with one blank address
            ' return 4.
            For i As Integer = 0 To dgview.Rows.Count - 1
                ' The fraction is taken before the row is sent. With 4 rows it reports 0, 0.25,
                ' 0.5 and 0.75, and the call after the loop reports 1.
                fCallbackProgress.Invoke(i / dgview.Rows.Count, "Sende")

                'Prüfen ob überhaupt eine Emailadresse vorhanden ist
                Try

                    ' A failing row only decrements the result, and the loop moves on to the next
                    ' row.
                    If dgview.Rows(i).Cells(strEmailSpalte).Value.Trim.Length = 0 Then
                        Throw New System.Exception("Keine Emailadresse")
                    End If

                    Dim strMailAdresse = dgview.Rows(i).Cells(strEmailSpalte).Value.Trim

                    'Mailadresse aus DGV Lesen
                    Dim myMailAddressReceiver As System.Net.Mail.MailAddress
                    ' MailAddress throws FormatException for text that isn't a valid address,
                    ' which the Catch counts as a failure.
                    myMailAddressReceiver = New System.Net.Mail.MailAddress(strMailAdresse)

                    'Mail fertigstellen
                    Using myMail As New System.Net.Mail.MailMessage(myMailAddress, myMailAddressReceiver)

                        'Mailnachricht vorbereiten (Platzhalter ersetzen.)
                        With myMail
                            ' Placeholders are filled from row i in the same way as in single-row
                            ' mode.
                            .Body = ReplacePlaceHoldersInMessage(strNachricht, dgview.Rows(i), myConnection)
                            .Subject = strBetreff
                            .IsBodyHtml = False
                            .Priority = System.Net.Mail.MailPriority.Normal
                            .ReplyTo = myMailAddressAnswerTo

                        End With

                        'Anhänge einbinden
                        For Each strAnhang As String In lstAnhänge
                            myMail.Attachments.Add(New System.Net.Mail.Attachment(strAnhang))
                        Next

                        ' The same SmtpClient instance is reused for every row.
                        mySmtpClient.Send(myMail)
                    End Using

                    Threading.Thread.Sleep(50)

                    ' Keeps the form responsive between the rows of a long mailing.
                    Application.DoEvents()

                Catch ex As Exception
                    'Konnte nicht gesendet werden
                    lngResult -= 1

                End Try
            Next
        End If

        'Senden an Benutzer selbst
        If blnSendSelf Then

            Dim myMailAddressToSelf As System.Net.Mail.MailAddress
            ' The copy goes to the configured sender address, not to the Reply-To address.
            myMailAddressToSelf = New System.Net.Mail.MailAddress(strSMTPSenderEmail)

            Using myMailSelf As New System.Net.Mail.MailMessage(myMailAddress, myMailAddressToSelf)

                'Mailnachricht vorbereiten (ohne Platzhalter ersetzen)
                With myMailSelf
                    ' The raw template is sent, so the sender sees the placeholders unfilled.
                    .Body = strNachricht
                    .Subject = strBetreff
                    .IsBodyHtml = False
                    .Priority = System.Net.Mail.MailPriority.Normal
                    .ReplyTo = myMailAddressAnswerTo

                End With

                'Anhänge einbinden
                For Each strAnhang As String In lstAnhänge
                    myMailSelf.Attachments.Add(New System.Net.Mail.Attachment(strAnhang))
                Next

                ' This send is outside any Try. A failure here propagates to the caller and skips
                ' the final progress call and the connection close below.
                mySmtpClient.Send(myMailSelf)
            End Using
            Threading.Thread.Sleep(50)

            Application.DoEvents()

        End If

        ' Marks completion even when some or all recipients failed. The return value carries that
        ' outcome.
        fCallbackProgress.Invoke(1, "Fertig!")

        'Verbindung niemals als "In-Gebrauch" lassen
        If myConnection IsNot Nothing Then myConnection.Close()

        ' Callers can compare this count with the number of rows to see how many sends failed.
        Return lngResult

    End Function


    ''' <summary>
    ''' Builds a plain-text report with three sections: the error text, then the database host,
    ''' database, user and machine name, then the user's own text. It sends the report to a fixed
    ''' recipient. Any exception while building or sending is discarded, so the caller gets no
    ''' signal of failure, and progress still ends at 1.
    ''' </summary>
    Public Shared Sub SendBugReport(ByVal strErrorMessage As String,
                                    ByVal strUserDescription As String,
                                    ByRef fCallbackProgress As System.Action(Of Single, String))

        'SMTP config
        Dim strSMTPServer = "smtp.1und1.de"
        Dim strSMTPUserName = "info@mailer.example"
        Dim strSMTPPort = "25"
        Dim strSMTPUserPassword = My.Settings.FeedbackSMTPPasswort
        Dim strSMTPSenderEmail = "info@mailer.example"

        'Adressen einsetzen
        Dim myMailAddress = New System.Net.Mail.MailAddress(strSMTPSenderEmail, "NOAH Mailer")

        'Zusatzinformationen
        Dim strErrorMessageAddInfo As String =
            "DBHost = " + Globales.sHost + ControlChars.NewLine +
            "DB = " + Globales.sDatenbank + ControlChars.NewLine +
            "DBUser = " + Globales.sUsername + ControlChars.NewLine +
            "Machine = " + Environment.MachineName


        'Mailinhalt erzeugen
        Dim strMailText =
            "-----------Fehlerbeschreibung-----------" + ControlChars.NewLine +
            strErrorMessage + ControlChars.NewLine +
            "-----------Benutzerinformationen-----------" + ControlChars.NewLine +
            strErrorMessageAddInfo + ControlChars.NewLine +
            "-----------Benutzertext-----------" + ControlChars.NewLine +
            strUserDescription


        ' These credentials are built from the fixed account above plus the password kept in
        ' application settings.
        Dim credentials = New System.Net.NetworkCredential(strSMTPUserName, strSMTPUserPassword)

        Dim mySmtpClient = New System.Net.Mail.SmtpClient(strSMTPServer, strSMTPPort)
        mySmtpClient.UseDefaultCredentials = False
        mySmtpClient.Credentials = credentials

        fCallbackProgress.Invoke(0, "Sende")

        ' Everything from creating the recipient to sending sits in this Try, and its empty Catch
        ' hides SMTP and address errors.
        Try
            Dim myMailAddressReceiver = New System.Net.Mail.MailAddress("bugreport@vendor.example")

            'Mailobjekt erzeugen
            Dim myMail = New System.Net.Mail.MailMessage(myMailAddress, myMailAddressReceiver)

            'Mail fertigstellen
            With myMail
                .Body = strMailText
                .Subject = "NOAH BugReport"
                .IsBodyHtml = False
                .Priority = System.Net.Mail.MailPriority.Normal
            End With

            mySmtpClient.Send(myMail)
            ' Lets the form update after the blocking Send returns.
            Application.DoEvents()

        Catch ex As Exception

        End Try

        fCallbackProgress.Invoke(1, "Fertig!")
    End Sub


    ''' <summary>
    ''' Works like SendBugReport with a different subject and without the error section. The name
    ''' and address the user typed appear only in the body, never as sender or Reply-To. Failures
    ''' are swallowed in the same way.
    ''' </summary>
    Public Shared Sub SendUserFeedback(ByVal strUserDescription As String,
                                       ByVal strInpSenderAdresse As String,
                                       ByVal strInpSenderName As String,
                                       ByRef fCallbackProgress As System.Action(Of Single, String))

        'SMTP config
        Dim strSMTPServer = "smtp.1und1.de"
        Dim strSMTPUserName = "info@mailer.example"
        Dim strSMTPPort = "25"
        Dim strSMTPUserPassword = My.Settings.FeedbackSMTPPasswort
        Dim strSMTPSenderEmail = "info@mailer.example"

        'Adressen einsetzen
        Dim myMailAddress = New System.Net.Mail.MailAddress(strSMTPSenderEmail, "NOAH Mailer")

        'Zusatzinformationen
        Dim strErrorMessageAddInfo As String =
            "DBHost = " + Globales.sHost + ControlChars.NewLine +
            "DB = " + Globales.sDatenbank + ControlChars.NewLine +
            "DBUser = " + Globales.sUsername + ControlChars.NewLine +
            "Machine = " + Environment.MachineName

        ' Appends the user's name and address as plain text. Neither is checked to be a valid
        ' address.
        strErrorMessageAddInfo += ControlChars.NewLine + ControlChars.NewLine +
            "angegebener Name: " + strInpSenderName + ControlChars.NewLine +
            "angegebene Emailadresse: " + strInpSenderAdresse


        'Mailinhalt erzeugen
        Dim strMailText =
            "-----------Benutzerinformationen-----------" + ControlChars.NewLine +
            strErrorMessageAddInfo + ControlChars.NewLine +
            "-----------Benutzertext-----------" + ControlChars.NewLine +
            strUserDescription


        Dim credentials = New System.Net.NetworkCredential(strSMTPUserName, strSMTPUserPassword)

        Dim mySmtpClient = New System.Net.Mail.SmtpClient(strSMTPServer, strSMTPPort)
        mySmtpClient.UseDefaultCredentials = False
        mySmtpClient.Credentials = credentials

        fCallbackProgress.Invoke(0, "Sende")

        ' As in SendBugReport, a failed send is hidden by the empty Catch.
        Try
            Dim myMailAddressReceiver = New System.Net.Mail.MailAddress("bugreport@vendor.example")

            'Mailobjekt erzeugen
            Dim myMail = New System.Net.Mail.MailMessage(myMailAddress, myMailAddressReceiver)

            'Mail fertigstellen
            With myMail
                .Body = strMailText
                .Subject = "NOAH Feedback"
                .IsBodyHtml = False
                .Priority = System.Net.Mail.MailPriority.Normal
            End With

            mySmtpClient.Send(myMail)
            Application.DoEvents()

        Catch ex As Exception

        End Try

        fCallbackProgress.Invoke(1, "Fertig")
    End Sub

#Region "Helper Funktionen..."

    ''' <summary>
    ''' Placeholders are written as &lt;Name&gt;. In each table, index i pairs the display name in
    ''' strXFelder(i) with the grid column name in strXFelderIntern(i). So if index 0 pairs display
    ''' name N with column c, every &lt;N&gt; becomes the text of cell c. The ByRef parameters are
    ''' only read, never reassigned.
    ''' </summary>
    Friend Shared Function ReplacePlaceHoldersInMessage(ByVal sOriginalMessage As String,
                                                         ByRef dgvrow As DataGridViewRow,
                                                         ByRef con As MySqlConnection) As String

        Dim strPreChar As String = "<"
        Dim strPostChar As String = ">"

        Dim strNewMessage As String
        ' Each Replace returns a new string. The original template passed in stays unchanged for
        ' the next row.
        strNewMessage = sOriginalMessage

        'Prüfen ob Verenbad/Versicherung oder normaler Benutzer ()
        If Globales.strCurrentlySelected.StartsWith("verband") Then

            'Alle Platzhalter'-Felder Ersetzten.
            For i = 0 To Globales.strVerbandFelder.Count - 1
                ' A missing column, a Nothing value or a too-short Intern table throws here. The
                ' Catch then blanks that placeholder instead of leaving it in the text.
                Try
                    'Costum fields
                    'Werte aus DatagridView mit datenbank name
                    Dim strWert = dgvrow.Cells(Globales.strVerbandFelderIntern(i)).Value.ToString
                    ' String.Replace is case-sensitive and replaces every occurrence. Placeholders
                    ' not listed in the table stay as written.
                    strNewMessage = strNewMessage.Replace(strPreChar + Globales.strVerbandFelder(i) + strPostChar, strWert)
                Catch e As Exception
                    strNewMessage = strNewMessage.Replace(strPreChar + Globales.strVerbandFelder(i) + strPostChar, "")
                End Try
            Next

        ElseIf Globales.strCurrentlySelected.StartsWith("versicherung") Then

            'Alle Platzhalter'-Felder Ersetzten.
            For i = 0 To Globales.strVersicherungFelder.Count - 1
                Try
                    'Costum fields
                    'Werte aus DatagridView mit datenbank name
                    Dim strWert = dgvrow.Cells(Globales.strVersicherungFelderIntern(i)).Value.ToString
                    ' Same pairing as above, using the tables for the versicherung selection.
                    strNewMessage = strNewMessage.Replace(strPreChar + Globales.strVersicherungFelder(i) + strPostChar, strWert)
                Catch e As Exception
                    strNewMessage = strNewMessage.Replace(strPreChar + Globales.strVersicherungFelder(i) + strPostChar, "")
                End Try
            Next
        Else

            'Alle 'Platzhalter'-Felder Ersetzten.

            For i = 0 To Globales.strMailingFelder.Count - 1
                Try
                    'Costum fields
                    'Platzhalter Werte aus DatagridView mit datenbank name
                    Dim strWert = dgvrow.Cells(Globales.strMailingFelderIntern(i)).Value.ToString
                    ' Used for any selection that matches neither prefix above.
                    strNewMessage = strNewMessage.Replace(strPreChar + Globales.strMailingFelder(i) + strPostChar, strWert)
                Catch e As Exception
                    strNewMessage = strNewMessage.Replace(strPreChar + Globales.strMailingFelder(i) + strPostChar, "")
                End Try
            Next
        End If

        'Bank ersetzen
        'BIC
        Try
            ' Runs after the field tables, so a table entry named BIC would already have been
            ' replaced. The BIC comes from the bank_blz cell through Banking.BLZtoBIC with the
            ' connection. Any failure, such as a missing column, blanks it.
            strNewMessage = strNewMessage.Replace(strPreChar + "BIC" + strPostChar,
                                                  Banking.BLZtoBIC(dgvrow.Cells("bank_blz").Value.ToString, con))
        Catch
            strNewMessage = strNewMessage.Replace(strPreChar + "BIC" + strPostChar, "")
        End Try

        'IBAN
        Try
            ' The IBAN is built from the bank_konto and bank_blz cells without the database
            ' connection. Errors blank the placeholder.
            strNewMessage = strNewMessage.Replace(strPreChar + "IBAN" + strPostChar,
                                                  Banking.KtoBLZtoIBAN(dgvrow.Cells("bank_konto").Value.ToString,
                                                                       dgvrow.Cells("bank_blz").Value.ToString))
        Catch
            strNewMessage = strNewMessage.Replace(strPreChar + "IBAN" + strPostChar, "")
        End Try

        ' The result may still contain <...> text that matched no known placeholder.
        Return strNewMessage

    End Function

#End Region

End Class
