Imports T = Microsoft.VisualBasic.ControlChars

''' <summary>
''' The import jobs, each through ShowPreview as the host program calls it.
''' </summary>
Public Class ImportTests
    <Fact>
    Public Sub WideFileGivesAResultPerPCodeColumnWithItsMultiplier()
        Dim imp = NewImport("PCode", "DO;TEMP")
        Dim File = MakeFile(imp, "wide.csv", "Station_ID,Date_Time,DO,TEMP", "ST1,01/05/2020 10:00,7.5,20")
        ' Only one heading, TEMP in column 3, gets C2F in row 2, the multiplier row. The row ST1,
        ' DO 7.5, TEMP 20 should then give two records. DO keeps 7.5, and TEMP becomes 20 × 9 / 5
        ' + 32 = 68.
        ImportFile(imp, File, Sub(f) f.dgvHeader(3, 2).Value = "C2F")
        Dim Data = Staged(imp, "Data.txt")
        Assert.Equal({"DO", "TEMP"}, Column(Data, 2))
        Assert.Equal({"7.5", "68"}, Column(Data, 11))
    End Sub

    <Fact>
    Public Sub TabularLayoutTakesItsHeaderLines()
        Dim imp = NewImport("PCode", "DO;TEMP")
        ' The third line names the columns. The next two lines fill the CCode row and the
        ' multiplier row under them, so C2F applies to TEMP only. Rows A and B each hold one DO
        ' and one TEMP value.
        Dim File = MakeFile(imp, "tab.txt", "TABULAR" & T.Tab & "Tabular test", "ST1" & T.Tab & "3" & T.Tab & "1" & T.Tab & "60",
                            "Lab" & T.Tab & "DO" & T.Tab & "TEMP", T.Tab & T.Tab, "1" & T.Tab & "1" & T.Tab & "C2F",
                            "A" & T.Tab & "7.5" & T.Tab & "20", "B" & T.Tab & "7.1" & T.Tab & "21")
        ImportFile(imp, File, Sub(f)
                                  ' Column 0 holds the lab letters A and B, so it is mapped to
                                  ' Ignore. The file has no date column, so defaults 5 to 8 supply
                                  ' month 1, day 5, year 2020 and time 08:00.
                                  f.dgvHeader(0, 0).Value = "Ignore"
                                  f.dgvDefaults(0, 5).Value = "1" : f.dgvDefaults(0, 6).Value = "5" : f.dgvDefaults(0, 7).Value = "2020" : f.dgvDefaults(0, 8).Value = "08:00"
                              End Sub)
        Dim Data = Staged(imp, "Data.txt")
        Assert.Equal({"ST1", "ST1", "ST1", "ST1"}, Column(Data, 0))
        ' Each file row gives two records with the same time. The expected times step from 08:00
        ' for row A to 09:00 for row B.
        Assert.Equal({"01/05/2020 08:00", "01/05/2020 08:00", "01/05/2020 09:00", "01/05/2020 09:00"}, Column(Data, 1))
        ' TEMP gets the C2F multiplier: 20 becomes 68, and 21 becomes 21 × 9 / 5 + 32 = 69.8.
        Assert.Equal({"7.5", "68", "7.1", "69.8"}, Column(Data, 11))
    End Sub

    <Fact>
    Public Sub HourDayLayoutHasTimesInRowsAndDaysInColumns()
        Dim imp = NewImport()
        ' The column headings are the day numbers 1 to 31, joined by tabs.
        Dim Days = String.Join(T.Tab, Enumerable.Range(1, 31))
        Dim File = MakeFile(imp, "hd.txt", "HOURDAY" & T.Tab & "Hour day", String.Join(T.Tab, "ST1", "2", "2020", "0", "DO", "", "1"),
                            "Time" & T.Tab & Days, "0100" & T.Tab & "7.5" & T.Tab & "7.6", "1300" & T.Tab & "8.1")
        ImportFile(imp, File)
        Dim Data = Staged(imp, "Data.txt")
        ' The month 2 and year 2020 on the second line date every value. Row 0100 has values under
        ' days 1 and 2, and row 1300 only under day 1, so three records come out row by row.
        Assert.Equal({"02/01/2020 01:00", "02/02/2020 01:00", "02/01/2020 13:00"}, Column(Data, 1))
        Assert.Equal({"7.5", "7.6", "8.1"}, Column(Data, 11))
        Assert.Equal("DO", Data(0)(2))
    End Sub

    <Fact>
    Public Sub DateHourLayoutHasDatesInRowsAndHoursInColumns()
        Dim imp = NewImport()
        ' The hour headings run from 1 to 24. The assertion expects heading n to give hour n − 1:
        ' values under 1 and 2 land at 00:00 and 01:00.
        Dim File = MakeFile(imp, "dh.txt", "DATEHOUR" & T.Tab & "Date hour", String.Join(T.Tab, "ST1", "1", "DO", "", "1"),
                            String.Join(T.Tab, Enumerable.Range(1, 24)), "01/05/2020" & T.Tab & "7.5" & T.Tab & "7.6")
        ImportFile(imp, File)
        Dim Data = Staged(imp, "Data.txt")
        Assert.Equal({"01/05/2020 00:00", "01/05/2020 01:00"}, Column(Data, 1))
        Assert.Equal({"7.5", "7.6"}, Column(Data, 11))
    End Sub

    <Fact>
    Public Sub DayMonthLayoutHasDaysInRowsAndMonthsInColumns()
        Dim imp = NewImport()
        ' The month headings mix a name (Jan, Mar) with a number (2). Time 08:00 and year 2021
        ' come from the second line.
        Dim File = MakeFile(imp, "dm.txt", "DAYMONTH" & T.Tab & "Day month", String.Join(T.Tab, "ST1", "08:00", "2021", "DO", "", "1"),
                            "Day" & T.Tab & "Jan" & T.Tab & "2" & T.Tab & "Mar", "30" & T.Tab & "7.5" & T.Tab & "7.6" & T.Tab & "7.7")
        ImportFile(imp, File)
        Dim Data = Staged(imp, "Data.txt")
        ' February has no 30th day.
        Assert.Equal({"01/30/2021 08:00", "03/30/2021 08:00"}, Column(Data, 1))
        ' The 7.6 under month 2 gives no record, so only 7.5 and 7.7 are staged.
        Assert.Equal({"7.5", "7.7"}, Column(Data, 11))
    End Sub

    <Fact>
    Public Sub UsgsFileFillsStationAndParameterRows()
        Dim imp = NewImport()
        ' With SkipPreview set, the step list below has no Preview step. The first window expected
        ' is the input box.
        imp.SkipPreview = True
        ' The RDB file lists parameter 00060 in its comments. The line after the column names
        ' ("5s", "15s" …) gives field formats and is not a data row.
        imp.ImportFilename = MakeFile(imp, "site.rdb", "# U.S. Geological Survey, waterdata.usgs.gov", "# station_nm POTOMAC RIVER NEAR WASH",
                                      "# huc_cd 02070008", "# dec_lat_va 38.9497", "# dec_long_va -77.1275", "# agency_cd USGS",
                                      "# The following parameters are included:", "#  8261  00060  Discharge, cubic feet per second", "#",
                                      String.Join(T.Tab, "agency_cd", "site_no", "datetime", "8261_00060_00003", "8261_00060_00003_cd"),
                                      String.Join(T.Tab, "5s", "15s", "20d", "14n", "10s"),
                                      String.Join(T.Tab, "USGS", "01646500", "2020-01-01", "12300", "A"))
        ' The input box that comes up is answered FLOW, and that code is used for the 00060
        ' column.
        Run(Sub() imp.ShowPreview(Nothing), TypeIn("FLOW"), Progress())
        Dim Data = Staged(imp, "Data.txt").Single
        Assert.Equal({"01646500", "01/01/2020 00:00", "FLOW", "12300"}, {Data(0), Data(1), Data(2), Data(11)})
        Dim Station = Staged(imp, "Stations.txt").Single
        ' The station name is expected in title case. The HUC code lands in field 15 and the
        ' latitude in field 4.
        Assert.Equal({"01646500", "Potomac River Near Wash", "02070008", "38.9497"}, {Station(0), Station(1), Station(15), Station(4)})
        Assert.Equal({"FLOW", "Discharge, cubic feet per second"}, Staged(imp, "PCodes.txt").Single.Take(2).ToArray)
    End Sub

    <Fact>
    Public Sub UnknownHeadingIsReportedAndNothingImported()
        Dim imp = NewImport()
        imp.ImportFilename = MakeFile(imp, "bad.txt", "TABULAR" & T.Tab & "x", "ST1" & T.Tab & "2" & T.Tab & "1" & T.Tab & "0",
                                      "Date_Time" & T.Tab & "Bogus", T.Tab, "1" & T.Tab & "1", "01/05/2020" & T.Tab & "1")
        ' Bogus is not a known heading. A message box reports it and is dismissed with OK, and
        ' Data.txt is still written but holds no records.
        Run(Sub() imp.ShowPreview(Nothing), Preview(), Answer("OK"), Progress())
        Assert.Empty(Staged(imp, "Data.txt"))
    End Sub

    <Fact>
    Public Sub FileWithoutResultsImportsSupportRowsOnly()
        Dim imp = NewImport("Station", "ST1")
        imp.ImportFilename = MakeFile(imp, "st.csv", "Station_ID,Station_Name", "ST1,Known", "ST2,New station")
        ' ST1 is already in the Station list, so only ST2 with its name reaches Stations.txt. The
        ' file has no result columns, so Data.txt stays empty.
        Run(Sub() imp.ShowPreview(Nothing), Preview(), Answer("OK"), Progress())
        Assert.Empty(Staged(imp, "Data.txt"))
        Assert.Equal({"ST2", "New station"}, Staged(imp, "Stations.txt").Single.Take(2).ToArray)

        imp.ImportFilename = MakeFile(imp, "valid.csv", "Field_Name,Valid_Value", "StationType,Lake")
        Run(Sub() imp.ShowPreview(Nothing), Preview(), Answer("OK"), Progress())
        ' The same module is reused for a second file. The field name is expected in upper case in
        ' Validation.txt, while the value keeps its case.
        Assert.Equal({"STATIONTYPE", "Lake"}, Staged(imp, "Validation.txt").Single.Take(2).ToArray)
    End Sub

    <Fact>
    Public Sub JulianColumnAsksForTheYear()
        Dim imp = NewImport()
        imp.ImportFilename = MakeFile(imp, "j.csv", "Station_ID,Julian,PCode,Result", "ST1,32.5,DO,7")
        ' The file has no year, so the module asks for one in an input box. Julian 32.5 with year
        ' 2020: day 32 is February 1, and the .5 day is 12:00.
        Run(Sub() imp.ShowPreview(Nothing), Preview(), TypeIn("2020"), Progress())
        Assert.Equal("02/01/2020 12:00", Staged(imp, "Data.txt").Single()(1))
    End Sub

    <Fact>
    Public Sub SecondFileIsAppendedWithTheFirstFilesSettings()
        Dim imp = NewImport()
        Dim a = MakeFile(imp, "a.csv", "Station_ID,Date_Time,PCode,Result", "ST1,01/05/2020 10:00,DO,7.5")
        Dim b = MakeFile(imp, "b.csv", "Station_ID,Date_Time,PCode,Result", "ST2,01/06/2020 10:00,DO,8.5")
        imp.ImportFilename = a & ";" & b
        ' The two files are joined by ";". Only the first gets a preview, where its Result column
        ' gets multiplier 10. Answering Yes lets the second file reuse that setting, so 7.5 and
        ' 8.5 both come out ten times larger.
        Run(Sub() imp.ShowPreview(Nothing), Preview(Sub(f) f.dgvHeader(3, 2).Value = "10"), Answer("Yes"), Progress())
        Assert.Equal({"ST1", "ST2"}, Column(Staged(imp, "Data.txt"), 0))
        Assert.Equal({"75", "85"}, Column(Staged(imp, "Data.txt"), 11))
    End Sub

    <Fact>
    Public Sub ContinueAppendsTheLogAndCancelDoesNot()
        Dim Log = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "WRDB", "Import Log.txt")
        Dim imp = NewImport()
        Dim File = MakeFile(imp, "log.csv", "Station_ID,Date_Time,PCode,Result", "ST1,01/05/2020 10:00,DO,7.5")
        ImportFile(imp, File)
        ' The log length is taken after a completed import, so the cancelled run can be compared
        ' against it.
        Dim Length = New IO.FileInfo(Log).Length
        Assert.Contains(File, IO.File.ReadAllText(Log))
        Dim Result As Boolean = True
        imp.ImportFilename = File
        ' Cancel is clicked on the progress window once it is enabled, and the confirmation is
        ' answered Yes. ShowPreview should then return False and leave the log file unchanged.
        Run(Sub() Result = imp.ShowPreview(Nothing), Preview(), Function(f) TypeOf f Is frmProgress AndAlso CType(f, frmProgress).btnCancel.Enabled AndAlso Click(f, "Cancel"), Answer("Yes"))
        Assert.False(Result)
        Assert.Equal(Length, New IO.FileInfo(Log).Length)

        ' Unchecking the box during the countdown waits for Continue.
        imp.AutoContinue = True
        ' The Driver fails the test if a step never comes. If the window went on by itself after
        ' the box was unchecked, the final Progress step would find no window to click.
        Run(Sub() imp.ShowPreview(Nothing), Preview(),
            Function(f)
                If Not TypeOf f Is frmProgress OrElse Not CType(f, frmProgress).btnCancel.Enabled Then Return False
                CType(f, frmProgress).chkAutoContinue.Checked = False
                Return True
            End Function, Progress())
    End Sub
End Class
