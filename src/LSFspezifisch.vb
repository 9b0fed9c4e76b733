''' <summary>
''' Converts German state names into single-letter codes for storage and supplies a SQL expression
''' that turns those letters back into names. Both directions must stay in step, with each letter
''' from BundeslandZuBuchstabe matching the same name in a WHEN branch of Bundesland. Because
''' unknown names are stored as "A", they read back as Nordrhein-Westfalen.
''' </summary>
Public Class LSFspezifisch
    Public Shared Function BundeslandZuBuchstabe(ByVal strBundesland As String) As Char
        Select Case strBundesland
            Case "Nordrhein-Westfalen"
                Return "A"
            Case "Baden-Württemberg"
                Return "B"
            Case "Bayern"
                Return "C"
            Case "Berlin"
                Return "D"
            Case "Brandenburg"
                Return "E"
            Case "Bremen"
                Return "F"
            Case "Hamburg"
                Return "G"
            Case "Hessen"
                Return "H"
            Case "Mecklenburg-Vorpommern"
                Return "I"
            Case "Niedersachsen"
                Return "J"
            Case "Rheinland-Pfalz"
                Return "K"
            Case "Saarland"
                Return "L"
            Case "Sachsen"
                Return "M"
            Case "Sachsen-Anhalt"
                Return "N"
            Case "Schleswig-Holstein"
                Return "O"
            Case "Thüringen"
                Return "P"
            ' Any name not listed above lands here, including Nothing, an empty string or a near
            ' miss such as "Bayern " with a trailing space. It becomes "A", which cannot be told
            ' apart from Nordrhein-Westfalen.
            Case Else
                Return "A"
        End Select
    End Function

    ''' <summary>
    ''' Expects the queried table to be aliased T1. A stored letter outside A to P, or NULL, matches
    ''' no WHEN branch and gives 'unbekannt'.
    ''' </summary>
    Public Const Bundesland As String = "(CASE T1.`bundesland` WHEN 'A' THEN 'Nordrhein-Westfalen' WHEN 'B' THEN 'Baden-Württemberg' " & _
                                                                "WHEN 'C' THEN 'Bayern' WHEN 'D' THEN 'Berlin' WHEN 'E' THEN 'Brandenburg' " & _
                                                                "WHEN 'F' THEN 'Bremen' WHEN 'G' THEN 'Hamburg' WHEN 'H' THEN 'Hessen' " & _
                                                                "WHEN 'I' THEN 'Mecklenburg-Vorpommern' WHEN 'J' THEN 'Niedersachsen' " & _
                                                                "WHEN 'K' THEN 'Rheinland-Pfalz' WHEN 'L' THEN 'Saarland' WHEN 'M' THEN 'Sachsen' " & _
                                                                "WHEN 'N' THEN 'Sachsen-Anhalt' WHEN 'O' THEN 'Schleswig-Holstein' WHEN 'P' THEN 'Thüringen' " & _
                                                                "ELSE 'unbekannt' END) AS `bundesland`"

End Class
