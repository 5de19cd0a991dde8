<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmProgress
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents chkAutoContinue As System.Windows.Forms.CheckBox
    Public WithEvents btnCopy As System.Windows.Forms.Button
    Public WithEvents btnContinue As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents Gauge As System.Windows.Forms.ProgressBar
    Public WithEvents lbl50 As System.Windows.Forms.Label
    Public WithEvents lbl100 As System.Windows.Forms.Label
    Public WithEvents lbl0 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents TextBox As System.Windows.Forms.RichTextBox
    Public WithEvents Shape1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgress))
        Me.chkAutoContinue = New System.Windows.Forms.CheckBox
        Me.btnCopy = New System.Windows.Forms.Button
        Me.btnContinue = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Gauge = New System.Windows.Forms.ProgressBar
        Me.lbl50 = New System.Windows.Forms.Label
        Me.lbl100 = New System.Windows.Forms.Label
        Me.lbl0 = New System.Windows.Forms.Label
        Me.TextBox = New System.Windows.Forms.RichTextBox
        Me.Shape1 = New System.Windows.Forms.Label
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkAutoContinue
        '
        Me.chkAutoContinue.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.chkAutoContinue.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutoContinue.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoContinue.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoContinue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.chkAutoContinue, resources.GetString("chkAutoContinue.HelpString"))
        Me.chkAutoContinue.Location = New System.Drawing.Point(8, 227)
        Me.chkAutoContinue.Name = "chkAutoContinue"
        Me.chkAutoContinue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.chkAutoContinue, True)
        Me.chkAutoContinue.Size = New System.Drawing.Size(457, 18)
        Me.chkAutoContinue.TabIndex = 1
        Me.chkAutoContinue.Text = "When done, &automatically close this dialog and begin importing data into WRDB."
        Me.chkAutoContinue.UseVisualStyleBackColor = False
        Me.chkAutoContinue.Visible = False
        '
        'btnCopy
        '
        Me.btnCopy.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnCopy.BackColor = System.Drawing.SystemColors.Control
        Me.btnCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCopy.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.btnCopy, "Copy the contents of the textbox above to the clipboard")
        Me.btnCopy.Location = New System.Drawing.Point(412, 247)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnCopy, True)
        Me.btnCopy.Size = New System.Drawing.Size(53, 25)
        Me.btnCopy.TabIndex = 4
        Me.btnCopy.Text = "Copy"
        Me.btnCopy.UseVisualStyleBackColor = False
        '
        'btnContinue
        '
        Me.btnContinue.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnContinue.BackColor = System.Drawing.SystemColors.Control
        Me.btnContinue.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnContinue.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnContinue.Enabled = False
        Me.btnContinue.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.btnContinue, "After importing is complete, click this button to actually bring the data into yo" & _
                "ur Working table.")
        Me.btnContinue.Location = New System.Drawing.Point(352, 276)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnContinue, True)
        Me.btnContinue.Size = New System.Drawing.Size(113, 25)
        Me.btnContinue.TabIndex = 6
        Me.btnContinue.TabStop = False
        Me.btnContinue.Text = "Continue"
        Me.btnContinue.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.btnCancel, "Cancel the import operation")
        Me.btnCancel.Location = New System.Drawing.Point(352, 247)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnCancel, True)
        Me.btnCancel.Size = New System.Drawing.Size(57, 25)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Gauge)
        Me.Frame1.Controls.Add(Me.lbl50)
        Me.Frame1.Controls.Add(Me.lbl100)
        Me.Frame1.Controls.Add(Me.lbl0)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpString(Me.Frame1, "This progress bar shows the percent complete of the import operation.")
        Me.Frame1.Location = New System.Drawing.Point(8, 247)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.Frame1, True)
        Me.Frame1.Size = New System.Drawing.Size(341, 54)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Percent Complete"
        '
        'Gauge
        '
        Me.Gauge.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Gauge.Location = New System.Drawing.Point(8, 28)
        Me.Gauge.Name = "Gauge"
        Me.Gauge.Size = New System.Drawing.Size(325, 17)
        Me.Gauge.TabIndex = 4
        '
        'lbl50
        '
        Me.lbl50.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lbl50.AutoSize = True
        Me.lbl50.BackColor = System.Drawing.Color.Transparent
        Me.lbl50.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl50.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl50.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbl50.Location = New System.Drawing.Point(160, 14)
        Me.lbl50.Name = "lbl50"
        Me.lbl50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl50.Size = New System.Drawing.Size(29, 14)
        Me.lbl50.TabIndex = 2
        Me.lbl50.Text = "50%"
        Me.lbl50.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl100
        '
        Me.lbl100.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lbl100.AutoSize = True
        Me.lbl100.BackColor = System.Drawing.Color.Transparent
        Me.lbl100.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl100.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl100.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbl100.Location = New System.Drawing.Point(298, 14)
        Me.lbl100.Name = "lbl100"
        Me.lbl100.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl100.Size = New System.Drawing.Size(35, 14)
        Me.lbl100.TabIndex = 3
        Me.lbl100.Text = "100%"
        Me.lbl100.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl0
        '
        Me.lbl0.AutoSize = True
        Me.lbl0.BackColor = System.Drawing.Color.Transparent
        Me.lbl0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbl0.Location = New System.Drawing.Point(8, 14)
        Me.lbl0.Name = "lbl0"
        Me.lbl0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl0.Size = New System.Drawing.Size(23, 14)
        Me.lbl0.TabIndex = 1
        Me.lbl0.Text = "0%"
        '
        'TextBox
        '
        Me.TextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox.BackColor = System.Drawing.SystemColors.Info
        Me.TextBox.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpString(Me.TextBox, "This displays progress messages, assumptions, and warning messages during the impo" & _
                "rt operation. Carefully review these messsages before continuing with the import" & _
                ".")
        Me.TextBox.Location = New System.Drawing.Point(8, 4)
        Me.TextBox.Name = "TextBox"
        Me.TextBox.ReadOnly = True
        Me.TextBox.RightMargin = 3334
        Me.HelpProvider1.SetShowHelp(Me.TextBox, True)
        Me.TextBox.Size = New System.Drawing.Size(457, 217)
        Me.TextBox.TabIndex = 0
        Me.TextBox.Text = ""
        Me.TextBox.WordWrap = False
        '
        'Shape1
        '
        Me.Shape1.BackColor = System.Drawing.Color.Black
        Me.Shape1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Shape1.Location = New System.Drawing.Point(20, 276)
        Me.Shape1.Name = "Shape1"
        Me.Shape1.Size = New System.Drawing.Size(325, 17)
        Me.Shape1.TabIndex = 5
        '
        'frmProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(472, 305)
        Me.Controls.Add(Me.chkAutoContinue)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.btnContinue)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.TextBox)
        Me.Controls.Add(Me.Shape1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(105, 401)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(480, 339)
        Me.Name = "frmProgress"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "WRDB Import Progress"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
#End Region 
End Class
