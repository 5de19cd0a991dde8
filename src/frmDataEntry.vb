Option Strict Off
Option Explicit On

Imports WRDB
Imports WRDB.Controls
Imports WRDB.IniFile
Imports System.Windows.Forms

''' <summary>
''' This form collects readings in a grid and default values in a second grid, writes them to a
''' tab-delimited file, and imports that file through clsWRDBImport.
''' </summary>
Friend Class frmDataEntry
	
	Private HeaderFile As String
	Private Initializing As Boolean
	Private TreeList As String
	Private TreeviewForm As frmTreeView
	Private WRDBImport As clsWRDBImport
    Private WithEvents dgvhData As DGVEditor
    Private WithEvents dgvhDefaults As DGVEditor
    Private WithEvents dgvhHeader As DGVEditor

    Friend Sub New(ByRef _WRDBImport As clsWRDBImport)
        Me.New()

        WRDBImport = _WRDBImport

        With WRDBImport
            ' The choices are semicolon-separated: fixed field names, followed by the PCode
            ' table's valid values.
            TreeList = String.Format("Ignore;Other Data Fields;>;Station_ID;LEW_Pct;Depth_M;CCode;SCode;LCode;QCode;Agency;<;{0}",
                                     .ValidValueList(clsWRDBImport.enumTables.tPCodeTable))
        End With
    End Sub

    Friend Property SomeAdded() As Boolean = False

    ''' <summary>
    ''' Returns False after reporting an error. SkipPreview is True when the caller does its own
    ''' preview.
    ''' </summary>
    Public Function ReadHeader(Optional ByRef SkipPreview As Boolean = False) As Boolean
        'This subroutine reads a header file

        Dim fp As System.IO.StreamReader = Nothing
        Dim iniHeader As clsIniFile
        Dim TempString As String
        Dim ColNum As Integer

        Try

            With WRDBImport


                'UPGRADE_NOTE: Object iniHeader may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.3082/commoner/redir/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                iniHeader = Nothing

                ' Unless the caller skips the preview, the form's current values are copied into
                ' WRDBImport first. Then UseHeadings and Format are taken from the header file
                ' when one is set.
                If SkipPreview = False Then 'This will be false if the header is being read and preview will be done in the calling function.
                    'If the data format is nonstandard, then get the Header
                    Call GetHeaderFromForm()

                    If HeaderFile <> "" Then
                        iniHeader = New clsIniFile(HeaderFile, True)
                        .UseHeadings = GetKey(iniHeader, "General", "UseHeadings", True)
                        .DataFormat = GetKey(iniHeader, "General", "Format", 0)
                    End If
                End If

                Initializing = True

                .Increment = 1
                .IncrementType = clsWRDBImport.enumIncrement.incrRow

                'initialize all values
                .Description = ""
                .StationID = ""
                .StationGroup = ""
                ' This is a fixed upper bound, so that the reset loop below clears 100 slots
                ' before a header replaces them.
                .NumCols = 100 'the largest number of columns expected

                .Increment = 1
                .IncrementType = clsWRDBImport.enumIncrement.incrRow
                .DST = False
                .PCode = ""
                .PCodeGroup = ""
                .CCode = ""
                .DataAgency = ""
                .Multiplier = 1

                ' Every column starts as "Ignore", with no CCode or filter and a multiplier of 1.
                For ColNum = 0 To .NumCols - 1
                    .Columns(ColNum) = "Ignore"
                    .CCodes(ColNum) = ""
                    .Multipliers(ColNum) = 1
                    .ConversionGroups(ColNum) = "(None)"
                    .Filters(ColNum) = ""
                Next

                ' Without a header file, only the defaults set above remain.
                If HeaderFile <> "" Then
                    .CCode = GetKey(iniHeader, "General", "CCode", "")
                    .Description = GetKey(iniHeader, "General", "Description", "")
                    'UPGRADE_WARNING: Couldn't resolve default property of object GetKey(iniHeader, General, DST, ). Click for more: 'ms-help://MS.VSCC.3082/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    .DST = GetKey(iniHeader, "General", "DST", False)
                    'UPGRADE_WARNING: Couldn't resolve default property of object GetKey(). Click for more: 'ms-help://MS.VSCC.3082/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    .Increment = GetKey(iniHeader, "General", "Increment", 1)
                    .IncrementType = GetKey(iniHeader, "General", "IncrementType", 0)
                    'UPGRADE_WARNING: Couldn't resolve default property of object GetKey(iniHeader, General, Multiplier, ). Click for more: 'ms-help://MS.VSCC.3082/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    .Multiplier = GetKey(iniHeader, "General", "Multiplier", 1)
                    'UPGRADE_WARNING: Couldn't resolve default property of object GetKey(iniHeader, General, NumCols, ). Click for more: 'ms-help://MS.VSCC.3082/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    .NumCols = GetKey(iniHeader, "General", "NumCols", 0)
                    'UPGRADE_WARNING: Couldn't resolve default property of object GetKey(iniHeader, General, OtherDelimiter, ). Click for more: 'ms-help://MS.VSCC.3082/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    .OtherDelimiter = GetKey(iniHeader, "General", "OtherDelimiter", "|")
                    .PCode = GetKey(iniHeader, "General", "PCode", "")
                    .PCodeGroup = GetKey(iniHeader, "General", "PCodeGroup", "")
                    .StationID = GetKey(iniHeader, "General", "StationID", "")
                    .StationGroup = GetKey(iniHeader, "General", "StationGroup", "")
                    .DataMonth = GetKey(iniHeader, "General", "Month", "0")
                    .DataDay = GetKey(iniHeader, "General", "Day", "0")
                    .DataYear = GetKey(iniHeader, "General", "Year", "0")
                    .DataTime = GetKey(iniHeader, "General", "Time", "")
                    .DataAgency = GetKey(iniHeader, "General", "Agency", "")
                    .PCodeGroup = GetKey(iniHeader, "General", "PCodeGroup", "")
                    .StationGroup = GetKey(iniHeader, "General", "StationGroup", "")
                    .ValidateSupport = GetKey(iniHeader, "General", "ValidateSupport", True)
                    .RCodeConvGroup = GetKey(iniHeader, "General", "ConvertRCodes", False)
                    .LEW_Pct = GetKey(iniHeader, "General", "LEW_Pct", "")
                    .Depth_M = GetKey(iniHeader, "General", "Depth_M", "")
                    .CultureName = GetKey(iniHeader, "General", "CultureName", "(Current")
                    .AutoIncrement = GetKey(iniHeader, "General", "AutoIncrement", "No Auto Increment")
                    ' Keys are numbered from 1 while columns are numbered from 0, so column index
                    ' 2 is read from key "3". SaveHeader writes the same numbering.
                    For ColNum = 0 To .NumCols - 1
                        'UPGRADE_WARNING: Couldn't resolve default property of object GetKey(). Click for more: 'ms-help://MS.VSCC.3082/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        .CCodes(ColNum) = GetKey(iniHeader, "CCodes", ColNum + 1, "")
                        .Columns(ColNum) = GetKey(iniHeader, "Columns", ColNum + 1, "")
                        .Multipliers(ColNum) = GetKey(iniHeader, "Multipliers", ColNum + 1, 1)
                        .ConversionGroups(ColNum) = GetKey(iniHeader, "ConversionGroups", ColNum + 1, "(None)")
                        .Filters(ColNum) = GetKey(iniHeader, "Filters", ColNum + 1, "")
                    Next ColNum

                    'Some older headers have a "Delimiter" key instead of the newer "Delimiters" key.
                    TempString = GetKey(iniHeader, "General", "Delimiter", ",")
                    .Delimiters = TempString.Replace("<TAB>", vbTab)

                End If

            End With

            Return True
        Catch ex As Exception
            Call ErrorMsg("", ex)
            Return (False)
        Finally
            If Not fp Is Nothing Then
                fp.Close()
                fp.Dispose()
                fp = Nothing
            End If

            ' This is cleared whether or not reading succeeded.
            Initializing = False

        End Try

    End Function

	Private Sub btnAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAdd.Click
		Dim fpWrite As System.IO.StreamWriter
        Dim RowNum As Integer
        Dim ColNum As Integer

        With WRDBImport

            GetHeaderFromForm()

            ' The import file is truncated and rewritten below, so the current source is closed
            ' first. Afterwards a text source is opened on the new file and imported.
            .WRDBDataSource.Close()

            'Copy the contents of the grid to the temp file.
            ' Open the file in output mode
            fpWrite = New System.IO.StreamWriter(.ImportFilename, False)
            With dgvData
                ' Row -1 writes the header texts as the first line, then every one of the grid
                ' rows follows, blank ones included. Columns headed "Ignore" in any letter case
                ' are left out of every line.
                For RowNum = -1 To .Rows.Count - 1
                    For ColNum = 0 To .Columns.Count - 1
                        If Not String.Equals(.Columns(ColNum).HeaderText, "Ignore", StringComparison.OrdinalIgnoreCase) Then 'Ignore these columns, they aren't going to be imported.
                            If RowNum = -1 Then
                                fpWrite.Write(IIf(ColNum = 0, "", vbTab) & .Columns(ColNum).HeaderText)
                            Else
                                fpWrite.Write(IIf(ColNum = 0, "", vbTab) & TestNull(.Item(ColNum, RowNum).Value, ""))
                                ' This becomes True once any data row is written, even when all of
                                ' its cells are empty.
                                SomeAdded = True
                            End If
                        End If
                    Next ColNum
                    fpWrite.WriteLine()
                Next RowNum
            End With
            fpWrite.Close()
            fpWrite.Dispose()

            'The data have been saved to a file. Now close the file, re-point the file object and read the data in the file.
            .WRDBDataSource.Close()
            .WRDBDataSource = New DataSource.clsDataText()
            .WRDBDataSource.Initialize(.ImportFilename)
            ' The file leaves out the Ignore columns, so the mapping follows its headings.
            For ColNum = 0 To .NumCols - 1
                .Columns(ColNum) = If(ColNum < .WRDBDataSource.FieldNames.Count, .WRDBDataSource.FieldNames(ColNum), "Ignore")
            Next ColNum
            .ValidateSupport = True
            .Import(False)

        End With

        ' The layout in effect is stored under a fixed name so that Load Last can restore it in a
        ' later session.
        SaveHeader(AppDataPath & "\LastDataEntry.hdr")

        WRDBImport.WRDBDataSource.Close()


	End Sub
	
	Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
		Dim DLLPath As String
		
        ' The help file is looked for in the folder stored in the settings, with a fixed folder as
        ' the fallback.
        DLLPath = GetSetting("WRDBImport", "Defaults", "DLL Path", "C:\Program Files\Water Resources Database 5.0")
        Help.ShowHelp(Me, DLLPath & "\WRDB.chm", HelpNavigator.TopicId, "18")

    End Sub

	Private Sub btnLoad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnLoad.Click
        Dim DotPos As Short

        With WRDBImport

            'UPGRADE_WARNING: Couldn't resolve default property of object WRDBImport.ImportFilename. Click for more: 'ms-help://MS.VSCC.3082/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If WRDBImport.ImportFilename Like "*]" Then
                HeaderFile = WRDBImport.ImportFilename & ".hdr"
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object WRDBImport.ImportFilename. Click for more: 'ms-help://MS.VSCC.3082/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                DotPos = InStrRev(WRDBImport.ImportFilename, ".")
                'UPGRADE_WARNING: Couldn't resolve default property of object WRDBImport.ImportFilename. Click for more: 'ms-help://MS.VSCC.3082/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                HeaderFile = Strings.Left(WRDBImport.ImportFilename, DotPos) & "hdr"
            End If

        End With

        With New OpenFileDialog
            .Filter = "Header Files (*.hdr)|*.hdr"
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\WRDB"
            .Title = "Open Header File"
            .DefaultExt = ".hdr"
            .AddExtension = True
            .FileName = HeaderFile
            If .ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
                .Dispose()
                Exit Sub
            End If
            HeaderFile = .FileName
            .Dispose()
        End With

        'A headerfile has been selected. Read it and preview the data.
        ReadHeader()
        RefreshHeader()
        ' After a header is loaded, NumCols is set to match the grid.
        WRDBImport.NumCols = dgvData.ColumnCount

    End Sub

    Private Sub btnLoadLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadLast.Click
        'This sub loads the last header parameters.

        HeaderFile = AppDataPath & "\LastDataEntry.hdr"
        If My.Computer.FileSystem.FileExists(HeaderFile) Then
            ReadHeader()
            RefreshHeader()
            WRDBImport.NumCols = dgvData.ColumnCount
        End If

    End Sub

    Private Sub btnSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSave.Click
        Dim DotPos As Short

        With WRDBImport


            If HeaderFile = "" Then
                'UPGRADE_WARNING: Couldn't resolve default property of object WRDBImport.ImportFilename. Click for more: 'ms-help://MS.VSCC.3082/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If WRDBImport.ImportFilename Like "*]" Then
                    HeaderFile = WRDBImport.ImportFilename & ".hdr"
                Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object WRDBImport.ImportFilename. Click for more: 'ms-help://MS.VSCC.3082/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    DotPos = InStrRev(WRDBImport.ImportFilename, ".")
                    'UPGRADE_WARNING: Couldn't resolve default property of object WRDBImport.ImportFilename. Click for more: 'ms-help://MS.VSCC.3082/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    HeaderFile = Strings.Left(WRDBImport.ImportFilename, DotPos) & "hdr"
                End If
            End If

            With New SaveFileDialog()
                .Filter = "Header File (*.hdr)|*.hdr"
                .DefaultExt = ".hdr"
                .AddExtension = True
                .CheckPathExists = True
                .OverwritePrompt = True
                .SupportMultiDottedExtensions = False
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\WRDB"
                .Title = "Save Header File"
                .FileName = HeaderFile
                If .ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
                    .Dispose()
                    Exit Sub
                End If
                HeaderFile = .FileName
                .Dispose()
            End With

            'Save the header information in effect
            SaveHeader(HeaderFile)

        End With
    End Sub

    Private Sub dgvDefaults_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvDefaults.DataError
        'This routine handles a data error
        Static blnAlreadyShown As Boolean

        If blnAlreadyShown = False Then
            Call ErrorMsg("", e.Exception)
            blnAlreadyShown = True
        End If

    End Sub

    Private Sub dgvData_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvData.CellEnter
        'This routine adds rows as appropriate if the entire first column is filled in.

        Dim blnAddRow As Boolean
        Dim DT As Date

        Dim PriorDate As Date
        Dim Increment As String

        ' Row 0 is never filled in. A cell counts as empty when its value is Nothing or DBNull,
        ' and the row above must hold something IsDate accepts.
        If e.RowIndex > 0 AndAlso (dgvData(0, e.RowIndex).Value Is Nothing OrElse IsDBNull(dgvData(0, e.RowIndex).Value)) AndAlso IsDate(dgvData(0, e.RowIndex - 1).Value) Then
            blnAddRow = 1
        Else
            blnAddRow = 0
        End If

        If blnAddRow Then
            'This row is empty and the prior row has a date in the first column, so make a guess at what the date ought 
            'to be in this row.
            PriorDate = dgvData(0, e.RowIndex - 1).Value
            Increment = WRDBImport.AutoIncrement
            If Increment = "No Auto Increment" Or Increment = "Ignore" Then Exit Sub

            ' For example, a prior value of 08:00 gives 08:15 with "15 Minutes". "1 Month" uses
            ' AddMonths, so day 31 becomes the last day of a shorter month.
            Select Case Increment
                Case "Repeat Prior"
                    DT = PriorDate
                Case "15 Minutes"
                    DT = PriorDate.AddMinutes(15)
                Case "1 Hour"
                    DT = PriorDate.AddHours(1)
                Case "6 Hours"
                    DT = PriorDate.AddHours(6)
                Case "12 Hours"
                    DT = PriorDate.AddHours(12)
                Case "1 Day"
                    DT = PriorDate.AddDays(1)
                Case "1 Week"
                    DT = PriorDate.AddDays(7)
                Case "1 Month"
                    DT = PriorDate.AddMonths(1)
            End Select


            dgvData(0, e.RowIndex).Value = DT

        End If

    End Sub

    Private Sub dgvData_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvData.ColumnHeaderMouseClick
        'Display a column chooser

        Dim CellPos As Point

        ' Column 0 gets a new chooser with increment choices each time and is disposed after use.
        ' Other columns share one chooser built from TreeList on first use.
        If e.ColumnIndex = 0 Then
            If TreeviewForm IsNot Nothing Then TreeviewForm.Dispose()
            'Show only a relevant list of choices for Index column, date-time format choices.
            TreeviewForm = New frmTreeView("No Auto Increment;Repeat Prior;15 Minutes;1 Hour;6 Hours;12 Hours;1 Day;1 Week;1 Month;Ignore")
        ElseIf TreeviewForm Is Nothing Then
            'One form lags behind the other. If the index column was already clicked on, form has already been created.
            TreeviewForm = New frmTreeView(TreeList)
        End If

        'Get the coordinates of the cell
        With dgvData.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)
            CellPos = .Location
        End With

        'Display the form immediately below the cell. Use the height of the cell rectangle because sometimes an edit box is up that's taller than the
        'cell.
        CellPos.Offset(0, dgvData.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Height)
        TreeviewForm.Location = dgvData.PointToScreen(CellPos)

        If TreeviewForm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            If e.ColumnIndex = 0 Then
                'Use the auto-index setting
                WRDBImport.AutoIncrement = TreeviewForm.SelectedItem
                dgvData.Columns(e.ColumnIndex).ToolTipText = WRDBImport.AutoIncrement
                ' The date column becomes read-only only when "Ignore" is chosen. Any other choice
                ' makes it editable again.
                dgvData.Columns(0).ReadOnly = WRDBImport.AutoIncrement = "Ignore"
            Else
                'Set the header text based on the choice made
                dgvData.Columns(e.ColumnIndex).HeaderText = TreeviewForm.SelectedItem
            End If
        End If

        'Unselect the cell, reselect the date column header. That column is always "Date_Time" unless 
        'the column has been ignored.
        dgvData.SelectionMode = DataGridViewSelectionMode.CellSelect
        ' This selects the row 0 cell of the clicked column.
        dgvData(e.ColumnIndex, 0).Selected = True

        If e.ColumnIndex = 0 Then
            TreeviewForm.Dispose()
            TreeviewForm = Nothing
        End If

    End Sub

    Private Sub frmDataEntry_FormClosed(eventSender As Object, eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The shared column chooser may still exist after the last click, so it is disposed here.
        If TreeviewForm IsNot Nothing Then TreeviewForm.Dispose()
        ' This is saved under the same key that GetWindowPos reads on load.
        SaveWindowPos("WRDBImport", Me)
    End Sub

    Private Sub frmDataEntry_Load(eventSender As Object, eventArgs As System.EventArgs) Handles Me.Load
        'Supporting form, help file number is 18
        GetWindowPos("WRDBImport", Me)
        ReplaceTooltipAndHelpText(Me, Nothing, HelpProvider1)

        With dgvData
            ' The grid starts with a fixed 1000 rows because users cannot add rows.
            .RowCount = 1000
            .ColumnHeadersVisible = True
            .ScrollBars = System.Windows.Forms.ScrollBars.Both
            ' The form is shown before Initialize reads the header and fills the grids.
            Me.Show()
            Call Initialize()
        End With
        Application.DoEvents()
        Me.BringToFront()

    End Sub

    ''' <summary>
    ''' The dgvDefaults row indices 0 to 5 must match the order set in Initialize and used by
    ''' RefreshHeader.
    ''' </summary>
    Private Sub GetHeaderFromForm()
        'Save all of the information in effect on the form to the object

        Dim colnum As Short

        With WRDBImport
            .UseHeadings = False
            .Increment = 1
            .IncrementType = clsWRDBImport.enumIncrement.incrRow
            .DST = chkDST.Checked
            ' Both delimiters are tab because btnAdd_Click writes a tab-delimited file.
            .OtherDelimiter = vbTab
            .Delimiters = vbTab

            .Description = dgvDefaults(0, 0).Value
            .StationID = dgvDefaults(0, 1).Value
            .CCode = dgvDefaults(0, 2).Value
            .DataAgency = dgvDefaults(0, 3).Value
            .LEW_Pct = dgvDefaults(0, 4).Value
            .Depth_M = dgvDefaults(0, 5).Value

            ' The header text of every grid column is stored, including "Date_Time" in column 0.
            For colnum = 0 To dgvData.ColumnCount - 1
                .Columns(colnum) = dgvData.Columns(colnum).HeaderText
            Next colnum

        End With

    End Sub

    Public Sub Initialize()
        'Before form is displayed, this sub is called and the defaults and such set up.

        Dim rownum As Integer
        Dim colnum As Integer

        With WRDBImport
            Dim Ext As String = System.IO.Path.GetExtension(.ImportFilename).ToUpper

            Initializing = True

            'Create a grid for the column headers, and the default values
            With dgvDefaults
                .ColumnHeadersVisible = False
                .RowCount = 6
                .ColumnCount = 1
                .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .RowHeadersWidth = 100
                'Set no sort order
                For colnum = 0 To .ColumnCount - 1
                    .Columns(colnum).SortMode = DataGridViewColumnSortMode.NotSortable
                Next colnum

                .Rows(0).HeaderCell.Value = "Description"
                .Item(0, 0).ValueType = GetType(String)
                .Rows(1).HeaderCell.Value = "Station ID"
                .Item(0, 1).ValueType = GetType(String)
                .Rows(2).HeaderCell.Value = "CCode"
                .Item(0, 2).ValueType = GetType(String)
                .Rows(3).HeaderCell.Value = "Agency"
                .Item(0, 3).ValueType = GetType(String)
                .Rows(4).HeaderCell.Value = "LEW_Pct"
                .Item(0, 4).ValueType = GetType(String)
                .Rows(5).HeaderCell.Value = "Depth_M"
                .Item(0, 5).ValueType = GetType(String)

                ' When support is assumed, only the Description row stays visible. The hidden rows
                ' still keep values and are still read.
                If WRDBImport.AssumeSupport Then
                    For rownum = 1 To .Rows.Count - 1
                        .Rows(rownum).Visible = False
                    Next
                End If
            End With

            .ValidateSupport = GetSetting("WRDBImport", "General", "ValidateSupport", True)
            .RCodeConvGroup = GetSetting("WRDBImport", "General", "RCodeConvGrp", "(None)")
            .CultureName = GetSetting("WRDBImport", "General", "CultureName", "(Current)")
        End With

        ' RefreshHeader casts cells (0,1) to (0,3) to DataGridViewComboBoxCell, so these lists are
        ' attached before LoadForm runs.
        dgvhDefaults = New DGVEditor(dgvDefaults, WRDBImport.GridFont, DGVEditor.enumReportScaling.design, WRDBImport.printDoc)
        With dgvhDefaults
            'Set the combo boxes
            .SetCellFormatList(0, 1, WRDBImport.ValidValueList(clsWRDBImport.enumTables.tStationTable), "", True)
            .SetCellFormatList(0, 2, WRDBImport.ValidValueList(clsWRDBImport.enumTables.tCCodeTable), "", True)
            .SetCellFormatList(0, 3, WRDBImport.ValidValueList(clsWRDBImport.enumTables.tAgencyTable), "", True)

        End With

        Initializing = False

        ' This must come after Initializing is cleared, because LoadForm exits at once while it is
        ' True.
        Call LoadForm()

    End Sub

    Private Sub LoadForm()
        'This sub handles when the form is loaded

        If Initializing = True Then Exit Sub

        'New method. Print the header information that was read.
        If ReadHeader() = False Then
            WarningMsg("The format that was detected for this file requires a specific arrangement of data, however the file header could not be properly interpreted; please check the file and compare with the requirements described in the help manual.", "", Nothing, False, "WRDB Warning")
            Exit Sub
        End If

        RefreshHeader()
        ' This runs after RefreshHeader and sets ColumnCount to 50, so the grid ends with 50
        ' columns whatever NumCols was.
        PreviewData() 'Preview the data
    End Sub

    Private Sub PreviewData()
        'Preview the data in the file
        Application.UseWaitCursor = True
        Application.DoEvents()

        'Fill the spreadsheet in with the proper length
        With dgvData
            .RowCount = 1000
            .ColumnCount = 50

            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .RowHeadersVisible = True
            .RowHeadersWidth = 100
            .ColumnHeadersVisible = True
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            dgvhData = New DGVEditor(dgvData, WRDBImport.GridFont, DGVEditor.enumReportScaling.design, WRDBImport.printDoc)
            With dgvhData
                .AutoNumberRows = True
                .RenumberRows()
            End With
            .EnableHeadersVisualStyles = False

            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            ' Header height is fixed at 30 because resizing is disabled just above.
            .ColumnHeadersHeight = 30
            With .ColumnHeadersDefaultCellStyle
                .Font = New Font(.Font, FontStyle.Underline)
                .ForeColor = System.Drawing.Color.Blue
            End With

            .SelectionMode = DataGridViewSelectionMode.CellSelect
            For colnum As Integer = 0 To .ColumnCount - 1
                .Columns(colnum).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            Next

            ' Matching the row header width keeps the two grids' first columns aligned.
            .RowHeadersWidth = dgvDefaults.RowHeadersWidth
        End With

        Application.UseWaitCursor = False

    End Sub

	Private Sub RefreshHeader()
		'Refresh the defaults from the variables
		
        With WRDBImport

            Initializing = True

            chkDST.Checked = .DST

            dgvDefaults.Item(0, 0).Value = .Description
            ' A value missing from the combo list is stored as an empty string instead, since a
            ' combo cell holding a value outside its Items raises DataError.
            dgvDefaults.Item(0, 1).Value = IIf(CType(dgvDefaults(0, 1), DataGridViewComboBoxCell).Items.Contains(TestNull(.StationID, "")), .StationID, "")
            dgvDefaults.Item(0, 2).Value = IIf(CType(dgvDefaults(0, 2), DataGridViewComboBoxCell).Items.Contains(TestNull(.CCode, "")), .CCode, "")
            dgvDefaults.Item(0, 3).Value = IIf(CType(dgvDefaults(0, 3), DataGridViewComboBoxCell).Items.Contains(TestNull(.DataAgency, "")), .DataAgency, "")
            dgvDefaults.Item(0, 4).Value = .LEW_Pct
            dgvDefaults.Item(0, 5).Value = .Depth_M

            'Resize the spreadsheet to show the data and set up the proper number of columns and rows.
            'Reinitialize the Editor object to be sure that it acts upon the correct Spreadsheet object
            dgvhHeader = New DGVEditor(dgvData, WRDBImport.GridFont, DGVEditor.enumReportScaling.design, WRDBImport.printDoc)

            With dgvData
                'Set up data columns
                .ColumnCount = WRDBImport.NumCols
                .RowCount = 1000
                .RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .RowHeadersWidth = 100
                ' This needs at least one column, so NumCols must not be 0 here.
                .CurrentCell = .Item(0, 0)
                .ScrollBars = System.Windows.Forms.ScrollBars.Both
                .RowHeadersVisible = True
                With .ColumnHeadersDefaultCellStyle
                    .Font = New Font(.Font, FontStyle.Underline)
                    .ForeColor = System.Drawing.Color.Blue
                End With

                'Add the Date/Time marker at the top
                With .Columns(0)
                    .HeaderText = "Date_Time"
                    .ToolTipText = WRDBImport.AutoIncrement
                    .ValueType = GetType(Date)
                    ' This uses 24-hour time, so 2:30 pm shows as 14:30.
                    .DefaultCellStyle.Format = "MM/dd/yy HH:mm"
                End With

                ' Column 0 always keeps "Date_Time"; only columns from 1 on take their names from
                ' WRDBImport.
                For colnum As Integer = 1 To .ColumnCount - 1
                    .Columns(colnum).HeaderText = WRDBImport.Columns(colnum)
                Next
            End With

        End With

        Initializing = False

    End Sub

	Private Sub SaveHeader(ByVal HeaderFile As String)
		'Save the header as an ini file.
        Dim ColNum As Integer

        ' The grid and defaults are copied into WRDBImport first, so the file reflects what is on
        ' screen.
        GetHeaderFromForm()

        With WRDBImport
            ' The old file is removed first so that only the keys written below end up in it.
            If My.Computer.FileSystem.FileExists(HeaderFile) Then My.Computer.FileSystem.DeleteFile(HeaderFile)

            Dim iniHeader As New clsIniFile(HeaderFile, True)

            iniHeader.SetKeyText("General", "UseHeadings", .UseHeadings, "")
            iniHeader.SetKeyText("General", "CCode", .CCode, "")
            iniHeader.SetKeyText("General", "Description", .Description, "")
            iniHeader.SetKeyText("General", "DST", .DST, "")
            iniHeader.SetKeyText("General", "Format", .DataFormat, "")

            iniHeader.SetKeyText("General", "Increment", .Increment, "")
            iniHeader.SetKeyText("General", "IncrementType", .IncrementType, "")
            iniHeader.SetKeyText("General", "Month", .DataMonth, "")
            iniHeader.SetKeyText("General", "Multiplier", .Multiplier, "")
            iniHeader.SetKeyText("General", "NumCols", .NumCols, "")
            iniHeader.SetKeyText("General", "OtherDelimiter", .OtherDelimiter, "")
            iniHeader.SetKeyText("General", "PCode", .PCode, "")
            iniHeader.SetKeyText("General", "StationID", .StationID, "")
            iniHeader.SetKeyText("General", "Time", .DataTime, "")
            iniHeader.SetKeyText("General", "Day", .DataDay, "")
            iniHeader.SetKeyText("General", "Year", .DataYear, "")
            iniHeader.SetKeyText("General", "ValidateSupport", .ValidateSupport, "")
            iniHeader.SetKeyText("General", "ConvertRCodes", .RCodeConvGroup, "")
            iniHeader.SetKeyText("General", "CultureName", .CultureName, "")
            iniHeader.SetKeyText("General", "Agency", .DataAgency, "")
            iniHeader.SetKeyText("General", "PCodeGroup", .PCodeGroup, "")
            iniHeader.SetKeyText("General", "StationGroup", .StationGroup, "")
            iniHeader.SetKeyText("General", "LEW_Pct", .LEW_Pct, "")
            iniHeader.SetKeyText("General", "Depth_M", .Depth_M, "")
            iniHeader.SetKeyText("General", "AutoIncrement", .AutoIncrement, "")
            For ColNum = 0 To .NumCols - 1
                iniHeader.SetKeyText("CCodes", ColNum + 1, .CCodes(ColNum), "")
                iniHeader.SetKeyText("Columns", ColNum + 1, .Columns(ColNum), "")
                iniHeader.SetKeyText("Multipliers", ColNum + 1, .Multipliers(ColNum), "")
                iniHeader.SetKeyText("ConversionGroups", ColNum + 1, .ConversionGroups(ColNum), "")
                iniHeader.SetKeyText("Filters", ColNum + 1, .Filters(ColNum), "")
            Next ColNum

            'Replace the tabs with the <TAB> string, which is more readable
            iniHeader.SetKeyText("General", "Delimiter", .Delimiters.Replace(vbTab, "<TAB>"), "")

            iniHeader.Save("")
        End With

    End Sub

    Private Sub lnkRemoveUnused_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkRemoveUnused.Click
        'Loop through the columns and remove all that have the keyword "Ignore"

        Dim colnum As Integer

        With dgvData
            ' The loop runs backwards so removals do not shift columns not yet visited. It stops
            ' at 1 so the Date_Time column is never removed. The match is exact and
            ' case-sensitive, unlike the one in btnAdd_Click.
            For colnum = .Columns.Count - 1 To 1 Step -1
                If .Columns(colnum).HeaderText = "Ignore" Then .Columns.RemoveAt(colnum)
            Next colnum
            ' This keeps NumCols equal to the grid, so SaveHeader writes only the remaining
            ' columns.
            WRDBImport.NumCols = .ColumnCount
        End With
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click

        ' Clearing removes every row, so the fixed 1000 rows are restored and renumbered. Column
        ' headings are kept.
        dgvData.Rows.Clear()
        dgvData.RowCount = 1000
        dgvhData.RenumberRows()

    End Sub
End Class
