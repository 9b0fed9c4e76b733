' Builds the email-composing form. On load it fills the merge-field dropdown from one of three
' field lists, chosen by the prefix of strCurrentlySelected, and adds IBAN and BIC only when
' blnPermissions(2) is set. The user can insert the chosen field into the email text as a <name>
' placeholder. Attachments are kept in a list view, where each item stores the full file path in
' Tag and shows an icon for its file extension.
Imports System.Runtime.InteropServices

Public Class frmEmail

    Public Sub LadeFelderListe() Handles MyBase.Load

        cmbFields.Items.Clear()

        If strCurrentlySelected.StartsWith("verband") Then
            For Each fieldname As String In strVerbandFelder
                cmbFields.Items.Add(fieldname)
            Next

            If blnPermissions(2) Then
                cmbFields.Items.Add("IBAN")
                cmbFields.Items.Add("BIC")
            End If

        ElseIf strCurrentlySelected.StartsWith("versicherung") Then
            For Each fieldname As String In strVersicherungFelder
                cmbFields.Items.Add(fieldname)
            Next

            If blnPermissions(2) Then
                cmbFields.Items.Add("IBAN")
                cmbFields.Items.Add("BIC")
            End If
        Else
            For Each fieldname As String In strMailingFelder
                cmbFields.Items.Add(fieldname)
            Next
        End If

        ' Needs the chosen list to have added at least one field, since index 0 must exist.
        cmbFields.SelectedIndex = 0

    End Sub

    Private Sub AnhangHinzufügen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim ofdAttachement As New OpenFileDialog

        If ofdAttachement.ShowDialog() = DialogResult.OK Then

            Dim path As String = ofdAttachement.FileName

            ' Text after the last backslash becomes the displayed name, e.g. C:\docs\report.pdf
            ' gives report.pdf.
            Dim filename As String = path.Split("\").Last
            Dim file As String = ofdAttachement.FileName

            Dim info As New GetFiletypeIcon.SHFILEINFO
            info.szDisplayName = New String(vbNullChar, 260)
            info.szTypeName = New String(vbNullChar, 80)
            ' Queried with a wildcard pattern such as *.pdf, so the icon depends on the extension
            ' alone.
            Dim hSuccess As IntPtr = GetFiletypeIcon.SHGetFileInfo("*." & filename.Split(".").Last, 0, info, Marshal.SizeOf(info), 273)
            ' Keyed by extension, e.g. "file_pdf", so the item below can refer to the icon by that
            ' key.
            imgList.Images.Add("file_" & filename.Split(".").Last, Icon.FromHandle(info.hIcon))

            Dim item As New ListViewItem(filename)
            item.Tag = file
            item.ImageKey = "file_" & filename.Split(".").Last

            lvAttachments.Items.Add(item)

        End If

    End Sub

    Private Sub AnhängeEntfernen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click

        If lvAttachments.SelectedItems.Count > 0 Then
            For Each item In lvAttachments.SelectedItems
                lvAttachments.Items.Remove(item)
            Next
        End If

    End Sub

    Private Sub SerienfeldEinfügen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertField.Click

        If cmbFields.SelectedIndex > -1 Then
            ' Replaces the selected text, or inserts at the caret, with e.g. "<Name>".
            txtEmail.SelectedText = "<" & cmbFields.SelectedItem & ">"
        End If

    End Sub

End Class
