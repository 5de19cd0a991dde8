' Drives the import preview dialog. It reads the import file's header into a shared clsWRDBImport
' object, parsing it according to the detected data format, and shows those settings in a defaults
' grid and a five-row column-mapping grid above a preview of up to 1000 data rows. A reload runs
' LoadForm, then ReadHeader, RefreshHeader and PreviewData, and GetHeaderFromForm copies the
' user's edits back into the import object before each re-read. The Initializing flag is raised
' while controls are being filled, so their change events do not start another reload. Header
' settings round-trip through .hdr INI files via SaveHeader and ReadHeader, which use matching
' section and key names.
Imports System.IO
Imports WRDB.Import.clsWRDBImport
Imports WRDB.Import.clsWRDBImport.enumFormat
Imports WRDB.Data
Friend Class frmPreviewData
#Region "Member data"
    ''' <summary>
    ''' Expressed in terms of the full path
    ''' </summary>
    ''' <remarks></remarks>
    Friend HeaderFile As String
    ''' <summary>
    ''' Wrapper that formats dgvData; a new one is created on every PreviewData call.
    ''' </summary>
    Private WithEvents dgvhData As WRDB.Controls.DGVEditor
    ''' <summary>
    ''' Wraps dgvDefaults; created once in Initialize, after which ReadHeader uses it to rebuild the
    ''' station, PCode and CCode dropdown lists with the file's values selected.
    ''' </summary>
    Private WithEvents dgvhDefaults As WRDB.Controls.DGVEditor
    ''' <summary>
    ''' Wraps dgvHeader; recreated on every RefreshHeader so row 0 gets link cells and rows 1 and 3
    ''' get dropdown lists.
    ''' </summary>
    Private WithEvents dgvhHeader As WRDB.Controls.DGVEditor
    ''' <summary>
    ''' Set while code is filling controls. LoadForm and chkUseHeadings_CheckStateChanged return at
    ''' once while it is True, so programmatic control changes do not trigger a reload; ReadHeader's
    ''' Finally, RefreshHeader and Initialize set it back to False.
    ''' </summary>
    Private Initializing As Boolean
    ''' <summary>
    ''' Semicolon-separated category tree built in the constructor; handed to frmTreeView for the
    ''' column picker and split by ReadHeader to test whether a field name is a known entry.
    ''' </summary>
    Private TreeList As String
    ''' <summary>
    ''' Created on the first click in the mapping grid's top row and reused after that; disposed
    ''' when this form closes.
    ''' </summary>
    Private TreeviewForm As frmTreeView
    ''' <summary>
    ''' Import settings passed in by the caller; nearly every method here reads or writes its
    ''' properties, so it is where the form keeps its state.
    ''' </summary>
    Private WRDBImport As clsWRDBImport
#End Region
#Region "Public Methods"
    ''' <summary>
    ''' Stores the caller's import object and builds TreeList from its value lists; Me.New() runs
    ''' the parameterless constructor first.
    ''' </summary>
    Friend Sub New(ByRef _WRDBImport As clsWRDBImport)
        Me.New()
        WRDBImport = _WRDBImport

        Dim imp = WRDBImport
        With Me
            ' Each category name is followed by the marker tokens '>' and '<' with its list
            ' between them, e.g. 'Stations;>;' then the station list then ';<;'. Placeholder {0}
            ' is the station list, {1} the PCode list, and so on in the order of the arguments
            ' below.
            .TreeList = String.Format( _
            "Ignore;" _
            & "Stations;>;{0};<;" _
            & "PCodes;>;{1};<;" _
            & "Data Fields;>;{2};<;" _
            & "Date & Time Fields;>;{3};<;" _
            & "Day of Month Fields;>;{4};<;" _
            & "Hour of Day Fields;>;{5};<;" _
            & "Month Fields;>;{6};<;" _
            & "Storet Fields;>;{7};<;" _
            & "Convert Fields;>;{8};<;" _
            & "Station Fields;>;{9};<;" _
            & "PCode Fields;>;{10};<;" _
            & "CCode Fields;>;{11};<;" _
            & "RCode Fields;>;{12};<;" _
            & "QCode Fields;>;{13};<;" _
            & "Station Group Fields;>;{14};<;" _
            & "PCode Group Fields;>;{15};<;" _
            & "Conversion Group Fields;>;{16};<;" _
            & "Branch Fields;>;{17};<;" _
            & "Agency Fields;>;{18};<;" _
            & "FIPS Code Fields;>;{19};<;" _
            & "WQX Fields;>;{20};<;" _
            & "Validation Fields;>;{21};<", _
            imp.ValidValueList(enumTables.tStationTable), _
            imp.ValidValueList(enumTables.tPCodeTable), _
            imp.DataFieldList, _
            imp.DateFieldList, _
            imp.DayList, _
            imp.HourList, _
            imp.MonthList, _
            imp.StoretFieldList, _
            imp.ConvertFieldList, _
            imp.StationFieldList, _
            imp.PCodeFieldList, _
            imp.CCodeFieldList, _
            imp.RCodeFieldList, _
            imp.QCodeFieldList, _
            imp.StationGroupFieldList, _
            imp.PCodeGroupFieldList, _
            imp.ConvGroupFieldList, _
            imp.BranchFieldList, _
            imp.AgencyFieldList, _
            imp.FIPSCodeFieldList, _
            imp.WQXMethodFieldList, _
            imp.ValidationFieldList _
            )
        End With
    End Sub
    ''' <summary>
    ''' Returns False when the file's header lines are missing or too short for the detected format.
    ''' Exceptions are reported and also return False. Unless SkipPreview is set, the form values
    ''' and the header file's headings and format are read first. A header file's values override
    ''' what the format branch took from the data file.
    ''' </summary>
    Public Function ReadHeader(Optional ByRef SkipPreview As Boolean = False) As Boolean
        ' Opened only in the USGS branch; the Finally block closes it, including on that branch's
        ' early Return False paths.
        Dim stm As System.IO.StreamReader = Nothing
        Dim IniFile As IniFile.clsIniFile = Nothing
        Try
            Dim imp = WRDBImport
            ' Start from the first record; the fixed-layout branches below rewind again before
            ' reading their header lines.
            imp.WRDBDataSource.Rewind()
            ' A header file is opened only when HeaderFile is set; otherwise IniFile stays Nothing
            ' and every GetKey block below is skipped.
            If HeaderFile <> "" Then IniFile = New IniFile.clsIniFile(HeaderFile, True)

            If Not SkipPreview Then
                ' Pull the current form edits into imp first; the format branch and the header
                ' file below may then overwrite them.
                GetHeaderFromForm()
                If HeaderFile <> "" Then
                    ' UseHeadings and Format come from the header file before the Select Case, so
                    ' a saved format decides which branch parses the file.
                    imp.UseHeadings = GetKey(IniFile, "General", "UseHeadings", True)
                    imp.DataFormat = GetKey(IniFile, "General", "Format", enumFormat.Tabular)
                End If
            End If
            ' Suppresses control-change reloads while settings are rebuilt; the Finally block
            ' clears it again.
            Initializing = True
            ' Defaults for formats that do not set increments; the Tabular branch recomputes both.
            imp.Increment = 1
            imp.IncrementType = 0
            Select Case imp.DataFormat
                Case enumFormat.Tabular
                    imp.WRDBDataSource.Rewind()
                    '* Header
                    If (Not imp.WRDBDataSource.Read()) Or imp.WRDBDataSource.NumItems < 2 Then
                        ReadHeader = False
                        Exit Function
                    End If
                    ' The description is the second field of the first line; the first field is
                    ' not used.
                    imp.Description = imp.WRDBDataSource.Items(1)
                    If (Not imp.WRDBDataSource.Read()) Or imp.WRDBDataSource.NumItems < 4 Then
                        ReadHeader = False
                        Exit Function
                    End If
                    ' Station IDs are upper-cased here.
                    imp.StationID = imp.WRDBDataSource.Items(0).ToUpper
                    ' Val of a non-numeric count is 0, so Max keeps at least one column.
                    imp.NumCols = Max(1, Val(imp.WRDBDataSource.Items(1)))
                    ' A non-zero fourth field means a time increment; otherwise the third field is
                    ' a row increment. Example: 'STN1,3,5,0' gives 3 columns, Increment 5 and
                    ' incrRow, while 'STN1,3,5,15' gives Increment 15 and incrTime. Max keeps the
                    ' increment at 1 or more.
                    imp.Increment = Max(1, Val(IIf(Val(imp.WRDBDataSource.Items(3)) = 0, imp.WRDBDataSource.Items(2), imp.WRDBDataSource.Items(3))))
                    imp.IncrementType = IIf(Val(imp.WRDBDataSource.Items(3)) = 0, enumIncrement.incrRow, enumIncrement.incrTime)
                    imp.Multiplier = 1

                    ' Reads three more lines; i picks which per-column array the line fills, and
                    ' only the line's first NumCols items are used.
                    For i% = 0 To 2
                        If (Not imp.WRDBDataSource.Read()) Then
                            ReadHeader = False
                            Exit Function
                        End If
                        For j% = 0 To imp.NumCols - 1
                            Select Case i%
                                Case 0
                                    imp.Columns(j%) = Proper(imp.WRDBDataSource.Items(j%))
                                Case 1
                                    imp.CCodes(j%) = imp.WRDBDataSource.Items(j%).ToUpper
                                Case 2
                                    imp.Multipliers(j%) = imp.WRDBDataSource.Items(j%).ToUpper
                            End Select
                        Next
                    Next i%
                    ' dgvhDefaults is created only in Initialize, so the dropdown is updated only
                    ' once it exists.
                    If Not Me.dgvhDefaults Is Nothing Then
                        ' Rebuild the station dropdown with the file's station selected, then put
                        ' that station in the cell.
                        Me.dgvhDefaults.SetCellFormatList(0, 1, WRDBImport.ValidValueList(enumTables.tStationTable), imp.StationID, False)
                        Me.dgvDefaults(0, 1).Value = imp.StationID
                    End If

                ' Hour-by-day layout: 32 columns, a time column followed by one column per day of
                ' the month.
                Case enumFormat.HourDay
                    imp.WRDBDataSource.Rewind()
                    imp.NumCols = 32
                    If (Not imp.WRDBDataSource.Read()) Or imp.WRDBDataSource.NumItems < 2 Then
                        ReadHeader = False
                        Exit Function
                    End If
                    imp.Description = imp.WRDBDataSource.Items(1)

                    '* Defaults
                    If (Not imp.WRDBDataSource.Read()) Or imp.WRDBDataSource.NumItems < 7 Then
                        ReadHeader = False
                        Exit Function
                    End If
                    imp.StationID = imp.WRDBDataSource.Items(0)
                    imp.DataMonth = Val(imp.WRDBDataSource.Items(1))
                    ' A month written as text, such as 'Mar', gives 0 from Val, so the text is
                    ' looked up in MonthList instead.
                    If imp.DataMonth = 0 Then imp.DataMonth = ListItem(imp.WRDBDataSource.Items(1), imp.MonthList)
                    imp.DataYear = Val(imp.WRDBDataSource.Items(2))
                    ' DST is on only when the field parses to exactly 1.
                    imp.DST = Val(imp.WRDBDataSource.Items(3)) = 1
                    imp.PCode = imp.WRDBDataSource.Items(4).ToUpper()
                    imp.CCode = imp.WRDBDataSource.Items(5).ToUpper()
                    imp.Multiplier = Val(imp.WRDBDataSource.Items(6))

                    '* Label
                    If (Not imp.WRDBDataSource.Read()) Then
                        ReadHeader = False
                        Exit Function
                    End If
                    ' Column 0 is fixed as Time; the label line's first item is not used.
                    imp.Columns(0) = "Time"
                    imp.CCodes(0) = ""
                    imp.Multipliers(0) = ""
                    imp.ConversionGroups(0) = "(None)"
                    imp.Filters(0) = ""

                    ' Each later label item becomes a day column, e.g. item '15' gives 'Day 15',
                    ' with multiplier 1 and no CCode, group or filter.
                    For j% = 1 To imp.WRDBDataSource.NumItems - 1
                        imp.Columns(j%) = "Day " & imp.WRDBDataSource.Items(j%)
                        imp.CCodes(j%) = ""
                        imp.Multipliers(j%) = 1
                        imp.ConversionGroups(j%) = "(None)"
                        imp.Filters(j%) = ""
                    Next j%
                    ' Refresh the dropdowns so the file's station, PCode and CCode are selectable
                    ' values.
                    dgvhDefaults.SetCellFormatList(0, 1, WRDBImport.ValidValueList(enumTables.tStationTable), imp.StationID, False)
                    dgvhDefaults.SetCellFormatList(0, 2, WRDBImport.ValidValueList(enumTables.tPCodeTable), imp.PCode, False)
                    dgvhDefaults.SetCellFormatList(0, 3, WRDBImport.ValidValueList(enumTables.tCCodeTable), imp.CCode, False)
                ' Date-by-hour layout: a description line, then station, DST, PCode, CCode and
                ' multiplier, then a label line of hours.
                Case enumFormat.DateHour
                    imp.WRDBDataSource.Rewind()
                    '* Header
                    If (Not imp.WRDBDataSource.Read()) Or imp.WRDBDataSource.NumItems < 2 Then
                        ReadHeader = False
                        Exit Function
                    End If
                    imp.Description = imp.WRDBDataSource.Items(1)
                    '* Defaults
                    If (Not imp.WRDBDataSource.Read()) Or imp.WRDBDataSource.NumItems < 5 Then
                        ReadHeader = False
                        Exit Function
                    End If
                    imp.StationID = imp.WRDBDataSource.Items(0).ToUpper
                    imp.DST = Val(imp.WRDBDataSource.Items(1)) = 1
                    imp.PCode = UCase(imp.WRDBDataSource.Items(2)).ToUpper
                    imp.CCode = UCase(imp.WRDBDataSource.Items(3))
                    imp.Multiplier = Val(imp.WRDBDataSource.Items(4))

                    '* Label
                    If (Not imp.WRDBDataSource.Read()) Then
                        ReadHeader = False
                        Exit Function
                    End If
                    ' One extra column holds the date. Example: a label line of 24 items gives 25
                    ' columns, 'Date' followed by 'Hour ' plus each label item in turn.
                    imp.NumCols = imp.WRDBDataSource.NumItems + 1
                    For j% = 0 To imp.NumCols - 1
                        imp.Columns(j%) = If(j% = 0, "Date", "Hour " & imp.WRDBDataSource.Items(j% - 1))
                        imp.CCodes(j%) = ""
                        imp.Multipliers(j%) = 1
                        imp.ConversionGroups(j%) = "(None)"
                        imp.Filters(j%) = ""
                    Next j%
                    dgvhDefaults.SetCellFormatList(0, 1, WRDBImport.ValidValueList(enumTables.tStationTable), imp.StationID, False)
                    dgvhDefaults.SetCellFormatList(0, 2, WRDBImport.ValidValueList(enumTables.tPCodeTable), imp.PCode, False)
                    dgvhDefaults.SetCellFormatList(0, 3, WRDBImport.ValidValueList(enumTables.tCCodeTable), imp.CCode, False)

                ' Day-by-month layout: a description line, then station, time, year, PCode, CCode
                ' and multiplier, then a label line of months.
                Case enumFormat.DayMonth
                    imp.WRDBDataSource.Rewind()
                    '* Header
                    If (Not imp.WRDBDataSource.Read()) Or imp.WRDBDataSource.NumItems < 2 Then
                        ReadHeader = False
                        Exit Function
                    End If
                    imp.Description = imp.WRDBDataSource.Items(1)
                    '* Defaults
                    If (Not imp.WRDBDataSource.Read()) Or imp.WRDBDataSource.NumItems < 6 Then
                        ReadHeader = False
                        Exit Function
                    End If
                    imp.StationID = imp.WRDBDataSource.Items(0)
                    imp.DataTime = imp.WRDBDataSource.Items(1)
                    imp.DataYear = Val(imp.WRDBDataSource.Items(2))
                    imp.PCode = UCase(imp.WRDBDataSource.Items(3))
                    imp.CCode = UCase(imp.WRDBDataSource.Items(4))
                    imp.Multiplier = Val(imp.WRDBDataSource.Items(5))
                    '* Label
                    Dim month As Short
                    If (Not imp.WRDBDataSource.Read()) Then
                        ReadHeader = False
                        Exit Function
                    End If
                    ' The column count follows the label line, and every label item becomes a
                    ' column.
                    imp.NumCols = imp.WRDBDataSource.NumItems
                    For j% = 0 To imp.NumCols - 1
                        imp.Columns(j%) = imp.WRDBDataSource.Items(j%)
                        ' A month name is looked up in MonthList; if that yields 0, a numeric
                        ' label such as '3' is read with Val instead.
                        month = ListItem(imp.Columns(j%), imp.MonthList)
                        If month = 0 Then month = Val(imp.Columns(j%))
                        ' Only labels that resolve to 1 through 12 are renamed to a three-letter
                        ' month (3 gives 'Mar') and get their column settings reset; other labels
                        ' keep their text and earlier settings.
                        If month >= 1 And month <= 12 Then
                            imp.Columns(j%) = Choose(month, "Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec")
                            imp.CCodes(j%) = ""
                            imp.Multipliers(j%) = 1
                            imp.ConversionGroups(j%) = "(None)"
                            imp.Filters(j%) = ""
                        End If
                    Next j%
                    dgvhDefaults.SetCellFormatList(0, 1, WRDBImport.ValidValueList(enumTables.tStationTable), imp.StationID, False)
                    dgvhDefaults.SetCellFormatList(0, 2, WRDBImport.ValidValueList(enumTables.tPCodeTable), imp.PCode, False)
                    dgvhDefaults.SetCellFormatList(0, 3, WRDBImport.ValidValueList(enumTables.tCCodeTable), imp.CCode, False)
                Case enumFormat.USGS    ' should only be instantaneous
                    ' The description names the file; the other site values come from '#' comment
                    ' lines read straight from the file, not through WRDBDataSource.
                    imp.Description = String.Concat("Data downloaded by BASINS and imported from ", IO.Path.GetFileName(imp.ImportFilename))

                    stm = New System.IO.StreamReader(WRDBImport.ImportFilename)
                    Dim PCodeSection As Boolean = False
                    Dim strLine As String
                    Dim arrHeader() As String
                    ' Scans the leading '#' lines. Each is split on runs of spaces, so '#
                    ' station_nm Some Name' gives the tokens '#', 'station_nm', 'Some' and 'Name';
                    ' token 1 picks the site property and token 2 onward is its value.
                    Do
                        strLine = stm.ReadLine()
                        If strLine Is Nothing Then
                            Exit Do
                        End If
                        arrHeader = strLine.Split(New Char() {" "}, StringSplitOptions.RemoveEmptyEntries)
                        If arrHeader.Length >= 3 AndAlso arrHeader(0) = "#" Then
                            Select Case arrHeader(1)
                                Case "station_nm"
                                    imp.StationName = ""
                                    ' Station names may contain spaces, so all remaining tokens
                                    ' are joined back together.
                                    For i = 2 To arrHeader.Length - 1
                                        imp.StationName &= arrHeader(i) & " "
                                    Next
                                    imp.StationName = Proper(imp.StationName.Trim)
                                    imp.StationType = "USGS FLOW"
                                Case "huc_cd"
                                    imp.HUC = arrHeader(2)
                                Case "dec_lat_va"
                                    imp.Latitude = arrHeader(2)
                                Case "dec_long_va"
                                    imp.Longitude = arrHeader(2)
                                Case "drain_area_va"
                                    imp.DrArea = arrHeader(2)
                                Case "agency_cd"
                                    imp.Agency = arrHeader(2)
                            End Select

                            ' Inside the parameter list, token 1 is the parameter code and tokens
                            ' 3 onward its description; a code already in PCodes is not added
                            ' again.
                            If PCodeSection And arrHeader.Length >= 4 Then
                                Dim desc As String = ""
                                For i = 3 To arrHeader.Length - 1
                                    desc &= arrHeader(i) & " "
                                Next
                                If Not imp.PCodes.ContainsKey(arrHeader(1)) Then imp.PCodes.Add(arrHeader(1), desc)
                            End If
                        End If
                        ' A bare '#' line ends the parameter list.
                        If PCodeSection And strLine.Trim = "#" Then
                            PCodeSection = False
                        End If
                        ' The list begins on the following line, because the flag is checked
                        ' earlier in the same pass than it is set.
                        If strLine.StartsWith("# The following parameters", StringComparison.OrdinalIgnoreCase) Then
                            PCodeSection = True
                        End If
                    Loop While strLine.StartsWith("#")

                    ' now we're at the header line
                    ' with current format, always assume tab-delimited
                    Dim strHeader() As String = If(strLine, "").Split(New Char() {vbTab})
                    ' The loop stops at the first line not starting with '#' or at end of file. At
                    ' end of file strLine is Nothing, the split yields one empty field, NumCols
                    ' becomes 1 and the read fails just below.
                    imp.NumCols = strHeader.Length

                    ' A single field means no tab-separated header line was found; returning here
                    ' still runs Finally, which closes the reader.
                    If imp.NumCols = 1 Then
                        Return False
                    End If

                    ' Map each known column name to the import column it feeds; anything not
                    ' recognised becomes Ignore.
                    For i = 0 To imp.NumCols - 1
                        Select Case strHeader(i)
                            Case "site_no"
                                imp.Columns(i) = "Station_ID"
                            Case "agency_cd"
                                imp.Columns(i) = "Agency"
                            Case "measurement_dt", "datetime"
                                imp.Columns(i) = "Date_Time"
                            Case "sample_dt"
                                imp.Columns(i) = "Date"
                            Case "sample_tm"
                                imp.Columns(i) = "Time"
                            Case "date_time"
                                imp.Columns(i) = "Date_Time_Comb"  ' this is neither part of a columnwise format, nor a WRDB field
                            Case "parm_cd"
                                imp.Columns(i) = "PCode"
                            Case "remark_cd"
                                imp.Columns(i) = "RCode"
                            Case "result_va", "value" ' HydroClimate
                                imp.Columns(i) = "Result"
                            Case "discharge_1" ' instantaneous discharge (from HydroClimate Flow)
                                imp.Columns(i) = "Result"
                                ' set PCode if flow, but ask if necessary
                                imp.PCode = SelectedPCode

                                ' Prompts only when SkipPreview is set and no PCode is held. The
                                ' answer is stored in SelectedPCode, so later reads reuse it
                                ' without asking; cancelling or leaving the answer empty makes
                                ' ReadHeader fail.
                                If imp.PCode = "" And WRDBImport.SkipPreview Then
                                    imp.PCode = InputBox("Please enter the PCode you wish to assign to the instantaneous discharge:", "Enter Missing PCode", "FLOWCFS")
                                    If imp.PCode = "" Then
                                        Return False
                                    End If
                                    SelectedPCode = imp.PCode
                                End If
                            Case Else
                                If strHeader(i) Like "*_00060_00003" Then   ' could be instantaneous discharge, but no value label
                                    imp.Columns(i) = "Result"
                                    'set PCode if flow, but ask if necessary
                                    imp.PCode = SelectedPCode

                                    ' Same prompt as above, but with a different suggested PCode,
                                    ' and the answer is upper-cased.
                                    If imp.PCode = "" And WRDBImport.SkipPreview Then
                                        imp.PCode = InputBox("Please enter the PCode you wish to assign to the instantaneous discharge:", "Enter Missing PCode", "FLOWCFSDA").ToUpper()
                                        If imp.PCode = "" Then
                                            Return False
                                        End If
                                        SelectedPCode = imp.PCode
                                    End If

                                    ' could also be gage height (172198)
                                Else
                                    imp.Columns(i) = "Ignore"
                                End If
                        End Select
                        ' Every USGS column starts with no CCode, multiplier 1, no conversion
                        ' group and no filter.
                        imp.CCodes(i) = ""
                        imp.Multipliers(i) = 1
                        imp.ConversionGroups(i) = "(None)"
                        imp.Filters(i) = ""
                    Next i
                ' Any other format, such as delimited text, databases or spreadsheets: the
                ' defaults are cleared and the columns come from the data source's field names.
                Case Else
                    imp.Description = String.Concat("Data Imported from ", IO.Path.GetFileName(imp.ImportFilename))
                    imp.StationID = ""
                    imp.StationGroup = ""
                    imp.NumCols = imp.WRDBDataSource.FieldNames.Count
                    imp.Increment = 1
                    imp.IncrementType = enumIncrement.incrRow
                    imp.DST = False
                    imp.PCode = ""
                    imp.PCodeGroup = ""
                    imp.CCode = ""
                    imp.DataAgency = ""
                    imp.Multiplier = 1
                    For j% = 0 To imp.NumCols - 1
                        ' A field keeps its proper-cased name only if its upper-cased name equals
                        ' one token of TreeList split on ';'. For example, a field 'result' is
                        ' kept only if 'RESULT' is such a token; otherwise it maps to Ignore.
                        If (ItemIn(imp.WRDBDataSource.FieldNames(j%).ToUpper, Me.TreeList.ToUpper.Split(";"))) Then
                            imp.Columns(j%) = Proper(imp.WRDBDataSource.FieldNames(j%))
                        Else
                            imp.Columns(j%) = "Ignore"
                        End If
                        imp.CCodes(j%) = ""
                        imp.Multipliers(j%) = 1
                        ' A .wdm file's PCode column keeps the conversion group that SetDataSource gave it.
                        If Path.GetExtension(imp.ImportFilename).ToUpper <> ".WDM" Then imp.ConversionGroups(j%) = "(None)"
                        imp.Filters(j%) = ""
                    Next j%
            End Select
            ' A header file overrides everything the branch above found, including the column
            ' count and the per-column settings.
            If HeaderFile <> "" Then
                imp.CCode = GetKey(IniFile, "General", "CCode", "")
                imp.Description = GetKey(IniFile, "General", "Description", "")
                imp.DST = GetKey(IniFile, "General", "DST", False)
                imp.Increment = GetKey(IniFile, "General", "Increment", 1)
                imp.IncrementType = GetKey(IniFile, "General", "IncrementType", enumIncrement.incrRow)
                imp.Multiplier = GetKey(IniFile, "General", "Multiplier", 1)
                ' Defaults to 0 when the key is absent, which leaves the per-column loop below
                ' empty.
                imp.NumCols = GetKey(IniFile, "General", "NumCols", 0)
                imp.OtherDelimiter = GetKey(IniFile, "General", "OtherDelimiter", "|")
                imp.PCode = GetKey(IniFile, "General", "PCode", "")
                imp.PCodeGroup = GetKey(IniFile, "General", "PCodeGroup", "")
                imp.StationID = GetKey(IniFile, "General", "StationID", "")
                imp.StationGroup = GetKey(IniFile, "General", "StationGroup", "")
                imp.DataMonth = GetKey(IniFile, "General", "Month", "0")
                imp.DataDay = GetKey(IniFile, "General", "Day", "0")
                imp.DataYear = GetKey(IniFile, "General", "Year", "0")
                imp.DataTime = GetKey(IniFile, "General", "Time", "")
                imp.DataAgency = GetKey(IniFile, "General", "Agency", "")
                imp.PCodeGroup = GetKey(IniFile, "General", "PCodeGroup", "")
                imp.StationGroup = GetKey(IniFile, "General", "StationGroup", "")
                imp.ValidateSupport = GetKey(IniFile, "General", "ValidateSupport", True)
                imp.RCodeConvGroup = GetKey(IniFile, "General", "ConvertRCodes", False)
                imp.CultureName = GetKey(IniFile, "General", "CultureName", "(Current")
                imp.LEW_Pct = GetKey(IniFile, "General", "LEW_Pct", "")
                imp.Depth_M = GetKey(IniFile, "General", "Depth_M", "")
                ' Per-column keys are 1-based to match SaveHeader, so column j is read from key
                ' j+1.
                For j% = 0 To imp.NumCols - 1
                    imp.CCodes(j%) = GetKey(IniFile, "CCodes", j% + 1, "")
                    imp.Columns(j%) = GetKey(IniFile, "Columns", j% + 1, "")
                    imp.Multipliers(j%) = GetKey(IniFile, "Multipliers", j% + 1, 1)
                    imp.ConversionGroups(j%) = GetKey(IniFile, "ConversionGroups", j% + 1, "(None)")
                    imp.Filters(j%) = GetKey(IniFile, "Filters", j% + 1, "")
                Next j%
                Dim delimiter As String = GetKey(IniFile, "General", "Delimiter", ",")
                ' '<TAB>' in the file stands for a tab character, the reverse of what SaveHeader
                ' writes.
                imp.Delimiters = delimiter.Replace("<TAB>", vbTab)
            End If
            imp = Nothing
            Return True
        Catch ex As Exception
            ' Any exception is reported, and the header counts as unreadable.
            ErrorMsg("", ex)
            ReadHeader = False
        Finally
            If Not stm Is Nothing Then
                stm.Close()
                stm.Dispose()
                stm = Nothing
            End If
            ' Cleared on every exit path so that later control changes reload again.
            Initializing = False
        End Try
    End Function
#End Region
#Region "Private Methods"
    ''' <summary>
    ''' Saves the current settings as the last-used header, which btnLoadLast reloads, then copies
    ''' the form into the import object again.
    ''' </summary>
    Private Sub btnContinue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnContinue.Click
        SaveHeader(AppDataPath() & "\LastHeader.hdr")
        GetHeaderFromForm()
    End Sub
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim path As String
        ' The help file's folder comes from the stored 'DLL Path' setting, with a fixed install
        ' folder as the fallback.
        path = GetSetting("WRDBImport", "Defaults", "DLL Path", "C:\Program Files\Water Resources Database 5.0")
        Help.ShowHelp(Me, path & "\WRDB.chm", HelpNavigator.TopicId, "1")
    End Sub
    ''' <summary>
    ''' Suggests a header named after the import file: a name ending in ']' gets '.hdr' appended,
    ''' otherwise its extension is swapped, e.g. 'data.csv' gives 'data.hdr'.
    ''' </summary>
    Private Sub btnLoad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnLoad.Click
        With WRDBImport
            If .ImportFilename.EndsWith("]") Then
                HeaderFile = .ImportFilename & ".hdr"
            Else
                HeaderFile = Path.ChangeExtension(.ImportFilename, "hdr")
            End If

            Dim aDialog As New OpenFileDialog
            With aDialog
                .Filter = "Header Files (*.hdr)|*.hdr"
                .InitialDirectory = GetSetting("WRDBImport", "Defaults", "HeaderDir", My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\WRDB")
                .Title = "Open Header File"
                .DefaultExt = ".hdr"
                .AddExtension = True
                ' The suggested file is preselected only if it exists.
                If My.Computer.FileSystem.FileExists(HeaderFile) Then .FileName = HeaderFile
                If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                    .Dispose()
                Else
                    HeaderFile = .FileName
                    ' Remembers the folder for the next load or save dialog.
                    SaveSetting("WRDBImport", "Defaults", "HeaderDir", IO.Path.GetDirectoryName(.FileName))
                    .Dispose()
                    aDialog = Nothing
                    ' Re-reads using the chosen header and refreshes the grids; the data preview
                    ' itself is not reloaded.
                    ReadHeader()
                    RefreshHeader()
                    ' Forces the mapping grid back to the preview's column count and makes NumCols
                    ' agree, so a header with a different column count cannot leave the two grids
                    ' out of step.
                    Me.dgvHeader.ColumnCount = dgvData.ColumnCount
                    WRDBImport.NumCols = dgvHeader.ColumnCount
                End If
            End With
        End With
    End Sub

#Region " Options "
    Private Sub btnLoadLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadLast.Click
        ' This is the file btnContinue writes; if it does not exist yet, nothing happens.
        HeaderFile = AppDataPath() & "\LastHeader.hdr"
        If My.Computer.FileSystem.FileExists(HeaderFile) Then
            ReadHeader()
            RefreshHeader()
            Me.dgvHeader.ColumnCount = Me.dgvData.ColumnCount
            WRDBImport.NumCols = Me.dgvHeader.ColumnCount
        End If
    End Sub
    ''' <summary>
    ''' Applies the options dialog only on OK, and stores the choices in the saved application
    ''' settings that Initialize reads back as defaults.
    ''' </summary>
    Private Sub btnOptions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOptions.Click
        Try
            Dim fOptions As New frmOptions(WRDBImport)
            If fOptions.ShowDialog(Me) = DialogResult.OK Then
                Me.WRDBImport.ValidateSupport = fOptions.chkValidate.Checked
                Me.WRDBImport.RCodeConvGroup = fOptions.cboRCodes.Text
                Me.WRDBImport.BypassImport = False
                Me.WRDBImport.CultureName = fOptions.cboCulture.Text
                SaveSetting("WRDBImport", "General", "ValidateSupport", CStr(Me.WRDBImport.ValidateSupport))
                SaveSetting("WRDBImport", "General", "RCodeConvGrp", Me.WRDBImport.RCodeConvGroup)
                SaveSetting("WRDBImport", "General", "CultureName", Me.WRDBImport.CultureName)
            End If
            fOptions = Nothing
        Catch ex As Exception
            ErrorMsg("", ex)
        End Try
    End Sub
#End Region
    Private Sub btnSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSave.Click
        With WRDBImport
            Dim pos As Short
            ' Default header name when none is set: the import name up to and including its last
            ' '.' plus 'hdr', e.g. 'data.csv' gives 'data.hdr'; a name ending in ']' gets '.hdr'
            ' appended instead.
            If HeaderFile = "" Then
                If .ImportFilename Like "*]" Then
                    HeaderFile = .ImportFilename & ".hdr"
                Else
                    pos = InStrRev(.ImportFilename, ".")
                    HeaderFile = Strings.Left(.ImportFilename, pos) & "hdr"
                End If
            End If

            Dim aDialog As New SaveFileDialog
            With aDialog
                .Filter = "Header File (*.hdr)|*.hdr"
                .DefaultExt = ".hdr"
                .AddExtension = True
                .CheckPathExists = True
                .OverwritePrompt = True
                .SupportMultiDottedExtensions = False
                .InitialDirectory = GetSetting("WRDBImport", "Defaults", "HeaderDir", My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\WRDB")
                .Title = "Save Header File"
                If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                    .Dispose()
                Else
                    HeaderFile = .FileName
                    SaveSetting("WRDBImport", "Defaults", "HeaderDir", System.IO.Path.GetDirectoryName(.FileName))
                    .Dispose()
                    aDialog = Nothing
                    ' Written only after the user confirms a path; cancelling leaves HeaderFile at
                    ' the default name worked out above.
                    SaveHeader(HeaderFile)
                End If
            End With
        End With
    End Sub
    ''' <summary>
    ''' Switching the table, sheet or dataset resets the column count to the new table's fields and
    ''' reloads everything.
    ''' </summary>
    Private Sub cboImportIndex_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboImportIndex.SelectionChangeCommitted
        WRDBImport.WRDBDataSource.ActiveTable = cboImportIndex.Text
        WRDBImport.NumCols = WRDBImport.WRDBDataSource.FieldNames.Count
        LoadForm()
    End Sub
    ''' <summary>
    ''' One handler serves every delimiter control; any change re-reads and re-previews the file
    ''' through LoadForm, which does nothing while Initializing is set.
    ''' </summary>
    Private Sub chkDelimTab_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDelimComma.CheckedChanged, chkDelimOther.CheckedChanged, chkDelimSpaces.CheckedChanged, chkDelimTab.CheckedChanged, txtDelimOther.TextChanged
        Application.DoEvents()
        LoadForm()
    End Sub
    Private Sub chkUseHeadings_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseHeadings.CheckStateChanged
        ' Skips changes made by code during Initialize, ReadHeader or RefreshHeader.
        If Me.Initializing Then
            Exit Sub
        End If

        WRDBImport.UseHeadings = chkUseHeadings.Checked
        LoadForm()
    End Sub
    Private Sub dgvDefaults_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvDefaults.DataError
        ' Static keeps its value between calls on this form, so only the first grid data error is
        ' reported; handling the event also stops the grid from showing its own error dialog for
        ' later ones.
        Static Shown As Boolean
        If Not Shown Then
            ErrorMsg("", e.Exception)
            Shown = True
        End If
    End Sub

    Private Sub dgvHeader_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvHeader.CellClick
        ' Only the top PCode/Field row opens the picker; ColumnIndex is -1 for the row-header
        ' cell.
        If e.RowIndex = 0 And e.ColumnIndex >= 0 Then
            If ReferenceEquals(TreeviewForm, Nothing) Then
                TreeviewForm = New frmTreeView(TreeList)
            End If
            With Me.dgvHeader
                ' Places the picker directly below the clicked cell: it takes the cell's top-left
                ' corner in grid coordinates, moves it down by the cell height and converts the
                ' result to screen coordinates.
                Dim CellPos As Point = .GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
                CellPos.Offset(0, .GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Height)
                TreeviewForm.Location = .PointToScreen(CellPos)
                ' The picked item replaces the cell value only on OK.
                If TreeviewForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    .Item(e.ColumnIndex, e.RowIndex).Value = TreeviewForm.SelectedItem
                End If
            End With
        End If
    End Sub
    Private Sub EnableDelimiters(ByRef IsEnabled As Boolean)
        fraDelim.Enabled = IsEnabled
    End Sub
    ''' <summary>
    ''' Fits the group box caption to the box width by cutting characters out of the middle of the
    ''' text.
    ''' </summary>
    Private Sub fraData_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles fraData.SizeChanged
        If WRDBImport Is Nothing Then
            Exit Sub
        End If
        Dim txt As String = "Data in Import File " & Proper(WRDBImport.ImportFilename)
        Dim g As Graphics = fraData.CreateGraphics()
        ' The text is measured with ten underscores appended, which leaves that much spare room.
        Dim sz = g.MeasureString(txt & "".PadRight(10, "_"), fraData.Font, 9999)
        Dim pix As Integer = CInt(sz.Width)
        If pix > fraData.Width Then
            ' Removes the middle character one at a time until the padded text fits, then marks
            ' the cut with '...', so a long path shows as its start, '...' and its end.
            While txt.Length > 1
                txt = txt.Remove(CInt(txt.Length / 2), 1)
                sz = g.MeasureString(txt & "".PadRight(10, "_"), fraData.Font, 9999)
                pix = CInt(sz.Width)
                If pix <= fraData.Width Then
                    Exit While
                End If
            End While
            txt = txt.Insert(CInt(txt.Length / 2), "...")
        End If
        ' Graphics objects from CreateGraphics must be disposed by the caller.
        g.Dispose()
        Me.fraData.Text = txt
    End Sub
    Private Sub frmPreviewData_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' TreeviewForm is shown with ShowDialog and reused, so closing it does not dispose it; it
        ' is disposed here instead.
        If Not TreeviewForm Is Nothing Then
            TreeviewForm.Dispose()
        End If
        SaveWindowPos("WRDBImport", Me)
    End Sub

    Private Sub frmPreviewData_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        ' Restores the saved window position and shows the form before Initialize reads the file.
        GetWindowPos("WRDBImport", Me)
        ReplaceTooltipAndHelpText(Me, , HelpProvider1)
        With dgvHeader
            ' Five rows: PCode/Field, CCode, Multiplier, Conv Group and Filter, which
            ' RefreshHeader labels.
            .RowCount = 5
            .ColumnHeadersVisible = False
            .ScrollBars = ScrollBars.Both
        End With
        Show()
        Me.Initialize()
        Application.DoEvents()
        BringToFront()
    End Sub
    ''' <summary>
    ''' Copies every form control back into the import object; ReadHeader and SaveHeader call it so
    ''' that saved and re-read settings match what is on screen.
    ''' </summary>
    Private Sub GetHeaderFromForm()
        Dim imp = WRDBImport
        imp.UseHeadings = chkUseHeadings.Checked
        imp.Increment = Val(txtRowIncr.Text)
        ' cboIncrement's item order must match enumIncrement, because the selected index is stored
        ' as the increment type and RefreshHeader uses that type as an index again.
        imp.IncrementType = cboIncrement.SelectedIndex
        imp.DST = chkDST.Checked
        imp.OtherDelimiter = txtDelimOther.Text
        ' Delimiters is the concatenation of the checked characters, e.g. Tab and Comma checked
        ' gives a tab followed by ','; Other adds the text from txtDelimOther.
        imp.Delimiters = _
        IIf(chkDelimTab.Checked, vbTab, "") & _
        IIf(chkDelimComma.Checked, ",", "") & _
        IIf(chkDelimSpaces.Checked, " ", "") & _
        IIf(chkDelimOther.Checked, imp.OtherDelimiter, "")

        ' These row indexes must match the row labels set in Initialize and the rows RefreshHeader
        ' fills.
        imp.Description = dgvDefaults.Item(0, 0).Value
        imp.StationID = dgvDefaults.Item(0, 1).Value
        imp.PCode = dgvDefaults.Item(0, 2).Value
        imp.CCode = dgvDefaults.Item(0, 3).Value
        imp.DataAgency = dgvDefaults.Item(0, 4).Value
        imp.DataMonth = Val(dgvDefaults.Item(0, 5).Value)
        imp.DataDay = Val(dgvDefaults.Item(0, 6).Value)
        imp.DataYear = Val(dgvDefaults.Item(0, 7).Value)
        imp.DataTime = dgvDefaults.Item(0, 8).Value
        imp.LEW_Pct = dgvDefaults.Item(0, 9).Value
        imp.Depth_M = dgvDefaults.Item(0, 10).Value
        imp.Multiplier = Val(dgvDefaults.Item(0, 11).Value)
        imp.StationGroup = dgvDefaults.Item(0, 12).Value
        imp.PCodeGroup = dgvDefaults.Item(0, 13).Value
        ' One entry per mapping-grid column; empty cells fall back to the defaults ReadHeader
        ' uses: '' for CCode and Filter, '1' for Multiplier and '(None)' for Conv Group.
        For j% = 0 To dgvHeader.ColumnCount - 1
            imp.Columns(j%) = dgvHeader.Item(j%, 0).Value
            imp.CCodes(j%) = IIf(dgvHeader.Item(j%, 1).Value Is Nothing, "", dgvHeader.Item(j%, 1).Value)
            imp.Multipliers(j%) = IIf(dgvHeader.Item(j%, 2).Value Is Nothing, "1", dgvHeader.Item(j%, 2).Value)
            imp.ConversionGroups(j%) = IIf(dgvHeader.Item(j%, 3).Value Is Nothing, "(None)", dgvHeader.Item(j%, 3).Value)
            imp.Filters(j%) = IIf(dgvHeader.Item(j%, 4).Value Is Nothing, "", dgvHeader.Item(j%, 4).Value)
        Next j%
        imp = Nothing
    End Sub
    ''' <summary>
    ''' Sets up the controls from the file extension and format, builds the defaults grid,
    ''' configures the table selector and then runs the first LoadForm. Initializing stays True
    ''' until the end, so the checkbox changes made here do not each trigger a reload.
    ''' </summary>
    Public Sub Initialize()
        Dim ext As String
        With WRDBImport
            ext = Path.GetExtension(.ImportFilename).ToUpper
            Initializing = True
            'initializing
            '3-Are Headings in first row?
            If ItemIn(ext, ".MDB", ".DBF", ".BMD", ".WDM", ".DSS", ".OUT", ".AIR", ".DAT") Then 'Database, use field names
                ' Database and binary formats supply field names, so headings are forced on and
                ' the delimiter choices are disabled.
                chkUseHeadings.Checked = True
                chkUseHeadings.Enabled = False
                fraDelim.Enabled = False
            ElseIf ext = ".DB" Then ' Paradox, not supported
                ' .DB files are locked the same way and also get a tab delimiter.
                chkUseHeadings.Checked = True
                chkUseHeadings.Enabled = False
                fraDelim.Enabled = False
                chkDelimTab.Checked = True
            ElseIf ext Like ".XLS*" Then ' Excel, may have headers
                ' Spreadsheets may or may not have a heading row, so the user can change it;
                ' delimiters are disabled.
                chkUseHeadings.Checked = True
                chkUseHeadings.Enabled = True
                fraDelim.Enabled = False
            Else   ' text file
                ' USGS text is treated as tab-delimited with headings.
                If .DataFormat = enumFormat.USGS Then
                    chkUseHeadings.Checked = True  ' this depends on the set of fields, but it's true for NWIS
                    chkUseHeadings.Enabled = False
                    fraDelim.Enabled = False
                    chkDelimTab.Checked = True
                ' Text formats other than USGS and DataTable, such as Tabular and HourDay, have no
                ' heading row but do need delimiters; only DataTable keeps the stored UseHeadings
                ' choice.
                ElseIf .DataFormat <> enumFormat.DataTable Then
                    chkUseHeadings.Checked = False
                    chkUseHeadings.Enabled = False
                    fraDelim.Enabled = True
                Else
                    chkUseHeadings.Checked = .UseHeadings
                    chkUseHeadings.Enabled = True
                    fraDelim.Enabled = True
                End If
            End If
            ' Stores the final checkbox state, whichever branch set it.
            .UseHeadings = chkUseHeadings.Checked
            If fraDelim.Enabled Then
                ' Guesses the delimiter from up to 1001 lines, since i runs from 0 to 1000. The
                ' lines are joined without separators, so only characters inside lines count.
                Dim stm As New StreamReader(WRDBImport.ImportFilename)
                Dim sb As New System.Text.StringBuilder
                Dim i% = 0
                Do While Not stm.EndOfStream And i% <= 1000
                    sb.Append(stm.ReadLine())
                    i% = i% + 1
                Loop
                stm.Close()
                stm.Dispose()
                stm = Nothing
                Dim str As String = sb.ToString

                ' .txt picks one delimiter in priority order tab, comma, space; .csv always gets
                ' comma; other extensions check every delimiter that occurs.
                Select Case ext
                    Case ".TXT"
                        If str.Contains(vbTab) Then
                            chkDelimTab.Checked = True
                        ElseIf str.Contains(",") Then
                            chkDelimComma.Checked = True
                        ElseIf str.Contains(" ") Then
                            chkDelimSpaces.Checked = True
                        End If
                    Case ".CSV"
                        chkDelimComma.Checked = True
                    Case Else
                        If str.Contains(vbTab) Then chkDelimTab.Checked = True
                        If str.Contains(",") Then chkDelimComma.Checked = True
                        If str.Contains(" ") Then chkDelimSpaces.Checked = True
                End Select
            End If


            '4- Table of Defaults
            With dgvDefaults
                .ColumnHeadersVisible = False
                ' Fourteen rows with one value column; the row order must match GetHeaderFromForm
                ' and RefreshHeader.
                .RowCount = 14
                .ColumnCount = 1
                .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .RowHeadersWidth = 100
                Dim j%
                For j% = 0 To .ColumnCount - 1
                    .Columns(j%).SortMode = DataGridViewColumnSortMode.NotSortable
                Next j%
                .Rows(0).HeaderCell.Value = "Description"
                .Item(0, 0).ValueType = GetType(String)
                .Rows(1).HeaderCell.Value = "Station ID"
                .Item(0, 1).ValueType = GetType(String)
                .Rows(2).HeaderCell.Value = "PCode"
                .Item(0, 2).ValueType = GetType(String)
                .Rows(3).HeaderCell.Value = "CCode"
                .Item(0, 3).ValueType = GetType(String)
                .Rows(4).HeaderCell.Value = "Agency"
                .Item(0, 4).ValueType = GetType(String)
                .Rows(5).HeaderCell.Value = "Month"
                .Item(0, 4).ValueType = GetType(String)
                .Rows(6).HeaderCell.Value = "Day"
                .Item(0, 5).ValueType = GetType(String)
                .Rows(7).HeaderCell.Value = "Year"
                .Item(0, 6).ValueType = GetType(String)
                .Rows(8).HeaderCell.Value = "Time"
                .Item(0, 7).ValueType = GetType(String)
                .Rows(9).HeaderCell.Value = "LEW_Pct"
                .Item(0, 8).ValueType = GetType(String)
                .Rows(10).HeaderCell.Value = "Depth_M"
                .Item(0, 9).ValueType = GetType(String)
                .Rows(11).HeaderCell.Value = "Multiplier"
                .Item(0, 10).ValueType = GetType(String)
                .Rows(12).HeaderCell.Value = "Station Grp"
                .Item(0, 11).ValueType = GetType(String)
                .Rows(13).HeaderCell.Value = "PCode Grp"
                .Item(0, 12).ValueType = GetType(String)

                ' With AssumeSupport, only the Description row stays visible.
                If WRDBImport.AssumeSupport Then
                    Dim i As Integer
                    For i = 1 To .Rows.Count - 1
                        .Rows(i).Visible = False
                    Next
                End If
            End With

            ' Saved application settings supply the validation, RCode conversion group and culture
            ' defaults; a header file read later can override them.
            .ValidateSupport = CBool(GetSetting("WRDBImport", "General", "ValidateSupport", True))
            .RCodeConvGroup = GetSetting("WRDBImport", "General", "RCodeConvGrp", "(None)")
            .CultureName = GetSetting("WRDBImport", "General", "CultureName", "(Current)")

        End With

        With dgvData
            .ColumnHeadersVisible = True
            ' PreviewData later trims the row count to the rows actually read.
            .RowCount = 1001
            .ReadOnly = True
        End With
        ' The editor wrapper must exist before ReadHeader runs, because ReadHeader updates these
        ' dropdowns.
        Me.dgvhDefaults = New WRDB.Controls.DGVEditor(dgvDefaults, WRDBImport.GridFont, WRDB.Controls.DGVEditor.enumReportScaling.FitToWidth, WRDBImport.printDoc)
        With dgvhDefaults
            ' Rows 1 to 4 become dropdown lists of valid stations, PCodes, CCodes and agencies;
            ' RefreshHeader casts these cells to combo cells.
            .SetCellFormatList(0, 1, WRDBImport.ValidValueList(enumTables.tStationTable), "", True)
            .SetCellFormatList(0, 2, WRDBImport.ValidValueList(enumTables.tPCodeTable), "", True)
            .SetCellFormatList(0, 3, WRDBImport.ValidValueList(enumTables.tCCodeTable), "", True)
            .SetCellFormatList(0, 4, WRDBImport.ValidValueList(enumTables.tAgencyTable), "", True)
        End With

        With cboImportIndex
            ' Multi-table sources get a table chooser; a missing data source closes the form
            ' before anything is read.
            If ItemIn(ext, ".MDB", ".BMD", ".WDM", ".DSS", ".XLS", ".XLSX", ".XLSM") Then
                If Me.WRDBImport.WRDBDataSource Is Nothing Then
                    Me.Close()
                    Return
                End If
                .Visible = True
                .Items.AddRange(Me.WRDBImport.WRDBDataSource.TableNames.ToArray)
                ' Selects the first table if there is one, then prefers the source's active table,
                ' shown without '$', '[' and ']', and writes the chosen name back as the active
                ' table.
                .SelectedIndex = IIf(.Items.Count = 0, -1, 0)
                If Not String.IsNullOrEmpty(Me.WRDBImport.WRDBDataSource.ActiveTable) Then
                    .Text = Me.WRDBImport.WRDBDataSource.ActiveTable.Replace("$", "").Replace("[", "").Replace("]", "")
                End If
                If .Text <> "" Then
                    Me.WRDBImport.WRDBDataSource.ActiveTable = .Text
                End If
                With lblImportIndex
                    If ItemIn(ext, ".MDB") Then
                        .Text = "Table:"
                    ElseIf ext = ".BMD" Then
                        .Text = "Segment:"
                    ElseIf ext = ".DSS" Then
                        .Text = "Data Path:"
                    ElseIf ext = ".WDM" Then
                        .Text = "Dataset:"
                    ElseIf ext Like ".XLS*" Then
                        .Text = "Sheet:"
                    End If
                End With
            Else
                .Visible = False
                Me.lblImportIndex.Visible = False
            End If
        End With
        Me.Text = "Preview Import Data"
        Initializing = False
        ' First full read and preview, now that events are allowed again.
        LoadForm()
    End Sub
    ''' <summary>
    ''' Re-reads the header and, on success, refreshes both grids and the preview; on failure only a
    ''' warning is shown and the grids keep their old content.
    ''' </summary>
    Private Sub LoadForm()
        If Initializing Then
            Exit Sub
        End If
        If Me.ReadHeader Then
            RefreshHeader()
            PreviewData()
        Else
            WarningMsg("The format that was detected for this file requires a specific arrangement of data, however the file header could not be properly interpreted; please check the file and compare with the requirements described in the help manual.")
        End If

    End Sub

    ''' <summary>
    ''' Fills dgvData with up to 1000 rows, reading on from wherever ReadHeader left the data
    ''' source, so header lines used by a fixed-layout branch do not appear as data.
    ''' </summary>
    Private Sub PreviewData()
        Application.UseWaitCursor = True
        Application.DoEvents()
        Dim j As Integer
        With dgvData
            .RowCount = 1000
            .ColumnCount = dgvHeader.ColumnCount
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .RowHeadersVisible = True
            .RowHeadersWidth = 100
            For j% = 0 To .ColumnCount - 1
                ' Without headings, columns are lettered: 0 to 25 give 'A' to 'Z', and after that
                ' the letter doubles, e.g. 26 gives 'AA' and 27 gives 'BB'.
                If WRDBImport.UseHeadings Then
                    .Columns(j%).HeaderText = Proper(WRDBImport.WRDBDataSource.FieldNames(j%))
                ElseIf j% < 26 Then
                    .Columns(j%).HeaderText = Chr(65 + j%)
                Else
                    .Columns(j%).HeaderText = New String(Chr(65 + j% - 26), 2)
                End If
            Next j%
            ' For USGS, one more record is read and discarded before the preview rows.
            If WRDBImport.DataFormat = enumFormat.USGS Then
                WRDBImport.WRDBDataSource.Read()
            End If
            Dim i% = 0
            ' Reading stops at the end of the data or after RowCount rows; only the first min(grid
            ' columns, NumCols) items of each record are copied, and null items show as blank.
            Do While WRDBImport.WRDBDataSource.Read() And i% <= .RowCount - 1
                .Rows(i%).HeaderCell.Value = CStr(i% + 1)
                For j% = 0 To Min(.ColumnCount, WRDBImport.NumCols) - 1
                    .Item(j%, i%).Value = TestNull(WRDBImport.WRDBDataSource.Items(j%), "")
                Next j%
                i% = i% + 1
            Loop
            ' Trims the grid to the rows actually read.
            .RowCount = i%
            Me.dgvhData = New WRDB.Controls.DGVEditor(dgvData, WRDBImport.GridFont, WRDB.Controls.DGVEditor.enumReportScaling.FitToWidth, WRDBImport.printDoc)
            With Me.dgvHeader
                For j = 0 To .ColumnCount - 1
                    .Columns(j).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    .AutoResizeColumn(j)
                Next
            End With

            Dim width As Integer

            ' Gives each data column and the mapping column above it the wider of their natural
            ' widths, so the two grids line up and the mirrored horizontal scroll stays aligned.
            For j = 0 To .ColumnCount - 1
                .Columns(j).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .AutoResizeColumn(j)
                width = Max(.Columns(j).Width, Me.dgvHeader.Columns(j).Width)
                .Columns(j).Width = width
                Me.dgvHeader.Columns(j).Width = width
            Next
        End With
        Application.UseWaitCursor = False
    End Sub
    ''' <summary>
    ''' Pushes the import object's settings into the controls: the defaults grid, the increment and
    ''' DST controls, and the five-row mapping grid, whose cell editors are rebuilt each time.
    ''' </summary>
    Private Sub RefreshHeader()
        Initializing = True
        With WRDBImport
            cboIncrement.SelectedIndex = .IncrementType
            chkDST.Checked = .DST
            dgvDefaults.Item(0, 0).Value = .Description
            ' A combo cell whose value is not in its list raises a DataError, so a station, PCode,
            ' CCode or agency that is not in the valid list is shown as blank.
            dgvDefaults.Item(0, 1).Value = IIf(CType(dgvDefaults.Item(0, 1), DataGridViewComboBoxCell).Items.Contains(TestNull(.StationID, "")), .StationID, "")
            dgvDefaults.Item(0, 2).Value = IIf(CType(dgvDefaults.Item(0, 2), DataGridViewComboBoxCell).Items.Contains(TestNull(.PCode, "")), .PCode, "")
            dgvDefaults.Item(0, 3).Value = IIf(CType(dgvDefaults.Item(0, 3), DataGridViewComboBoxCell).Items.Contains(TestNull(.CCode, "")), .CCode, "")
            dgvDefaults.Item(0, 4).Value = IIf(CType(dgvDefaults.Item(0, 4), DataGridViewComboBoxCell).Items.Contains(TestNull(.DataAgency, "")), .DataAgency, "")
            ' A zero month, day, year or multiplier is shown as blank.
            dgvDefaults.Item(0, 5).Value = IIf(.DataMonth = 0, "", .DataMonth)
            dgvDefaults.Item(0, 6).Value = IIf(.DataDay = 0, "", .DataDay)
            dgvDefaults.Item(0, 7).Value = IIf(.DataYear = 0, "", .DataYear)
            dgvDefaults.Item(0, 8).Value = .DataTime
            dgvDefaults.Item(0, 9).Value = .LEW_Pct
            dgvDefaults.Item(0, 10).Value = .Depth_M
            dgvDefaults.Item(0, 11).Value = IIf(.Multiplier = 0, "", .Multiplier)
            dgvDefaults.Item(0, 12).Value = .StationGroup
            dgvDefaults.Item(0, 13).Value = .PCodeGroup
            With Me.dgvHeader
                ' The column count follows NumCols from ReadHeader; btnLoad and btnLoadLast then
                ' resize the grid to match the preview.
                .ColumnCount = WRDBImport.NumCols
                .RowCount = 5
                .RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                .RowHeadersWidth = 100
                .CurrentCell = Me.dgvHeader(0, 0)
                .ScrollBars = ScrollBars.Both
            End With
            Me.dgvhHeader = New WRDB.Controls.DGVEditor(Me.dgvHeader, WRDBImport.GridFont, WRDB.Controls.DGVEditor.enumReportScaling.FitToWidth, WRDBImport.printDoc)
            txtRowIncr.Text = CStr(.Increment)
            dgvHeader.RowHeadersVisible = True
            For i% = 0 To 4
                ' Row labels in order: PCode/Field, CCode, Multiplier, Conv Group, Filter; Choose
                ' is 1-based, hence i + 1 here and for the cell value below.
                dgvHeader.Rows.Item(i%).HeaderCell.Value = Choose(i% + 1, "PCode/Field", "CCode", "Multiplier", "Conv Group", "Filter")
                For j% = 0 To .NumCols - 1
                    ' Row 0 cells become links that open the tree picker through
                    ' dgvHeader_CellClick; rows 1 and 3 become dropdowns of CCodes and conversion
                    ' groups; rows 2 and 4 stay plain text.
                    If i% = 0 Then
                        Me.dgvhHeader.SetCellFormatLink(j%, i%)
                    ElseIf i% = 1 Then
                        Me.dgvhHeader.SetCellFormatList(j%, i%, WRDBImport.ValidValueList(enumTables.tCCodeTable), .CCode, False)
                    ElseIf i% = 3 Then
                        Me.dgvhHeader.SetCellFormatList(j%, i%, WRDBImport.ValidValueList(enumTables.tConvGroupTable), "(None)", False)
                    End If

                    ' A column's CCode is shown only if it is a valid CCode; otherwise the cell is
                    ' left blank.
                    Me.dgvHeader(j%, i%).Value = Choose(i% + 1, .Columns(j%), IIf(.FieldListContains(enumTables.tCCodeTable, .CCodes(j%)), .CCodes(j%), ""), .Multipliers(j%), .ConversionGroups(j%), .Filters(j%))
                    dgvHeader.Columns(j%).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Next j%
            Next i%
            ' AssumeSupport hides the CCode and Multiplier rows.
            If WRDBImport.AssumeSupport Then
                For i% = 1 To 2
                    dgvHeader.Rows(i%).Visible = False
                Next i%
            End If
        End With
        Initializing = False
    End Sub
    ''' <summary>
    ''' Writes the current settings as INI text, using the same sections and keys that ReadHeader
    ''' reads back.
    ''' </summary>
    Private Sub SaveHeader(ByVal HeaderFile As String)
        GetHeaderFromForm()
        ' Deleting first means the file holds only what is written now, so column keys beyond the
        ' current NumCols from an earlier save cannot remain.
        If My.Computer.FileSystem.FileExists(HeaderFile) Then My.Computer.FileSystem.DeleteFile(HeaderFile)
        Dim IniFile As New IniFile.clsIniFile(HeaderFile, True)
        With WRDBImport
            IniFile.SetKeyText("General", "UseHeadings", CStr(.UseHeadings))
            IniFile.SetKeyText("General", "CCode", .CCode)
            IniFile.SetKeyText("General", "Description", .Description)
            IniFile.SetKeyText("General", "DST", CStr(.DST))
            ' The format is saved so that ReadHeader takes the same parsing branch on reload.
            IniFile.SetKeyText("General", "Format", CStr(.DataFormat))
            IniFile.SetKeyText("General", "Increment", CStr(.Increment))
            IniFile.SetKeyText("General", "IncrementType", CStr(.IncrementType))
            IniFile.SetKeyText("General", "Month", CStr(.DataMonth))
            IniFile.SetKeyText("General", "Multiplier", CStr(.Multiplier))
            IniFile.SetKeyText("General", "NumCols", CStr(.NumCols))
            IniFile.SetKeyText("General", "OtherDelimiter", .OtherDelimiter)
            IniFile.SetKeyText("General", "PCode", .PCode)
            IniFile.SetKeyText("General", "StationID", .StationID)
            IniFile.SetKeyText("General", "Time", .DataTime)
            IniFile.SetKeyText("General", "Day", CStr(.DataDay))
            IniFile.SetKeyText("General", "Year", CStr(.DataYear))
            IniFile.SetKeyText("General", "ValidateSupport", CStr(.ValidateSupport))
            IniFile.SetKeyText("General", "ConvertRCodes", .RCodeConvGroup)
            IniFile.SetKeyText("General", "CultureName", .CultureName)
            IniFile.SetKeyText("General", "Agency", .DataAgency)
            IniFile.SetKeyText("General", "PCodeGroup", .PCodeGroup)
            IniFile.SetKeyText("General", "StationGroup", .StationGroup)
            IniFile.SetKeyText("General", "LEW_Pct", .LEW_Pct)
            IniFile.SetKeyText("General", "Depth_M", .Depth_M)
            ' Per-column keys are 1-based, so column 0 is written as key 1.
            For j% = 0 To .NumCols - 1

                IniFile.SetKeyText("CCodes", (j% + 1), .CCodes(j%))
                IniFile.SetKeyText("Columns", (j% + 1), .Columns(j%))
                IniFile.SetKeyText("Multipliers", (j% + 1), .Multipliers(j%))
                IniFile.SetKeyText("ConversionGroups", (j% + 1), .ConversionGroups(j%))
                IniFile.SetKeyText("Filters", (j% + 1), .Filters(j%))
            Next j%
            ' Tabs are written as '<TAB>' and turned back into tabs by ReadHeader.
            IniFile.SetKeyText("General", "Delimiter", .Delimiters.Replace(vbTab, "<TAB>"))
            IniFile.Save("")
        End With
    End Sub
    ''' <summary>
    ''' The two grids mirror each other's horizontal scroll; the widths matched in PreviewData keep
    ''' their columns aligned.
    ''' </summary>
    Private Sub dgvData_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgvData.Scroll
        dgvHeader.HorizontalScrollingOffset = dgvData.HorizontalScrollingOffset
    End Sub
    Private Sub dgvHeader_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgvHeader.Scroll
        Me.dgvData.HorizontalScrollingOffset = dgvHeader.HorizontalScrollingOffset
    End Sub
    ''' <summary>
    ''' Opens the import file in an external program. Plain text types go through the shell command
    ''' 'write', .dat files raise an error that is reported below, and all other files open in their
    ''' associated application.
    ''' </summary>
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        Try
            Dim ext As String
            With Me.WRDBImport
                ext = Path.GetExtension(.ImportFilename).ToLower
                Select Case ext
                    Case ".txt", ".csv", ".rdb", ".out", ".air"
                        Shell(String.Format("write ""{0}""", .ImportFilename), AppWinStyle.NormalFocus)
                    Case ".dat"
                        Throw New IO.IOException("Unable to preview YSI data files.")
                    Case Else
                        ' Try something; if it doesn't work, give an error
                        Process.Start(.ImportFilename)
                End Select
            End With


        Catch ex As Exception
            ErrorMsg("Unable to view import file: " & Me.WRDBImport.ImportFilename & "; the required application may not be installed on your system. For example, if the import file is a Paradox .db file, you need to have the Paradox application installed to view it.", ex)
        End Try
    End Sub

#End Region
End Class
