Imports MySql.Data.MySqlClient

''' <summary>
''' Update-Hinweise dieses Arbeitsplatzes (Tabelle update_texts, name = Rechnername).
''' </summary>
Public Class frmUpdates

    ''' <summary>
    ''' Zeigt Update-History dieser und vorheriger Version zum letzten Update an. Die angezeigten
    ''' Zeilen dieses Arbeitsplatzes werden gelöscht, damit der Programmstart sie nicht erneut anbietet.
    ''' </summary>
    Friend Sub UpdateHistoryLaden()
        ' Connection settings come from shared values; the same open connection serves both the
        ' SELECT and the later DELETE.
        Dim myConn As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            myConn.Open()
            ' Newest first; id DESC orders rows that share the same zeitpunkt.
            Dim com As New MySqlCommand("SELECT `version`, `zeitpunkt`, `text` FROM `update_texts` WHERE `name` = @name ORDER BY `zeitpunkt` DESC, `id` DESC", myConn)
            com.Parameters.AddWithValue("@name", Environment.MachineName)
            Dim sb As New System.Text.StringBuilder
            Dim rdr As MySqlDataReader = com.ExecuteReader()
            While rdr.Read()
                sb.AppendLine("Version " & rdr.Item("version") & " (" & CDate(rdr.Item("zeitpunkt")).ToString("dd.MM.yyyy") & ")")
                ' CRLF is first folded to LF so the second Replace doesn't double it; then every
                ' LF becomes CRLF, so both line-ending styles break lines in the text box.
                sb.AppendLine(rdr.Item("text").ToString.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf))
                sb.AppendLine()
            End While
            ' The reader must be closed before the DELETE can run on this connection.
            rdr.Close()

            ' Each row appends at least a header line, so an empty builder means no rows were
            ' found.
            If sb.Length = 0 Then
                txtUpdates.Text = "Für diesen Arbeitsplatz liegen keine neuen Update-Hinweise vor."
            Else
                txtUpdates.Text = sb.ToString
                Dim comDel As New MySqlCommand("DELETE FROM `update_texts` WHERE `name` = @name", myConn)
                comDel.Parameters.AddWithValue("@name", Environment.MachineName)
                comDel.ExecuteNonQuery()
            End If
        Catch ex As Exception
            ' Any failure, including one in the DELETE, replaces the box text with this message.
            txtUpdates.Text = "Die Update-Hinweise konnten nicht geladen werden: " & ex.Message
        Finally
            myConn.Close()
        End Try
        ' Sets the caret to the start with nothing selected.
        txtUpdates.Select(0, 0)
    End Sub

End Class
