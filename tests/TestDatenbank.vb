''' <summary>
''' Testhilfe: legt die Testdatenbank aus src/schema.sql neu an und trägt ihre Zugangsdaten in
''' Globales ein, wie es der Programmstart mit LoadDatabaseSettings tut.
''' Name der Datenbank aus NOAH_TEST_DB (Standard noah_test), Benutzer/Passwort noah/noah auf 127.0.0.1:3306.
''' </summary>
Module TestDatenbank

    Friend ReadOnly Property Datenbankname As String
        Get
            Dim name = Environment.GetEnvironmentVariable("NOAH_TEST_DB")
            Return If(String.IsNullOrEmpty(name), "noah_test", name)
        End Get
    End Property

    ''' <summary>Die Datenbank leer aus dem Schema neu anlegen und Globales darauf richten.</summary>
    Friend Sub NeuAnlegen()
        Using con As New MySqlConnection("Data Source=127.0.0.1;Port=3306;User Id=noah;Password=noah;")
            con.Open()
            Dim cmd As New MySqlCommand("DROP DATABASE IF EXISTS `" & Datenbankname & "`; CREATE DATABASE `" & Datenbankname & "` CHARACTER SET utf8mb4;", con)
            cmd.ExecuteNonQuery()
            con.ChangeDatabase(Datenbankname)
            Dim script As New MySqlScript(con, File.ReadAllText(SchemaPfad()))
            script.Execute()
        End Using
        NOAH.Globales.sHost = "127.0.0.1"
        NOAH.Globales.sPort = "3306"
        NOAH.Globales.sDatenbank = Datenbankname
        NOAH.Globales.sUsername = "noah"
        NOAH.Globales.sPasswort = "noah"
    End Sub

    ''' <summary>Eine offene Verbindung zur Testdatenbank.</summary>
    Friend Function Verbindung() As MySqlConnection
        Dim con As New MySqlConnection("Database=" & Datenbankname & ";Data Source=127.0.0.1;Port=3306;User Id=noah;Password=noah;")
        con.Open()
        Return con
    End Function

    ''' <summary>Ein Wert aus der Testdatenbank (erste Spalte der ersten Zeile).</summary>
    Friend Function Wert(sql As String) As Object
        Using con = Verbindung()
            Return New MySqlCommand(sql, con).ExecuteScalar()
        End Using
    End Function

    ''' <summary>Die Zeilen einer Abfrage, je Zeile die Spalten mit "|" verbunden (NULL, Datum yyyy-MM-dd, Zahlen invariant).</summary>
    Friend Function Zeilen(sql As String) As List(Of String)
        Dim liste As New List(Of String)
        Using con = Verbindung(), rdr = New MySqlCommand(sql, con).ExecuteReader()
            While rdr.Read()
                liste.Add(String.Join("|", Enumerable.Range(0, rdr.FieldCount).Select(Function(i) Text(rdr(i)))))
            End While
        End Using
        Return liste
    End Function

    ''' <summary>Die erste Zeile einer Abfrage wie bei Zeilen, Nothing ohne Zeile.</summary>
    Friend Function Zeile(sql As String) As String
        Return Zeilen(sql).FirstOrDefault()
    End Function

    Private Function Text(wert As Object) As String
        If TypeOf wert Is DBNull Then Return "NULL"
        If TypeOf wert Is Date Then Return CDate(wert).ToString("yyyy-MM-dd")
        If TypeOf wert Is Boolean Then Return If(CBool(wert), "1", "0")
        Return Convert.ToString(wert, Globalization.CultureInfo.InvariantCulture)
    End Function

    Friend Sub Ausführen(sql As String)
        Using con = Verbindung()
            Call New MySqlCommand(sql, con).ExecuteNonQuery()
        End Using
    End Sub

    Private Function SchemaPfad() As String
        Dim ordner = AppDomain.CurrentDomain.BaseDirectory
        Do While ordner IsNot Nothing
            Dim pfad = Path.Combine(ordner, "src", "schema.sql")
            If File.Exists(pfad) Then Return pfad
            ordner = Path.GetDirectoryName(ordner.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Throw New FileNotFoundException("src/schema.sql nicht gefunden")
    End Function

End Module
