Imports T = Microsoft.VisualBasic.ControlChars

''' <summary>
''' Workbooks, WQX files, database tables and model files, each through SetDataSource and Import.
''' </summary>
Public Class SourceTests
    Private Shared Function TestFile(ByVal Name As String) As String
        ' Test workbooks and tables are read from the Data folder under the test output folder.
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", Name)
    End Function

    Private Shared Function Sheet(ByVal Name As String) As Func(Of Form, Boolean)
        Return Function(f)
                   If Not TypeOf f Is WRDB.frmSelect Then Return False
                   ' Picks the item named Name in the selection dialog's list and presses OK.
                   CType(f, WRDB.frmSelect).lstItems.SelectedItem = Name
                   Return Click(f, "OK")
               End Function
    End Function

    Private Shared Function Values(ByVal imp As clsWRDBImport, ByVal ParamArray Fields() As Integer) As String()
        ' Flattens the chosen fields record by record. With three fields, each group of three
        ' values is one record.
        Return Staged(imp, "Data.txt").SelectMany(Function(r) Fields.Select(Function(i) r(i))).ToArray
    End Function

    <Fact>
    Public Sub WorkbookSheetTableImports()
        Dim imp = NewImport()
        Run(Sub()
                imp.ImportFilename = TestFile("book.xlsx")
                imp.ShowPreview(Nothing)
            End Sub, Sheet("Table"), Sheet("Table"), Preview(), Progress())
        Assert.Equal({"ST1", "DO", "7.5", "ST2", "TEMP", "20"}, Values(imp, 0, 2, 11))

        imp = NewImport()
        imp.ImportFilename = TestFile("book.xls")
        ' book.xls is expected to open straight to the preview with no sheet step.
        Run(Sub() imp.ShowPreview(Nothing), Preview(), Progress())
        Assert.Equal({"ST1", "01/05/2020 10:00", "7.5", "ST2", "01/05/2020 11:00", "20"}, Values(imp, 0, 1, 11))

        ' Cancelling the sheet of a second file stops the import without a preview of the first.
        imp = NewImport()
        imp.ImportFilename = MakeFile(imp, "a.csv", "Station_ID,Date_Time,PCode,Result", "ST1,01/05/2020 10:00,DO,7.5") & ";" & TestFile("book.xlsx")
        ' After the CSV's preview, No declines reusing its settings for the workbook. Cancelling
        ' the sheet choice should leave no data source.
        Run(Sub() imp.ShowPreview(Nothing), Preview(), Answer("No"), Function(f) TypeOf f Is WRDB.frmSelect AndAlso Click(f, "Cancel"))
        Assert.Null(imp.WRDBDataSource)
    End Sub

    <Fact>
    Public Sub WorkbookSheetInTabularLayoutImports()
        Dim imp = NewImport("PCode", "DO;TEMP")
        Run(Sub()
                imp.ImportFilename = TestFile("book.xlsx")
                imp.ShowPreview(Nothing)
            End Sub, Sheet("Layout"), Preview(), Progress())
        ' The Layout sheet is in the tabular layout. Its one row gives a DO and a TEMP record for
        ' ST3.
        Assert.Equal({"ST3", "DO", "6.5", "ST3", "TEMP", "18"}, Values(imp, 0, 2, 11))
    End Sub

    <Fact>
    Public Sub WqxFileGivesOneRecordPerResult()
        Dim imp = NewImport("Station", "S1")
        Dim Xml As New List(Of String) From {"<WQX>", "<Organization xmlns=""http://www.exchangenetwork.net/schema/wqx/2"">",
            "<OrganizationDescription><OrganizationIdentifier>ORG</OrganizationIdentifier></OrganizationDescription>"}
        For Each s In {"S1", "S2"}
            ' Both sites share the same coordinates. S1 is in the Station list and S2 is not.
            Xml.Add(String.Format("<MonitoringLocation><MonitoringLocationIdentity><MonitoringLocationIdentifier>{0}</MonitoringLocationIdentifier><MonitoringLocationName>Site {0}</MonitoringLocationName></MonitoringLocationIdentity><MonitoringLocationGeospatial><LatitudeMeasure>33.5</LatitudeMeasure><LongitudeMeasure>-84.1</LongitudeMeasure></MonitoringLocationGeospatial></MonitoringLocation>", s))
        Next
        For Each s In {"S1", "S2"}
            For Each d In {"05", "06"}
                ' Each site and day gives one activity with two results. DO reads 7.05 or 7.06 and
                ' carries qualifier J; TEMP reads 205 or 206.
                Xml.Add(String.Format("<Activity><ActivityDescription><ActivityStartDate>2020-01-{1}</ActivityStartDate><ActivityStartTime><Time>10:30:00</Time></ActivityStartTime><MonitoringLocationIdentifier>{0}</MonitoringLocationIdentifier></ActivityDescription>" &
                    "<Result><ResultDescription><CharacteristicName>DO</CharacteristicName><ResultMeasure><ResultMeasureValue>7.{1}</ResultMeasureValue><MeasureQualifierCode>J</MeasureQualifierCode></ResultMeasure></ResultDescription></Result>" &
                    "<Result><ResultDescription><CharacteristicName>TEMP</CharacteristicName><ResultMeasure><ResultMeasureValue>2{1}</ResultMeasureValue></ResultMeasure></ResultDescription></Result></Activity>", s, d))
            Next
        Next
        Xml.AddRange({"</Organization>", "</WQX>"})
        ImportFile(imp, MakeFile(imp, "w.xml", Xml.ToArray))
        ' 2 sites × 2 days × 2 results = 8 records.
        Assert.Equal(8, imp.NumRecordsImported)
        ' The first record is S1, January 5, DO, and its qualifier J lands in the code field 10.
        Assert.Equal({"S1", "01/05/2020 10:30", "DO", "J", "7.05"}, Values(imp, 0, 1, 2, 10, 11).Take(5).ToArray)
        ' Four fields per record over eight records give 32 values. Skipping 28 leaves the last
        ' record: S2, January 6, TEMP 206.
        Assert.Equal({"S2", "01/06/2020 10:30", "TEMP", "206"}, Values(imp, 0, 1, 2, 11).Skip(28).ToArray)
        Assert.Equal({"S2", "Site S2"}, Staged(imp, "Stations.txt").Single.Take(2).ToArray)
    End Sub

    <Fact>
    Public Sub DBaseAndParadoxTablesImport()
        ' Each table format gets a fresh module, and each is expected to stage the same two
        ' records.
        For Each Name In {"table.dbf", "table.db"}
            Dim imp = NewImport()
            ImportFile(imp, TestFile(Name))
            Assert.Equal({"ST1", "01/05/2020 10:00", "DO", "7.5", "ST2", "01/05/2020 12:00", "TEMP", "20"}, Values(imp, 0, 1, 2, 11))
        Next
    End Sub

    <Fact>
    Public Sub WdmFileTakesThePCodeGroupAndSkipsItsScenario()
        Dim Project = NewProject("PC", "Oxygen", "DO")
        Dim imp = NewImport(Project, "ConvGroup", "PC")
        ' PCodeConvGroup set directly on the module turns Oxygen into DO for this file.
        imp.PCodeConvGroup = "PC"
        Dim File = MakeFile(imp, "run1.wdm", "Station_ID" & T.Tab & "Date_Time" & T.Tab & "PCode" & T.Tab & "Result", "ST1" & T.Tab & "01/05/2020" & T.Tab & "Oxygen" & T.Tab & "7")
        ImportFile(imp, File)
        Assert.Equal({"DO", "7"}, Values(imp, 2, 11))

        imp = NewImport(Project, "ConvGroup", "PC")
        imp.PCodeConvGroup = "PC"
        ' With WDMScenario set to RUN, the same file is expected to give no records.
        imp.WDMScenario = "RUN"
        ImportFile(imp, File)
        Assert.Empty(Staged(imp, "Data.txt"))
    End Sub

    <Fact>
    Public Sub LspcWarningCancelStopsTheImport()
        Dim imp = NewImport()
        ' The .out file name brings up two message boxes before any preview.
        Dim File = MakeFile(imp, "lspc.out", "Station_ID" & T.Tab & "Date_Time" & T.Tab & "PCode" & T.Tab & "Result", "ST1" & T.Tab & "01/05/2020" & T.Tab & "DO" & T.Tab & "7")
        Dim Result As Boolean = True
        Run(Sub()
                imp.ImportFilename = File
                Result = imp.ShowPreview(Nothing)
            End Sub, Answer("OK"), Answer("Cancel"))
        Assert.False(Result)
        ' After the cancel, ShowPreview returns False and no Data.txt is written to the staging
        ' folder.
        Assert.False(IO.File.Exists(imp.PrivateDir & "Data.txt"))
    End Sub
End Class
