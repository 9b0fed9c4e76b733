''' <summary>
''' Beitragsformeln ($G ersetzt durch den Testwert) und die beiden Datumsumwandlungen für SQL.
''' </summary>
Public Class MathematischesTests

    ''' <summary>
    ''' Checks that multiplication binds tighter than addition, that parentheses override this, that
    ''' subtraction groups from the left and that a leading minus works. The last case puts 2 in
    ''' place of $G before parsing, so 2*300 gives 600.
    ''' </summary>
    <Fact>
    Public Sub FormelRechnetMitPunktVorStrichUndKlammern()
        Assert.Equal(14.0, NOAH.Mathematisches.AusdruckParsen("2+3*4"))
        Assert.Equal(20.0, NOAH.Mathematisches.AusdruckParsen("(2+3)*4"))
        ' 8-3-2 must be read as (8-3)-2 = 3. Grouping from the right would give 8-(3-2) = 7.
        Assert.Equal(3.0, NOAH.Mathematisches.AusdruckParsen("8-3-2"))
        Assert.Equal(-4.0, NOAH.Mathematisches.AusdruckParsen("-2*2"))
        Assert.Equal(600.0, NOAH.Mathematisches.AusdruckParsen("$G*300".Replace("$G", "2")))
    End Sub

    <Fact>
    Public Sub FehlerhafteFormelWirftFormatException()
        ' A missing closing parenthesis, a stray closing one and an unreplaced $G must each raise
        ' FormatException instead of returning a number.
        Assert.Throws(Of FormatException)(Function() NOAH.Mathematisches.AusdruckParsen("(2+3"))
        Assert.Throws(Of FormatException)(Function() NOAH.Mathematisches.AusdruckParsen("2+3)"))
        Assert.Throws(Of FormatException)(Function() NOAH.Mathematisches.AusdruckParsen("$G*2"))
    End Sub

    <Fact>
    Public Sub DeutschesDatumWirdSQLDatum()
        ' Day.month.year turns into year-month-day. The date-time variant also accepts the comma
        ' before the time and keeps hours and minutes as they are.
        Assert.Equal("2026-12-15", NOAH.Mathematisches.deDatumZuSQLDatum("15.12.2026"))
        Assert.Equal("2026-12-15 09:30", NOAH.Mathematisches.deDatumZeitZuSQLDatumZeit("15.12.2026, 09:30"))
    End Sub

End Class
