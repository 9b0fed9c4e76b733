Imports MySql.Data.MySqlClient
Imports System.IO

Namespace TwainGui

    ''' <summary>
    ''' Zeigt eine gescannte Seite und speichert sie wie frmDokumentImportieren als Dokument
    ''' (dokumente + dokumente_blobs) zum Eintrag strMitgliedID der Tabelle strTabelle.
    ''' </summary>
    Public Class PicForm

        ''' <summary>
        ''' sTabelle and sMitgliedID are set once in the constructor and become the `table` and
        ''' `fremdschluessel` columns of the document row. fCallback runs after every save attempt
        ''' that gets past the description check.
        ''' </summary>
        Dim sTabelle, sMitgliedID As String
        Dim fCallback As Action
        ''' <summary>
        ''' bmpSeite holds the page converted from the handle. The same object is shown in picSeite
        ''' and later encoded as JPEG, so whatever the user sees is what gets stored.
        ''' </summary>
        Dim bmpSeite As Bitmap

        ''' <summary>
        ''' hbmp ist das Bitmap-Handle (HBITMAP) einer Seite aus Twain.TransferPictures.
        ''' </summary>
        Public Sub New(ByVal hbmp As IntPtr, ByVal strMitgliedID As String, ByVal strTabelle As String, ByVal funcCallback As Action)
            InitializeComponent()
            ' Image.FromHbitmap builds a managed Bitmap from the handle, so the rest of the form
            ' works only with bmpSeite and never with hbmp.
            bmpSeite = Image.FromHbitmap(hbmp)
            picSeite.Image = bmpSeite
            sMitgliedID = strMitgliedID
            sTabelle = strTabelle
            fCallback = funcCallback
        End Sub

        Private Sub PicForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            ' The caller fills the categories after the constructor, so the first one is chosen
            ' here, as frmDokumentImportieren.ShowUp does.
            cmbKategorie.SelectedIndex = 0
        End Sub

        ''' <summary>
        ''' Saves in two inserts on one connection. The metadata row in `dokumente` goes first, then
        ''' the JPEG bytes in `dokumente_blobs`, keyed by the id of the new row.
        ''' </summary>
        Private Sub SPEICHERN(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpeichern.Click

            ' Without a description the click does nothing, as in frmDokumentImportieren.
            If Not txtBeschreibung.Text = "" Then
                frmMain.StartLoading("Speichern...")

                ' The connection string is assembled from the Globales settings; "default command
                ' timeout=3600" gives every command on it a one-hour limit.
                Dim con2 As New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";default command timeout=3600;")

                Try
                    'Die Seite als JPEG speichern
                    Dim arrData() As Byte
                    ' The JPEG is encoded in memory before the connection opens, so an encoding
                    ' error lands in the Catch without touching the database.
                    Using ms As New MemoryStream
                        bmpSeite.Save(ms, Imaging.ImageFormat.Jpeg)
                        arrData = ms.ToArray
                    End Using

                    con2.Open()
                    ' Same rule as frmDokumentImportieren: a "Versicherungsnr. N - …" category stores
                    ' N as secondary key with type 0, any other the 1-based category index as type.
                    Dim mysqlCommand_ As New MySqlCommand("INSERT INTO `dokumente` (`id`, `table`, `fremdschluessel`, `sekundaerschluessel`, `zeitpunkt`, `extension`, `typ`, `beschreibung`) VALUES ('0', @tabelle, @fremd, @sekundaer, @zeitpunkt, 'jpg', @typ, @beschreibung);", con2)
                    mysqlCommand_.Parameters.AddWithValue("@tabelle", sTabelle)
                    mysqlCommand_.Parameters.AddWithValue("@fremd", sMitgliedID)
                    ' Example: the item "Versicherungsnr. 12345 - Hausrat" splits on spaces into
                    ' "Versicherungsnr.", "12345", "-", "Hausrat", and GetValue(1) gives "12345".
                    ' Any other item, for example at index 2, stores typ "3".
                    If cmbKategorie.SelectedItem.ToString.StartsWith("Versicherungsnr.") Then
                        mysqlCommand_.Parameters.AddWithValue("@sekundaer", cmbKategorie.SelectedItem.ToString.Split(" ").GetValue(1))
                        mysqlCommand_.Parameters.AddWithValue("@typ", "0")
                    Else
                        mysqlCommand_.Parameters.AddWithValue("@sekundaer", "0")
                        mysqlCommand_.Parameters.AddWithValue("@typ", (cmbKategorie.SelectedIndex + 1).ToString)
                    End If
                    mysqlCommand_.Parameters.AddWithValue("@zeitpunkt", Mathematisches.deDatumZeitZuSQLDatumZeit(dtpDatum.Text))
                    mysqlCommand_.Parameters.AddWithValue("@beschreibung", txtBeschreibung.Text)
                    mysqlCommand_.ExecuteNonQuery()

                    ' LastInsertedId belongs to the INSERT just run on this connection, so it
                    ' links the blob row to exactly this document row.
                    Dim lastInsertID As Long = mysqlCommand_.LastInsertedId
                    mysqlCommand_ = New MySqlCommand("INSERT INTO `dokumente_blobs` (`dokumente_id`, `file`) VALUES (@id, @file);", con2)
                    mysqlCommand_.CommandTimeout = 3600
                    mysqlCommand_.Parameters.AddWithValue("@id", lastInsertID)
                    mysqlCommand_.Parameters.AddWithValue("@file", arrData)
                    mysqlCommand_.ExecuteNonQuery()

                    con2.Close()
                    ' This line and the log entry are reached only when both inserts succeeded.
                    frmMain.SysInfo.AddMessage("Das gescannte Dokument wurde erfolgreich gespeichert.", Globales.FehlerStatus.OK, "")
                    Settings.SystemLogEntry("Dokument '" & txtBeschreibung.Text & "' zu Mitgliedsnr. '" & sMitgliedID & "' gescannt")
                Catch exp As Exception
                    ' Any failure from encoding, opening or either insert is only reported here;
                    ' nothing is rethrown to the caller.
                    frmMain.SysInfo.AddMessage("Fehler beim Speichern des gescannten Dokuments: " & vbCrLf & exp.Message, Globales.FehlerStatus.Fehler, "")
                Finally
                    ' The inner Try keeps an exception from Close from skipping the lines after
                    ' it, so the form closes and the callback runs on success and failure alike.
                    Try
                        con2.Close()
                    Catch
                    Finally
                        Me.Close()
                        ' The callback is invoked after Me.Close, so whatever it does happens once
                        ' this form is already closed.
                        fCallback.Invoke()
                    End Try
                End Try
            End If
        End Sub

    End Class

End Namespace
