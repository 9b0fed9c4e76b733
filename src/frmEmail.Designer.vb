<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmail
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmail))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSubject = New System.Windows.Forms.TextBox()
        Me.txtSender = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.txtReplyto = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lvAttachments = New System.Windows.Forms.ListView()
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtEmpfänger = New System.Windows.Forms.TextBox()
        Me.chkSelfsend = New System.Windows.Forms.CheckBox()
        Me.chkNewsletter = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnInsertField = New System.Windows.Forms.Button()
        Me.cmbFields = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Betreff:"
        '
        'txtSubject
        '
        Me.txtSubject.Location = New System.Drawing.Point(74, 69)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(471, 20)
        Me.txtSubject.TabIndex = 3
        '
        'txtSender
        '
        Me.txtSender.Location = New System.Drawing.Point(74, 16)
        Me.txtSender.Name = "txtSender"
        Me.txtSender.Size = New System.Drawing.Size(471, 20)
        Me.txtSender.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Absender:"
        '
        'btnSend
        '
        Me.btnSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSend.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSend.Image = CType(resources.GetObject("btnSend.Image"), System.Drawing.Image)
        Me.btnSend.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSend.Location = New System.Drawing.Point(897, 535)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(91, 23)
        Me.btnSend.TabIndex = 13
        Me.btnSend.Text = "Senden  "
        Me.btnSend.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'txtReplyto
        '
        Me.txtReplyto.Location = New System.Drawing.Point(74, 42)
        Me.txtReplyto.Name = "txtReplyto"
        Me.txtReplyto.Size = New System.Drawing.Size(471, 20)
        Me.txtReplyto.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Antwort an:"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 471)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Anhänge:"
        '
        'lvAttachments
        '
        Me.lvAttachments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvAttachments.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvAttachments.Location = New System.Drawing.Point(74, 469)
        Me.lvAttachments.Name = "lvAttachments"
        Me.lvAttachments.ShowGroups = False
        Me.lvAttachments.Size = New System.Drawing.Size(888, 47)
        Me.lvAttachments.SmallImageList = Me.imgList
        Me.lvAttachments.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvAttachments.TabIndex = 9
        Me.lvAttachments.TileSize = New System.Drawing.Size(120, 16)
        Me.lvAttachments.UseCompatibleStateImageBehavior = False
        Me.lvAttachments.View = System.Windows.Forms.View.SmallIcon
        '
        'imgList
        '
        Me.imgList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgList.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.Location = New System.Drawing.Point(964, 468)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(24, 24)
        Me.btnAdd.TabIndex = 10
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.Image = CType(resources.GetObject("btnRemove.Image"), System.Drawing.Image)
        Me.btnRemove.Location = New System.Drawing.Point(964, 492)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(24, 24)
        Me.btnRemove.TabIndex = 11
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 97)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Empfänger:"
        '
        'txtEmpfänger
        '
        Me.txtEmpfänger.Location = New System.Drawing.Point(74, 94)
        Me.txtEmpfänger.Name = "txtEmpfänger"
        Me.txtEmpfänger.Size = New System.Drawing.Size(212, 20)
        Me.txtEmpfänger.TabIndex = 4
        '
        'chkSelfsend
        '
        Me.chkSelfsend.AutoSize = True
        Me.chkSelfsend.Location = New System.Drawing.Point(292, 96)
        Me.chkSelfsend.Name = "chkSelfsend"
        Me.chkSelfsend.Size = New System.Drawing.Size(168, 17)
        Me.chkSelfsend.TabIndex = 5
        Me.chkSelfsend.Text = "Kopie an eigene Emailadresse"
        Me.chkSelfsend.UseVisualStyleBackColor = True
        '
        'chkNewsletter
        '
        Me.chkNewsletter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkNewsletter.AutoSize = True
        Me.chkNewsletter.Location = New System.Drawing.Point(74, 523)
        Me.chkNewsletter.Name = "chkNewsletter"
        Me.chkNewsletter.Size = New System.Drawing.Size(167, 17)
        Me.chkNewsletter.TabIndex = 12
        Me.chkNewsletter.Text = "Newsletterdatum aktualisieren"
        Me.chkNewsletter.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtEmail)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 122)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(973, 340)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Nachricht verfassen"
        '
        'txtEmail
        '
        Me.txtEmail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.Location = New System.Drawing.Point(6, 19)
        Me.txtEmail.Multiline = True
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtEmail.Size = New System.Drawing.Size(774, 315)
        Me.txtEmail.TabIndex = 6
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.btnInsertField)
        Me.GroupBox3.Controls.Add(Me.cmbFields)
        Me.GroupBox3.Location = New System.Drawing.Point(786, 19)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(181, 71)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Tabellenfeld einfügen"
        '
        'btnInsertField
        '
        Me.btnInsertField.Location = New System.Drawing.Point(100, 44)
        Me.btnInsertField.Name = "btnInsertField"
        Me.btnInsertField.Size = New System.Drawing.Size(75, 21)
        Me.btnInsertField.TabIndex = 8
        Me.btnInsertField.Text = "einfügen"
        Me.btnInsertField.UseVisualStyleBackColor = True
        '
        'cmbFields
        '
        Me.cmbFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFields.FormattingEnabled = True
        Me.cmbFields.Location = New System.Drawing.Point(6, 20)
        Me.cmbFields.Name = "cmbFields"
        Me.cmbFields.Size = New System.Drawing.Size(169, 21)
        Me.cmbFields.TabIndex = 7
        '
        'frmEmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(997, 565)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkNewsletter)
        Me.Controls.Add(Me.chkSelfsend)
        Me.Controls.Add(Me.txtEmpfänger)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lvAttachments)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtReplyto)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.txtSender)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSubject)
        Me.Controls.Add(Me.Label2)
        Me.MinimizeBox = False
        Me.Name = "frmEmail"
        Me.Text = "Email senden"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Friend WithEvents txtSender As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents txtReplyto As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lvAttachments As System.Windows.Forms.ListView
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtEmpfänger As System.Windows.Forms.TextBox
    Friend WithEvents chkSelfsend As System.Windows.Forms.CheckBox
    Friend WithEvents chkNewsletter As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbFields As System.Windows.Forms.ComboBox
    Friend WithEvents btnInsertField As System.Windows.Forms.Button
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
End Class
