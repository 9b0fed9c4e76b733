Namespace TwainGui

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class PicForm
        Inherits System.Windows.Forms.Form

        'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        'Wird vom Windows Form-Designer benötigt.
        Private components As System.ComponentModel.IContainer

        'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
        'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
        'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.picSeite = New System.Windows.Forms.PictureBox()
            Me.Label2 = New System.Windows.Forms.Label()
            Me.dtpDatum = New System.Windows.Forms.DateTimePicker()
            Me.Label3 = New System.Windows.Forms.Label()
            Me.cmbKategorie = New System.Windows.Forms.ComboBox()
            Me.Label4 = New System.Windows.Forms.Label()
            Me.txtBeschreibung = New System.Windows.Forms.TextBox()
            Me.btnSpeichern = New System.Windows.Forms.Button()
            CType(Me.picSeite, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'picSeite
            '
            Me.picSeite.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.picSeite.BackColor = System.Drawing.Color.White
            Me.picSeite.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.picSeite.Location = New System.Drawing.Point(12, 12)
            Me.picSeite.Name = "picSeite"
            Me.picSeite.Size = New System.Drawing.Size(416, 480)
            Me.picSeite.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
            Me.picSeite.TabIndex = 0
            Me.picSeite.TabStop = False
            '
            'Label2
            '
            Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.Label2.AutoSize = True
            Me.Label2.Location = New System.Drawing.Point(12, 507)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(41, 13)
            Me.Label2.TabIndex = 1
            Me.Label2.Text = "Datum:"
            '
            'dtpDatum
            '
            Me.dtpDatum.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.dtpDatum.CustomFormat = "dd.MM.yyyy, HH:mm"
            Me.dtpDatum.Format = System.Windows.Forms.DateTimePickerFormat.Custom
            Me.dtpDatum.Location = New System.Drawing.Point(93, 503)
            Me.dtpDatum.Name = "dtpDatum"
            Me.dtpDatum.Size = New System.Drawing.Size(131, 20)
            Me.dtpDatum.TabIndex = 2
            '
            'Label3
            '
            Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.Label3.AutoSize = True
            Me.Label3.Location = New System.Drawing.Point(12, 535)
            Me.Label3.Name = "Label3"
            Me.Label3.Size = New System.Drawing.Size(55, 13)
            Me.Label3.TabIndex = 3
            Me.Label3.Text = "Kategorie:"
            '
            'cmbKategorie
            '
            Me.cmbKategorie.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.cmbKategorie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cmbKategorie.FormattingEnabled = True
            Me.cmbKategorie.Location = New System.Drawing.Point(93, 532)
            Me.cmbKategorie.Name = "cmbKategorie"
            Me.cmbKategorie.Size = New System.Drawing.Size(242, 21)
            Me.cmbKategorie.TabIndex = 4
            '
            'Label4
            '
            Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.Label4.AutoSize = True
            Me.Label4.Location = New System.Drawing.Point(12, 564)
            Me.Label4.Name = "Label4"
            Me.Label4.Size = New System.Drawing.Size(75, 13)
            Me.Label4.TabIndex = 5
            Me.Label4.Text = "Beschreibung:"
            '
            'txtBeschreibung
            '
            Me.txtBeschreibung.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.txtBeschreibung.Location = New System.Drawing.Point(93, 561)
            Me.txtBeschreibung.Name = "txtBeschreibung"
            Me.txtBeschreibung.Size = New System.Drawing.Size(335, 20)
            Me.txtBeschreibung.TabIndex = 6
            '
            'btnSpeichern
            '
            Me.btnSpeichern.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnSpeichern.Location = New System.Drawing.Point(321, 595)
            Me.btnSpeichern.Name = "btnSpeichern"
            Me.btnSpeichern.Size = New System.Drawing.Size(107, 23)
            Me.btnSpeichern.TabIndex = 7
            Me.btnSpeichern.Text = "Speichern"
            Me.btnSpeichern.UseVisualStyleBackColor = True
            '
            'PicForm
            '
            Me.AcceptButton = Me.btnSpeichern
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(440, 630)
            Me.Controls.Add(Me.btnSpeichern)
            Me.Controls.Add(Me.txtBeschreibung)
            Me.Controls.Add(Me.Label4)
            Me.Controls.Add(Me.cmbKategorie)
            Me.Controls.Add(Me.Label3)
            Me.Controls.Add(Me.dtpDatum)
            Me.Controls.Add(Me.Label2)
            Me.Controls.Add(Me.picSeite)
            Me.MinimizeBox = False
            Me.Name = "PicForm"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "Gescanntes Dokument speichern"
            CType(Me.picSeite, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Friend WithEvents picSeite As System.Windows.Forms.PictureBox
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents dtpDatum As System.Windows.Forms.DateTimePicker
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents cmbKategorie As System.Windows.Forms.ComboBox
        Friend WithEvents Label4 As System.Windows.Forms.Label
        Friend WithEvents txtBeschreibung As System.Windows.Forms.TextBox
        Friend WithEvents btnSpeichern As System.Windows.Forms.Button

    End Class

End Namespace
