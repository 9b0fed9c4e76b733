<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeitragssummen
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
		Me.Label1 = New System.Windows.Forms.Label()
		Me.lblCount = New System.Windows.Forms.Label()
		Me.lblSBeitrag = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.lblSZusatzbeitrag = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.lblSVerwaltungsgebühr = New System.Windows.Forms.Label()
		Me.lblVerwaltungsgebühr = New System.Windows.Forms.Label()
		Me.lblSSpalte1 = New System.Windows.Forms.Label()
		Me.lblSpalte1 = New System.Windows.Forms.Label()
		Me.lblSSpalte2 = New System.Windows.Forms.Label()
		Me.lblSpalte2 = New System.Windows.Forms.Label()
		Me.lblSSpalte3 = New System.Windows.Forms.Label()
		Me.lblSpalte3 = New System.Windows.Forms.Label()
		Me.Button1 = New System.Windows.Forms.Button()
		Me.lblSummeGrundwert = New System.Windows.Forms.Label()
		Me.lblGrundwert = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(12, 9)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(109, 13)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Gefilterte Datensätze:"
		'
		'lblCount
		'
		Me.lblCount.AutoSize = True
		Me.lblCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCount.Location = New System.Drawing.Point(125, 9)
		Me.lblCount.Name = "lblCount"
		Me.lblCount.Size = New System.Drawing.Size(14, 13)
		Me.lblCount.TabIndex = 1
		Me.lblCount.Text = "0"
		'
		'lblSBeitrag
		'
		Me.lblSBeitrag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSBeitrag.Location = New System.Drawing.Point(191, 52)
		Me.lblSBeitrag.Name = "lblSBeitrag"
		Me.lblSBeitrag.Size = New System.Drawing.Size(105, 13)
		Me.lblSBeitrag.TabIndex = 3
		Me.lblSBeitrag.Text = "0,00 €"
		Me.lblSBeitrag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(12, 52)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(85, 13)
		Me.Label3.TabIndex = 2
		Me.Label3.Text = "Summe 'Beitrag':"
		'
		'lblSZusatzbeitrag
		'
		Me.lblSZusatzbeitrag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSZusatzbeitrag.Location = New System.Drawing.Point(191, 69)
		Me.lblSZusatzbeitrag.Name = "lblSZusatzbeitrag"
		Me.lblSZusatzbeitrag.Size = New System.Drawing.Size(105, 13)
		Me.lblSZusatzbeitrag.TabIndex = 5
		Me.lblSZusatzbeitrag.Text = "0,00 €"
		Me.lblSZusatzbeitrag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(12, 69)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(116, 13)
		Me.Label5.TabIndex = 4
		Me.Label5.Text = "Summe 'Zusatzbeitrag':"
		'
		'lblSVerwaltungsgebühr
		'
		Me.lblSVerwaltungsgebühr.Enabled = False
		Me.lblSVerwaltungsgebühr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSVerwaltungsgebühr.Location = New System.Drawing.Point(191, 86)
		Me.lblSVerwaltungsgebühr.Name = "lblSVerwaltungsgebühr"
		Me.lblSVerwaltungsgebühr.Size = New System.Drawing.Size(105, 13)
		Me.lblSVerwaltungsgebühr.TabIndex = 7
		Me.lblSVerwaltungsgebühr.Text = "0,00 €"
		Me.lblSVerwaltungsgebühr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblVerwaltungsgebühr
		'
		Me.lblVerwaltungsgebühr.AutoSize = True
		Me.lblVerwaltungsgebühr.Enabled = False
		Me.lblVerwaltungsgebühr.Location = New System.Drawing.Point(12, 86)
		Me.lblVerwaltungsgebühr.Name = "lblVerwaltungsgebühr"
		Me.lblVerwaltungsgebühr.Size = New System.Drawing.Size(143, 13)
		Me.lblVerwaltungsgebühr.TabIndex = 6
		Me.lblVerwaltungsgebühr.Text = "Summe 'Verwaltungsgebühr':"
		'
		'lblSSpalte1
		'
		Me.lblSSpalte1.Enabled = False
		Me.lblSSpalte1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSSpalte1.Location = New System.Drawing.Point(191, 117)
		Me.lblSSpalte1.Name = "lblSSpalte1"
		Me.lblSSpalte1.Size = New System.Drawing.Size(105, 13)
		Me.lblSSpalte1.TabIndex = 9
		Me.lblSSpalte1.Text = "0,00 €"
		Me.lblSSpalte1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblSpalte1
		'
		Me.lblSpalte1.AutoSize = True
		Me.lblSpalte1.Enabled = False
		Me.lblSpalte1.Location = New System.Drawing.Point(12, 117)
		Me.lblSpalte1.Name = "lblSpalte1"
		Me.lblSpalte1.Size = New System.Drawing.Size(121, 13)
		Me.lblSpalte1.TabIndex = 8
		Me.lblSpalte1.Text = "Summe 'Zusatzspalte 1':"
		'
		'lblSSpalte2
		'
		Me.lblSSpalte2.Enabled = False
		Me.lblSSpalte2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSSpalte2.Location = New System.Drawing.Point(191, 133)
		Me.lblSSpalte2.Name = "lblSSpalte2"
		Me.lblSSpalte2.Size = New System.Drawing.Size(105, 13)
		Me.lblSSpalte2.TabIndex = 11
		Me.lblSSpalte2.Text = "0,00 €"
		Me.lblSSpalte2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblSpalte2
		'
		Me.lblSpalte2.AutoSize = True
		Me.lblSpalte2.Enabled = False
		Me.lblSpalte2.Location = New System.Drawing.Point(12, 133)
		Me.lblSpalte2.Name = "lblSpalte2"
		Me.lblSpalte2.Size = New System.Drawing.Size(121, 13)
		Me.lblSpalte2.TabIndex = 10
		Me.lblSpalte2.Text = "Summe 'Zusatzspalte 2':"
		'
		'lblSSpalte3
		'
		Me.lblSSpalte3.Enabled = False
		Me.lblSSpalte3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSSpalte3.Location = New System.Drawing.Point(191, 149)
		Me.lblSSpalte3.Name = "lblSSpalte3"
		Me.lblSSpalte3.Size = New System.Drawing.Size(105, 13)
		Me.lblSSpalte3.TabIndex = 13
		Me.lblSSpalte3.Text = "0,00 €"
		Me.lblSSpalte3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblSpalte3
		'
		Me.lblSpalte3.AutoSize = True
		Me.lblSpalte3.Enabled = False
		Me.lblSpalte3.Location = New System.Drawing.Point(12, 149)
		Me.lblSpalte3.Name = "lblSpalte3"
		Me.lblSpalte3.Size = New System.Drawing.Size(121, 13)
		Me.lblSpalte3.TabIndex = 12
		Me.lblSpalte3.Text = "Summe 'Zusatzspalte 3':"
		'
		'Button1
		'
		Me.Button1.Location = New System.Drawing.Point(73, 191)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(130, 23)
		Me.Button1.TabIndex = 14
		Me.Button1.Text = "OK"
		Me.Button1.UseVisualStyleBackColor = True
		'
		'lblSummeGrundwert
		'
		Me.lblSummeGrundwert.Enabled = False
		Me.lblSummeGrundwert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSummeGrundwert.Location = New System.Drawing.Point(191, 102)
		Me.lblSummeGrundwert.Name = "lblSummeGrundwert"
		Me.lblSummeGrundwert.Size = New System.Drawing.Size(105, 13)
		Me.lblSummeGrundwert.TabIndex = 16
		Me.lblSummeGrundwert.Text = "0,00 €"
		Me.lblSummeGrundwert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblGrundwert
		'
		Me.lblGrundwert.AutoSize = True
		Me.lblGrundwert.Enabled = False
		Me.lblGrundwert.Location = New System.Drawing.Point(12, 102)
		Me.lblGrundwert.Name = "lblGrundwert"
		Me.lblGrundwert.Size = New System.Drawing.Size(101, 13)
		Me.lblGrundwert.TabIndex = 15
		Me.lblGrundwert.Text = "Summe 'Grundwert':"
		'
		'frmBeitragssummen
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(316, 226)
		Me.Controls.Add(Me.lblSummeGrundwert)
		Me.Controls.Add(Me.lblGrundwert)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.lblSSpalte3)
		Me.Controls.Add(Me.lblSpalte3)
		Me.Controls.Add(Me.lblSSpalte2)
		Me.Controls.Add(Me.lblSpalte2)
		Me.Controls.Add(Me.lblSSpalte1)
		Me.Controls.Add(Me.lblSpalte1)
		Me.Controls.Add(Me.lblSVerwaltungsgebühr)
		Me.Controls.Add(Me.lblVerwaltungsgebühr)
		Me.Controls.Add(Me.lblSZusatzbeitrag)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.lblSBeitrag)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.lblCount)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmBeitragssummen"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Schnellsummen"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents lblCount As System.Windows.Forms.Label
	Friend WithEvents lblSBeitrag As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents lblSZusatzbeitrag As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents lblSVerwaltungsgebühr As System.Windows.Forms.Label
	Friend WithEvents lblVerwaltungsgebühr As System.Windows.Forms.Label
	Friend WithEvents lblSSpalte1 As System.Windows.Forms.Label
	Friend WithEvents lblSpalte1 As System.Windows.Forms.Label
	Friend WithEvents lblSSpalte2 As System.Windows.Forms.Label
	Friend WithEvents lblSpalte2 As System.Windows.Forms.Label
	Friend WithEvents lblSSpalte3 As System.Windows.Forms.Label
	Friend WithEvents lblSpalte3 As System.Windows.Forms.Label
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents lblSummeGrundwert As System.Windows.Forms.Label
	Friend WithEvents lblGrundwert As System.Windows.Forms.Label
End Class
