<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataEntry
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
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
    Public WithEvents btnSave As System.Windows.Forms.Button
    Public WithEvents btnLoad As System.Windows.Forms.Button
    Public WithEvents fraData As System.Windows.Forms.GroupBox
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnAdd As System.Windows.Forms.Button
    Public WithEvents fraHeader As System.Windows.Forms.GroupBox
    Public WithEvents chkDST As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataEntry))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.fraData = New System.Windows.Forms.GroupBox()
        Me.lnkRemoveUnused = New System.Windows.Forms.LinkLabel()
        Me.dgvData = New System.Windows.Forms.DataGridView()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.fraHeader = New System.Windows.Forms.GroupBox()
        Me.dgvDefaults = New System.Windows.Forms.DataGridView()
        Me.btnLoadLast = New System.Windows.Forms.Button()
        Me.chkDST = New System.Windows.Forms.CheckBox()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.fraData.SuspendLayout()
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraHeader.SuspendLayout()
        CType(Me.dgvDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Fuchsia
        Me.ImageList1.Images.SetKeyName(0, "Help.png")
        Me.ImageList1.Images.SetKeyName(1, "openHS.png")
        Me.ImageList1.Images.SetKeyName(2, "saveHS.png")
        Me.ImageList1.Images.SetKeyName(3, "PropertiesHS.png")
        Me.ImageList1.Images.SetKeyName(4, "PushpinHS.png")
        Me.ImageList1.Images.SetKeyName(5, "AddTableHS.png")
        Me.ImageList1.Images.SetKeyName(6, "NewDocumentHS.png")
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.BackColor = System.Drawing.SystemColors.Control
        Me.btnSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSave.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.btnSave, "After specifying all the header information, click this to save all header informat" & _
                "ion to a header (.HDR) file that can be reused")
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.ImageIndex = 2
        Me.btnSave.ImageList = Me.ImageList1
        Me.btnSave.Location = New System.Drawing.Point(392, 12)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnSave, True)
        Me.btnSave.Size = New System.Drawing.Size(73, 25)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "&Save..."
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnLoad
        '
        Me.btnLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoad.BackColor = System.Drawing.SystemColors.Control
        Me.btnLoad.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLoad.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.btnLoad, "Click this to load header information from a previously-saved header (.HDR) file")
        Me.btnLoad.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLoad.ImageIndex = 1
        Me.btnLoad.ImageList = Me.ImageList1
        Me.btnLoad.Location = New System.Drawing.Point(313, 12)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnLoad, True)
        Me.btnLoad.Size = New System.Drawing.Size(73, 25)
        Me.btnLoad.TabIndex = 2
        Me.btnLoad.Text = "&Load..."
        Me.btnLoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLoad.UseVisualStyleBackColor = False
        '
        'fraData
        '
        Me.fraData.BackColor = System.Drawing.SystemColors.Control
        Me.fraData.Controls.Add(Me.lnkRemoveUnused)
        Me.fraData.Controls.Add(Me.dgvData)
        Me.fraData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraData.Location = New System.Drawing.Point(0, 0)
        Me.fraData.Name = "fraData"
        Me.fraData.Padding = New System.Windows.Forms.Padding(6)
        Me.fraData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraData.Size = New System.Drawing.Size(465, 217)
        Me.fraData.TabIndex = 0
        Me.fraData.TabStop = False
        Me.fraData.Text = "&Data Entry:"
        '
        'lnkRemoveUnused
        '
        Me.lnkRemoveUnused.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkRemoveUnused.AutoSize = True
        Me.HelpProvider1.SetHelpString(Me.lnkRemoveUnused, "Click this link to remove all columns that have the keyword ""Ignore"".")
        Me.lnkRemoveUnused.Location = New System.Drawing.Point(328, -1)
        Me.lnkRemoveUnused.Name = "lnkRemoveUnused"
        Me.HelpProvider1.SetShowHelp(Me.lnkRemoveUnused, True)
        Me.lnkRemoveUnused.Size = New System.Drawing.Size(130, 14)
        Me.lnkRemoveUnused.TabIndex = 0
        Me.lnkRemoveUnused.TabStop = True
        Me.lnkRemoveUnused.Text = "Remove Unused Columns"
        '
        'dgvData
        '
        Me.dgvData.AllowUserToAddRows = False
        Me.dgvData.AllowUserToDeleteRows = False
        Me.dgvData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpString(Me.dgvData, resources.GetString("dgvData.HelpString"))
        Me.dgvData.Location = New System.Drawing.Point(6, 19)
        Me.dgvData.Name = "dgvData"
        Me.HelpProvider1.SetShowHelp(Me.dgvData, True)
        Me.dgvData.Size = New System.Drawing.Size(453, 192)
        Me.dgvData.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.btnCancel, "After all data have been added to the table, click this button to close the form a" & _
                "nd proceed with the import.")
        Me.btnCancel.Location = New System.Drawing.Point(406, 401)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnCancel, True)
        Me.btnCancel.Size = New System.Drawing.Size(65, 25)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.BackColor = System.Drawing.SystemColors.Control
        Me.btnAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAdd.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnAdd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.btnAdd, resources.GetString("btnAdd.HelpString"))
        Me.btnAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAdd.ImageIndex = 5
        Me.btnAdd.ImageList = Me.ImageList1
        Me.btnAdd.Location = New System.Drawing.Point(297, 401)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnAdd, True)
        Me.btnAdd.Size = New System.Drawing.Size(103, 25)
        Me.btnAdd.TabIndex = 7
        Me.btnAdd.TabStop = False
        Me.btnAdd.Text = "    &Add To Table"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'fraHeader
        '
        Me.fraHeader.BackColor = System.Drawing.SystemColors.Control
        Me.fraHeader.Controls.Add(Me.dgvDefaults)
        Me.fraHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraHeader.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraHeader.Location = New System.Drawing.Point(0, 0)
        Me.fraHeader.Name = "fraHeader"
        Me.fraHeader.Padding = New System.Windows.Forms.Padding(6)
        Me.fraHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraHeader.Size = New System.Drawing.Size(465, 131)
        Me.fraHeader.TabIndex = 0
        Me.fraHeader.TabStop = False
        Me.fraHeader.Text = "&Title and Default Values:"
        '
        'dgvDefaults
        '
        Me.dgvDefaults.AllowUserToAddRows = False
        Me.dgvDefaults.AllowUserToDeleteRows = False
        Me.dgvDefaults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDefaults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpString(Me.dgvDefaults, resources.GetString("dgvDefaults.HelpString"))
        Me.dgvDefaults.Location = New System.Drawing.Point(6, 19)
        Me.dgvDefaults.Name = "dgvDefaults"
        Me.HelpProvider1.SetShowHelp(Me.dgvDefaults, True)
        Me.dgvDefaults.Size = New System.Drawing.Size(453, 106)
        Me.dgvDefaults.TabIndex = 0
        '
        'btnLoadLast
        '
        Me.btnLoadLast.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadLast.BackColor = System.Drawing.SystemColors.Control
        Me.btnLoadLast.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLoadLast.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoadLast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.btnLoadLast, "Click this to load the header information in effect the last time this form was us" & _
                "ed.")
        Me.btnLoadLast.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLoadLast.ImageIndex = 4
        Me.btnLoadLast.ImageList = Me.ImageList1
        Me.btnLoadLast.Location = New System.Drawing.Point(224, 12)
        Me.btnLoadLast.Name = "btnLoadLast"
        Me.btnLoadLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnLoadLast, True)
        Me.btnLoadLast.Size = New System.Drawing.Size(83, 25)
        Me.btnLoadLast.TabIndex = 1
        Me.btnLoadLast.Text = "Load La&st"
        Me.btnLoadLast.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLoadLast.UseVisualStyleBackColor = False
        '
        'chkDST
        '
        Me.chkDST.AutoSize = True
        Me.chkDST.BackColor = System.Drawing.SystemColors.Control
        Me.chkDST.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDST.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDST.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.chkDST, resources.GetString("chkDST.HelpString"))
        Me.chkDST.Location = New System.Drawing.Point(12, 16)
        Me.chkDST.Name = "chkDST"
        Me.chkDST.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.chkDST, True)
        Me.chkDST.Size = New System.Drawing.Size(125, 18)
        Me.chkDST.TabIndex = 0
        Me.chkDST.Text = "Da&ylight Saving Time"
        Me.chkDST.UseVisualStyleBackColor = False
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Control
        Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.btnHelp, "Click this button to display the WRDB help file and get detailed information about" & _
                " importing data")
        Me.btnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHelp.ImageIndex = 0
        Me.btnHelp.ImageList = Me.ImageList1
        Me.btnHelp.Location = New System.Drawing.Point(6, 401)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnHelp, True)
        Me.btnHelp.Size = New System.Drawing.Size(71, 25)
        Me.btnHelp.TabIndex = 5
        Me.btnHelp.Text = "    &Help"
        Me.btnHelp.UseVisualStyleBackColor = False
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear.BackColor = System.Drawing.SystemColors.Control
        Me.btnClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.btnClear, "This will clear the data in the data entry portion of the form without resetting t" & _
                "he column headings.")
        Me.btnClear.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClear.ImageIndex = 6
        Me.btnClear.ImageList = Me.ImageList1
        Me.btnClear.Location = New System.Drawing.Point(83, 401)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnClear, True)
        Me.btnClear.Size = New System.Drawing.Size(73, 25)
        Me.btnClear.TabIndex = 6
        Me.btnClear.TabStop = False
        Me.btnClear.Text = "   &Clear"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(6, 43)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.fraHeader)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraData)
        Me.SplitContainer1.Size = New System.Drawing.Size(465, 352)
        Me.SplitContainer1.SplitterDistance = 131
        Me.SplitContainer1.TabIndex = 4
        '
        'frmDataEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(477, 438)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.btnLoadLast)
        Me.Controls.Add(Me.chkDST)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnAdd)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(28, 177)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(397, 326)
        Me.Name = "frmDataEntry"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Data Entry"
        Me.fraData.ResumeLayout(False)
        Me.fraData.PerformLayout()
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraHeader.ResumeLayout(False)
        CType(Me.dgvDefaults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvData As System.Windows.Forms.DataGridView
    Friend WithEvents dgvDefaults As System.Windows.Forms.DataGridView
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Public WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents btnLoadLast As System.Windows.Forms.Button
    Public WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents lnkRemoveUnused As System.Windows.Forms.LinkLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
End Class
