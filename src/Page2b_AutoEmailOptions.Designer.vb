<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Page2b_AutoEmailOptions
    Inherits frmWizardPageBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Page2b_AutoEmailOptions))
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
		Me.Label1 = New System.Windows.Forms.Label()
		Me.textEmailBody = New System.Windows.Forms.TextBox()
		Me.CheckBoxSendEmailNotifications = New System.Windows.Forms.CheckBox()
		Me.LabelDescription = New System.Windows.Forms.Label()
		CType(Me.numericSMTPPort, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'checkUseSsl
		'
		Me.checkUseSsl.AutoSize = True
		Me.checkUseSsl.Enabled = False
		Me.checkUseSsl.Location = New System.Drawing.Point(154, 170)
		Me.checkUseSsl.Name = "checkUseSsl"
		Me.checkUseSsl.Size = New System.Drawing.Size(181, 17)
		Me.checkUseSsl.TabIndex = 46
		Me.checkUseSsl.Text = "Use secure transport (SSL/TLS) "
		Me.checkUseSsl.UseVisualStyleBackColor = True
		'
		'labelFromEMail
		'
		Me.labelFromEMail.AutoSize = True
		Me.labelFromEMail.Location = New System.Drawing.Point(42, 300)
		Me.labelFromEMail.Name = "labelFromEMail"
		Me.labelFromEMail.Size = New System.Drawing.Size(106, 13)
		Me.labelFromEMail.TabIndex = 55
		Me.labelFromEMail.Text = "From e-mail (optional)"
		'
		'labelSubject
		'
		Me.labelSubject.AutoSize = True
		Me.labelSubject.Location = New System.Drawing.Point(86, 274)
		Me.labelSubject.Name = "labelSubject"
		Me.labelSubject.Size = New System.Drawing.Size(62, 13)
		Me.labelSubject.TabIndex = 53
		Me.labelSubject.Text = "Subject line"
		'
		'labelPassword
		'
		Me.labelPassword.AutoSize = True
		Me.labelPassword.Location = New System.Drawing.Point(95, 248)
		Me.labelPassword.Name = "labelPassword"
		Me.labelPassword.Size = New System.Drawing.Size(53, 13)
		Me.labelPassword.TabIndex = 51
		Me.labelPassword.Text = "Password"
		'
		'labelUserName
		'
		Me.labelUserName.AutoSize = True
		Me.labelUserName.Location = New System.Drawing.Point(59, 222)
		Me.labelUserName.Name = "labelUserName"
		Me.labelUserName.Size = New System.Drawing.Size(89, 13)
		Me.labelUserName.TabIndex = 49
		Me.labelUserName.Text = "User name (login)"
		'
		'labelSMTPPort
		'
		Me.labelSMTPPort.AutoSize = True
		Me.labelSMTPPort.Location = New System.Drawing.Point(89, 195)
		Me.labelSMTPPort.Name = "labelSMTPPort"
		Me.labelSMTPPort.Size = New System.Drawing.Size(59, 13)
		Me.labelSMTPPort.TabIndex = 47
		Me.labelSMTPPort.Text = "SMTP Port"
		'
		'labelOutgoingEmailServer
		'
		Me.labelOutgoingEmailServer.AutoSize = True
		Me.labelOutgoingEmailServer.Location = New System.Drawing.Point(6, 147)
		Me.labelOutgoingEmailServer.Name = "labelOutgoingEmailServer"
		Me.labelOutgoingEmailServer.Size = New System.Drawing.Size(142, 13)
		Me.labelOutgoingEmailServer.TabIndex = 44
		Me.labelOutgoingEmailServer.Text = "Outgoing mail server (SMTP)"
		'
		'buttonTestEmail
		'
		Me.buttonTestEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.buttonTestEmail.Enabled = False
		Me.buttonTestEmail.Image = Global.BulkPWEdit.My.Resources.Resources.mail_box_ok_24
		Me.buttonTestEmail.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.buttonTestEmail.Location = New System.Drawing.Point(541, 399)
		Me.buttonTestEmail.Name = "buttonTestEmail"
		Me.buttonTestEmail.Size = New System.Drawing.Size(124, 30)
		Me.buttonTestEmail.TabIndex = 57
		Me.buttonTestEmail.Text = "  Send &test e-mail"
		Me.buttonTestEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'numericSMTPPort
		'
		Me.numericSMTPPort.Enabled = False
		Me.numericSMTPPort.Location = New System.Drawing.Point(154, 193)
		Me.numericSMTPPort.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
		Me.numericSMTPPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.numericSMTPPort.Name = "numericSMTPPort"
		Me.numericSMTPPort.Size = New System.Drawing.Size(48, 20)
		Me.numericSMTPPort.TabIndex = 48
		Me.numericSMTPPort.Value = New Decimal(New Integer() {25, 0, 0, 0})
		'
		'textFromEMail
		'
		Me.textFromEMail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.textFromEMail.Enabled = False
		Me.textFromEMail.Location = New System.Drawing.Point(154, 297)
		Me.textFromEMail.Name = "textFromEMail"
		Me.textFromEMail.Size = New System.Drawing.Size(509, 20)
		Me.textFromEMail.TabIndex = 56
		'
		'textSubject
		'
		Me.textSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.textSubject.Enabled = False
		Me.textSubject.Location = New System.Drawing.Point(155, 269)
		Me.textSubject.Name = "textSubject"
		Me.textSubject.Size = New System.Drawing.Size(509, 20)
		Me.textSubject.TabIndex = 54
		Me.textSubject.Text = "Unity Connection voice mail PIN update"
		'
		'textPassword
		'
		Me.textPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.textPassword.Enabled = False
		Me.textPassword.Location = New System.Drawing.Point(154, 245)
		Me.textPassword.Name = "textPassword"
		Me.textPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.textPassword.Size = New System.Drawing.Size(509, 20)
		Me.textPassword.TabIndex = 52
		'
		'textUserName
		'
		Me.textUserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.textUserName.Enabled = False
		Me.textUserName.Location = New System.Drawing.Point(154, 219)
		Me.textUserName.Name = "textUserName"
		Me.textUserName.Size = New System.Drawing.Size(509, 20)
		Me.textUserName.TabIndex = 50
		'
		'textOutgoingEmailServer
		'
		Me.textOutgoingEmailServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.textOutgoingEmailServer.Enabled = False
		Me.textOutgoingEmailServer.Location = New System.Drawing.Point(154, 144)
		Me.textOutgoingEmailServer.Name = "textOutgoingEmailServer"
		Me.textOutgoingEmailServer.Size = New System.Drawing.Size(509, 20)
		Me.textOutgoingEmailServer.TabIndex = 45
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(90, 326)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(58, 13)
		Me.Label1.TabIndex = 58
		Me.Label1.Text = "Email body"
		'
		'textEmailBody
		'
		Me.textEmailBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.textEmailBody.Enabled = False
		Me.textEmailBody.Location = New System.Drawing.Point(154, 327)
		Me.textEmailBody.Multiline = True
		Me.textEmailBody.Name = "textEmailBody"
		Me.textEmailBody.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.textEmailBody.Size = New System.Drawing.Size(509, 66)
		Me.textEmailBody.TabIndex = 59
		Me.textEmailBody.Text = "Your new phone password for the Unity Connection voice mail server is %PIN%" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please login and" & _
            " reset your password" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Thank you" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
		'
		'CheckBoxSendEmailNotifications
		'
		Me.CheckBoxSendEmailNotifications.AutoSize = True
		Me.CheckBoxSendEmailNotifications.Location = New System.Drawing.Point(12, 115)
		Me.CheckBoxSendEmailNotifications.Name = "CheckBoxSendEmailNotifications"
		Me.CheckBoxSendEmailNotifications.Size = New System.Drawing.Size(371, 17)
		Me.CheckBoxSendEmailNotifications.TabIndex = 60
		Me.CheckBoxSendEmailNotifications.Text = "Send email notifications to users' corporate email addresses with new PIN"
		Me.CheckBoxSendEmailNotifications.UseVisualStyleBackColor = True
		'
		'LabelDescription
		'
		Me.LabelDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LabelDescription.Location = New System.Drawing.Point(12, 69)
		Me.LabelDescription.Name = "LabelDescription"
		Me.LabelDescription.Size = New System.Drawing.Size(652, 43)
		Me.LabelDescription.TabIndex = 61
		Me.LabelDescription.Text = resources.GetString("LabelDescription.Text")
		'
		'Page2b_AutoEmailOptions
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.ClientSize = New System.Drawing.Size(675, 487)
		Me.Controls.Add(Me.LabelDescription)
		Me.Controls.Add(Me.CheckBoxSendEmailNotifications)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.textEmailBody)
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
		Me.MinimumSize = New System.Drawing.Size(691, 500)
		Me.Name = "Page2b_AutoEmailOptions"
		Me.Text = "Unity Connection Application"
		Me.Controls.SetChildIndex(Me.textOutgoingEmailServer, 0)
		Me.Controls.SetChildIndex(Me.textUserName, 0)
		Me.Controls.SetChildIndex(Me.textPassword, 0)
		Me.Controls.SetChildIndex(Me.textSubject, 0)
		Me.Controls.SetChildIndex(Me.textFromEMail, 0)
		Me.Controls.SetChildIndex(Me.numericSMTPPort, 0)
		Me.Controls.SetChildIndex(Me.buttonTestEmail, 0)
		Me.Controls.SetChildIndex(Me.labelOutgoingEmailServer, 0)
		Me.Controls.SetChildIndex(Me.labelSMTPPort, 0)
		Me.Controls.SetChildIndex(Me.labelUserName, 0)
		Me.Controls.SetChildIndex(Me.labelPassword, 0)
		Me.Controls.SetChildIndex(Me.labelSubject, 0)
		Me.Controls.SetChildIndex(Me.labelFromEMail, 0)
		Me.Controls.SetChildIndex(Me.checkUseSsl, 0)
		Me.Controls.SetChildIndex(Me.textEmailBody, 0)
		Me.Controls.SetChildIndex(Me.Label1, 0)
		Me.Controls.SetChildIndex(Me.CheckBoxSendEmailNotifications, 0)
		Me.Controls.SetChildIndex(Me.LabelDescription, 0)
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
	Private WithEvents Label1 As System.Windows.Forms.Label
	Private WithEvents textEmailBody As System.Windows.Forms.TextBox
	Friend WithEvents CheckBoxSendEmailNotifications As System.Windows.Forms.CheckBox
	Friend WithEvents LabelDescription As System.Windows.Forms.Label

End Class
