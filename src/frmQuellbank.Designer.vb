<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuellbank
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuellbank))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbBanken = New System.Windows.Forms.ComboBox
        Me.lblVerwendungszweck = New System.Windows.Forms.Label
        Me.txtVerwendungszweck = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.txtBetrag = New System.Windows.Forms.TextBox
        Me.lblBetrag = New System.Windows.Forms.Label
        Me.lblBetrag2 = New System.Windows.Forms.Label
        Me.cmbVerfahren = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Zielkonto"
        '
        'cmbBanken
        '
        Me.cmbBanken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBanken.FormattingEnabled = True
        Me.cmbBanken.Location = New System.Drawing.Point(137, 17)
        Me.cmbBanken.Name = "cmbBanken"
        Me.cmbBanken.Size = New System.Drawing.Size(304, 21)
        Me.cmbBanken.TabIndex = 1
        '
        'lblVerwendungszweck
        '
        Me.lblVerwendungszweck.AutoSize = True
        Me.lblVerwendungszweck.Location = New System.Drawing.Point(23, 100)
        Me.lblVerwendungszweck.Name = "lblVerwendungszweck"
        Me.lblVerwendungszweck.Size = New System.Drawing.Size(103, 13)
        Me.lblVerwendungszweck.TabIndex = 2
        Me.lblVerwendungszweck.Text = "Verwendungszweck"
        '
        'txtVerwendungszweck
        '
        Me.txtVerwendungszweck.Location = New System.Drawing.Point(137, 97)
        Me.txtVerwendungszweck.MaxLength = 18
        Me.txtVerwendungszweck.Name = "txtVerwendungszweck"
        Me.txtVerwendungszweck.Size = New System.Drawing.Size(304, 20)
        Me.txtVerwendungszweck.TabIndex = 3
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(269, 168)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(172, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "Abbuchung durchführen  "
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtBetrag
        '
        Me.txtBetrag.Location = New System.Drawing.Point(137, 44)
        Me.txtBetrag.MaxLength = 27
        Me.txtBetrag.Name = "txtBetrag"
        Me.txtBetrag.Size = New System.Drawing.Size(61, 20)
        Me.txtBetrag.TabIndex = 6
        '
        'lblBetrag
        '
        Me.lblBetrag.AutoSize = True
        Me.lblBetrag.Location = New System.Drawing.Point(23, 47)
        Me.lblBetrag.Name = "lblBetrag"
        Me.lblBetrag.Size = New System.Drawing.Size(38, 13)
        Me.lblBetrag.TabIndex = 5
        Me.lblBetrag.Text = "Betrag"
        '
        'lblBetrag2
        '
        Me.lblBetrag2.AutoSize = True
        Me.lblBetrag2.Location = New System.Drawing.Point(200, 47)
        Me.lblBetrag2.Name = "lblBetrag2"
        Me.lblBetrag2.Size = New System.Drawing.Size(30, 13)
        Me.lblBetrag2.TabIndex = 7
        Me.lblBetrag2.Text = "EUR"
        '
        'cmbVerfahren
        '
        Me.cmbVerfahren.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVerfahren.FormattingEnabled = True
        Me.cmbVerfahren.Items.AddRange(New Object() {"Single Euro Payments Area (SEPA)", "Datenträger-Auschtauschverfahren (DTA)"})
        Me.cmbVerfahren.Location = New System.Drawing.Point(137, 70)
        Me.cmbVerfahren.Name = "cmbVerfahren"
        Me.cmbVerfahren.Size = New System.Drawing.Size(304, 21)
        Me.cmbVerfahren.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Verfahren"
        '
        'frmQuellbank
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 200)
        Me.Controls.Add(Me.cmbVerfahren)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblBetrag2)
        Me.Controls.Add(Me.txtBetrag)
        Me.Controls.Add(Me.lblBetrag)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtVerwendungszweck)
        Me.Controls.Add(Me.lblVerwendungszweck)
        Me.Controls.Add(Me.cmbBanken)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQuellbank"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Überweisungsdaten"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbBanken As System.Windows.Forms.ComboBox
    Friend WithEvents lblVerwendungszweck As System.Windows.Forms.Label
    Friend WithEvents txtVerwendungszweck As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtBetrag As System.Windows.Forms.TextBox
    Friend WithEvents lblBetrag As System.Windows.Forms.Label
    Friend WithEvents lblBetrag2 As System.Windows.Forms.Label
    Friend WithEvents cmbVerfahren As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
