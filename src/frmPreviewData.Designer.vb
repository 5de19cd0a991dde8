<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreviewData
	Inherits System.Windows.Forms.Form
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
	Public WithEvents btnOptions As System.Windows.Forms.Button
	Public WithEvents btnSave As System.Windows.Forms.Button
	Public WithEvents btnLoad As System.Windows.Forms.Button
	Public WithEvents fraData As System.Windows.Forms.GroupBox
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnContinue As System.Windows.Forms.Button
	Public WithEvents lblDefaults As System.Windows.Forms.Label
	Public WithEvents lblHeader As System.Windows.Forms.Label
	Public WithEvents fraHeader As System.Windows.Forms.GroupBox
	Public WithEvents chkDST As System.Windows.Forms.CheckBox
	Public WithEvents cboIncrement As System.Windows.Forms.ComboBox
	Public WithEvents txtRowIncr As System.Windows.Forms.TextBox
	Public WithEvents chkUseHeadings As System.Windows.Forms.CheckBox
	Public WithEvents lblRowIncr As System.Windows.Forms.Label
	Public WithEvents fraImportType As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreviewData))
        Me.btnOptions = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.fraData = New System.Windows.Forms.GroupBox()
        Me.dgvData = New System.Windows.Forms.DataGridView()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnContinue = New System.Windows.Forms.Button()
        Me.fraHeader = New System.Windows.Forms.GroupBox()
        Me.btnLoadLast = New System.Windows.Forms.Button()
        Me.dgvHeader = New System.Windows.Forms.DataGridView()
        Me.dgvDefaults = New System.Windows.Forms.DataGridView()
        Me.lblDefaults = New System.Windows.Forms.Label()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.fraImportType = New System.Windows.Forms.GroupBox()
        Me.chkDST = New System.Windows.Forms.CheckBox()
        Me.cboIncrement = New System.Windows.Forms.ComboBox()
        Me.txtRowIncr = New System.Windows.Forms.TextBox()
        Me.lblRowIncr = New System.Windows.Forms.Label()
        Me.chkUseHeadings = New System.Windows.Forms.CheckBox()
        Me.fraDelim = New System.Windows.Forms.GroupBox()
        Me.txtDelimOther = New System.Windows.Forms.TextBox()
        Me.chkDelimOther = New System.Windows.Forms.CheckBox()
        Me.chkDelimSpaces = New System.Windows.Forms.CheckBox()
        Me.chkDelimComma = New System.Windows.Forms.CheckBox()
        Me.chkDelimTab = New System.Windows.Forms.CheckBox()
        Me.cboImportIndex = New System.Windows.Forms.ComboBox()
        Me.lblImportIndex = New System.Windows.Forms.Label()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnView = New System.Windows.Forms.Button()
        Me.fraData.SuspendLayout()
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraHeader.SuspendLayout()
        CType(Me.dgvHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraImportType.SuspendLayout()
        Me.fraDelim.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOptions
        '
        Me.btnOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOptions.BackColor = System.Drawing.SystemColors.Control
        Me.btnOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.btnOptions, "This opens a dialog that lets you select additional options for the import")
        Me.btnOptions.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOptions.ImageIndex = 3
        Me.btnOptions.ImageList = Me.ImageList1
        Me.btnOptions.Location = New System.Drawing.Point(83, 484)
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnOptions, True)
        Me.btnOptions.Size = New System.Drawing.Size(71, 25)
        Me.btnOptions.TabIndex = 6
        Me.btnOptions.Text = "&Options"
        Me.btnOptions.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOptions.UseVisualStyleBackColor = False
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
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.BackColor = System.Drawing.SystemColors.Control
        Me.btnSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSave.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.btnSave, "After specifying all the header information, click this to save all header inform" & _
        "ation to a header (.HDR) file that can be reused")
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.ImageIndex = 2
        Me.btnSave.ImageList = Me.ImageList1
        Me.btnSave.Location = New System.Drawing.Point(484, 12)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnSave, True)
        Me.btnSave.Size = New System.Drawing.Size(73, 25)
        Me.btnSave.TabIndex = 2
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
        Me.btnLoad.Location = New System.Drawing.Point(405, 12)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnLoad, True)
        Me.btnLoad.Size = New System.Drawing.Size(73, 25)
        Me.btnLoad.TabIndex = 1
        Me.btnLoad.Text = "&Load..."
        Me.btnLoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLoad.UseVisualStyleBackColor = False
        '
        'fraData
        '
        Me.fraData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraData.BackColor = System.Drawing.SystemColors.Control
        Me.fraData.Controls.Add(Me.dgvData)
        Me.fraData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraData.Location = New System.Drawing.Point(4, 406)
        Me.fraData.Name = "fraData"
        Me.fraData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraData.Size = New System.Drawing.Size(564, 72)
        Me.fraData.TabIndex = 4
        Me.fraData.TabStop = False
        Me.fraData.Text = "&Data in Import File"
        '
        'dgvData
        '
        Me.dgvData.AllowUserToAddRows = False
        Me.dgvData.AllowUserToDeleteRows = False
        Me.dgvData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.HelpProvider1.SetHelpString(Me.dgvData, resources.GetString("dgvData.HelpString"))
        Me.dgvData.Location = New System.Drawing.Point(6, 19)
        Me.dgvData.Name = "dgvData"
        Me.HelpProvider1.SetShowHelp(Me.dgvData, True)
        Me.dgvData.Size = New System.Drawing.Size(552, 47)
        Me.dgvData.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(503, 484)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(65, 25)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnContinue
        '
        Me.btnContinue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnContinue.BackColor = System.Drawing.SystemColors.Control
        Me.btnContinue.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnContinue.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnContinue.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.btnContinue, resources.GetString("btnContinue.HelpString"))
        Me.btnContinue.Location = New System.Drawing.Point(432, 484)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnContinue, True)
        Me.btnContinue.Size = New System.Drawing.Size(65, 25)
        Me.btnContinue.TabIndex = 10
        Me.btnContinue.TabStop = False
        Me.btnContinue.Text = "Continue"
        Me.btnContinue.UseVisualStyleBackColor = False
        '
        'fraHeader
        '
        Me.fraHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraHeader.BackColor = System.Drawing.SystemColors.Control
        Me.fraHeader.Controls.Add(Me.btnLoadLast)
        Me.fraHeader.Controls.Add(Me.dgvHeader)
        Me.fraHeader.Controls.Add(Me.dgvDefaults)
        Me.fraHeader.Controls.Add(Me.lblDefaults)
        Me.fraHeader.Controls.Add(Me.btnSave)
        Me.fraHeader.Controls.Add(Me.btnLoad)
        Me.fraHeader.Controls.Add(Me.lblHeader)
        Me.fraHeader.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraHeader.Location = New System.Drawing.Point(4, 112)
        Me.fraHeader.Name = "fraHeader"
        Me.fraHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraHeader.Size = New System.Drawing.Size(564, 288)
        Me.fraHeader.TabIndex = 3
        Me.fraHeader.TabStop = False
        Me.fraHeader.Text = "Header Information"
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
        Me.btnLoadLast.Location = New System.Drawing.Point(316, 12)
        Me.btnLoadLast.Name = "btnLoadLast"
        Me.btnLoadLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnLoadLast, True)
        Me.btnLoadLast.Size = New System.Drawing.Size(83, 25)
        Me.btnLoadLast.TabIndex = 0
        Me.btnLoadLast.Text = "Load Last"
        Me.btnLoadLast.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLoadLast.UseVisualStyleBackColor = False
        '
        'dgvHeader
        '
        Me.dgvHeader.AllowUserToAddRows = False
        Me.dgvHeader.AllowUserToDeleteRows = False
        Me.dgvHeader.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvHeader.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.HelpProvider1.SetHelpString(Me.dgvHeader, resources.GetString("dgvHeader.HelpString"))
        Me.dgvHeader.Location = New System.Drawing.Point(6, 148)
        Me.dgvHeader.Name = "dgvHeader"
        Me.HelpProvider1.SetShowHelp(Me.dgvHeader, True)
        Me.dgvHeader.Size = New System.Drawing.Size(551, 134)
        Me.dgvHeader.TabIndex = 6
        '
        'dgvDefaults
        '
        Me.dgvDefaults.AllowUserToAddRows = False
        Me.dgvDefaults.AllowUserToDeleteRows = False
        Me.dgvDefaults.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvDefaults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.HelpProvider1.SetHelpString(Me.dgvDefaults, resources.GetString("dgvDefaults.HelpString"))
        Me.dgvDefaults.Location = New System.Drawing.Point(6, 43)
        Me.dgvDefaults.Name = "dgvDefaults"
        Me.HelpProvider1.SetShowHelp(Me.dgvDefaults, True)
        Me.dgvDefaults.Size = New System.Drawing.Size(552, 87)
        Me.dgvDefaults.TabIndex = 4
        '
        'lblDefaults
        '
        Me.lblDefaults.BackColor = System.Drawing.SystemColors.Control
        Me.lblDefaults.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDefaults.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDefaults.Location = New System.Drawing.Point(3, 27)
        Me.lblDefaults.Name = "lblDefaults"
        Me.lblDefaults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDefaults.Size = New System.Drawing.Size(201, 13)
        Me.lblDefaults.TabIndex = 3
        Me.lblDefaults.Text = "Title and De&fault Values:"
        '
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.SystemColors.Control
        Me.lblHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHeader.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHeader.Location = New System.Drawing.Point(3, 132)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHeader.Size = New System.Drawing.Size(317, 13)
        Me.lblHeader.TabIndex = 5
        Me.lblHeader.Text = "Column &Field Mapping:"
        '
        'fraImportType
        '
        Me.fraImportType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraImportType.BackColor = System.Drawing.SystemColors.Control
        Me.fraImportType.Controls.Add(Me.chkDST)
        Me.fraImportType.Controls.Add(Me.cboIncrement)
        Me.fraImportType.Controls.Add(Me.txtRowIncr)
        Me.fraImportType.Controls.Add(Me.lblRowIncr)
        Me.fraImportType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraImportType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraImportType.Location = New System.Drawing.Point(4, 34)
        Me.fraImportType.Name = "fraImportType"
        Me.fraImportType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraImportType.Size = New System.Drawing.Size(414, 72)
        Me.fraImportType.TabIndex = 1
        Me.fraImportType.TabStop = False
        Me.fraImportType.Text = "Import Options"
        '
        'chkDST
        '
        Me.chkDST.AutoSize = True
        Me.chkDST.BackColor = System.Drawing.SystemColors.Control
        Me.chkDST.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDST.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDST.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.chkDST, resources.GetString("chkDST.HelpString"))
        Me.chkDST.Location = New System.Drawing.Point(13, 46)
        Me.chkDST.Name = "chkDST"
        Me.chkDST.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.chkDST, True)
        Me.chkDST.Size = New System.Drawing.Size(125, 18)
        Me.chkDST.TabIndex = 3
        Me.chkDST.Text = "D&aylight Saving Time"
        Me.chkDST.UseVisualStyleBackColor = False
        '
        'cboIncrement
        '
        Me.cboIncrement.BackColor = System.Drawing.SystemColors.Window
        Me.cboIncrement.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboIncrement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIncrement.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIncrement.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpProvider1.SetHelpString(Me.cboIncrement, "This is the increment type entry; select from either ""rows"" or ""minutes""")
        Me.cboIncrement.Items.AddRange(New Object() {"Rows", "Minutes"})
        Me.cboIncrement.Location = New System.Drawing.Point(166, 19)
        Me.cboIncrement.Name = "cboIncrement"
        Me.cboIncrement.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.cboIncrement, True)
        Me.cboIncrement.Size = New System.Drawing.Size(81, 22)
        Me.cboIncrement.TabIndex = 2
        '
        'txtRowIncr
        '
        Me.txtRowIncr.AcceptsReturn = True
        Me.txtRowIncr.BackColor = System.Drawing.SystemColors.Window
        Me.txtRowIncr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRowIncr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRowIncr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpProvider1.SetHelpString(Me.txtRowIncr, resources.GetString("txtRowIncr.HelpString"))
        Me.txtRowIncr.Location = New System.Drawing.Point(126, 20)
        Me.txtRowIncr.MaxLength = 0
        Me.txtRowIncr.Name = "txtRowIncr"
        Me.txtRowIncr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.txtRowIncr, True)
        Me.txtRowIncr.Size = New System.Drawing.Size(33, 20)
        Me.txtRowIncr.TabIndex = 1
        Me.txtRowIncr.Text = "1"
        '
        'lblRowIncr
        '
        Me.lblRowIncr.AutoSize = True
        Me.lblRowIncr.BackColor = System.Drawing.SystemColors.Control
        Me.lblRowIncr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRowIncr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRowIncr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRowIncr.Location = New System.Drawing.Point(10, 23)
        Me.lblRowIncr.Name = "lblRowIncr"
        Me.lblRowIncr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRowIncr.Size = New System.Drawing.Size(108, 14)
        Me.lblRowIncr.TabIndex = 0
        Me.lblRowIncr.Text = "&Row/Time Increment:"
        '
        'chkUseHeadings
        '
        Me.chkUseHeadings.AutoSize = True
        Me.chkUseHeadings.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseHeadings.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUseHeadings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseHeadings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.chkUseHeadings, resources.GetString("chkUseHeadings.HelpString"))
        Me.chkUseHeadings.Location = New System.Drawing.Point(17, 10)
        Me.chkUseHeadings.Name = "chkUseHeadings"
        Me.chkUseHeadings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.chkUseHeadings, True)
        Me.chkUseHeadings.Size = New System.Drawing.Size(209, 18)
        Me.chkUseHeadings.TabIndex = 0
        Me.chkUseHeadings.Text = "Use Column &Headings for Field Names"
        Me.chkUseHeadings.UseVisualStyleBackColor = False
        '
        'fraDelim
        '
        Me.fraDelim.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraDelim.Controls.Add(Me.txtDelimOther)
        Me.fraDelim.Controls.Add(Me.chkDelimOther)
        Me.fraDelim.Controls.Add(Me.chkDelimSpaces)
        Me.fraDelim.Controls.Add(Me.chkDelimComma)
        Me.fraDelim.Controls.Add(Me.chkDelimTab)
        Me.fraDelim.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDelim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.fraDelim, "This identifies the delimiter used for text files; the first few lines of the fil" & _
        "e are read to guess the settings--you can override to indicate multiple delimite" & _
        "rs.")
        Me.fraDelim.Location = New System.Drawing.Point(424, 12)
        Me.fraDelim.Name = "fraDelim"
        Me.HelpProvider1.SetShowHelp(Me.fraDelim, True)
        Me.fraDelim.Size = New System.Drawing.Size(144, 94)
        Me.fraDelim.TabIndex = 2
        Me.fraDelim.TabStop = False
        Me.fraDelim.Text = "Delimiters"
        '
        'txtDelimOther
        '
        Me.txtDelimOther.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpString(Me.txtDelimOther, "This allows you to specify an arbitrary character as a delimiter")
        Me.txtDelimOther.Location = New System.Drawing.Point(66, 65)
        Me.txtDelimOther.Name = "txtDelimOther"
        Me.HelpProvider1.SetShowHelp(Me.txtDelimOther, True)
        Me.txtDelimOther.Size = New System.Drawing.Size(67, 21)
        Me.txtDelimOther.TabIndex = 4
        '
        'chkDelimOther
        '
        Me.chkDelimOther.AutoSize = True
        Me.chkDelimOther.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpString(Me.chkDelimOther, "This allows you to specify an arbitrary character as a delimiter")
        Me.chkDelimOther.Location = New System.Drawing.Point(7, 67)
        Me.chkDelimOther.Name = "chkDelimOther"
        Me.HelpProvider1.SetShowHelp(Me.chkDelimOther, True)
        Me.chkDelimOther.Size = New System.Drawing.Size(54, 17)
        Me.chkDelimOther.TabIndex = 3
        Me.chkDelimOther.Text = "&Other"
        Me.chkDelimOther.UseVisualStyleBackColor = True
        '
        'chkDelimSpaces
        '
        Me.chkDelimSpaces.AutoSize = True
        Me.chkDelimSpaces.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpString(Me.chkDelimSpaces, "Columns are delimited using the one or more spaces")
        Me.chkDelimSpaces.Location = New System.Drawing.Point(73, 22)
        Me.chkDelimSpaces.Name = "chkDelimSpaces"
        Me.HelpProvider1.SetShowHelp(Me.chkDelimSpaces, True)
        Me.chkDelimSpaces.Size = New System.Drawing.Size(60, 17)
        Me.chkDelimSpaces.TabIndex = 1
        Me.chkDelimSpaces.Text = "&Spaces"
        Me.chkDelimSpaces.UseVisualStyleBackColor = True
        '
        'chkDelimComma
        '
        Me.chkDelimComma.AutoSize = True
        Me.chkDelimComma.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpString(Me.chkDelimComma, "Columns are delimited using the comma character (,)")
        Me.chkDelimComma.Location = New System.Drawing.Point(7, 44)
        Me.chkDelimComma.Name = "chkDelimComma"
        Me.HelpProvider1.SetShowHelp(Me.chkDelimComma, True)
        Me.chkDelimComma.Size = New System.Drawing.Size(61, 17)
        Me.chkDelimComma.TabIndex = 2
        Me.chkDelimComma.Text = "&Comma"
        Me.chkDelimComma.UseVisualStyleBackColor = True
        '
        'chkDelimTab
        '
        Me.chkDelimTab.AutoSize = True
        Me.chkDelimTab.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpString(Me.chkDelimTab, "Columns are delimited using the tab character (ASCII 9)")
        Me.chkDelimTab.Location = New System.Drawing.Point(7, 22)
        Me.chkDelimTab.Name = "chkDelimTab"
        Me.HelpProvider1.SetShowHelp(Me.chkDelimTab, True)
        Me.chkDelimTab.Size = New System.Drawing.Size(44, 17)
        Me.chkDelimTab.TabIndex = 0
        Me.chkDelimTab.Text = "&Tab"
        Me.chkDelimTab.UseVisualStyleBackColor = True
        '
        'cboImportIndex
        '
        Me.cboImportIndex.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboImportIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImportIndex.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboImportIndex.FormattingEnabled = True
        Me.HelpProvider1.SetHelpString(Me.cboImportIndex, "When appropriate, shows a list of tables or datasets you can select from found in" & _
        " the import file; for Excel, is sheet name; for WDM is dataset name; for DSS is " & _
        "data series; for BMD is station name ")
        Me.cboImportIndex.Location = New System.Drawing.Point(296, 486)
        Me.cboImportIndex.Name = "cboImportIndex"
        Me.HelpProvider1.SetShowHelp(Me.cboImportIndex, True)
        Me.cboImportIndex.Size = New System.Drawing.Size(130, 21)
        Me.cboImportIndex.TabIndex = 9
        Me.cboImportIndex.Visible = False
        '
        'lblImportIndex
        '
        Me.lblImportIndex.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblImportIndex.AutoSize = True
        Me.lblImportIndex.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportIndex.Location = New System.Drawing.Point(237, 489)
        Me.lblImportIndex.Name = "lblImportIndex"
        Me.lblImportIndex.Size = New System.Drawing.Size(38, 13)
        Me.lblImportIndex.TabIndex = 8
        Me.lblImportIndex.Text = "Label1"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Control
        Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.btnHelp, "Click this button to display the WRDB help file and get detailed information abou" & _
        "t importing data")
        Me.btnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHelp.ImageIndex = 0
        Me.btnHelp.ImageList = Me.ImageList1
        Me.btnHelp.Location = New System.Drawing.Point(6, 484)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnHelp, True)
        Me.btnHelp.Size = New System.Drawing.Size(71, 25)
        Me.btnHelp.TabIndex = 5
        Me.btnHelp.Text = "    &Help"
        Me.btnHelp.UseVisualStyleBackColor = False
        '
        'btnView
        '
        Me.btnView.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnView.BackColor = System.Drawing.SystemColors.Control
        Me.btnView.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnView.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnView.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpString(Me.btnView, "Display the contents of the import file; note that you must have an native applic" & _
        "ation suitable to display the file (for example, Paradox must be installed to vi" & _
        "ew .db files).")
        Me.btnView.Image = CType(resources.GetObject("btnView.Image"), System.Drawing.Image)
        Me.btnView.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnView.Location = New System.Drawing.Point(160, 484)
        Me.btnView.Name = "btnView"
        Me.btnView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.btnView, True)
        Me.btnView.Size = New System.Drawing.Size(71, 25)
        Me.btnView.TabIndex = 7
        Me.btnView.Text = "&View..."
        Me.btnView.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnView.UseVisualStyleBackColor = False
        '
        'frmPreviewData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(574, 521)
        Me.Controls.Add(Me.lblImportIndex)
        Me.Controls.Add(Me.cboImportIndex)
        Me.Controls.Add(Me.fraDelim)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnView)
        Me.Controls.Add(Me.btnOptions)
        Me.Controls.Add(Me.fraData)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.chkUseHeadings)
        Me.Controls.Add(Me.btnContinue)
        Me.Controls.Add(Me.fraHeader)
        Me.Controls.Add(Me.fraImportType)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(28, 177)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(483, 555)
        Me.Name = "frmPreviewData"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preview Import Data"
        Me.fraData.ResumeLayout(False)
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraHeader.ResumeLayout(False)
        CType(Me.dgvHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvDefaults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraImportType.ResumeLayout(False)
        Me.fraImportType.PerformLayout()
        Me.fraDelim.ResumeLayout(False)
        Me.fraDelim.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
	Friend WithEvents dgvData As System.Windows.Forms.DataGridView
	Friend WithEvents dgvHeader As System.Windows.Forms.DataGridView
	Friend WithEvents dgvDefaults As System.Windows.Forms.DataGridView
	Friend WithEvents fraDelim As System.Windows.Forms.GroupBox
	Friend WithEvents chkDelimTab As System.Windows.Forms.CheckBox
	Friend WithEvents txtDelimOther As System.Windows.Forms.TextBox
	Friend WithEvents chkDelimOther As System.Windows.Forms.CheckBox
	Friend WithEvents chkDelimSpaces As System.Windows.Forms.CheckBox
	Friend WithEvents chkDelimComma As System.Windows.Forms.CheckBox
	Friend WithEvents cboImportIndex As System.Windows.Forms.ComboBox
	Friend WithEvents lblImportIndex As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Public WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents btnLoadLast As System.Windows.Forms.Button
    Public WithEvents btnView As System.Windows.Forms.Button
#End Region
End Class
