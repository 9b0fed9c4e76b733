Public Class MSWord

#Region "Events"

    ' Declare status event
    Public Event Status()

#End Region

#Region "Allgemeine Funktionen"

    Public Shared Sub VorlagenVorschau(ByVal strFilePath As String)

        Dim objApp As Microsoft.Office.Interop.Word.Application = New Microsoft.Office.Interop.Word.ApplicationClass
        Dim objDoc As Microsoft.Office.Interop.Word.Document = New Microsoft.Office.Interop.Word.DocumentClass

        '// read in file
        objApp.Visible = True
        objApp.Activate()
        objDoc = objApp.Documents.Add(strFilePath)

    End Sub

    ''' <summary>
    ''' Writes a letter from the template strVorlagePfad into strZielPfad with an invisible Word: one
    ''' copy of the template per recipient, each from the second on appended on a new page, with its
    ''' &lt;Feld&gt; placeholders replaced by the recipient's values (key = field name without the
    ''' brackets). Raises Status once the letter is saved.
    ''' </summary>
    Public Sub BriefErstellen(ByVal strVorlagePfad As String, ByVal strZielPfad As String, ByVal liEmpfänger As List(Of Dictionary(Of String, String)))

        Dim objApp As Microsoft.Office.Interop.Word.Application = New Microsoft.Office.Interop.Word.ApplicationClass
        Dim objDoc As Microsoft.Office.Interop.Word.Document = objApp.Documents.Add(strVorlagePfad)

        For i As Integer = 0 To liEmpfänger.Count - 1
            '// from the second recipient on: page break, then the template once more at the end
            If i > 0 Then
                Dim objEnde As Microsoft.Office.Interop.Word.Range = objDoc.Content
                objEnde.Collapse(Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
                objEnde.InsertBreak(Microsoft.Office.Interop.Word.WdBreakType.wdPageBreak)
                objEnde = objDoc.Content
                objEnde.Collapse(Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
                objEnde.InsertFile(strVorlagePfad)
            End If

            '// placeholders are left only in the copy just appended
            For Each Feld As KeyValuePair(Of String, String) In liEmpfänger(i)
                objDoc.Content.Find.Execute(FindText:="<" & Feld.Key & ">", ReplaceWith:=Feld.Value, Replace:=Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            Next
        Next

        objDoc.SaveAs2(strZielPfad)
        objDoc.Close()
        objApp.Quit()
        RaiseEvent Status()

    End Sub

#End Region

End Class
