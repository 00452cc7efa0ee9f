<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Page3_Options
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Page3_Options))
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.labelPageDescription = New System.Windows.Forms.Label
        Me.groupPhonePasswordOptions = New System.Windows.Forms.GroupBox
        Me.checkPINCannotChange = New System.Windows.Forms.CheckBox
        Me.checkPINMustChange = New System.Windows.Forms.CheckBox
        Me.checkPINDoesNotExpire = New System.Windows.Forms.CheckBox
        Me.checkOverridePINCannotChange = New System.Windows.Forms.CheckBox
        Me.checkOverridePINMustChange = New System.Windows.Forms.CheckBox
        Me.checkOverridePINDoesNotExpire = New System.Windows.Forms.CheckBox
        Me.groupWebPasswordOptions = New System.Windows.Forms.GroupBox
        Me.checkPasswordCannotChange = New System.Windows.Forms.CheckBox
        Me.checkPasswordMustChange = New System.Windows.Forms.CheckBox
        Me.checkPasswordDoesNotExpire = New System.Windows.Forms.CheckBox
        Me.checkOverridePasswordCannotChange = New System.Windows.Forms.CheckBox
        Me.checkOverridePasswordMustChange = New System.Windows.Forms.CheckBox
        Me.checkOverridePasswordDoesNotExpire = New System.Windows.Forms.CheckBox
        Me.LblMaxPinLen = New System.Windows.Forms.Label
        Me.LblMinPinLen = New System.Windows.Forms.Label
        Me.groupMinMaxOptions = New System.Windows.Forms.GroupBox
        Me.MaximumPinLength = New System.Windows.Forms.NumericUpDown
        Me.MinimumPinLen = New System.Windows.Forms.NumericUpDown
        Me.groupPhonePasswordOptions.SuspendLayout()
        Me.groupWebPasswordOptions.SuspendLayout()
        Me.groupMinMaxOptions.SuspendLayout()
        CType(Me.MaximumPinLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinimumPinLen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "CSV files|*.csv|HTML files|*.HTML|All files|*.*"
        '
        'labelPageDescription
        '
        Me.labelPageDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelPageDescription.Location = New System.Drawing.Point(12, 55)
        Me.labelPageDescription.Name = "labelPageDescription"
        Me.labelPageDescription.Size = New System.Drawing.Size(706, 67)
        Me.labelPageDescription.TabIndex = 48
        Me.labelPageDescription.Text = resources.GetString("labelPageDescription.Text")
        '
        'groupPhonePasswordOptions
        '
        Me.groupPhonePasswordOptions.Controls.Add(Me.checkPINCannotChange)
        Me.groupPhonePasswordOptions.Controls.Add(Me.checkPINMustChange)
        Me.groupPhonePasswordOptions.Controls.Add(Me.checkPINDoesNotExpire)
        Me.groupPhonePasswordOptions.Controls.Add(Me.checkOverridePINCannotChange)
        Me.groupPhonePasswordOptions.Controls.Add(Me.checkOverridePINMustChange)
        Me.groupPhonePasswordOptions.Controls.Add(Me.checkOverridePINDoesNotExpire)
        Me.groupPhonePasswordOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupPhonePasswordOptions.Location = New System.Drawing.Point(14, 133)
        Me.groupPhonePasswordOptions.Name = "groupPhonePasswordOptions"
        Me.groupPhonePasswordOptions.Size = New System.Drawing.Size(618, 93)
        Me.groupPhonePasswordOptions.TabIndex = 58
        Me.groupPhonePasswordOptions.TabStop = False
        Me.groupPhonePasswordOptions.Text = "Options for phone passwords (PIN)"
        '
        'checkPINCannotChange
        '
        Me.checkPINCannotChange.AutoSize = True
        Me.checkPINCannotChange.Enabled = False
        Me.checkPINCannotChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkPINCannotChange.Location = New System.Drawing.Point(110, 19)
        Me.checkPINCannotChange.Name = "checkPINCannotChange"
        Me.checkPINCannotChange.Size = New System.Drawing.Size(171, 17)
        Me.checkPINCannotChange.TabIndex = 64
        Me.checkPINCannotChange.Text = "User cannot change password"
        Me.checkPINCannotChange.UseVisualStyleBackColor = True
        '
        'checkPINMustChange
        '
        Me.checkPINMustChange.AutoSize = True
        Me.checkPINMustChange.Enabled = False
        Me.checkPINMustChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkPINMustChange.Location = New System.Drawing.Point(110, 42)
        Me.checkPINMustChange.Name = "checkPINMustChange"
        Me.checkPINMustChange.Size = New System.Drawing.Size(220, 17)
        Me.checkPINMustChange.TabIndex = 63
        Me.checkPINMustChange.Text = "User must change password at next login"
        Me.checkPINMustChange.UseVisualStyleBackColor = True
        '
        'checkPINDoesNotExpire
        '
        Me.checkPINDoesNotExpire.AutoSize = True
        Me.checkPINDoesNotExpire.Enabled = False
        Me.checkPINDoesNotExpire.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkPINDoesNotExpire.Location = New System.Drawing.Point(110, 65)
        Me.checkPINDoesNotExpire.Name = "checkPINDoesNotExpire"
        Me.checkPINDoesNotExpire.Size = New System.Drawing.Size(147, 17)
        Me.checkPINDoesNotExpire.TabIndex = 62
        Me.checkPINDoesNotExpire.Text = "Password does not expire"
        Me.checkPINDoesNotExpire.UseVisualStyleBackColor = True
        '
        'checkOverridePINCannotChange
        '
        Me.checkOverridePINCannotChange.AutoSize = True
        Me.checkOverridePINCannotChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkOverridePINCannotChange.Location = New System.Drawing.Point(6, 19)
        Me.checkOverridePINCannotChange.Name = "checkOverridePINCannotChange"
        Me.checkOverridePINCannotChange.Size = New System.Drawing.Size(98, 17)
        Me.checkOverridePINCannotChange.TabIndex = 60
        Me.checkOverridePINCannotChange.Text = "Override value:"
        Me.checkOverridePINCannotChange.UseVisualStyleBackColor = True
        '
        'checkOverridePINMustChange
        '
        Me.checkOverridePINMustChange.AutoSize = True
        Me.checkOverridePINMustChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkOverridePINMustChange.Location = New System.Drawing.Point(6, 42)
        Me.checkOverridePINMustChange.Name = "checkOverridePINMustChange"
        Me.checkOverridePINMustChange.Size = New System.Drawing.Size(98, 17)
        Me.checkOverridePINMustChange.TabIndex = 59
        Me.checkOverridePINMustChange.Text = "Override value:"
        Me.checkOverridePINMustChange.UseVisualStyleBackColor = True
        '
        'checkOverridePINDoesNotExpire
        '
        Me.checkOverridePINDoesNotExpire.AutoSize = True
        Me.checkOverridePINDoesNotExpire.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkOverridePINDoesNotExpire.Location = New System.Drawing.Point(6, 65)
        Me.checkOverridePINDoesNotExpire.Name = "checkOverridePINDoesNotExpire"
        Me.checkOverridePINDoesNotExpire.Size = New System.Drawing.Size(98, 17)
        Me.checkOverridePINDoesNotExpire.TabIndex = 58
        Me.checkOverridePINDoesNotExpire.Text = "Override value:"
        Me.checkOverridePINDoesNotExpire.UseVisualStyleBackColor = True
        '
        'groupWebPasswordOptions
        '
        Me.groupWebPasswordOptions.Controls.Add(Me.checkPasswordCannotChange)
        Me.groupWebPasswordOptions.Controls.Add(Me.checkPasswordMustChange)
        Me.groupWebPasswordOptions.Controls.Add(Me.checkPasswordDoesNotExpire)
        Me.groupWebPasswordOptions.Controls.Add(Me.checkOverridePasswordCannotChange)
        Me.groupWebPasswordOptions.Controls.Add(Me.checkOverridePasswordMustChange)
        Me.groupWebPasswordOptions.Controls.Add(Me.checkOverridePasswordDoesNotExpire)
        Me.groupWebPasswordOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupWebPasswordOptions.Location = New System.Drawing.Point(14, 232)
        Me.groupWebPasswordOptions.Name = "groupWebPasswordOptions"
        Me.groupWebPasswordOptions.Size = New System.Drawing.Size(618, 92)
        Me.groupWebPasswordOptions.TabIndex = 59
        Me.groupWebPasswordOptions.TabStop = False
        Me.groupWebPasswordOptions.Text = "Options for web passwords"
        '
        'checkPasswordCannotChange
        '
        Me.checkPasswordCannotChange.AutoSize = True
        Me.checkPasswordCannotChange.Enabled = False
        Me.checkPasswordCannotChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkPasswordCannotChange.Location = New System.Drawing.Point(110, 19)
        Me.checkPasswordCannotChange.Name = "checkPasswordCannotChange"
        Me.checkPasswordCannotChange.Size = New System.Drawing.Size(171, 17)
        Me.checkPasswordCannotChange.TabIndex = 64
        Me.checkPasswordCannotChange.Text = "User cannot change password"
        Me.checkPasswordCannotChange.UseVisualStyleBackColor = True
        '
        'checkPasswordMustChange
        '
        Me.checkPasswordMustChange.AutoSize = True
        Me.checkPasswordMustChange.Enabled = False
        Me.checkPasswordMustChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkPasswordMustChange.Location = New System.Drawing.Point(110, 42)
        Me.checkPasswordMustChange.Name = "checkPasswordMustChange"
        Me.checkPasswordMustChange.Size = New System.Drawing.Size(220, 17)
        Me.checkPasswordMustChange.TabIndex = 63
        Me.checkPasswordMustChange.Text = "User must change password at next login"
        Me.checkPasswordMustChange.UseVisualStyleBackColor = True
        '
        'checkPasswordDoesNotExpire
        '
        Me.checkPasswordDoesNotExpire.AutoSize = True
        Me.checkPasswordDoesNotExpire.Enabled = False
        Me.checkPasswordDoesNotExpire.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkPasswordDoesNotExpire.Location = New System.Drawing.Point(110, 65)
        Me.checkPasswordDoesNotExpire.Name = "checkPasswordDoesNotExpire"
        Me.checkPasswordDoesNotExpire.Size = New System.Drawing.Size(147, 17)
        Me.checkPasswordDoesNotExpire.TabIndex = 62
        Me.checkPasswordDoesNotExpire.Text = "Password does not expire"
        Me.checkPasswordDoesNotExpire.UseVisualStyleBackColor = True
        '
        'checkOverridePasswordCannotChange
        '
        Me.checkOverridePasswordCannotChange.AutoSize = True
        Me.checkOverridePasswordCannotChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkOverridePasswordCannotChange.Location = New System.Drawing.Point(6, 19)
        Me.checkOverridePasswordCannotChange.Name = "checkOverridePasswordCannotChange"
        Me.checkOverridePasswordCannotChange.Size = New System.Drawing.Size(98, 17)
        Me.checkOverridePasswordCannotChange.TabIndex = 60
        Me.checkOverridePasswordCannotChange.Text = "Override value:"
        Me.checkOverridePasswordCannotChange.UseVisualStyleBackColor = True
        '
        'checkOverridePasswordMustChange
        '
        Me.checkOverridePasswordMustChange.AutoSize = True
        Me.checkOverridePasswordMustChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkOverridePasswordMustChange.Location = New System.Drawing.Point(6, 42)
        Me.checkOverridePasswordMustChange.Name = "checkOverridePasswordMustChange"
        Me.checkOverridePasswordMustChange.Size = New System.Drawing.Size(98, 17)
        Me.checkOverridePasswordMustChange.TabIndex = 59
        Me.checkOverridePasswordMustChange.Text = "Override value:"
        Me.checkOverridePasswordMustChange.UseVisualStyleBackColor = True
        '
        'checkOverridePasswordDoesNotExpire
        '
        Me.checkOverridePasswordDoesNotExpire.AutoSize = True
        Me.checkOverridePasswordDoesNotExpire.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkOverridePasswordDoesNotExpire.Location = New System.Drawing.Point(6, 65)
        Me.checkOverridePasswordDoesNotExpire.Name = "checkOverridePasswordDoesNotExpire"
        Me.checkOverridePasswordDoesNotExpire.Size = New System.Drawing.Size(98, 17)
        Me.checkOverridePasswordDoesNotExpire.TabIndex = 58
        Me.checkOverridePasswordDoesNotExpire.Text = "Override value:"
        Me.checkOverridePasswordDoesNotExpire.UseVisualStyleBackColor = True
        '
        'LblMaxPinLen
        '
        Me.LblMaxPinLen.AutoSize = True
        Me.LblMaxPinLen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxPinLen.Location = New System.Drawing.Point(6, 59)
        Me.LblMaxPinLen.Name = "LblMaxPinLen"
        Me.LblMaxPinLen.Size = New System.Drawing.Size(105, 13)
        Me.LblMaxPinLen.TabIndex = 70
        Me.LblMaxPinLen.Text = "Maximum Pin Length"
        '
        'LblMinPinLen
        '
        Me.LblMinPinLen.AutoSize = True
        Me.LblMinPinLen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMinPinLen.Location = New System.Drawing.Point(6, 23)
        Me.LblMinPinLen.Name = "LblMinPinLen"
        Me.LblMinPinLen.Size = New System.Drawing.Size(102, 13)
        Me.LblMinPinLen.TabIndex = 69
        Me.LblMinPinLen.Text = "Minimum Pin Length"
        '
        'groupMinMaxOptions
        '
        Me.groupMinMaxOptions.Controls.Add(Me.MaximumPinLength)
        Me.groupMinMaxOptions.Controls.Add(Me.MinimumPinLen)
        Me.groupMinMaxOptions.Controls.Add(Me.LblMaxPinLen)
        Me.groupMinMaxOptions.Controls.Add(Me.LblMinPinLen)
        Me.groupMinMaxOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupMinMaxOptions.Location = New System.Drawing.Point(14, 330)
        Me.groupMinMaxOptions.Name = "groupMinMaxOptions"
        Me.groupMinMaxOptions.Size = New System.Drawing.Size(620, 93)
        Me.groupMinMaxOptions.TabIndex = 73
        Me.groupMinMaxOptions.TabStop = False
        Me.groupMinMaxOptions.Text = "Random Pin Length Options"
        '
        'MaximumPinLength
        '
        Me.MaximumPinLength.Location = New System.Drawing.Point(152, 56)
        Me.MaximumPinLength.Name = "MaximumPinLength"
        Me.MaximumPinLength.Size = New System.Drawing.Size(36, 20)
        Me.MaximumPinLength.TabIndex = 72
        '
        'MinimumPinLen
        '
        Me.MinimumPinLen.Location = New System.Drawing.Point(152, 19)
        Me.MinimumPinLen.Name = "MinimumPinLen"
        Me.MinimumPinLen.Size = New System.Drawing.Size(36, 20)
        Me.MinimumPinLen.TabIndex = 71
        '
        'Page3_Options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(738, 485)
        Me.Controls.Add(Me.groupMinMaxOptions)
        Me.Controls.Add(Me.groupWebPasswordOptions)
        Me.Controls.Add(Me.groupPhonePasswordOptions)
        Me.Controls.Add(Me.labelPageDescription)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Page3_Options"
        Me.Text = "Unity Connection Bulk Password Edit"
        Me.Controls.SetChildIndex(Me.labelPageDescription, 0)
        Me.Controls.SetChildIndex(Me.groupPhonePasswordOptions, 0)
        Me.Controls.SetChildIndex(Me.groupWebPasswordOptions, 0)
        Me.Controls.SetChildIndex(Me.groupMinMaxOptions, 0)
        Me.groupPhonePasswordOptions.ResumeLayout(False)
        Me.groupPhonePasswordOptions.PerformLayout()
        Me.groupWebPasswordOptions.ResumeLayout(False)
        Me.groupWebPasswordOptions.PerformLayout()
        Me.groupMinMaxOptions.ResumeLayout(False)
        Me.groupMinMaxOptions.PerformLayout()
        CType(Me.MaximumPinLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MinimumPinLen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents labelPageDescription As System.Windows.Forms.Label
    Friend WithEvents groupPhonePasswordOptions As System.Windows.Forms.GroupBox
    Friend WithEvents checkPINCannotChange As System.Windows.Forms.CheckBox
    Friend WithEvents checkPINMustChange As System.Windows.Forms.CheckBox
    Friend WithEvents checkPINDoesNotExpire As System.Windows.Forms.CheckBox
    Friend WithEvents checkOverridePINCannotChange As System.Windows.Forms.CheckBox
    Friend WithEvents checkOverridePINMustChange As System.Windows.Forms.CheckBox
    Friend WithEvents checkOverridePINDoesNotExpire As System.Windows.Forms.CheckBox
    Friend WithEvents groupWebPasswordOptions As System.Windows.Forms.GroupBox
    Friend WithEvents checkPasswordCannotChange As System.Windows.Forms.CheckBox
    Friend WithEvents checkPasswordMustChange As System.Windows.Forms.CheckBox
    Friend WithEvents checkPasswordDoesNotExpire As System.Windows.Forms.CheckBox
    Friend WithEvents checkOverridePasswordCannotChange As System.Windows.Forms.CheckBox
    Friend WithEvents checkOverridePasswordMustChange As System.Windows.Forms.CheckBox
    Friend WithEvents checkOverridePasswordDoesNotExpire As System.Windows.Forms.CheckBox
    Friend WithEvents LblMaxPinLen As System.Windows.Forms.Label
    Friend WithEvents LblMinPinLen As System.Windows.Forms.Label
    Friend WithEvents groupMinMaxOptions As System.Windows.Forms.GroupBox
    Friend WithEvents MaximumPinLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents MinimumPinLen As System.Windows.Forms.NumericUpDown
End Class
