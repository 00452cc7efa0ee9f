<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Page4_Execute
    Inherits BulkPWEdit.frmWizardPageBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Page4_Execute))
        Me.buttonGO = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.textProgress = New System.Windows.Forms.RichTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'buttonGO
        '
        Me.buttonGO.Image = CType(resources.GetObject("buttonGO.Image"), System.Drawing.Image)
        Me.buttonGO.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonGO.Location = New System.Drawing.Point(12, 70)
        Me.buttonGO.Name = "buttonGO"
        Me.buttonGO.Size = New System.Drawing.Size(110, 30)
        Me.buttonGO.TabIndex = 15
        Me.buttonGO.Text = "&Reset"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 328)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(686, 20)
        Me.ProgressBar1.TabIndex = 16
        '
        'textProgress
        '
        Me.textProgress.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textProgress.HideSelection = False
        Me.textProgress.Location = New System.Drawing.Point(12, 119)
        Me.textProgress.Name = "textProgress"
        Me.textProgress.ReadOnly = True
        Me.textProgress.Size = New System.Drawing.Size(686, 203)
        Me.textProgress.TabIndex = 17
        Me.textProgress.Text = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 103)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Progress:"
        '
        'buttonCancel
        '
        Me.buttonCancel.Image = CType(resources.GetObject("buttonCancel.Image"), System.Drawing.Image)
        Me.buttonCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonCancel.Location = New System.Drawing.Point(128, 70)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(110, 30)
        Me.buttonCancel.TabIndex = 19
        Me.buttonCancel.Text = "&Cancel"
        Me.buttonCancel.Visible = False
        '
        'Page4_Execute
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(710, 413)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.textProgress)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonGO)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Page4_Execute"
        Me.Text = "Unity Connection Bulk Password Edit"
        Me.Controls.SetChildIndex(Me.buttonGO, 0)
        Me.Controls.SetChildIndex(Me.buttonCancel, 0)
        Me.Controls.SetChildIndex(Me.ProgressBar1, 0)
        Me.Controls.SetChildIndex(Me.textProgress, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents buttonGO As System.Windows.Forms.Button
    Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents textProgress As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
End Class
