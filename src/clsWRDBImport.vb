' Reads a water-quality import file of any supported kind, maps each column heading onto a WRDB
' data-table field or a support-table field, and writes a tab-delimited Data.txt plus one text
' file per support table in PrivateDir. Assigning ImportFilename runs SetDataSource, which picks a
' reader from the file extension or first line. ShowPreview or ShowDataEntry then drives the forms
' and calls Import. Import runs MapColumnsToFields to fill arFieldMapping, then streams every
' record through ImportRecord and CheckSupportTable. Those methods share arExportData, ValidList,
' ValidHeading and the open support-file numbers in filSupport. SetValidList must run before
' mapping so that columns named after stations or PCodes can be recognised.
Imports System.Text
Imports WRDB.Project
Imports WRDB.DataSource
Imports System.Drawing.Printing
Imports System.Globalization

Partial Public Class clsWRDBImport
	Implements IDisposable

    ''' <summary>
    ''' Table numbers used as indexes into ValidList, filSupport, arFieldWidth and the first
    ''' dimension of arExportData. Values 1 to 6 are left out so that tables 7 to 19 match the
    ''' enumGroups values of the same tables. TableName(table - 1) gives each support table's output
    ''' file name, such as "Stations" for 7. tMaxTable is the same value as tValidationTable.
    ''' </summary>
    Public Enum enumTables
        tDataTable = 0 '0
        tStationTable = 7
        tPCodeTable = 8
        tCCodeTable = 9
        tRCodeTable = 10
        tQCodeTable = 11
        tBranchTable = 12
        tStationGroupTable = 13
        tPCodeGroupTable = 14
        tConvGroupTable = 15
        tAgencyTable = 16
        tFIPSCodes = 17
        tWQXMethods = 18
        tValidationTable = 19
        tMaxTable = 19
    End Enum

    ''' <summary>
    ''' Kinds of column heading, each an index into ValidHeading. MapColumnsToFields tries the
    ''' groups in this order and keeps the first one whose list holds the heading. gNotApplicable
    ''' marks a column that maps straight to a table field.
    ''' </summary>
    Public Enum enumGroups
        gDataTable = 0
        gDateFields = 1
        gDayFields = 2
        gHourFields = 3
        gMonthFields = 4
        gStoretFields = 5
        gConvertFields = 6
        gStationTable = 7
        gPCodeTable = 8
        gCCodeTable = 9
        gRCodeTable = 10
        gQCodeTable = 11
        gBranchTable = 12
        gStationGroupTable = 13
        gPCodeGroupTable = 14
        gConvGroupTable = 15
        gAgencyTable = 16
        gFIPSCodeTable = 17
        gWQXMethodTable = 18
        gValidationTable = 19
        gStationList = 20
        gPCodeList = 21
        gIgnore = 22
        gMaxGroup = 22
        gNotApplicable = -1
    End Enum

    ''' <summary>
    ''' Field numbers restart at 1 for every table, each prefix letter naming its table. Each value
    ''' is the 1-based position of the name in that table's semicolon list built in New, and it is
    ''' also the second index into arExportData. Equal numbers such as dStation_ID and sStation_ID
    ''' (both 1) only differ by the table they are paired with. The t values count positions in the
    ''' date-field list, and the o values count positions in the Storet list.
    ''' </summary>
    Private Enum enumFields
        dStation_ID = 1
        dDate_Time = 2
        dPCode = 3
        dLEW_Pct = 4
        dDepth_M = 5
        dCCode = 6
        dSCode = 7
        dLCode = 8
        dQCode = 9
        dAgency = 10
        dRCode = 11
        dResult = 12
        dValidated = 13
        dCreate_Update = 14
        dTrack_ID = 15
        sStation_ID = 1
        sStation_Name = 2
        sStation_Type = 3
        sData_Freq = 4
        sLatitude = 5
        sLongitude = 6
        sElevation = 7
        sBranch_ID = 8
        sRiver_Mile = 9
        sDr_Area = 10
        sAgency = 11
        sRef_ID = 12
        sRemarks = 13
        sOther = 14
        sConvert_Station_ID = 15
        sHUC = 16
        sReach_ID = 17
        sWaterBody = 18
        sBasin_Name = 19
        sCounty_Name = 20
        sEcoRegion = 21
        sPlanRegion = 22
        sFIPS_Code = 23
        sState = 24
        sCreate_Update = 25
        pPCode = 1
        pAnal_Name = 2
        pUnits = 3
        pTest_Method = 4
        pDet_Limit = 5
        pSig_Figs = 6
        pMin_Limit = 7
        pMax_Limit = 8
        pMin_Criteria = 9
        pMax_Criteria = 10
        pFormat_Str = 11
        pConvert_PCode = 12
        pConvert_Units = 13
        pConvert_Mult = 14
        pWQX_CharacteristicName = 15
        pWQX_ResultSampFraction = 16
        pWQX_ResultMeasureUnit = 17
        pWQX_AnalyticalMethodIDContext = 18
        pWQX_AnalyticalMethodID = 19
        pWQX_AnalyticalMethodName = 20
        pWQX_AnalyticalMethodQualifType = 21
        pWQX_AnalyticalMethodDesc = 22
        pCreate_Update = 23
        cCCode = 1
        cCCode_Name = 2
        cDescription = 3
        cConvert_CCode = 4
        rRCode = 1
        rDescription = 2
        rConvert_RCode = 3
        rCalc_Stats = 4
        rNondetect_PCode = 5
        rNondetect_Result = 6
        rDetect_Mult = 7
        qQCode = 1
        qQCode_Name = 2
        qDescription = 3
        sgStationGroup = 1
        sgStation_ID = 2
        pgPCodeGroup = 1
        pgPCode = 2
        cgConvGroup = 1
        cgConvFrom = 2
        cgConvTo = 3
        bBranch_ID = 1
        bBranch_Name = 2
        bDS_Branch_ID = 3
        bDS_Branch_RM = 4
        aAgency = 1
        aAgency_Name = 2
        aDescription = 3
        fFIPS_Code = 1
        fCounty_Name = 2
        fState = 3
        wWQX_AnalyticalMethodIDContext = 1
        wWQX_AnalyticalMethodID = 2
        wWQX_AnalyticalMethodName = 3
        wWQX_AnalyticalMethodQualifType = 4
        wWQX_AnalyticalMethodDesc = 5
        vField_Name = 1
        vValid_Value = 2
        vDescription = 3
        tDate_Time = 1
        tDate = 2
        tTime = 3
        tTime_DST = 4
        tJulian = 5
        tDate_Time_Comb = 6
        tDate_YMD = 7
        tYear = 8
        tMonth = 9
        tDay = 10
        tHour = 11
        tMinute = 12
        oPCode_Storet = 1
        oRCode_Storet = 2
        oStation_ID_Storet = 3
        oAgency_Storet = 4
        oUnits_Storet = 5
    End Enum

    ''' <summary>
    ''' Specifies the basic numeric structure of the data.
    ''' </summary>
    Public Enum enumFormat
        ''' <summary>
        ''' Marks a text file whose first line begins with TABULAR; SetDataSource opens it as
        ''' tab-delimited text without headings.
        ''' </summary>
        Tabular = 0
        ''' <summary>
        ''' Each day of a month is a different record.
        ''' </summary>
        HourDay = 1
        ''' <summary>
        ''' Each Date/Time combination is a different record.
        ''' </summary>
        DateHour = 2
        ''' <summary>
        ''' Each month is a different record.
        ''' </summary>
        DayMonth = 3
        ''' <summary>
        ''' Data are already in WRDB data table.
        ''' </summary>
        DataTable = 4
        ''' <summary>
        ''' Data are in USGS/NWIS format.
        ''' </summary>
        USGS = 5
        PCS = 6
        ''' <summary>
        ''' Data are in EPA WQX format
        ''' </summary>
        WQX = 7
    End Enum

    ''' <summary>
    ''' One entry per input column in arFieldMapping. TableNum and FieldNum give where the value
    ''' lands. GroupNum records which heading group matched, and is gNotApplicable for plain table
    ''' fields. ItemNum is the position inside that group's list, such as the day number of a "Day
    ''' n" column.
    ''' </summary>
    Private Structure FieldMappingType
        Public TableNum As enumTables
        Public FieldNum As enumFields
        Public GroupNum As enumGroups
        Public ItemNum As enumFields
    End Structure

    ''' <summary>
    ''' Works with Increment. With incrRow, Import discards Increment - 1 rows after every imported
    ''' row. With incrTime, it reads every row.
    ''' </summary>
    Public Enum enumIncrement
        incrRow
        incrTime
    End Enum

    ''' <summary>
    ''' One value pulled from a row that carries several results; AddResult fills every member
    ''' except Station.
    ''' </summary>
    Private Structure ResultType
        Dim Result As String ' Actual result value, after CheckResult function
        Dim Mult As String ' Name of Multiplier (EMAP or variable), after CheckResult function
        Dim CCode As String ' Name of CCode
        Dim PCode As String ' Name of PCode
        Dim _Month As Short 'month field if appropriate
        Dim _Day As Short   'day field if appropriate
        Dim _Hour As Short  'hour field if appropriate
        Dim Station As String ' Station of a column named after a station, else ""
    End Structure

    Public Enum enumDelimiters
        delComma = 0
        delTab = 1
        delSpace = 2
        delOther = 3
    End Enum

    ''' <summary>
    ''' Allowed result range per PCode, kept in dcResultMinMax.
    ''' </summary>
    Private Structure structMinMax
        Public Min As Double
        Public Max As Double
    End Structure

    ''' <summary>
    ''' When True, ShowPreview reads a saved header instead of showing the preview form, and Import
    ''' walks every table of the source instead of only the active one.
    ''' </summary>
    Private mvarSkipPreview As Boolean
    Public Property SkipPreview() As Boolean
        Get
            Return mvarSkipPreview
        End Get
        Set(ByVal value As Boolean)
            mvarSkipPreview = value
        End Set
    End Property

    Private mvarUseHeadings As Boolean
    Private mvarDescription As String
    Private mvarDelimiters As String
    Private mvarStationID As String 'default
    Private mvarStationGrp As String 'default
    Private mvarPCode As String 'default
    Private mvarPCodeGrp As String 'default
    Private mvarCCode As String 'default
    Private mvarMultiplier As Double 'default
    Private mvarAgency As String 'default
    ''' <summary>
    ''' Set by SetDataSource from the reader's field count; it bounds every loop over the per-column
    ''' arrays below.
    ''' </summary>
    Private mvarNumCols As Integer 'number of columns in a data file
    Private mvarIncrement As Integer '-= number of months/days/whatever
    Private mvarIncrementType As enumIncrement 'increment by row or time
    Private mvarMonth As Integer
    Private mvarDay As Integer
    Private mvarYear As Integer
    Private mvarTime As String 'default
    Private mvarLEW As String 'default
    Private mvarDepth As String 'default
    Private mvarDST As Boolean 'daylight saving?
    ''' <summary>
    ''' Per-column arrays indexed by column number; with bounds of 250 they hold at most 251
    ''' columns.
    ''' </summary>
    Private mvarColumns(250) As String 'column headings
    Private mvarCCodes(250) As String
    Private mvarMultipliers(250) As String
    Private mvarConversionGroups(250) As String
    Private mvarFilters(250) As String
    Private mvarOtherDelimiter As String
    Private mvarValidateSupport As Boolean
    Private mvarRCodeConvGroup As String
    Private mvarPCodeConvGroup As String

    ''' <summary>
    ''' Reset to zero at the start of each Import call and reported in its summary.
    ''' </summary>
    Private mvarNumRecordsImported As Integer
    Public ReadOnly Property NumRecordsImported() As Integer
        Get
            Return mvarNumRecordsImported
        End Get
    End Property

    Private mvarProceedWithImport As Boolean
    Private mvarBypassImport As Boolean
    Private mvarAutoContinue As Boolean
    Private mvarAutoContinueDelay As Single
    Private mvarFormat As enumFormat
    Private mvarDataSource As clsData
    Private mvarBMDSegIndex As Integer
    Private mvarWDMDatasetIndex As Integer
    Private mvarWDMScenario As String
    Private mvarGridFont As Font
    Private mvarCultureName As String

    Private mvar_StationName As String 'import value
    Private mvar_StationType As String 'import value
    Private mvar_HUC As String 'import value
    Private mvar_Latitude As Double 'import value
    Private mvar_Longitude As Double 'import value
    Private mvar_DrArea As Double
    Private mvar_Agency As String
    Private mvar_PCodes As New Dictionary(Of String, String)

    Private cnImport As OleDb.OleDbConnection
    Private cmdImport As OleDb.OleDbCommand

    Private mvarImportFilename As String
    Private mvarDataTable As String
    Private mvarPrivateDir As String

    Friend printDoc As PrintDocument

    Friend Property DataFormat() As enumFormat
        Get
            Return mvarFormat
        End Get
        Set(ByVal value As enumFormat)
            mvarFormat = value
        End Set
    End Property

    Friend Property WRDBDataSource() As clsData
        Get
            Return mvarDataSource
        End Get
        Set(ByVal value As clsData)
            mvarDataSource = value
        End Set
    End Property

    Public Property DataTable() As String
        Get
            Return mvarDataTable
        End Get
        Set(ByVal value As String)
            mvarDataTable = value
        End Set
    End Property

    ''' <summary>
    ''' Setting a name replaces the data source at once, which can open dialogs (Excel sheet choice,
    ''' LSPC warning).
    ''' </summary>
    Public Property ImportFilename() As String
        Get
            Return mvarImportFilename
        End Get
        Set(ByVal value As String)
            mvarImportFilename = value
            SetDataSource()
        End Set
    End Property

    Private mvarImportProgress As Double
    Public ReadOnly Property ImportProgress As Double
        Get
            Return mvarImportProgress
        End Get
    End Property

    ''' <summary>
    ''' Builds mvarDataSource for the current file and sets mvarFormat and mvarNumCols. Excel
    ''' workbooks are first saved to a temp text file. If that text starts with a format keyword it
    ''' is read as text; otherwise the workbook itself is opened at the chosen sheet. Database-like
    ''' files get a reader from clsData.Instantiate. Other text files are classified from their
    ''' first line. On cancel mvarDataSource is left Nothing, which ShowPreview checks.
    ''' </summary>
    Private Sub SetDataSource()
        ' A list joined by ";" is split by ShowPreview, which assigns the names one at a time.
        If mvarImportFilename = "" Or mvarImportFilename.Contains(";") Then Exit Sub

        'clean up old data source
        If Not mvarDataSource Is Nothing Then mvarDataSource.Dispose()

        'instantiate new datasource based on filename or ImportFormat if clipboard
        mvarFormat = enumFormat.DataTable
        Dim SheetName As String = ""
        Dim Ext As String = IO.Path.GetExtension(mvarImportFilename).ToUpper

        ' The sheet is always exported to TempPath as text so its first line can be tested.
        If Ext = ".XLS" Or Ext = ".XLSX" Or Ext = ".XLSM" Then 'excel--select a tab and save that sheet to a txt file
            If Not My.Computer.FileSystem.DirectoryExists(clsProject.TempPath) Then My.Computer.FileSystem.CreateDirectory(clsProject.TempPath)

            Dim filTempFile As String = clsProject.TempPath & "\" & IO.Path.GetFileNameWithoutExtension(mvarImportFilename) & ".txt"

            Dim xls As New MSExcel.clsExcel(mvarImportFilename)

            'select from available sheets
            If xls.SheetNames.Count = 1 Then
                SheetName = xls.SheetNames(0)
            Else
                Dim frmSel As New frmSelect(False)
                frmSel.Text = "Select Desired Sheet"
                frmSel.lstItems.Items.AddRange(xls.SheetNames.ToArray)
                If frmSel.ShowDialog = DialogResult.Cancel Then xls.Close() : mvarDataSource = Nothing : Exit Sub
                SheetName = frmSel.lstItems.Text
                frmSel = Nothing
            End If

            xls.SaveAsText(SheetName, filTempFile)
            xls.Close()

            'are we dealing with an actual data file or a data quality table?
            Dim srXLS As New IO.StreamReader(filTempFile)
            ' ReadLine returns Nothing on an empty sheet, so If substitutes "" before ToUpper.
            Dim Header As String = If(srXLS.ReadLine, "").ToUpper
            If Header.StartsWith("TABULAR") Or Header.StartsWith("HOURDAY") Or _
               Header.StartsWith("DATEHOUR") Or Header.StartsWith("DAYMONTH") Then
                ' Pointing the import at the temp text and changing Ext sends control to the text
                ' branch below, which reads the format keyword again.
                mvarImportFilename = filTempFile 'it's an actual data file that has been saved as a txt
                Ext = ".TXT"
            End If
            srXLS.Close()
            srXLS.Dispose()
        End If

        Select Case Ext
            ' These types need no header test; the reader fits the file type.
            Case ".MDB", ".DB", ".DBF", ".BMD", ".DSS", ".DAT" 'make actual datasource object for direct mapping
                mvarDataSource = clsData.Instantiate(mvarImportFilename)

            ' Reached only for a sheet without a format keyword, so the workbook is read directly
            ' at the sheet picked above.
            Case ".XLS", ".XLSX", ".XLSM" 'make actual database object for direct mapping
                mvarDataSource = clsData.Instantiate(mvarImportFilename)
                mvarDataSource.ActiveTable = SheetName

            ' Cancelling the warning leaves the data source Nothing, ending the import in
            ' ShowPreview.
            Case ".OUT", ".AIR" 'LSPC Data input/output files
                mvarDataSource = clsData.Instantiate(mvarImportFilename)
                If WarningMsg("Note that all LSPC files in the selected folder will be imported and you " & _
                    "must explicitly map each LSPC column to the desired PCode. You may want to use " & _
                    "the more powerful LSPC/EFDC import tool available on the Edit | Import menu which " & _
                    "will you choose selected stations and PCodes, map them to values used in this " & _
                    "Project, and perform filtering.\n\n" & _
                    "Do you want to continue with import anyway?", "", Nothing, False, "WRDB Warning") = DialogResult.Cancel Then
                    mvarDataSource = Nothing
                    Exit Sub
                End If

            Case ".WDM"
                mvarDataSource = New clsDataWDM
                mvarDataSource.Initialize(mvarImportFilename)
                ' With a PCode conversion group chosen, every column whose field name is "PCode"
                ' gets that group in the slot of the same index.
                If mvarPCodeConvGroup <> "(None)" Then
                    'take care of default value for PCode conversion group here..
                    'because not in preview form for .wdm files
                    For i As Integer = 0 To mvarDataSource.FieldNames.Count - 1
                        If mvarDataSource.FieldNames(i) = "PCode" Then mvarConversionGroups(i) = mvarPCodeConvGroup
                    Next
                End If

            ' The first line, uppercased, decides the format. A missing line leaves Header empty,
            ' which matches no keyword.
            Case Else 'figure it out by loading header of text file
                Dim sr As New IO.StreamReader(mvarImportFilename)
                Dim Header As String = ""
                If Not sr.EndOfStream Then Header = sr.ReadLine.ToUpper
                sr.Close()
                ' The four WRDB text layouts are always read as tab-delimited without headings,
                ' whatever Delimiters holds.
                If Header.StartsWith("TABULAR", StringComparison.OrdinalIgnoreCase) Then 'WRDB Tabular format text file
                    mvarFormat = enumFormat.Tabular
                    mvarDataSource = New clsDataText
                    CType(mvarDataSource, clsDataText).Initialize(mvarImportFilename, vbTab, False, False)
                ElseIf Header.StartsWith("HOURDAY", StringComparison.OrdinalIgnoreCase) Then
                    mvarFormat = enumFormat.HourDay
                    mvarDataSource = New clsDataText
                    CType(mvarDataSource, clsDataText).Initialize(mvarImportFilename, vbTab, False, False)
                ElseIf Header.StartsWith("DATEHOUR", StringComparison.OrdinalIgnoreCase) Then
                    mvarFormat = enumFormat.DateHour
                    mvarDataSource = New clsDataText
                    CType(mvarDataSource, clsDataText).Initialize(mvarImportFilename, vbTab, False, False)
                ElseIf Header.StartsWith("DAYMONTH", StringComparison.OrdinalIgnoreCase) Then
                    mvarFormat = enumFormat.DayMonth
                    mvarDataSource = New clsDataText
                    CType(mvarDataSource, clsDataText).Initialize(mvarImportFilename, vbTab, False, False)
                ElseIf Header.StartsWith("<WQX>", StringComparison.OrdinalIgnoreCase) Then 'EPA WQX
                    mvarFormat = enumFormat.WQX
                    mvarDataSource = New clsDataStoretXML
                    CType(mvarDataSource, clsDataStoretXML).Initialize(mvarImportFilename)
                Else 'see if we've got a USGS .rdb text file
                    sr = New IO.StreamReader(mvarImportFilename)
                    If Not sr.EndOfStream Then
                        Dim sTest As String = sr.ReadLine

                        Do
                            If IO.Path.GetExtension(mvarImportFilename).ToLower = ".rdb" OrElse _
                                    (Header.StartsWith("#") And sTest.Contains("usgs.gov")) Then
                                mvarFormat = enumFormat.USGS
                                mvarUseHeadings = True
                                mvarDelimiters = vbTab
                                Exit Do
                            End If

                            sTest = sr.ReadLine
                        Loop Until sr.EndOfStream OrElse Not sTest.StartsWith("#")
                    End If
                    sr.Close()
                    sr.Dispose()
                    sr = Nothing
                    ' A first line that does not begin with a number, so Val gives 0, is taken as
                    ' headings. For example "Station,Date" gives 0 and turns headings on, while
                    ' "12.5,3" gives 12.5 and leaves the setting as it was.
                    If Not (mvarFormat = enumFormat.USGS) Then If Val(Header) = 0 Then mvarUseHeadings = True
                    mvarDataSource = New clsDataText
                    CType(mvarDataSource, clsDataText).Initialize(mvarImportFilename, mvarDelimiters, mvarUseHeadings, mvarFormat = enumFormat.DataTable Or mvarFormat = enumFormat.USGS)
                End If
        End Select

        mvarNumCols = mvarDataSource.FieldNames.Count
    End Sub


    Private mvarAssumeSupport As Boolean
    Public Property AssumeSupport() As Boolean
        Get
            Return mvarAssumeSupport
        End Get
        Set(ByVal value As Boolean)
            mvarAssumeSupport = value
        End Set
    End Property

    ''' <summary>
    ''' On first read it creates &lt;Temp&gt;\WRDB\Import\ if needed. The setter appends a trailing
    ''' backslash and creates the folder, so callers can always join a file name directly.
    ''' </summary>
    Public Property PrivateDir() As String
        Get
            If mvarPrivateDir = "" Then
                mvarPrivateDir = My.Computer.FileSystem.SpecialDirectories.Temp & "\WRDB\"
                If Not My.Computer.FileSystem.DirectoryExists(mvarPrivateDir) Then My.Computer.FileSystem.CreateDirectory(mvarPrivateDir)
                mvarPrivateDir = mvarPrivateDir & "Import\"
                If Not My.Computer.FileSystem.DirectoryExists(mvarPrivateDir) Then My.Computer.FileSystem.CreateDirectory(mvarPrivateDir)
            End If
            Return mvarPrivateDir
        End Get
        Set(ByVal value As String)
            If Not value.EndsWith("\") Then value &= "\"
            If Not My.Computer.FileSystem.DirectoryExists(value) Then My.Computer.FileSystem.CreateDirectory(value)
            mvarPrivateDir = value
        End Set
    End Property

    Dim mvarDataFieldList As String
    ''' <summary>
    ''' This list and the ones below are built in New; the position of a name in its semicolon list
    ''' equals its enumFields value.
    ''' </summary>
    Friend ReadOnly Property DataFieldList As String
        Get
            Return mvarDataFieldList
        End Get
    End Property

    Dim mvarDateFieldList As String
    Friend ReadOnly Property DateFieldList As String
        Get
            Return mvarDateFieldList
        End Get
    End Property

    Dim mvarDayList As String
    Friend ReadOnly Property DayList As String
        Get
            Return mvarDayList
        End Get
    End Property

    Dim mvarHourList As String
    Friend ReadOnly Property HourList As String
        Get
            Return mvarHourList
        End Get
    End Property

    Dim mvarMonthList As String
    Friend ReadOnly Property MonthList As String
        Get
            Return mvarMonthList
        End Get
    End Property

    Dim mvarStoretFieldList As String
    Friend ReadOnly Property StoretFieldList As String
        Get
            Return mvarStoretFieldList
        End Get
    End Property

    Dim mvarConvertFieldList As String
    Friend ReadOnly Property ConvertFieldList As String
        Get
            Return mvarConvertFieldList
        End Get
    End Property

    Dim mvarStationFieldList As String
    Friend ReadOnly Property StationFieldList As String
        Get
            Return mvarStationFieldList
        End Get
    End Property

    Dim mvarPCodeFieldList As String
    Friend ReadOnly Property PCodeFieldList As String
        Get
            Return mvarPCodeFieldList
        End Get
    End Property

    Dim mvarCCodeFieldList As String
    Friend ReadOnly Property CCodeFieldList As String
        Get
            Return mvarCCodeFieldList
        End Get
    End Property

    Dim mvarRCodeFieldList As String
    Friend ReadOnly Property RCodeFieldList As String
        Get
            Return mvarRCodeFieldList
        End Get
    End Property

    Dim mvarQCodeFieldList As String
    Friend ReadOnly Property QCodeFieldList As String
        Get
            Return mvarQCodeFieldList
        End Get
    End Property

    Dim mvarBranchFieldList As String
    Friend ReadOnly Property BranchFieldList As String
        Get
            Return mvarBranchFieldList
        End Get
    End Property

    Dim mvarStationGroupFieldList As String
    Friend ReadOnly Property StationGroupFieldList As String
        Get
            Return mvarStationGroupFieldList
        End Get
    End Property

    Dim mvarPCodeGroupFieldList As String
    Friend ReadOnly Property PCodeGroupFieldList As String
        Get
            Return mvarPCodeGroupFieldList
        End Get
    End Property

    Dim mvarConvGroupFieldList As String
    Friend ReadOnly Property ConvGroupFieldList As String
        Get
            Return mvarConvGroupFieldList
        End Get
    End Property

    Dim mvarAgencyFieldList As String
    Friend ReadOnly Property AgencyFieldList As String
        Get
            Return mvarAgencyFieldList
        End Get
    End Property

    Dim mvarFIPSCodeFieldList As String
    Friend ReadOnly Property FIPSCodeFieldList As String
        Get
            Return mvarFIPSCodeFieldList
        End Get
    End Property

    Dim mvarWQXMethodFieldList As String
    Friend ReadOnly Property WQXMethodFieldList As String
        Get
            Return mvarWQXMethodFieldList
        End Get
    End Property

    Dim mvarValidationFieldList As String
    Friend ReadOnly Property ValidationFieldList As String
        Get
            Return mvarValidationFieldList
        End Get
    End Property

    Dim mvarIgnoreFieldList As String
    Friend ReadOnly Property IgnoreFieldList As String
        Get
            Return mvarIgnoreFieldList
        End Get
    End Property

    Friend Property ProceedWithImport() As Boolean
        Get
            Return mvarProceedWithImport
        End Get
        Set(ByVal value As Boolean)
            mvarProceedWithImport = value
        End Set
    End Property

    ''' <summary>
    ''' A text reader is reopened at once so that the change in header handling takes effect on the
    ''' next read.
    ''' </summary>
    Public Property UseHeadings() As Boolean
        Get
            Return mvarUseHeadings
        End Get
        Set(ByVal value As Boolean)
            mvarUseHeadings = value
            If TypeOf mvarDataSource Is clsDataText Then CType(mvarDataSource, clsDataText).Reopen(mvarDelimiters, mvarUseHeadings)
        End Set
    End Property

    Friend Property Description() As String
        Get
            Return mvarDescription
        End Get
        Set(ByVal value As String)
            mvarDescription = value
        End Set
    End Property

    Friend Property StationID() As String
        Get
            Return mvarStationID
        End Get
        Set(ByVal value As String)
            mvarStationID = value
        End Set
    End Property

    Friend Property StationGroup() As String
        Get
            Return mvarStationGrp
        End Get
        Set(ByVal value As String)
            mvarStationGrp = value
        End Set
    End Property

    Friend Property PCode() As String
        Get
            Return mvarPCode
        End Get
        Set(ByVal value As String)
            mvarPCode = value
        End Set
    End Property

    Friend Property PCodeGroup() As String
        Get
            Return mvarPCodeGrp
        End Get
        Set(ByVal value As String)
            mvarPCodeGrp = value
        End Set
    End Property

    Friend Property CCode() As String
        Get
            Return mvarCCode
        End Get
        Set(ByVal value As String)
            mvarCCode = value
        End Set
    End Property

    Friend Property DataAgency() As String
        Get
            Return mvarAgency
        End Get
        Set(ByVal value As String)
            mvarAgency = value
        End Set
    End Property

    Friend Property Multiplier() As Double
        Get
            Return mvarMultiplier
        End Get
        Set(ByVal value As Double)
            mvarMultiplier = value
        End Set
    End Property

    Friend Property LEW_Pct() As String
        Get
            Return mvarLEW
        End Get
        Set(ByVal value As String)
            mvarLEW = value
        End Set
    End Property

    Friend Property Depth_M() As String
        Get
            Return mvarDepth
        End Get
        Set(ByVal value As String)
            mvarDepth = value
        End Set
    End Property

    Friend Property NumCols() As Integer
        Get
            Return mvarNumCols
        End Get
        Set(ByVal value As Integer)
            mvarNumCols = value
        End Set
    End Property

    Friend Property Increment() As Integer
        Get
            Return mvarIncrement
        End Get
        Set(ByVal value As Integer)
            mvarIncrement = value
        End Set
    End Property

    Friend Property IncrementType() As enumIncrement
        Get
            Return mvarIncrementType
        End Get
        Set(ByVal value As enumIncrement)
            mvarIncrementType = value
        End Set
    End Property

    Friend Property DataTime() As String
        Get
            Return mvarTime
        End Get
        Set(ByVal value As String)
            mvarTime = value
        End Set
    End Property

    Friend Property DataMonth() As Integer
        Get
            Return mvarMonth
        End Get
        Set(ByVal value As Integer)
            mvarMonth = value
        End Set
    End Property

    Friend Property DataDay() As Integer
        Get
            Return mvarDay
        End Get
        Set(ByVal value As Integer)
            mvarDay = value
        End Set
    End Property

    Friend Property DataYear() As Integer
        Get
            Return mvarYear
        End Get
        Set(ByVal value As Integer)
            mvarYear = value
        End Set
    End Property

    Friend Property DST() As Boolean
        Get
            Return mvarDST
        End Get
        Set(ByVal value As Boolean)
            mvarDST = value
        End Set
    End Property

    Friend Property OtherDelimiter() As String
        Get
            Return mvarOtherDelimiter
        End Get
        Set(ByVal value As String)
            mvarOtherDelimiter = value
        End Set
    End Property

    Default Friend Property Columns(Index As Integer) As String
        Get
            Return mvarColumns(Index)
        End Get
        Set(ByVal value As String)
            mvarColumns(Index) = value
        End Set
    End Property

    Friend Property CCodes(Index As Integer) As String
        Get
            Return mvarCCodes(Index)
        End Get
        Set(ByVal value As String)
            mvarCCodes(Index) = value
        End Set
    End Property

    Friend Property Multipliers(Index As Integer) As String
        Get
            Return mvarMultipliers(Index)
        End Get
        Set(ByVal value As String)
            mvarMultipliers(Index) = value
        End Set
    End Property

    Friend Property ConversionGroups(Index As Integer) As String
        Get
            Return mvarConversionGroups(Index)
        End Get
        Set(ByVal value As String)
            mvarConversionGroups(Index) = value
        End Set
    End Property

    Friend Property Filters(Index As Integer) As String
        Get
            Return mvarFilters(Index)
        End Get
        Set(ByVal value As String)
            mvarFilters(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' Only a real change reopens a text reader with the new delimiter; other readers ignore it.
    ''' </summary>
    Public Property Delimiters() As String
        Get
            Return mvarDelimiters
        End Get
        Set(ByVal value As String)
            If value <> mvarDelimiters Then
                mvarDelimiters = value
                If mvarDataSource.DataType = clsData.enumDataType.dtText Then CType(mvarDataSource, clsDataText).Reopen(mvarDelimiters, mvarUseHeadings)
            End If
        End Set
    End Property

    Public Property ValidateSupport() As Boolean
        Get
            Return mvarValidateSupport
        End Get
        Set(ByVal value As Boolean)
            mvarValidateSupport = value
        End Set
    End Property

    Friend Property RCodeConvGroup() As String
        Get
            Return mvarRCodeConvGroup
        End Get
        Set(ByVal value As String)
            mvarRCodeConvGroup = value
        End Set
    End Property

    ''' <summary>
    ''' Gives "" when no list has been loaded or built for the table yet.
    ''' </summary>
    Friend ReadOnly Property ValidValueList(ByVal TableNum As enumTables) As String
        Get
            If ValidList(TableNum) Is Nothing Then
                Return ""
            Else
                Return ValidList(TableNum).ToString
            End If
        End Get
    End Property

    ''' <summary>
    ''' Replaces the table's list with an uppercased copy. For the station and PCode tables it also
    ''' refreshes the gStationList and gPCodeList headings. As a result, a column named after a
    ''' known station or PCode is mapped as a result column by MapColumnsToFields.
    ''' </summary>
    Public Sub SetValidList(ByVal TableNum As enumTables, ByVal vValidList As String)
        ValidList(TableNum) = New StringBuilder
        ValidList(TableNum).Append(vValidList.ToUpper)

        'update dropdown lists for stations and pcodes
        If TableNum = enumTables.tStationTable Then ValidHeading(enumGroups.gStationList) = ValidList(TableNum).ToString
        If TableNum = enumTables.tPCodeTable Then ValidHeading(enumGroups.gPCodeList) = ValidList(TableNum).ToString
    End Sub

    ''' <summary>
    ''' Both sides are wrapped in semicolons so only whole entries match. For the list "AB;ABC",
    ''' "AB" matches through ";AB;" but "A" does not. Lists are stored uppercase, so TestValue must
    ''' already be uppercase.
    ''' </summary>
    Friend Function FieldListContains(ByVal TableNum As enumTables, ByVal TestValue As String) As Boolean
        If ValidList(TableNum) Is Nothing Then Return False
        Return (";" & ValidList(TableNum).ToString & ";").Contains(";" & TestValue & ";")
    End Function

    ''' <summary>
    ''' Adds only values not already listed; the table's StringBuilder must already exist from
    ''' SetValidList or CheckSupportTable.
    ''' </summary>
    Friend Sub FieldListAdd(ByVal TableNum As enumTables, ByVal TestValue As String)
        If Not FieldListContains(TableNum, TestValue) Then ValidList(TableNum).Append(";" & TestValue)
    End Sub

    Friend Property BypassImport() As Boolean
        Get
            Return mvarBypassImport
        End Get
        Set(ByVal value As Boolean)
            mvarBypassImport = value
        End Set
    End Property

    Friend Property CultureName() As String
        Get
            Return mvarCultureName
        End Get
        Set(ByVal value As String)
            mvarCultureName = value
        End Set
    End Property

    Public Property AutoContinue() As Boolean
        Get
            Return mvarAutoContinue
        End Get
        Set(ByVal value As Boolean)
            mvarAutoContinue = value
        End Set
    End Property

    Public Property AutoIncrement As String = "No Auto Increment"

    Public Property AutoContinueDelay() As Single
        Get
            Return mvarAutoContinueDelay
        End Get
        Set(ByVal value As Single)
            mvarAutoContinueDelay = value
        End Set
    End Property

    Friend Property WDMDataSetIndex() As Integer
        Get
            Return mvarWDMDatasetIndex
        End Get
        Set(ByVal value As Integer)
            mvarWDMDatasetIndex = value
        End Set
    End Property

    Public Property WDMScenario() As String
        Get
            Return mvarWDMScenario
        End Get
        Set(ByVal value As String)
            mvarWDMScenario = value
        End Set
    End Property

    Public Property PCodeConvGroup() As String
        Get
            Return mvarPCodeConvGroup
        End Get
        Set(ByVal value As String)
            mvarPCodeConvGroup = value
        End Set
    End Property

    Friend Property BMDSegIndex() As Integer
        Get
            Return mvarBMDSegIndex
        End Get
        Set(ByVal value As Integer)
            mvarBMDSegIndex = value
        End Set
    End Property

    Friend Property GridFont() As Font
        Get
            Return mvarGridFont
        End Get
        Set(ByVal value As Font)
            mvarGridFont = value
        End Set
    End Property

    Friend Property StationName() As String
        Get
            Return mvar_StationName
        End Get
        Set(ByVal value As String)
            mvar_StationName = value
        End Set
    End Property

    Friend Property StationType() As String
        Get
            Return mvar_StationType
        End Get
        Set(ByVal value As String)
            mvar_StationType = value
        End Set
    End Property

    Friend Property HUC() As String
        Get
            Return mvar_HUC
        End Get
        Set(ByVal value As String)
            mvar_HUC = value
        End Set
    End Property

    Friend Property Latitude() As Double
        Get
            Return mvar_Latitude
        End Get
        Set(ByVal value As Double)
            mvar_Latitude = value
        End Set
    End Property

    Friend Property Longitude() As Double
        Get
            Return mvar_Longitude
        End Get
        Set(ByVal value As Double)
            mvar_Longitude = value
        End Set
    End Property

    Friend Property DrArea() As Double
        Get
            Return mvar_DrArea
        End Get
        Set(ByVal value As Double)
            mvar_DrArea = value
        End Set
    End Property

    Friend Property Agency() As String
        Get
            Return mvar_Agency
        End Get
        Set(ByVal value As String)
            mvar_Agency = value
        End Set
    End Property

    Friend Property PCodes() As Dictionary(Of String, String)
        Get
            Return mvar_PCodes
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            mvar_PCodes = value
        End Set
    End Property

    ''' <summary>
    ''' ValidList is indexed by enumTables and stays Nothing for a table until SetValidList or
    ''' CheckSupportTable creates it. ValidHeading is indexed by enumGroups and holds each group's
    ''' accepted headings.
    ''' </summary>
    Dim ValidList(19) As StringBuilder
    Dim ValidHeading(22) As String
    ''' <summary>
    ''' Opens the progress form, then the manual data-entry form. The import continues only if that
    ''' form returns OK and reports added entries. The progress form's DoImport then runs, and on OK
    ''' its text is appended to the Import Log in My Documents\WRDB. On refusal the progress form is
    ''' closed and disposed. The return value tells whether the import went ahead.
    ''' </summary>
    Public Function ShowDataEntry(ParentForm As Form) As Boolean
        ProgressForm = New frmProgress()
        With ProgressForm
            .WRDBImport = Me
            .Show(ParentForm)
            .BringToFront()
        End With
        PrintText("Note: these status messages are being appended to:")
        PrintText("<My Documents>\WRDB\Import Log.txt")
        PrintText("")

        'show data entry form
        Dim enter As New frmDataEntry(Me)
        ' Both conditions are needed: an OK with nothing entered counts as a refusal.
        mvarProceedWithImport = enter.ShowDialog() = DialogResult.OK And enter.SomeAdded
        enter.Dispose()
        enter = Nothing

        Dim prog As frmProgress = ProgressForm
        With prog
            If mvarProceedWithImport Then
                .DoImport()
                mvarProceedWithImport = (.DialogResult = DialogResult.OK)
                If mvarProceedWithImport Then
                    Dim strDir As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\WRDB"
                    If Not My.Computer.FileSystem.DirectoryExists(strDir) Then My.Computer.FileSystem.CreateDirectory(strDir)
                    ' The True argument opens the log for appending, so earlier sessions are kept.
                    Dim swTemp As New IO.StreamWriter(strDir & "\Import Log.txt", True)
                    swTemp.Write(.TextBox.Text.Replace(vbLf, vbCrLf))
                    swTemp.Close()
                    swTemp.Dispose()
                    swTemp = Nothing
                End If
            Else
                .Close()
                .Dispose()
            End If
        End With

        Return mvarProceedWithImport
    End Function

    ''' <summary>
    ''' Gets one or more file names from an open dialog, or by splitting ImportFilename on ";". The
    ''' dialog's folder and filter index are kept in the registry for the next run. Each file is
    ''' loaded through ImportFilename, previewed or read from the saved header, and imported. The
    ''' first file starts fresh output and later files append to it. Any cancel or failed check
    ''' returns False; otherwise the progress form's DoImport runs and its text is logged.
    ''' </summary>
    Public Function ShowPreview(ParentForm As Form) As Boolean
        Dim strImportFiles() As String = Nothing
        If mvarImportFilename = "" Then
            With New OpenFileDialog
                .Multiselect = True
                .Filter = "All Supported Formats|*.db;*.dbf;*.mdb;*.xls;*.xlsx;*.xlsm;*.txt;*.csv;*.rdb;" & _
            "*.bmd;*.dss;*.wdm;*.out;*.air;*.dat|" & _
            "Paradox (WRDB) Tables (*.db)|*.db|" & _
            "dBase Tables (*.dbf)|*.dbf|" & _
            "Access Database Files (*.mdb)|*.mdb|" & _
            "Excel Spreadsheet Files (*.xls)|*.xls|" & _
            "Excel 2007 Spreadsheet Files (*.xlsx)|*.xlsx|" & _
            "Excel 2007 Macro-Enabled Spreadsheet Files (*.xlsm)|*.xlsm|" & _
            "Tab-delimited Text Files (*.txt)|*.txt|" & _
            "Comma-delimited Text Files (*.csv)|*.csv|" & _
            "USGS/NWIS Text Files (*.rdb)|*.rdb|" & _
            "Binary Modeling Data Files (*.bmd)|*.bmd|" & _
            "COE Data Storage System Files (*.dss)|*.dss|" & _
            "Watershed Data Management Files (*.wdm)|*.wdm|" & _
            "LSPC Output Files (*.out)|*.out|" & _
            "LSPC Input Files (*.air)|*.air|" & _
            "EFDC Output Files (*.out)|*.out|" & _
            "YSI Binary Files (*.dat)|*.dat|" & _
            "All Files (*.*)|*.*"
                .FilterIndex = GetSetting("WRDBImport", "Settings", "FilterIndex", 0)
                .Title = "Open Import File"
                .InitialDirectory = GetSetting("WRDBImport", "Settings", "Directory", _
                    My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\WRDB")
                If .ShowDialog = Windows.Forms.DialogResult.Cancel Then Return False
                strImportFiles = .FileNames
                SaveSetting("WRDBImport", "Settings", "Directory", System.IO.Path.GetDirectoryName(strImportFiles(0)))
                SaveSetting("WRDBImport", "Settings", "FilterIndex", CStr(.FilterIndex))
                .Dispose()
            End With
        Else
            strImportFiles = mvarImportFilename.Split(";"c)
        End If

        ProgressForm = New frmProgress
        With ProgressForm
            .WRDBImport = Me
            .Show(ParentForm)
            .BringToFront()
        End With

        ' False only for the first file, so Import deletes old output and writes headers once;
        ' every later file appends.
        Dim blnARA As Boolean = False
        For x As Integer = 0 To strImportFiles.Length - 1
            If strImportFiles.Length > 1 Then ProgressForm.Text = String.Format("WRDB Import Progress (File {0} of {1})", x + 1, strImportFiles.Length)
            ImportFilename = strImportFiles(x)
            ' Nothing here means SetDataSource was cancelled or could not identify a reader.
            If mvarDataSource Is Nothing Then Return False

            'verify that the file exists
            Dim intBracketIndex As Integer = InStr(mvarImportFilename, " [") 'strip trailing "[extension]" for XLS files to get to the file name
            Dim strImportFile As String
            If intBracketIndex <> 0 Then
                strImportFile = Left(mvarImportFilename, intBracketIndex - 1)
            Else
                strImportFile = mvarImportFilename
            End If
            If (strImportFile = "") Or (Not My.Computer.FileSystem.FileExists(strImportFile)) Then Return False

            Dim frmPreview As New frmPreviewData(Me)

            If mvarSkipPreview Then
                ' Later files of several take the settings that the first file's preview saved.
                If strImportFiles.Length > 1 Then frmPreview.HeaderFile = AppDataPath() & "\LastHeader.hdr"
                ' With preview skipped, the header settings are read back instead of shown, and
                ' the result decides whether to import.
                mvarProceedWithImport = frmPreview.ReadHeader(mvarSkipPreview)
            Else
                frmPreview.BringToFront()
                mvarProceedWithImport = (frmPreview.ShowDialog = DialogResult.OK)
                ' The offer comes only after the first file's preview is accepted. Answering Yes
                ' sets mvarSkipPreview, which changes how the remaining files are read and how
                ' Import picks source tables.
                If mvarProceedWithImport And strImportFiles.Length > 1 And x = 0 Then
                    If MessageBox.Show("You have selected multiple files to import; to you want to bypass the " & _
                        "preview form for each file, and use the just-specified import options and column " & _
                        "assignments for all files (assuming that the format of all selected import " & _
                        "files is identical)?", "WRDB Import", MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question) = DialogResult.Yes Then mvarSkipPreview = True
                End If
            End If

            frmPreview.Dispose()
            frmPreview = Nothing

            If mvarProceedWithImport Then
                Import(blnARA)
                ' A cancel pressed on the progress form during Import stops the rest of the files.
                If ProgressForm.ImportCancelled Then Return False
                blnARA = True
            Else
                'abort import if not "Yes" (OK)
                ProgressForm.Close()
                ProgressForm.Dispose()
                Return False
            End If
        Next

        ' The log note is added to the progress text only after all files are imported, just
        ' before DoImport.
        ProgressForm.TextBox.AppendText(vbNewLine & "Note: these status messages are being appended to:")
        ProgressForm.TextBox.AppendText(vbNewLine & "<My Documents>\WRDB\Import Log.txt")

        With ProgressForm
            If Not mvarProceedWithImport Then
                .Close()
                Return False
            End If
            .DoImport()
            mvarProceedWithImport = (.DialogResult = DialogResult.OK)
            If mvarProceedWithImport Then
                'append to log
                Dim strDir As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\WRDB"
                If Not My.Computer.FileSystem.DirectoryExists(strDir) Then My.Computer.FileSystem.CreateDirectory(strDir)
                Dim swTemp As New IO.StreamWriter(strDir & "\Import Log.txt", True)
                swTemp.Write(.TextBox.Text.Replace(vbLf, vbCrLf))
                swTemp.Close()
                swTemp.Dispose()
                swTemp = Nothing
            End If
        End With

        Return mvarProceedWithImport
    End Function

    ''' <summary>
    ''' Converts the current data source into the output text files. Unless AppendToOutput is set,
    ''' it deletes old output first. In bypass mode it copies the source whole into one table's file
    ''' when every mapped column fits that table. Otherwise it opens Data.txt and each support file,
    ''' maps columns, skips format header rows, and feeds every record to ImportRecord. After each
    ''' source table it adds the default station, PCode and CCode to the support lists. Errors are
    ''' reported through ErrorMsg and not thrown to the caller.
    ''' </summary>
    Friend Sub Import(Optional ByVal AppendToOutput As Boolean = False)
        Dim StartTime As Single, BoxTimer As Single, MapTime As Single
        Dim RecordSet As IO.StreamWriter = Nothing, TempStr As Object

        Try
            PrintText("Name of file imported:")
            PrintText(IIf(mvarImportFilename.Contains("Clipboard.txt"), "<CLIPBOARD>", mvarImportFilename))
            PrintText("")
            mvarNumRecordsImported = 0
            ' Cleared for each file so checks on record dates start over.
            LastRecordDate = Nothing
            ' Timer gives seconds since midnight; the difference is the elapsed time shown in the
            ' summary.
            StartTime = Timer
            ' The preview may already have read rows, so reading starts again at the top.
            mvarDataSource.Rewind()

            ' With neither a station nor a PCode list loaded there is nothing to check values
            ' against, so validation is turned off.
            If ValidList(enumTables.tStationTable) Is Nothing And ValidList(enumTables.tPCodeTable) Is Nothing Then mvarValidateSupport = False

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Open files and add import parameters to files
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If mvarDataTable = "" Then mvarDataTable = PrivateDir & "Data.txt"

            If Not AppendToOutput Then
                If My.Computer.FileSystem.FileExists(mvarDataTable) Then My.Computer.FileSystem.DeleteFile(mvarDataTable)

                'Delete accompanying data files
                For i As enumTables = enumTables.tStationTable To enumTables.tValidationTable
                    If My.Computer.FileSystem.FileExists(PrivateDir & TableName(i - 1) & ".txt") Then My.Computer.FileSystem.DeleteFile(PrivateDir & TableName(i - 1) & ".txt")
                Next
            End If

            If mvarBypassImport Then 'NO PREVIEW, BYPASS KNOWN FILE TO COPY--JUST COPY
                ' Mapping must run first because the table test below reads arFieldMapping.
                If Not MapColumnsToFields(True) Then Exit Sub

                Dim blnDirectImport As Boolean = True
                ' Tries the data table first, then tables 7 to 19. The first table that every
                ' mapped column fits is copied whole, and the import returns. Columns mapped to
                ' the data table or ignored never block a table.
                For TempTable As clsWRDBImport.enumTables = clsWRDBImport.enumTables.tDataTable To clsWRDBImport.enumTables.tMaxTable
                    ' The loop runs from 0 to 19, but tables 1 to 6 are skipped because no table
                    ' uses those numbers.
                    If TempTable = clsWRDBImport.enumTables.tDataTable Or (TempTable >= clsWRDBImport.enumTables.tStationTable And TempTable <= clsWRDBImport.enumTables.tValidationTable) Then
                        blnDirectImport = True
                        ' Choose is 1-based, so TempTable + 1 selects the table's first field,
                        ' which is 1 in every table because field numbers restart per table. The
                        ' next line takes each table's final listed field less one as the upper
                        ' bound; for stations, sCreate_Update 25 gives 24.
                        Dim TempField As enumFields = Choose((TempTable) + 1, enumFields.dStation_ID, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, enumFields.sStation_ID, enumFields.pPCode, enumFields.cCCode, enumFields.rRCode, enumFields.qQCode, enumFields.bBranch_ID, enumFields.sgStationGroup, enumFields.pgPCodeGroup, enumFields.cgConvGroup, enumFields.aAgency, enumFields.fFIPS_Code, enumFields.wWQX_AnalyticalMethodIDContext, enumFields.vField_Name, enumFields.sStation_ID, enumFields.pPCode) 'first field in table
                        Dim TempLastField As enumFields = Choose((TempTable) + 1, enumFields.dTrack_ID, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, enumFields.sCreate_Update, enumFields.pCreate_Update, enumFields.cConvert_CCode, enumFields.rDetect_Mult, enumFields.qDescription, enumFields.bDS_Branch_RM, enumFields.sgStation_ID, enumFields.pgPCode, enumFields.cgConvTo, enumFields.aDescription, enumFields.fState, enumFields.wWQX_AnalyticalMethodDesc, enumFields.vDescription) - 1 'last field in table
                        For i As Integer = 0 To mvarNumCols - 1
                            ' A worked case: a file with Station_ID and Station_Name columns maps
                            ' Station_ID to the data table, because that group is tried first, and
                            ' Station_Name to the station table. The data-table pass fails on
                            ' Station_Name. The station pass accepts both, so the file is copied
                            ' to Stations.txt.
                            If Not (arFieldMapping(i).TableNum = TempTable And arFieldMapping(i).FieldNum >= TempField And arFieldMapping(i).FieldNum <= TempLastField) And Not arFieldMapping(i).TableNum = enumTables.tDataTable And Not arFieldMapping(i).GroupNum = enumGroups.gIgnore Then
                                blnDirectImport = False
                                Exit For
                            End If
                        Next
                        If blnDirectImport Then
                            PrintText("Copying import table for direct import...")
                            System.Windows.Forms.Application.DoEvents()
                            If TempTable = clsWRDBImport.enumTables.tDataTable Then
                                ' The source file is copied unchanged to the output path; no field
                                ' is read or converted.
                                FileCopy(mvarImportFilename, mvarDataTable)
                            Else
                                FileCopy(mvarImportFilename, PrivateDir & TableName(TempTable - 1) & ".txt")
                            End If
                            Exit Sub
                        End If
                    End If
                Next

                'if we've fallen through to this point, then direct import has failed
                If blnDirectImport = False Then
                    PrintText("Unable to perform direct import; invalid field names found.")
                    Exit Sub
                End If
            Else
                'handle .dat from YSI, open in .csv form and show user (otherwise the installation might not recognize the .dat format)
                If mvarDataSource.DataType = clsData.enumDataType.dtYSI Then
                    Try
                        Process.Start(mvarDataSource.FileName)
                    Catch ex As Exception
                        'error means it doesn't recognize ".csv" extension
                    End Try
                End If

                ' ASCII encoding is used for the data file. The header line is written only for
                ' fresh output, and its 15 names follow the order of the d field numbers.
                RecordSet = New IO.StreamWriter(mvarDataTable, AppendToOutput, System.Text.Encoding.ASCII)
                If Not AppendToOutput Then RecordSet.WriteLine("Station_ID~Date_Time~PCode~LEW_Pct~Depth_M~CCode~SCode~LCode~QCode~Agency~RCode~Result~Validated~Create_Update~Track_ID".Replace("~", vbTab))

                PrintText("Will" & IIf(mvarValidateSupport, "", " not") & " validate against Support tables.")

                ' Each support table gets a file number from FreeFile, kept in filSupport, so
                ' CheckSupportTable and the Finally block can reach it. A fresh file starts with a
                ' tab-joined header taken from ValidHeading of the same number.
                For i As Short = enumTables.tStationTable To enumTables.tValidationTable
                    filSupport(i) = FreeFile()
                    FileOpen(filSupport(i), PrivateDir & TableName(i - 1) & ".txt", IIf(AppendToOutput, OpenMode.Append, OpenMode.Output), OpenAccess.Write, OpenShare.LockWrite)
                    If Not AppendToOutput Then  'print support file delimited headers so it can be opened by Excel
                        TempStr = Split(ValidHeading(i), ";")
                        For j As Short = LBound(TempStr) To UBound(TempStr)
                            Print(filSupport(i), IIf(j = LBound(TempStr), "", vbTab) & TempStr(j))
                        Next
                        PrintLine(filSupport(i))
                    End If
                Next

                MapTime = Timer
                'Field list check
                If Not MapColumnsToFields(True) Then
                    mvarDataSource.Close()
                    Exit Sub
                End If

                ' Rows skipped before data, by format: Tabular 5, HourDay, DateHour and DayMonth
                ' 3, DataTable 0, USGS 1. PCS and WQX lie past the Choose list, which gives
                ' Nothing, so 0 rows are skipped.
                Dim NumHeaderRows As Short = Choose((mvarFormat) + 1, 5, 3, 3, 3, 0, 1)
                For HeaderRow As Short = 1 To NumHeaderRows
                    mvarDataSource.Read()
                Next
            End If

            With ProgressForm
                System.Windows.Forms.Application.DoEvents()
                ' One array is reused for every record, holding one slot per mapped column.
                Dim TempRecord(mvarNumCols - 1) As String
                .StartTime = Timer - 0.01
                Dim StartSeg, EndSeg As Integer
                ' With preview skipped, every table of the source is read; when it reports none,
                ' index 0 is still visited once. A source with no active table is read once.
                ' Otherwise only the active table is read, found by its name without brackets,
                ' quotes or "$".
                If mvarSkipPreview Then
                    StartSeg = 0
                    EndSeg = Max({0, mvarDataSource.TableNames.Count - 1})
                ElseIf mvarDataSource.ActiveTable Is Nothing Then
                    StartSeg = 0
                    EndSeg = 0
                Else
                    StartSeg = mvarDataSource.TableNames.IndexOf(RemoveBrackets(mvarDataSource.ActiveTable))
                    EndSeg = StartSeg
                End If
                For Seg As Integer = StartSeg To EndSeg
                    ' Sources that report no table names keep their current table for the single
                    ' pass.
                    If mvarDataSource.TableNames.Count > 0 Then
                        If Not (mvarImportFilename.EndsWith(".wdm", StringComparison.OrdinalIgnoreCase) AndAlso mvarWDMScenario <> "" AndAlso mvarDataSource.TableNames(Seg).ToUpper.Contains(mvarWDMScenario.ToUpper)) Then
                            mvarDataSource.ActiveTable = mvarDataSource.TableNames(Seg)
                        Else
                            Continue For
                        End If
                    End If

                    Do While mvarDataSource.Read
                        ' Counts rows read so warnings can name the record.
                        RecNum += 1

                        ' Copies no more items than the row has or than columns are mapped,
                        ' whichever is smaller.
                        For j As Short = 0 To Min({mvarNumCols, mvarDataSource.NumItems}) - 1
                            TempRecord(j) = mvarDataSource.Items(j)
                        Next

                        ' A False from ImportRecord, like a cancel below, exits the For over
                        ' tables. All remaining tables and this table's support checks are then
                        ' skipped.
                        If ImportRecord(TempRecord, RecordSet) Then
                            ' With incrRow and Increment 3, two rows are discarded after each
                            ' imported row, so rows 1, 4 and 7 are imported. An Increment of 0 or
                            ' 1 discards nothing. Running out of rows ends this table.
                            For re As Integer = 1 To IIf(mvarIncrementType = enumIncrement.incrRow, mvarIncrement, 1) - 1
                                If Not mvarDataSource.Read Then Exit Do
                            Next

                            ' When several tables are walked, progress follows the table index.
                            ' Table 2 of 0 to 4 shows 2 * 100 / 4 = 50. Otherwise the reader's own
                            ' percentage is used.
                            If mvarSkipPreview And EndSeg <> 0 Then
                                mvarImportProgress = Seg * 100 / EndSeg
                            Else
                                mvarImportProgress = mvarDataSource.PercentComplete
                            End If

                            'reporting directly to the Form
                            If (Timer - BoxTimer) > 1 Then
                                System.Windows.Forms.Application.DoEvents()
                                .UpdateProgress(mvarImportProgress)
                                BoxTimer = Timer
                                If .ImportCancelled Then Exit For
                            End If

                        Else
                            Exit For
                        End If
                    Loop

                    ' The default station, PCode and CCode entered on the forms are added to their
                    ' support lists if new; blank defaults are ignored.
                    CheckSupportTable(enumTables.tStationTable, StationID)
                    CheckSupportTable(enumTables.tPCodeTable, PCode)
                    CheckSupportTable(enumTables.tCCodeTable, CCode)
                Next
            End With

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Close all recordsets
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''

            mvarDataSource.Dispose()

            'SUMMARY STATS
            PrintText(String.Format("There were {0} warnings.\nConversion was successful.\n{1} data records were processed.\n{2} support records were added.", IIf(NumWarnings = 0, "NO", NumWarnings), mvarNumRecordsImported, NumSupportRecordsAdded))
            ' The rate divides the record count by the same elapsed seconds shown first.
            PrintText(String.Format("Elapsed time: {0:0.0} seconds ({1:0.0} records per second).", Timer - StartTime, mvarNumRecordsImported / (Timer - StartTime)))
            PrintText("")
        Catch ex As Exception
            ' Errors are only shown; the caller gets a normal return.
            ErrorMsg("", ex)
        Finally
            ' Runs on every exit, including the early Exit Sub paths, so the data writer and the
            ' support file numbers are released.
            If Not RecordSet Is Nothing Then
                RecordSet.Close()
                RecordSet.Dispose()
                RecordSet = Nothing
            End If
            For i As Integer = enumTables.tStationTable To enumTables.tValidationTable
                FileClose(filSupport(i))
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Uppercases the listed fields of the current row for one table, passing over fields that were
    ''' never set.
    ''' </summary>
    Private Sub MakeUpperCase(ByVal Table As enumTables, ByVal ParamArray UpperCaseFields() As enumFields)
        For Each UpperField As enumFields In UpperCaseFields
            If Not (arExportData(Table, UpperField) Is Nothing) Then arExportData(Table, UpperField) = arExportData(Table, UpperField).ToUpper
        Next
    End Sub

    ''' <summary>
    ''' Used by CheckResult to convert the leading result-code character through RCodeConvGroup.
    ''' </summary>
    Public ConvertGroup As clsConvertGroup

    Dim BlankTimeFound As Boolean '= False
    ''' <summary>
    ''' Counts result values dropped by CheckResult because they are one of its sentinel numbers.
    ''' </summary>
    Dim NumStoretIgnored As Integer '= 0
    ''' <summary>
    ''' Increments NumResults first and then fills slot NumResults - 1, so the caller's array must
    ''' already have room. Station is not set here.
    ''' </summary>
    Private Sub AddResult(ByRef ResultList() As ResultType, ByRef NumResults As Short, ByVal Result As String, ByVal PCode As String, ByVal CCode As String, ByVal Mult As String, ByVal _Month As Short, ByVal _Day As Short, ByVal _Hour As Short)
        NumResults = NumResults + 1
        With ResultList(NumResults - 1)
            .Result = Result
            .PCode = PCode
            .CCode = CCode
            .Mult = Mult
            ._Month = _Month
            ._Day = _Day
            ._Hour = _Hour
        End With
    End Sub

    ''' <summary>
    ''' Replaces an empty or "Unknown" value with DefaultValue, unless the default is itself empty.
    ''' For example "" with default "X" becomes "X", while "Unknown" with default "" stays
    ''' "Unknown".
    ''' </summary>
    Private Sub FillRequiredField(ByVal TableNum As enumTables, ByVal FieldNum As enumFields, ByVal DefaultValue As String)
        If arExportData(TableNum, FieldNum) = "" Or arExportData(TableNum, FieldNum) = "Unknown" Then
            If DefaultValue <> "" Then arExportData(TableNum, FieldNum) = DefaultValue
        End If
    End Sub

    ''' <summary>
    ''' Per-column mapping filled by MapColumnsToFields.
    ''' </summary>
    Private arFieldMapping(250) As FieldMappingType
    ''' <summary>
    ''' Values of the row being imported, indexed by table number and field number; 30 leaves room
    ''' for the 25 station fields.
    ''' </summary>
    Private arExportData(19, 30) As String   'from form data to export data
    ''' <summary>
    ''' Maximum text width per table, indexed by field number minus one; CheckSupportTable truncates
    ''' to these widths.
    ''' </summary>
    Private arFieldWidth(19)() As Integer

    Private dcResultMinMax As New Dictionary(Of String, structMinMax)
    ''' <summary>
    ''' Dictionary.Add throws if the PCode already has limits, so each PCode may be set once.
    ''' </summary>
    Public Sub SetValidPCodeLimits(ByVal PCode As String, ByVal Min As Double, ByVal Max As Double)
        Dim MinMax As New structMinMax
        MinMax.Min = Min
        MinMax.Max = Max
        dcResultMinMax.Add(PCode, MinMax)
    End Sub

    ''' <summary>
    ''' A culture name starting with "(", as the default "(Current" does, parses with the current
    ''' culture. Any other name parses with that culture and NumberStyles.Any; for example "de-DE"
    ''' turns "1,5" into 1.5. Double.MinValue marks a failed parse for every caller. An unknown
    ''' culture name makes GetCultureInfo throw.
    ''' </summary>
    Private Function ParseNumber(ByRef Number As String) As Double
        Dim dblParse As Double
        If CultureName.StartsWith("(") Then
            If Double.TryParse(Number, dblParse) Then
                Return dblParse
            Else
                Return Double.MinValue
            End If
        Else
            If Double.TryParse(Number, NumberStyles.Any, CultureInfo.GetCultureInfo(CultureName).NumberFormat, dblParse) Then
                Return dblParse
            Else
                Return Double.MinValue
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the number in Result and the one-character code in RCode. The column multiplier is
    ''' applied first, then the global multiplier. False means the value is skipped: it is blank, a
    ''' no-result word, or text that is neither a number nor a code followed by a number. A code
    ''' with no number gives True with Result left at Double.MinValue.
    ''' </summary>
    Private Function CheckResult(ByVal FieldValue As String, ByVal Multiplier As String, ByRef Result As Double, ByRef RCode As String) As Boolean
        ' A counter kept across calls, separate from the class-level NumWarnings of the same name.
        Static NumWarnings As Integer
        Dim TempChar As Short
        Dim TempNum As Double
        Dim NumDigits As Short, MultDigits As Short
        Dim strMultiplier As String

        Dim TempResult As String = modCommon.TestNull(FieldValue, "").Trim.ToUpper
        'remove carraige returns that got imbedded in text file
        TempResult = Replace(TempResult, vbCr, "")

        '\\ If the result value is blank, don't record it in the data file.
        If TempResult = "" Then
            CheckResult = False
        Else
            '\\ Otherwise, if it's a number, or a number followed by any EMAP
            '\\ Result Code, remove the Result Code and set the Result Code 
            '\\ variable. Remove any words like "NOT DETECTED" and replace with "<",
            '\\ and "TNTC" with ">"
            Result = ParseNumber(TempResult)
            RCode = ""
            ' A plain number can be bogus too.
            If Result = -999999 Or Result = -9999 Or Result = 99999 Then NumStoretIgnored += 1 : Return False
            If Result.CompareTo(Double.MinValue) = 0 Then
                'first check for words instead of characters standing for "<" or ">"
                TempResult = TempResult.ToUpper().Replace("ND", "<").Replace("BDL", "<").Replace("NOT DETECTED", "<").Replace("BELOW DET LIM", "<")
                TempResult = TempResult.ToUpper().Replace("TNTC", ">")

                ' After the word replacements, the remaining text is checked against a list of
                ' no-result entries, which are skipped without a warning.
                If ";NA;N/A;NOT ANALYZED;NO BOTTLE;M;DRY;".Contains(";" & TempResult & ";") Then
                    CheckResult = False
                    Exit Function
                End If

                ' The sentinel values are tested again after the word replacements.
                If ParseNumber(TempResult) = -999999 Or ParseNumber(TempResult) = -9999 Or ParseNumber(TempResult) = 99999 Then
                    NumStoretIgnored += 1
                    Return False 'abort since value is bogus
                End If

                '\\ If the first character is a system-specific Result Code, convert it.
                If RCodeConvGroup <> "(None)" Then
                    Dim tmpRCode As String = TempResult.Substring(0, 1)
                    ConvertGroup.ConvertValue(RCodeConvGroup, tmpRCode)
                    Mid(TempResult, 1, 1) = tmpRCode
                End If

                ' A first character other than a sign or decimal point is split off as the code; a
                ' digit in that place gives an empty code.
                If InStr("+-.", Left(TempResult, 1)) = 0 Then
                    RCode = Left(TempResult, 1)
                    If IsNumeric(RCode) Then RCode = ""

                    If Len(TempResult) > 1 Then
                        TempResult = Mid(TempResult, 2)
                    Else 'SAFEGUARD NECESSARY BECAUSE MID CANNOT RETURN ""
                        TempResult = ""
                    End If
                End If

                'The above code will remove Result chrs unless there are more 
                '\\ chrs after the first one.  It is assumed that the Result chr 
                '\\ should never be more than one chr in length.
                If ParseNumber(TempResult) = Double.MinValue And RCode = "" Then
                    NumWarnings += 1
                    PrintWarning("Invalid entry for observed value on record " & RecNum & ":  " & TempResult, NumWarnings)
                    Return False
                Else
                    Result = ParseNumber(TempResult)
                    ' A code with no number: no result to multiply.
                    If Result = Double.MinValue Then Return True
                End If
            End If
            ' C2F turns 20 into 68, F2C turns 212 into 100, and COEF2C first divides by ten, so
            ' 680 becomes 68 and then 20.
            If Multiplier = "C2F" Then
                Result = Result * 9 / 5 + 32
            ElseIf Multiplier = "F2C" Then
                Result = (Result - 32) * 5 / 9
            ElseIf Multiplier = "COEF2C" Then
                Result = (Result / 10 - 32) * 5 / 9
            Else
                ' A multiplier that is not a number counts as 1.
                TempNum = ParseNumber(Multiplier)
                If TempNum = Double.MinValue Then TempNum = 1
                Result = Result * TempNum
            End If

            ' A global multiplier of 0 is treated as, and stored back as, 1.
            If mvarMultiplier = 0 Then mvarMultiplier = 1
            strMultiplier = CStr(mvarMultiplier)
            Result = Result * mvarMultiplier

            ' Rounding runs only when some scaling was applied. The decimals kept are the most
            ' found in the result text, the column multiplier and the global multiplier. For "0.5"
            ' times "0.25", that is 2 places, and 0.125 rounds half to even to 0.12.
            If mvarMultiplier <> 1 Or TempNum <> 1 Or ListItem(Multiplier, "C2F;F2C;COEF2C", False) <> 0 Then

                NumDigits = InStr(TempResult, ".")
                If NumDigits Then NumDigits = Len(TempResult) - NumDigits 'get number of digits past result
                TempChar = InStr(TempResult, "E") 'EMAP 2005 code has E as a valid RCode
                ' An exponent shifts the decimal count. "1.5E-3" has 1 decimal minus (-3), giving
                ' 4, which matches 0.0015.
                If TempChar Then NumDigits = NumDigits - Val(Mid(TempResult, TempChar + 1))
                'each real digit in log without decimal is additive
                MultDigits = InStr(Multiplier, ".")
                If MultDigits Then MultDigits = Len(Multiplier) - MultDigits 'get number of digits past result
                If MultDigits > NumDigits Then NumDigits = MultDigits 'arbitrarily use most digits past decimal point
                MultDigits = InStr(strMultiplier, ".")
                If MultDigits Then MultDigits = Len(strMultiplier) - MultDigits 'get number of digits past result
                If MultDigits > NumDigits Then NumDigits = MultDigits 'arbitrarily use most digits past decimal point
                'unit conversion expects at least two digits
                If ListItem(Multiplier, "C2F;F2C;COEF2C", False) Then NumDigits = 2

                Result = System.Math.Round(Result, NumDigits)

            End If

            CheckResult = True
        End If
    End Function

    ''' <summary>
    ''' A date with "/" or "-" is parsed as written. A digit-only date gets one leading zero and is
    ''' cut to its last 6 or 8 characters, then split as two digits, two digits and the rest with
    ''' slashes. For example "12345" becomes "01/23/45". A parsed year later than the current year
    ''' is moved back a century. Failure sets the date to 1/1/1900 and returns False.
    ''' </summary>
    Private Function CheckDate(ByVal Field As String, ByRef ThisDate As Date) As Boolean
        If InStr(Field, "/") Then
        ElseIf InStr(Field, "-") = 0 Then
            If Field.Length <= 6 Then
                Field = Microsoft.VisualBasic.Right("0" & Field, 6)
                Field = Left(Field, 2) & "/" & Mid(Field, 3, 2) & "/" & Mid(Field, 5)
            Else
                Field = Microsoft.VisualBasic.Right("0" & Field, 8)
                Field = Left(Field, 2) & "/" & Mid(Field, 3, 2) & "/" & Mid(Field, 5)
            End If
        End If

        ThisDate = ParseDate(Field)
        ' ParseDate returns Nothing, the minimum date, on failure, so a nonzero comparison means
        ' the parse worked.
        If System.DateTime.Compare(ThisDate, Nothing) Then
            If Year(ThisDate) > Year(Today) Then
                ThisDate = DateAdd(DateInterval.Year, -100, ThisDate)
            End If
            Return True
        Else
            ThisDate = MyCDate("1/1/1900")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Accepts only the 14-digit yyyyMMddHHmmss form. On failure TryParseExact sets the result to
    ''' the minimum date, replacing the 1900 value set first.
    ''' </summary>
    Private Function CheckDateTime(ByVal Field As String, ByRef ThisDateTime As Date) As Boolean
        ThisDateTime = MyCDate("1/1/1900")
        Return Date.TryParseExact(Field, "yyyyMMddHHmmss", Nothing, Globalization.DateTimeStyles.None, ThisDateTime)
    End Function

    ''' <summary>
    ''' Works like ParseNumber: "(" selects the current culture, and failure returns Nothing, the
    ''' minimum date.
    ''' </summary>
    Private Function ParseDate(ByRef DateTime As String) As Date
        Dim dteParse As Date
        If CultureName.StartsWith("(") Then
            If Date.TryParse(DateTime, dteParse) Then
                Return dteParse
            Else
                Return Nothing
            End If
        Else
            If Date.TryParse(DateTime, CultureInfo.GetCultureInfo(CultureName).DateTimeFormat, DateTimeStyles.AssumeLocal, dteParse) Then
                Return dteParse
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Strips the decoration that sheet names carry, so "[Sheet1$]" becomes "Sheet1" and can be
    ''' found in TableNames.
    ''' </summary>
    Private Function RemoveBrackets(ByVal s As String) As String
        Return s.Replace("[", "").Replace("]", "").Replace("'", "").Replace("$", "")
    End Function

    ''' <summary>
    ''' File name stems for support tables, read as TableName(table - 1).
    ''' </summary>
    Dim TableName(19) As String

    ''' <summary>
    ''' Open file number of each support table's output, indexed by table number.
    ''' </summary>
    Dim filSupport(19) As Short
    Dim Table As String
    Dim constr As String
    Dim Password As String
    Dim RecNum As Integer '= 0
    ''' <summary>
    ''' Set by MapColumnsToFields when support data are to be imported even though required data
    ''' fields are missing.
    ''' </summary>
    Dim ImportSupport As Boolean '= False
    ''' <summary>
    ''' Counts new entries written by CheckSupportTable, for the summary.
    ''' </summary>
    Dim NumSupportRecordsAdded As Integer '= 0

    ''' <summary>
    ''' Builds every heading vocabulary and copies them into ValidHeading in enumGroups order. It
    ''' fills the support file names and field widths, and loads saved options from the registry.
    ''' The station and PCode list slots start empty because no ValidList exists yet; SetValidList
    ''' fills them later. Errors are only reported.
    ''' </summary>
    Public Sub New(ByRef _PrintDoc As PrintDocument, ByVal _WRDBProject As clsProject)
        Dim i As Short
        Try
            printDoc = _PrintDoc
            mvarDataFieldList = "Station_ID;Date_Time;PCode;LEW_Pct;Depth_M;CCode;SCode;LCode;QCode;Agency;RCode;Result;Validated;Create_Update;Track_ID"
            mvarDateFieldList = "Date_Time;Date;Time;Time_DST;Julian;Date_Time_Comb;Date_YMD;Year;Month;Day;Hour;Minute"
            ' Produces "Day 1;Day 2;...;Day 31", and the next loop produces "Hour 1" to "Hour 24",
            ' so a heading's position is its day or hour number.
            For i = 1 To 31
                mvarDayList = mvarDayList & "Day " & i & IIf(i < 31, ";", "")
            Next
            For i = 1 To 24
                mvarHourList = mvarHourList & "Hour " & i & IIf(i < 24, ";", "")
            Next
            mvarMonthList = "Jan;Feb;Mar;Apr;May;Jun;Jul;Aug;Sep;Oct;Nov;Dec"
            mvarStoretFieldList = "PCode_Storet;RCode_Storet;Station_ID_Storet;Agency_Storet;Units_Storet"
            mvarConvertFieldList = "PCode_Convert;RCode_Convert;Station_ID_Convert"
            mvarStationFieldList = "Station_ID;Station_Name;Station_Type;Data_Freq;Latitude;Longitude;Elevation;Branch_ID;River_Mile;Dr_Area;Agency;Ref_ID;Remarks;Other;Convert_Station_ID;HUC;Reach_ID;WaterBodyType;Basin_Name;County_Name;EcoRegion;PlanRegion;FIPS_Code;State;Create_Update"
            mvarPCodeFieldList = "PCode;Anal_Name;Units;Test_Method;Det_Limit;Sig_Figs;Min_Limit;Max_Limit;Min_Criteria;Max_Criteria;Format_Str;Convert_PCode;Convert_Units;Convert_Mult;WQX_CharacteristicName;WQX_ResultSampFraction;WQX_ResultMeasureUnit;WQX_AnalyticalMethodIDContext;WQX_AnalyticalMethodID;WQX_AnalyticalMethodName;WQX_AnalyticalMethodQualifType;WQX_AnalyticalMethodDesc;Create_Update"
            mvarCCodeFieldList = "CCode;CCode_Name;Description;Convert_CCode"
            mvarRCodeFieldList = "RCode;Description;Convert_RCode;Calc_Stats;Nondetect_PCode;Nondetect_Result;Detect_Mult"
            mvarQCodeFieldList = "QCode;QCode_Name;Description"
            mvarStationGroupFieldList = "StationGroup;Station_ID"
            mvarPCodeGroupFieldList = "PCodeGroup;PCode"
            mvarConvGroupFieldList = "ConvGroup;ConvFrom;ConvTo"
            mvarBranchFieldList = "Branch_ID;Branch_Name;DS_Branch_ID;DS_Branch_RM"
            mvarAgencyFieldList = "Agency;Agency_Name;Description"
            mvarFIPSCodeFieldList = "FIPS_Code;County_Name;State"
            mvarWQXMethodFieldList = "WQX_AnalyticalMethodIDContext;WQX_AnalyticalMethodID;WQX_AnalyticalMethodName;WQX_AnalyticalMethodQualifType;WQX_AnalyticalMethodDesc"
            mvarValidationFieldList = "Field_Name;Valid_Value;Description"
            mvarIgnoreFieldList = "Ignore"

            For i = 0 To 22
                ValidHeading(i) = Choose(i + 1, mvarDataFieldList, mvarDateFieldList, mvarDayList, mvarHourList, mvarMonthList, mvarStoretFieldList, mvarConvertFieldList, mvarStationFieldList, mvarPCodeFieldList, mvarCCodeFieldList, mvarRCodeFieldList, mvarQCodeFieldList, mvarBranchFieldList, mvarStationGroupFieldList, mvarPCodeGroupFieldList, mvarConvGroupFieldList, mvarAgencyFieldList, mvarFIPSCodeFieldList, mvarWQXMethodFieldList, mvarValidationFieldList, ValidList(enumTables.tStationTable), ValidList(enumTables.tPCodeTable), mvarIgnoreFieldList)
            Next

            TableName = New String() {"", "", "", "", "", "", "Stations", "PCodes", "CCodes", "RCodes", "QCodes", "Branches", "StaGrp", "PCodeGrp", "ConvGrp", "Agencies", "FIPSCodes", "WQXMethods", "Validation"}

            ' Widths in field order for each table; CheckSupportTable cuts key and field text to
            ' these lengths.
            arFieldWidth(enumTables.tDataTable) = New Integer() {25, 99, 10, 99, 99, 3, 3, 3, 1, 3, 1, 99, 1, 99}
            arFieldWidth(enumTables.tStationTable) = New Integer() {25, 60, 60, 8, 99, 99, 99, 16, 99, 99, 10, 20, 50, 50, 25, 14, 25, 30, 30, 30, 30, 30, 99, 2, 99}
            arFieldWidth(enumTables.tPCodeTable) = New Integer() {10, 60, 12, 12, 99, 99, 99, 99, 99, 99, 10, 10, 12, 99, 120, 25, 12, 20, 20, 120, 25, 500, 99}
            arFieldWidth(enumTables.tCCodeTable) = New Integer() {3, 30, 30, 3}
            arFieldWidth(enumTables.tRCodeTable) = New Integer() {1, 250, 1, 99, 99, 99, 99}
            arFieldWidth(enumTables.tQCodeTable) = New Integer() {1, 30, 30}
            arFieldWidth(enumTables.tBranchTable) = New Integer() {16, 60, 16, 99}
            arFieldWidth(enumTables.tStationGroupTable) = New Integer() {100, 25}
            arFieldWidth(enumTables.tPCodeGroupTable) = New Integer() {15, 10}
            arFieldWidth(enumTables.tConvGroupTable) = New Integer() {15, 250, 250}
            arFieldWidth(enumTables.tAgencyTable) = New Integer() {3, 30, 30}
            arFieldWidth(enumTables.tFIPSCodes) = New Integer() {99, 50, 2}
            arFieldWidth(enumTables.tWQXMethods) = New Integer() {20, 20, 120, 25, 500}
            arFieldWidth(enumTables.tValidationTable) = New Integer() {40, 40, 120}

            mvarDelimiters = vbTab
            mvarOtherDelimiter = GetSetting("WRDBImport", "General", "OtherDelimiter", "|")
            mvarValidateSupport = CBool(GetSetting("WRDBImport", "General", "ValidateSupport", CStr(False)))
            mvarRCodeConvGroup = GetSetting("WRDBImport", "General", "ConvertRCodes", CStr(False))
            ' The default starts with "(", which ParseNumber and ParseDate take to mean the
            ' current culture.
            mvarCultureName = GetSetting("WRDBImport", "General", "CultureName", "(Current")
            mvarAutoContinueDelay = 10
            mvarAutoContinue = CBool(GetSetting("WRDBImport", "General", "AUTOCONTINUE", CStr(False)))
            mvarGridFont = New Font("Tahoma", 8.25)
            WRDBProject = _WRDBProject
            ConvertGroup = New clsConvertGroup
        Catch ex As Exception
            ErrorMsg("", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uppercases each column's heading, CCode and multiplier, then matches the heading against the
    ''' groups in enumGroups order, so the first group that lists it wins. Station_ID and Agency
    ''' therefore map to the data table, not to their support tables. An unknown heading stops with
    ''' a message. Next it marks which required data fields are present, asking for a year when a
    ''' Julian column is found. Unless AssumeSupport is set, a missing field lets the user continue
    ''' with a support-only import or cancel.
    ''' </summary>
    Private Function MapColumnsToFields(Optional ByRef PromptForJulian As Boolean = True) As Boolean
        'Return False if the user cancels the mapping.
        ' Indexed by data-table field number.
        Dim FieldFound(15) As Boolean
        Dim i As Short
        Dim Group As enumGroups
        Dim tempYear As String

        '\\ Check each column to make sure it is valid.
        For i = 0 To mvarNumCols - 1
            mvarColumns(i) = mvarColumns(i).ToUpper
            mvarCCodes(i) = mvarCCodes(i).ToUpper
            mvarMultipliers(i) = mvarMultipliers(i).ToUpper

            For Group = enumGroups.gDataTable To enumGroups.gMaxGroup
                ' A nonzero ListItem result means the heading is in the group's list, and that
                ' same value is stored as the field or item number.
                If ListItem(mvarColumns(i), ValidHeading(Group), False) Then
                    Select Case Group
                        Case enumGroups.gIgnore
                            ' Ignored columns get table number 22, which equals no real table, so
                            ' they never match a table test.
                            arFieldMapping(i).TableNum = Group
                            arFieldMapping(i).FieldNum = 0
                            arFieldMapping(i).GroupNum = Group
                            arFieldMapping(i).ItemNum = 0
                        Case enumGroups.gDataTable, enumGroups.gStationTable To enumGroups.gValidationTable
                            arFieldMapping(i).TableNum = Group
                            arFieldMapping(i).FieldNum = ListItem(mvarColumns(i), ValidHeading(Group), False)
                            arFieldMapping(i).GroupNum = enumGroups.gNotApplicable
                            arFieldMapping(i).ItemNum = 0
                        Case enumGroups.gDateFields
                            arFieldMapping(i).TableNum = clsWRDBImport.enumTables.tDataTable
                            arFieldMapping(i).FieldNum = enumFields.dDate_Time
                            arFieldMapping(i).GroupNum = Group
                            arFieldMapping(i).ItemNum = ListItem(mvarColumns(i), ValidHeading(Group), False)
                            ' A Time_DST column turns on daylight-saving conversion.
                            If arFieldMapping(i).ItemNum = enumFields.tTime_DST Then mvarDST = True
                        Case enumGroups.gDayFields, enumGroups.gHourFields, enumGroups.gMonthFields
                            arFieldMapping(i).TableNum = clsWRDBImport.enumTables.tDataTable
                            arFieldMapping(i).FieldNum = enumFields.dDate_Time
                            arFieldMapping(i).GroupNum = Group
                            arFieldMapping(i).ItemNum = ListItem(mvarColumns(i), ValidHeading(Group), False) '= y (y+1): Date,time,time_dst
                        Case enumGroups.gStoretFields
                            arFieldMapping(i).TableNum = clsWRDBImport.enumTables.tDataTable
                            ' Storet columns have no direct field; the Nothing here is stored as
                            ' 0.
                            arFieldMapping(i).FieldNum = Nothing
                            arFieldMapping(i).GroupNum = Group
                            arFieldMapping(i).ItemNum = ListItem(mvarColumns(i), ValidHeading(Group), False)
                        Case enumGroups.gConvertFields
                            arFieldMapping(i).TableNum = clsWRDBImport.enumTables.tDataTable
                            arFieldMapping(i).GroupNum = Group
                            arFieldMapping(i).ItemNum = ListItem(mvarColumns(i), ValidHeading(Group), False)
                            ' Convert items map 1 to PCode, 2 to RCode and 3 to Station_ID.
                            arFieldMapping(i).FieldNum = Choose(arFieldMapping(i).ItemNum, enumFields.dPCode, enumFields.dRCode, enumFields.dStation_ID)
                        Case enumGroups.gPCodeList
                            arFieldMapping(i).TableNum = clsWRDBImport.enumTables.tDataTable
                            arFieldMapping(i).FieldNum = enumFields.dResult
                            arFieldMapping(i).GroupNum = Group
                            arFieldMapping(i).ItemNum = ListItem(mvarColumns(i), ValidHeading(Group), False)
                        Case enumGroups.gStationList
                            arFieldMapping(i).TableNum = clsWRDBImport.enumTables.tDataTable
                            arFieldMapping(i).FieldNum = enumFields.dResult
                            arFieldMapping(i).GroupNum = Group
                            arFieldMapping(i).ItemNum = ListItem(mvarColumns(i), ValidHeading(Group), False)
                    End Select
                    Exit For
                End If
            Next
            ' Reaching 23 means no group matched, so the mapping fails and the caller stops.
            If Group > enumGroups.gMaxGroup Then
                MsgBox("Unable to map name in cell to standard item: " & mvarColumns(i), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Error")
                Return False
            End If
        Next

        For i = 0 To mvarNumCols - 1
            With arFieldMapping(i)
                If .TableNum = clsWRDBImport.enumTables.tDataTable Then
                    If .FieldNum = enumFields.dStation_ID Then
                        FieldFound(enumFields.dStation_ID) = True
                    ElseIf .FieldNum = enumFields.dPCode Or .GroupNum = enumGroups.gPCodeList Then
                        FieldFound(enumFields.dPCode) = True
                        FieldFound(enumFields.dResult) = True
                    ElseIf .FieldNum = enumFields.dDate_Time Or .GroupNum = enumGroups.gDateFields Then
                        FieldFound(enumFields.dDate_Time) = True
                    ElseIf .FieldNum = enumFields.dResult Then
                        FieldFound(enumFields.dResult) = True
                    End If
                End If

                Select Case .GroupNum
                    Case enumGroups.gStationList
                        FieldFound(enumFields.dStation_ID) = True
                        FieldFound(enumFields.dResult) = True
                    Case enumGroups.gPCodeList
                        FieldFound(enumFields.dPCode) = True
                        FieldFound(enumFields.dResult) = True
                    Case enumGroups.gStoretFields
                        Select Case .ItemNum
                            Case enumFields.oPCode_Storet
                                FieldFound(enumFields.dPCode) = True
                            Case enumFields.oRCode_Storet
                                FieldFound(enumFields.dRCode) = True
                            Case enumFields.oStation_ID_Storet
                                FieldFound(enumFields.dStation_ID) = True
                        End Select
                    Case enumGroups.gDateFields
                        Select Case .ItemNum
                            Case enumFields.tTime, enumFields.tHour
                                PrintText("Using standard time...")
                            Case enumFields.tTime_DST
                                mvarDST = True
                                PrintText("Converting from daylight saving time to standard time...")
                            Case enumFields.tJulian
                                ' The prompt repeats until a positive year is given; an empty
                                ' entry cancels the mapping.
                                If PromptForJulian Then
                                    Beep()
                                    PrintText("")
                                    PrintText("Column heading JULIAN found used for importing")
                                    PrintText("Corps of Engineers monitoring data.  This")
                                    PrintText("represents the number of days since January 1")
                                    PrintText("of a specified year.  To correctly compute")
                                    PrintText("the date, you must now enter the year the data")
                                    PrintText("were collected in the form YY or YYYY.")
                                    PrintText("For example, for 1994 data just enter 94;")
                                    PrintText("for year 2003 data enter 2003.")
                                    PrintText("")
                                    Do
                                        tempYear = InputBox("Column heading JULIAN found used for importing Corps of Engineers monitoring data. Enter the year the data were collected in the form YY or YYYY.", "WRDB Import needs data...", "")
                                        If tempYear = "" Then Return False
                                        JulianYear = CShort(Val(tempYear))
                                    Loop While JulianYear <= 0
                                End If
                        End Select
                    Case enumGroups.gDayFields, enumGroups.gHourFields, enumGroups.gMonthFields
                        FieldFound(enumFields.dDate_Time) = True
                        FieldFound(enumFields.dResult) = True
                End Select
            End With
        Next

        '\\ Finally,Check for the required minimum data fields.  One day these should
        '\\ not be required, leaving voids in the tables; voids will currently cause EMAP Normalization to fail
        If mvarAssumeSupport Then
            mvarValidateSupport = True
            ImportSupport = True
        Else
            ' A default entered on the form counts as the field being present.
            If mvarStationID <> "" Then FieldFound(enumFields.dStation_ID) = True
            If mvarYear <> 0 Then FieldFound(enumFields.dDate_Time) = True
            If mvarPCode <> "" Then FieldFound(enumFields.dPCode) = True

            Dim RequiredFieldList As String = ""
            For y = 1 To 4
                ' Builds a list of the missing names, for example "Date_Time, PCode" when those
                ' two are absent.
                If Not FieldFound(Choose(y, enumFields.dStation_ID, enumFields.dDate_Time, enumFields.dPCode, clsWRDBImport.enumFields.dResult)) Then RequiredFieldList &= IIf(RequiredFieldList = "", "", ", ") & Choose(y, "Station_ID", "Date_Time", "PCode", "Result")
            Next
            If Not String.IsNullOrEmpty(RequiredFieldList) Then
                If WarningMsgFmt("The following required data fields were missing so data cannot be " & _
                    "imported into a WRDB data table:\n\n{0}\n\nThis may be because you have " & _
                    "incorrect or incomplete column or import headings. If this is the case, " & _
                    "click 'Cancel' to cancel the import operation so you can try again.\n\n" & _
                    "Another explanation is that you wish to just import Support table information " & _
                    "from this file or table. If that is the case, click 'OK' to continue and all " & _
                    "applicable Support tables will be updated using whatever information has been " & _
                    "supplied.\n\n" & _
                    "Continue with import?", RequiredFieldList) = DialogResult.OK Then
                    mvarValidateSupport = True
                    ImportSupport = True
                Else 'cancel import
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Shown in Import's summary; CheckResult and CheckSupportTable each keep their own static
    ''' counter of the same name.
    ''' </summary>
    Dim NumWarnings As Integer '= 0

    ''' <summary>
    ''' Cuts the value to the table's first field width, uppercases it, and does nothing for blanks
    ''' or values already listed. A new value is counted, added to the list (created if needed),
    ''' reported for the first 499 cases unless AssumeSupport, and written as a row to the table's
    ''' file. A new PCode also gets limits of -9999999 to 9999999.
    ''' </summary>
    Private Sub CheckSupportTable(ByVal TableNum As enumTables, ByVal IndexValue As String)
        Static NumWarnings As Integer
        Dim TempStr As Object
        Dim TempRec As New structMinMax

        ' For a station, width 25, the input "  abc " becomes "ABC".
        IndexValue = Trim(Left(IndexValue, arFieldWidth(TableNum)(0))).ToUpper
        If Trim(IndexValue) <> "" Then

            If Not FieldListContains(TableNum, IndexValue) Then
                NumSupportRecordsAdded += 1
                If ValidList(TableNum) Is Nothing Then ValidList(TableNum) = New StringBuilder
                ValidList(TableNum).Append(";" & IndexValue)
                If TableNum = enumTables.tPCodeTable Then
                    TempRec.Min = -9999999
                    TempRec.Max = 9999999
                    dcResultMinMax.Add(IndexValue, TempRec)
                End If
                If Not AssumeSupport Then
                    NumWarnings += 1
                    If NumWarnings = 500 Then PrintText("The maximum of 500 messages have been displayed...")
                    If NumWarnings < 500 Then PrintText("Adding to " & Choose(TableNum - 6, "Stations", "PCode", "CCode", "RCode", "QCode", "Branches", "Station Group", "PCode Group") & " Support table: '" & IndexValue & "'")
                End If

                TempStr = Split(ValidHeading(TableNum), ";")

                Print(filSupport(TableNum), IndexValue)
                ' Group tables get the current record's Station_ID or PCode as their second
                ' column.
                If TableNum = enumTables.tStationGroupTable Then
                    Print(filSupport(TableNum), vbTab & arExportData(enumTables.tDataTable, enumFields.dStation_ID))
                ElseIf TableNum = enumTables.tPCodeGroupTable Then
                    Print(filSupport(TableNum), vbTab & arExportData(enumTables.tDataTable, enumFields.dPCode))
                Else
                    'not all fields needed
                    For i As Short = 2 To UBound(TempStr) - LBound(TempStr) + 1
                        Print(filSupport(TableNum), vbTab & Left(arExportData(TableNum, i), arFieldWidth(TableNum)(i - 1)).Trim)
                    Next
                End If
                PrintLine(filSupport(TableNum))
            End If
        End If
    End Sub

    Private disposed As Boolean = False
    ''' <summary>
    ''' Releases the data source once; later calls do nothing because disposed is set.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then 'free other state (managed objects).
                If Not mvarDataSource Is Nothing Then
                    mvarDataSource.Dispose()
                    mvarDataSource = Nothing
                End If
            End If
        End If
        Me.disposed = True
    End Sub
End Class
