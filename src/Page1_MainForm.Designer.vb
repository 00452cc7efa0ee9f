<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Page1_MainForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Page1_MainForm))
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.buttonAbout = New System.Windows.Forms.Button()
        Me.buttonPrevious = New System.Windows.Forms.Button()
        Me.buttonNext = New System.Windows.Forms.Button()
        Me.buttonHelp = New System.Windows.Forms.Button()
        Me.buttonExit = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.textDescription = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.groupOptions = New System.Windows.Forms.GroupBox()
        Me.radioGenerateRandomPINs = New System.Windows.Forms.RadioButton()
        Me.radioUpdateFromCSV = New System.Windows.Forms.RadioButton()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(0, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 462)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.buttonAbout)
        Me.Panel1.Controls.Add(Me.buttonPrevious)
        Me.Panel1.Controls.Add(Me.buttonNext)
        Me.Panel1.Controls.Add(Me.buttonHelp)
        Me.Panel1.Controls.Add(Me.buttonExit)
        Me.Panel1.Location = New System.Drawing.Point(-2, 410)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(680, 53)
        Me.Panel1.TabIndex = 3
        '
        'buttonAbout
        '
        Me.buttonAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonAbout.Image = My.Resources.Resources.info_24
        Me.buttonAbout.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonAbout.Location = New System.Drawing.Point(9, 10)
        Me.buttonAbout.Name = "buttonAbout"
        Me.buttonAbout.Size = New System.Drawing.Size(101, 30)
        Me.buttonAbout.TabIndex = 4
        Me.buttonAbout.Text = "&About"
        Me.buttonAbout.UseVisualStyleBackColor = True
        '
        'buttonPrevious
        '
        Me.buttonPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonPrevious.Enabled = False
        Me.buttonPrevious.Image = My.Resources.Resources.left_2_arrow_24
        Me.buttonPrevious.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.buttonPrevious.Location = New System.Drawing.Point(207, 10)
        Me.buttonPrevious.Name = "buttonPrevious"
        Me.buttonPrevious.Size = New System.Drawing.Size(101, 30)
        Me.buttonPrevious.TabIndex = 3
        Me.buttonPrevious.Text = " &Prev"
        Me.buttonPrevious.UseVisualStyleBackColor = True
        '
        'buttonNext
        '
        Me.buttonNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonNext.Image = My.Resources.Resources.arrow_24
        Me.buttonNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonNext.Location = New System.Drawing.Point(314, 10)
        Me.buttonNext.Name = "buttonNext"
        Me.buttonNext.Size = New System.Drawing.Size(101, 30)
        Me.buttonNext.TabIndex = 1
        Me.buttonNext.Text = "&Next"
        Me.buttonNext.UseVisualStyleBackColor = True
        '
        'buttonHelp
        '
        Me.buttonHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonHelp.Image = My.Resources.Resources.help_24
        Me.buttonHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonHelp.Location = New System.Drawing.Point(458, 10)
        Me.buttonHelp.Name = "buttonHelp"
        Me.buttonHelp.Size = New System.Drawing.Size(101, 30)
        Me.buttonHelp.TabIndex = 2
        Me.buttonHelp.Text = "&Help"
        Me.buttonHelp.UseVisualStyleBackColor = True
        '
        'buttonExit
        '
        Me.buttonExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonExit.Image = My.Resources.Resources.door_back_24
        Me.buttonExit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonExit.Location = New System.Drawing.Point(565, 10)
        Me.buttonExit.Name = "buttonExit"
        Me.buttonExit.Size = New System.Drawing.Size(101, 30)
        Me.buttonExit.TabIndex = 3
        Me.buttonExit.Text = "E&xit"
        Me.buttonExit.UseVisualStyleBackColor = True
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(159, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(404, 20)
        Me.lblTitle.TabIndex = 5
        Me.lblTitle.Text = "Welcome to Unity Connection Bulk Password Edit"
        '
        'textDescription
        '
        Me.textDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textDescription.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.textDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.textDescription.Location = New System.Drawing.Point(163, 44)
        Me.textDescription.Multiline = True
        Me.textDescription.Name = "textDescription"
        Me.textDescription.Size = New System.Drawing.Size(500, 78)
        Me.textDescription.TabIndex = 7
        Me.textDescription.Text = resources.GetString("textDescription.Text")
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.Image = My.Resources.Resources.CalranexMain
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.PictureBox1.Size = New System.Drawing.Size(146, 427)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(162, 128)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(500, 50)
        Me.TextBox1.TabIndex = 8
        Me.TextBox1.Text = resources.GetString("TextBox1.Text")
        '
        'groupOptions
        '
        Me.groupOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupOptions.Controls.Add(Me.radioGenerateRandomPINs)
        Me.groupOptions.Controls.Add(Me.radioUpdateFromCSV)
        Me.groupOptions.Location = New System.Drawing.Point(162, 195)
        Me.groupOptions.Name = "groupOptions"
        Me.groupOptions.Size = New System.Drawing.Size(500, 86)
        Me.groupOptions.TabIndex = 9
        Me.groupOptions.TabStop = False
        Me.groupOptions.Text = "Select Function"
        '
        'radioGenerateRandomPINs
        '
        Me.radioGenerateRandomPINs.AutoSize = True
        Me.radioGenerateRandomPINs.Location = New System.Drawing.Point(6, 55)
        Me.radioGenerateRandomPINs.Name = "radioGenerateRandomPINs"
        Me.radioGenerateRandomPINs.Size = New System.Drawing.Size(309, 17)
        Me.radioGenerateRandomPINs.TabIndex = 1
        Me.radioGenerateRandomPINs.Text = "Generate random PINs for users and write them to a CSV file"
        Me.radioGenerateRandomPINs.UseVisualStyleBackColor = True
        '
        'radioUpdateFromCSV
        '
        Me.radioUpdateFromCSV.AutoSize = True
        Me.radioUpdateFromCSV.Checked = True
        Me.radioUpdateFromCSV.Location = New System.Drawing.Point(6, 32)
        Me.radioUpdateFromCSV.Name = "radioUpdateFromCSV"
        Me.radioUpdateFromCSV.Size = New System.Drawing.Size(295, 17)
        Me.radioUpdateFromCSV.TabIndex = 0
        Me.radioUpdateFromCSV.TabStop = True
        Me.radioUpdateFromCSV.Text = "Update user PIN and/or passwords from a CSV import file"
        Me.radioUpdateFromCSV.UseVisualStyleBackColor = True
        '
        'Page1_MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ClientSize = New System.Drawing.Size(675, 462)
        Me.Controls.Add(Me.groupOptions)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.textDescription)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Splitter1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(691, 500)
        Me.Name = "Page1_MainForm"
        Me.Text = "Unity Connection Bulk Password Edit"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupOptions.ResumeLayout(False)
        Me.groupOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buttonExit As System.Windows.Forms.Button
    Friend WithEvents buttonPrevious As System.Windows.Forms.Button
    Friend WithEvents buttonNext As System.Windows.Forms.Button
    Friend WithEvents buttonHelp As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents buttonAbout As System.Windows.Forms.Button
    Friend WithEvents textDescription As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents groupOptions As System.Windows.Forms.GroupBox
    Friend WithEvents radioGenerateRandomPINs As System.Windows.Forms.RadioButton
    Friend WithEvents radioUpdateFromCSV As System.Windows.Forms.RadioButton
End Class
