<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormEmailSetup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormEmailSetup))
        Me.checkUseSsl = New System.Windows.Forms.CheckBox()
        Me.labelFromEMail = New System.Windows.Forms.Label()
        Me.labelSubject = New System.Windows.Forms.Label()
        Me.labelPassword = New System.Windows.Forms.Label()
        Me.labelUserName = New System.Windows.Forms.Label()
        Me.labelSMTPPort = New System.Windows.Forms.Label()
        Me.labelOutgoingEmailServer = New System.Windows.Forms.Label()
        Me.buttonTestEmail = New System.Windows.Forms.Button()
        Me.numericSMTPPort = New System.Windows.Forms.NumericUpDown()
        Me.textFromEMail = New System.Windows.Forms.TextBox()
        Me.textSubject = New System.Windows.Forms.TextBox()
        Me.textPassword = New System.Windows.Forms.TextBox()
        Me.textUserName = New System.Windows.Forms.TextBox()
        Me.textOutgoingEmailServer = New System.Windows.Forms.TextBox()
        Me.buttonHelp = New System.Windows.Forms.Button()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.lblDescription = New System.Windows.Forms.Label()
        CType(Me.numericSMTPPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'checkUseSsl
        '
        Me.checkUseSsl.AutoSize = True
        Me.checkUseSsl.Location = New System.Drawing.Point(154, 127)
        Me.checkUseSsl.Name = "checkUseSsl"
        Me.checkUseSsl.Size = New System.Drawing.Size(181, 17)
        Me.checkUseSsl.TabIndex = 31
        Me.checkUseSsl.Text = "Use secure transport (SSL/TLS) "
        Me.checkUseSsl.UseVisualStyleBackColor = True
        '
        'labelFromEMail
        '
        Me.labelFromEMail.AutoSize = True
        Me.labelFromEMail.Location = New System.Drawing.Point(42, 257)
        Me.labelFromEMail.Name = "labelFromEMail"
        Me.labelFromEMail.Size = New System.Drawing.Size(106, 13)
        Me.labelFromEMail.TabIndex = 40
        Me.labelFromEMail.Text = "From e-mail (optional)"
        '
        'labelSubject
        '
        Me.labelSubject.AutoSize = True
        Me.labelSubject.Location = New System.Drawing.Point(86, 231)
        Me.labelSubject.Name = "labelSubject"
        Me.labelSubject.Size = New System.Drawing.Size(62, 13)
        Me.labelSubject.TabIndex = 38
        Me.labelSubject.Text = "Subject line"
        '
        'labelPassword
        '
        Me.labelPassword.AutoSize = True
        Me.labelPassword.Location = New System.Drawing.Point(95, 205)
        Me.labelPassword.Name = "labelPassword"
        Me.labelPassword.Size = New System.Drawing.Size(53, 13)
        Me.labelPassword.TabIndex = 36
        Me.labelPassword.Text = "Password"
        '
        'labelUserName
        '
        Me.labelUserName.AutoSize = True
        Me.labelUserName.Location = New System.Drawing.Point(59, 179)
        Me.labelUserName.Name = "labelUserName"
        Me.labelUserName.Size = New System.Drawing.Size(89, 13)
        Me.labelUserName.TabIndex = 34
        Me.labelUserName.Text = "User name (login)"
        '
        'labelSMTPPort
        '
        Me.labelSMTPPort.AutoSize = True
        Me.labelSMTPPort.Location = New System.Drawing.Point(89, 152)
        Me.labelSMTPPort.Name = "labelSMTPPort"
        Me.labelSMTPPort.Size = New System.Drawing.Size(59, 13)
        Me.labelSMTPPort.TabIndex = 32
        Me.labelSMTPPort.Text = "SMTP Port"
        '
        'labelOutgoingEmailServer
        '
        Me.labelOutgoingEmailServer.AutoSize = True
        Me.labelOutgoingEmailServer.Location = New System.Drawing.Point(6, 104)
        Me.labelOutgoingEmailServer.Name = "labelOutgoingEmailServer"
        Me.labelOutgoingEmailServer.Size = New System.Drawing.Size(142, 13)
        Me.labelOutgoingEmailServer.TabIndex = 29
        Me.labelOutgoingEmailServer.Text = "Outgoing mail server (SMTP)"
        '
        'buttonTestEmail
        '
        Me.buttonTestEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonTestEmail.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonTestEmail.Location = New System.Drawing.Point(437, 280)
        Me.buttonTestEmail.Name = "buttonTestEmail"
        Me.buttonTestEmail.Size = New System.Drawing.Size(124, 30)
        Me.buttonTestEmail.TabIndex = 42
        Me.buttonTestEmail.Text = "  Send &test e-mail"
        Me.buttonTestEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numericSMTPPort
        '
        Me.numericSMTPPort.Location = New System.Drawing.Point(154, 150)
        Me.numericSMTPPort.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numericSMTPPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numericSMTPPort.Name = "numericSMTPPort"
        Me.numericSMTPPort.Size = New System.Drawing.Size(48, 20)
        Me.numericSMTPPort.TabIndex = 33
        Me.numericSMTPPort.Value = New Decimal(New Integer() {25, 0, 0, 0})
        '
        'textFromEMail
        '
        Me.textFromEMail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textFromEMail.Location = New System.Drawing.Point(154, 254)
        Me.textFromEMail.Name = "textFromEMail"
        Me.textFromEMail.Size = New System.Drawing.Size(407, 20)
        Me.textFromEMail.TabIndex = 41
        '
        'textSubject
        '
        Me.textSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textSubject.Location = New System.Drawing.Point(154, 228)
        Me.textSubject.Name = "textSubject"
        Me.textSubject.Size = New System.Drawing.Size(407, 20)
        Me.textSubject.TabIndex = 39
        Me.textSubject.Text = "Connection User Data Dump notification Email for %Connection_Server%"
        '
        'textPassword
        '
        Me.textPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textPassword.Location = New System.Drawing.Point(154, 202)
        Me.textPassword.Name = "textPassword"
        Me.textPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.textPassword.Size = New System.Drawing.Size(407, 20)
        Me.textPassword.TabIndex = 37
        '
        'textUserName
        '
        Me.textUserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textUserName.Location = New System.Drawing.Point(154, 176)
        Me.textUserName.Name = "textUserName"
        Me.textUserName.Size = New System.Drawing.Size(407, 20)
        Me.textUserName.TabIndex = 35
        '
        'textOutgoingEmailServer
        '
        Me.textOutgoingEmailServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textOutgoingEmailServer.Location = New System.Drawing.Point(154, 101)
        Me.textOutgoingEmailServer.Name = "textOutgoingEmailServer"
        Me.textOutgoingEmailServer.Size = New System.Drawing.Size(407, 20)
        Me.textOutgoingEmailServer.TabIndex = 30
        '
        'buttonHelp
        '
        Me.buttonHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.buttonHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonHelp.Location = New System.Drawing.Point(11, 333)
        Me.buttonHelp.Name = "buttonHelp"
        Me.buttonHelp.Size = New System.Drawing.Size(101, 30)
        Me.buttonHelp.TabIndex = 43
        Me.buttonHelp.Text = "&Help"
        Me.buttonHelp.UseVisualStyleBackColor = True
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonCancel.Location = New System.Drawing.Point(355, 333)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(100, 30)
        Me.buttonCancel.TabIndex = 44
        Me.buttonCancel.Text = "&Cancel"
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonOK.Location = New System.Drawing.Point(461, 333)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(100, 30)
        Me.buttonOK.TabIndex = 45
        Me.buttonOK.Text = "&OK"
        '
        'lblDescription
        '
        Me.lblDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(12, 6)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(549, 71)
        Me.lblDescription.TabIndex = 23
        Me.lblDescription.Text = resources.GetString("lblDescription.Text")
        '
        'FormEmailSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(573, 375)
        Me.Controls.Add(Me.checkUseSsl)
        Me.Controls.Add(Me.labelFromEMail)
        Me.Controls.Add(Me.labelSubject)
        Me.Controls.Add(Me.labelPassword)
        Me.Controls.Add(Me.labelUserName)
        Me.Controls.Add(Me.labelSMTPPort)
        Me.Controls.Add(Me.labelOutgoingEmailServer)
        Me.Controls.Add(Me.buttonTestEmail)
        Me.Controls.Add(Me.numericSMTPPort)
        Me.Controls.Add(Me.textFromEMail)
        Me.Controls.Add(Me.textSubject)
        Me.Controls.Add(Me.textPassword)
        Me.Controls.Add(Me.textUserName)
        Me.Controls.Add(Me.textOutgoingEmailServer)
        Me.Controls.Add(Me.buttonHelp)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.Controls.Add(Me.lblDescription)
        Me.Name = "FormEmailSetup"
        Me.Text = "FormEmailSetup"
        CType(Me.numericSMTPPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents checkUseSsl As System.Windows.Forms.CheckBox
    Private WithEvents labelFromEMail As System.Windows.Forms.Label
    Private WithEvents labelSubject As System.Windows.Forms.Label
    Private WithEvents labelPassword As System.Windows.Forms.Label
    Private WithEvents labelUserName As System.Windows.Forms.Label
    Private WithEvents labelSMTPPort As System.Windows.Forms.Label
    Private WithEvents labelOutgoingEmailServer As System.Windows.Forms.Label
    Friend WithEvents buttonTestEmail As System.Windows.Forms.Button
    Private WithEvents numericSMTPPort As System.Windows.Forms.NumericUpDown
    Private WithEvents textFromEMail As System.Windows.Forms.TextBox
    Private WithEvents textSubject As System.Windows.Forms.TextBox
    Private WithEvents textPassword As System.Windows.Forms.TextBox
    Private WithEvents textUserName As System.Windows.Forms.TextBox
    Private WithEvents textOutgoingEmailServer As System.Windows.Forms.TextBox
    Friend WithEvents buttonHelp As System.Windows.Forms.Button
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Private WithEvents lblDescription As System.Windows.Forms.Label
End Class
