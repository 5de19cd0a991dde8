<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        '=== This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents chkBypass As System.Windows.Forms.CheckBox
    Public WithEvents btnBypass As System.Windows.Forms.Button
    Public WithEvents btnRCodes As System.Windows.Forms.Button
    Public WithEvents btnValidate As System.Windows.Forms.Button
    Public WithEvents chkValidate As System.Windows.Forms.CheckBox
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents lblRCodes As System.Windows.Forms.Label
	Friend WithEvents cboRCodes As System.Windows.Forms.ComboBox
    Public WithEvents btnCulture As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboCulture As System.Windows.Forms.ComboBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkBypass = New System.Windows.Forms.CheckBox
        Me.btnBypass = New System.Windows.Forms.Button
        Me.btnRCodes = New System.Windows.Forms.Button
        Me.btnValidate = New System.Windows.Forms.Button
        Me.chkValidate = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblRCodes = New System.Windows.Forms.Label
        Me.cboRCodes = New System.Windows.Forms.ComboBox
        Me.btnCulture = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboCulture = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'chkBypass
        '
        Me.chkBypass.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkBypass.AutoSize = True
        Me.chkBypass.BackColor = System.Drawing.SystemColors.Control
        Me.chkBypass.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBypass.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBypass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBypass.Location = New System.Drawing.Point(8, 83)
        Me.chkBypass.Name = "chkBypass"
        Me.chkBypass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBypass.Size = New System.Drawing.Size(263, 18)
        Me.chkBypass.TabIndex = 5
        Me.chkBypass.Text = "&Bypass all conversions and send to WRDB as-is."
        Me.chkBypass.UseVisualStyleBackColor = False
        Me.chkBypass.Visible = False
        '
        'btnBypass
        '
        Me.btnBypass.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBypass.BackColor = System.Drawing.SystemColors.Control
        Me.btnBypass.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBypass.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBypass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBypass.Location = New System.Drawing.Point(387, 81)
        Me.btnBypass.Name = "btnBypass"
        Me.btnBypass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBypass.Size = New System.Drawing.Size(53, 21)
        Me.btnBypass.TabIndex = 6
        Me.btnBypass.Text = "Info..."
        Me.btnBypass.UseVisualStyleBackColor = False
        Me.btnBypass.Visible = False
        '
        'btnRCodes
        '
        Me.btnRCodes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRCodes.BackColor = System.Drawing.SystemColors.Control
        Me.btnRCodes.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRCodes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRCodes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRCodes.Location = New System.Drawing.Point(387, 49)
        Me.btnRCodes.Name = "btnRCodes"
        Me.btnRCodes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRCodes.Size = New System.Drawing.Size(53, 21)
        Me.btnRCodes.TabIndex = 4
        Me.btnRCodes.Text = "Info..."
        Me.btnRCodes.UseVisualStyleBackColor = False
        '
        'btnValidate
        '
        Me.btnValidate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnValidate.BackColor = System.Drawing.SystemColors.Control
        Me.btnValidate.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnValidate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnValidate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnValidate.Location = New System.Drawing.Point(387, 17)
        Me.btnValidate.Name = "btnValidate"
        Me.btnValidate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnValidate.Size = New System.Drawing.Size(53, 21)
        Me.btnValidate.TabIndex = 1
        Me.btnValidate.Text = "Info..."
        Me.btnValidate.UseVisualStyleBackColor = False
        '
        'chkValidate
        '
        Me.chkValidate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkValidate.AutoSize = True
        Me.chkValidate.BackColor = System.Drawing.SystemColors.Control
        Me.chkValidate.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkValidate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkValidate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkValidate.Location = New System.Drawing.Point(8, 19)
        Me.chkValidate.Name = "chkValidate"
        Me.chkValidate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkValidate.Size = New System.Drawing.Size(254, 18)
        Me.chkValidate.TabIndex = 0
        Me.chkValidate.Text = "&Validate Imported Data against Support Tables?"
        Me.chkValidate.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(375, 152)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(69, 23)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(299, 152)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(69, 23)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'lblRCodes
        '
        Me.lblRCodes.AutoSize = True
        Me.lblRCodes.Location = New System.Drawing.Point(5, 52)
        Me.lblRCodes.Name = "lblRCodes"
        Me.lblRCodes.Size = New System.Drawing.Size(260, 14)
        Me.lblRCodes.TabIndex = 2
        Me.lblRCodes.Text = "Conversion group for &RCodes prepended to Results:"
        '
        'cboRCodes
        '
        Me.cboRCodes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRCodes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRCodes.FormattingEnabled = True
        Me.cboRCodes.Location = New System.Drawing.Point(272, 49)
        Me.cboRCodes.Name = "cboRCodes"
        Me.cboRCodes.Size = New System.Drawing.Size(109, 22)
        Me.cboRCodes.Sorted = True
        Me.cboRCodes.TabIndex = 3
        '
        'btnCulture
        '
        Me.btnCulture.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCulture.BackColor = System.Drawing.SystemColors.Control
        Me.btnCulture.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCulture.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCulture.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCulture.Location = New System.Drawing.Point(387, 113)
        Me.btnCulture.Name = "btnCulture"
        Me.btnCulture.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCulture.Size = New System.Drawing.Size(53, 21)
        Me.btnCulture.TabIndex = 9
        Me.btnCulture.Text = "Info..."
        Me.btnCulture.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 116)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(220, 14)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "&Culture setting for number and date formats:"
        '
        'cboCulture
        '
        Me.cboCulture.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCulture.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCulture.FormattingEnabled = True
        Me.cboCulture.Location = New System.Drawing.Point(272, 113)
        Me.cboCulture.Name = "cboCulture"
        Me.cboCulture.Size = New System.Drawing.Size(109, 22)
        Me.cboCulture.Sorted = True
        Me.cboCulture.TabIndex = 8
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(456, 187)
        Me.ControlBox = False
        Me.Controls.Add(Me.cboCulture)
        Me.Controls.Add(Me.cboRCodes)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblRCodes)
        Me.Controls.Add(Me.chkBypass)
        Me.Controls.Add(Me.btnBypass)
        Me.Controls.Add(Me.btnCulture)
        Me.Controls.Add(Me.btnRCodes)
        Me.Controls.Add(Me.btnValidate)
        Me.Controls.Add(Me.chkValidate)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
