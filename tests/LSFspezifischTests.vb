''' <summary>
''' Bundesländer: Name → Buchstabe beim Import und Buchstabe → Name in der Ansicht müssen zueinander passen.
''' </summary>
Public Class LSFspezifischTests

    <Fact>
    Public Sub BundeslandHinUndZurück()
        ' All sixteen German states go through the round trip.
        Dim länder = {"Nordrhein-Westfalen", "Baden-Württemberg", "Bayern", "Berlin", "Brandenburg", "Bremen", "Hamburg", "Hessen",
                      "Mecklenburg-Vorpommern", "Niedersachsen", "Rheinland-Pfalz", "Saarland", "Sachsen", "Sachsen-Anhalt",
                      "Schleswig-Holstein", "Thüringen"}
        ' Needed because the SQL expression below is evaluated by the database.
        TestDatenbank.NeuAnlegen()
        For Each land In länder
            Dim buchstabe = NOAH.LSFspezifisch.BundeslandZuBuchstabe(land)
            ' Bundesland is a SQL expression aliased as `bundesland`. The alias is cut off and the
            ' expression runs against a one-row derived table whose bundesland column holds the
            ' letter.
            Assert.Equal(land, TestDatenbank.Wert("SELECT " & NOAH.LSFspezifisch.Bundesland.Replace(" AS `bundesland`", "") &
                                                  " FROM (SELECT '" & buchstabe & "' AS bundesland) T1"))
        Next
    End Sub

    <Fact>
    Public Sub UnbekanntesBundeslandWirdA()
        ' Both an empty name and Nothing fall back to 'A'.
        Assert.Equal("A"c, NOAH.LSFspezifisch.BundeslandZuBuchstabe(""))
        Assert.Equal("A"c, NOAH.LSFspezifisch.BundeslandZuBuchstabe(Nothing))
    End Sub

End Class
