' Loads the active members' id and name from MySQL into a grid through a binding source when the
' form opens. It enables OK only while exactly one row is selected, and narrows the rows as filter
' text is typed. Filtering runs on the table already in memory, so typing sends no further
' queries.
Imports MySql.Data.MySqlClient

Public Class frmMitgliedID

    Private Sub MitgliederlisteLaden(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frmMain.StartLoading("Laden...")
        Dim MySQL_Verbindung As New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";Compress=true")
        Try
            MySQL_Verbindung.Open()

            Dim MySQL_Kommando As New MySqlCommand("SELECT `id`, `name` FROM `verbandsmitglieder` WHERE `aktiv` != '0' ORDER BY `id` ASC", MySQL_Verbindung)
            Dim MySQL_Adapter As New MySqlDataAdapter(MySQL_Kommando)

            Dim Mitgliederliste As New DataTable
            MySQL_Adapter.Fill(Mitgliederliste)

            bsMitglieder.DataSource = Mitgliederliste
            dgMitglieder.DataSource = bsMitglieder

            dgMitglieder.Columns("id").HeaderText = "Mitgliedsnr."
            dgMitglieder.Columns("name").HeaderText = "Name"
            MySQL_Verbindung.Close()

            frmMain.EndLoading(FehlerStatus.Laden)
        Catch ex As Exception
            MySQL_Verbindung.Close()
            frmMain.SysInfo.AddMessage("Es ist ein Fehler in MitgliederlisteLaden() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    Private Sub Auswahl(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgMitglieder.SelectionChanged
        Me.btnOK.Enabled = (dgMitglieder.SelectedRows.Count = 1)
    End Sub

    Private Sub Filtern(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilter.TextChanged
        Dim sSuchtext As New System.Text.StringBuilder
        ' Characters that are special in a DataColumn LIKE pattern (brackets, * and %) are wrapped
        ' in brackets so they match literally, and a quote is doubled to stay inside the string
        ' literal; for example "50%" becomes "50[%]".
        For Each c As Char In Me.txtFilter.Text
            Select Case c
                Case "["c, "]"c, "*"c, "%"c
                    sSuchtext.Append("[").Append(c).Append("]")
                Case "'"c
                    sSuchtext.Append("''")
                Case Else
                    sSuchtext.Append(c)
            End Select
        Next
        ' CONVERT turns the numeric id into text so it can be matched as a substring; typing "12"
        ' keeps ids 12, 112 and 120.
        Me.bsMitglieder.Filter = "CONVERT([id], 'System.String') LIKE '%" & sSuchtext.ToString() & "%' OR CONVERT([name], 'System.String') LIKE '%" & sSuchtext.ToString() & "%'"
    End Sub
End Class
