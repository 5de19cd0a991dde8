Imports T = Microsoft.VisualBasic.ControlChars

''' <summary>
''' The import rules that the jobs rest on, each group through one import.
''' </summary>
Public Class RuleTests
    <Fact>
    Public Sub ResultsLoseTheirCodesAndNoResultWordsAreSkipped()
        Dim imp = NewImport()
        Dim Values = {"7.5", "<0.5", "ND0.2", "BDL0.1", "TNTC500", "N/A", "-9999", "NOT ANALYZED", ""}
        ' Nine file rows are built, one per value, all for ST1 and DO.
        ImportFile(imp, MakeFile(imp, "r.txt", {"Station_ID" & T.Tab & "Date_Time" & T.Tab & "PCode" & T.Tab & "Result"}.Concat(Values.Select(Function(v) "ST1" & T.Tab & "01/05/2020" & T.Tab & "DO" & T.Tab & v)).ToArray))
        Dim Data = Staged(imp, "Data.txt")
        ' Only five records are expected. N/A, -9999, NOT ANALYZED and the blank value give none.
        ' "<", ND and BDL become the code "<", and TNTC becomes ">".
        Assert.Equal({"", "<", "<", "<", ">"}, Column(Data, 10))
        Assert.Equal({"7.5", "0.5", "0.2", "0.1", "500"}, Column(Data, 11))
    End Sub

    <Fact>
    Public Sub MultipliersConvertAndRound()
        Dim imp = NewImport("PCode", "A;B;C;D")
        ImportFile(imp, MakeFile(imp, "m.csv", "Station_ID,Date_Time,A,B,C,D", "ST1,01/05/2020,1.5,212,680,1.25"),
                   Sub(f)
                       ' Columns 2 to 4 are A, B and C, and D in column 5 gets no multiplier of
                       ' its own. Default 11 then applies to every column: A gives 1.5 × 2.5 × 2.
                       f.dgvHeader(2, 2).Value = "2.5" : f.dgvHeader(3, 2).Value = "F2C" : f.dgvHeader(4, 2).Value = "COEF2C"
                       f.dgvDefaults(0, 11).Value = "2"
                   End Sub)
        ' 1.5 x 2.5 x 2 = 7.5; 212 F is 100 C; 680 / 10 F is 20 C; 1.25 x 2 = 2.5, both kept to two places.
        Assert.Equal({"7.5", "200", "40", "2.5"}, Column(Staged(imp, "Data.txt"), 11))
    End Sub

    <Fact>
    Public Sub DatesFromDigitsPartsAndDaylightSavingTime()
        Dim imp = NewImport()
        Dim Log As String = ""
        ' The Date and Time_DST headings supply the date and a daylight-saving time apart. Each of
        ' the three rows uses a different date form.
        imp.ImportFilename = MakeFile(imp, "d.csv", "Station_ID,Date,Time_DST,PCode,Result", "ST1,010520,1330,DO,1", "ST1,01062020,08:15,DO,2", "ST1,01/07/2020,,DO,3")
        Run(Sub() imp.ShowPreview(Nothing), Preview(), Progress(Sub(s) Log = s))
        ' 010520 reads as month, day, two-digit year. DST times move back an hour: 13:30 becomes
        ' 12:30, and 08:15 becomes 07:15. The blank time on 01/07 is taken as midnight, one hour
        ' back lands at 01/06 23:00, and the log notes it.
        Assert.Equal({"01/05/2020 12:30", "01/06/2020 07:15", "01/06/2020 23:00"}, Column(Staged(imp, "Data.txt"), 1))
        Assert.Contains("Blank times", Log)

        imp = NewImport()
        ImportFile(imp, MakeFile(imp, "e.csv", "Station_ID,Date_Time,PCode,Result", "ST1,20040105133000,DO,1", "ST1,notadate,DO,2"))
        ' A fourteen-digit value reads as year, month, day, hour, minute, second. The notadate row
        ' gives no record, so Single holds.
        Assert.Equal("01/05/2004 13:30", Staged(imp, "Data.txt").Single()(1))
    End Sub

    <Fact>
    Public Sub ValidationWarnsAndAddsSupportRowsAndChecksLimits()
        Dim imp = NewImport("Station", "ST1", "PCode", "DO", "CCode", "C1")
        ' Limits 0 to 20 for DO make the 25 in the first row a limit warning.
        imp.SetValidPCodeLimits("DO", 0, 20)
        Dim Log As String = ""
        imp.ImportFilename = MakeFile(imp, "v.csv", "Station_ID,Date_Time,PCode,CCode,Result,Station_Name", "ST1,01/05/2020,DO,C1,25,", "ST9,01/05/2020,DO,XX,5,Far away")
        ' Default 12 is set to GRP1. The assertion below expects it to give a StaGrp row pairing
        ' GRP1 with ST1.
        Run(Sub() imp.ShowPreview(Nothing), Preview(Sub(f) f.dgvDefaults(0, 12).Value = "GRP1"), Progress(Sub(s) Log = s))
        Assert.Contains("outside its limits", Log)
        Assert.Contains("'ST9' is not in the Stations", Log)
        Assert.Equal({"ST9", "Far away"}, Staged(imp, "Stations.txt").Single.Take(2).ToArray)
        Assert.Equal("XX", Staged(imp, "CCodes.txt").Single()(0))
        Assert.Equal({"GRP1", "ST1"}, Staged(imp, "StaGrp.txt").Single)
        ' Both records are staged despite the warnings: the out-of-limit 25, and the row with
        ' unknown station ST9 and CCode XX. The unknowns are added to Stations.txt and CCodes.txt.
        Assert.Equal(2, Staged(imp, "Data.txt").Count)
    End Sub

    <Fact>
    Public Sub FiltersIncrementsAndConversionGroupsSelectAndChangeValues()
        Dim Project = NewProject("PC", "Oxygen", "DO")
        Dim imp = NewImport(Project, "ConvGroup", "PC")
        ImportFile(imp, MakeFile(imp, "f.csv", "Station_ID,Date_Time,PCode,Result", "ST1,01/05/2020,Oxygen,1", "ST1,01/05/2020,Oxygen,2", "XX1,01/05/2020,Oxygen,3", "ST2,01/05/2020,TEMP,4", "ST1,01/05/2020,Oxygen,5"),
                   Sub(f)
                       ' Row 3 of the PCode column takes conversion group PC, which maps Oxygen to
                       ' DO. Row 4 of the station column takes the filter ST*, which rules out
                       ' XX1.
                       f.dgvHeader(2, 3).Value = "PC"
                       f.dgvHeader(0, 4).Value = "ST*"
                       f.txtRowIncr.Text = "2"
                   End Sub)
        ' Each record read, kept or filtered out, drops the one after it.
        Dim Data = Staged(imp, "Data.txt")
        ' Increment 2, traced: record 1 is kept and drops 2. Record 3 is read but filtered out,
        ' and it drops 4. Record 5 is kept.
        Assert.Equal({"1", "5"}, Column(Data, 11))
        Assert.Equal({"DO", "DO"}, Column(Data, 2))
    End Sub

    <Fact>
    Public Sub EachResultKeepsItsOwnPCodeAndCCode()
        Dim imp = NewImport("PCode", "TEMP;DO;PH", "CCode", "GR")
        ' TEMP is a known PCode heading, so each row gives a TEMP record and a record for its
        ' PCode and Result columns. The CCode GR goes in row 1 of the TEMP column only.
        ImportFile(imp, MakeFile(imp, "p.csv", "Station_ID,Date_Time,TEMP,PCode,Result", "RIV01,03/04/2025 08:30,20,DO,7.2", "RIV01,03/04/2025 09:30,21,PH,6.9"),
                   Sub(f) f.dgvHeader(2, 1).Value = "GR")
        Dim Data = Staged(imp, "Data.txt")
        Assert.Equal({"TEMP", "DO", "TEMP", "PH"}, Column(Data, 2))
        ' Only the TEMP records carry GR. DO and PH keep a blank CCode.
        Assert.Equal({"GR", "", "GR", ""}, Column(Data, 5))
        Assert.Equal({"20", "7.2", "21", "6.9"}, Column(Data, 11))
    End Sub

    <Fact>
    Public Sub DataFieldsAreCutToTheirWidthsAsTheSupportKeysAre()
        Dim imp = NewImport("Station", "ST1")
        ' PCode and Agency values are longer than those fields allow.
        ImportFile(imp, MakeFile(imp, "w.csv", "Station_ID,Date_Time,PCode,Agency,Result", "ST1,01/05/2020,DISSOLVED OXYGEN (DO),GAEPD,7"))
        Dim Data = Staged(imp, "Data.txt").Single
        ' The test expects the PCode to be cut to DISSOLVED and the agency to GAE.
        Assert.Equal({"DISSOLVED", "GAE"}, {Data(2), Data(9)})
        ' The support rows use the same cut keys as the data, so the PCode and Agency rows match
        ' the record.
        Assert.Equal("DISSOLVED", Staged(imp, "PCodes.txt").Single()(0))
        Assert.Equal("GAE", Staged(imp, "Agencies.txt").Single()(0))
    End Sub

    <Fact>
    Public Sub CodeWithoutNumberHasBlankResultAndNoLimitWarning()
        Dim imp = NewImport("PCode", "DO")
        imp.SetValidPCodeLimits("DO", 0, 20)
        Dim Log As String = ""
        ' The first result is the code ND with no number after it.
        imp.ImportFilename = MakeFile(imp, "nd.csv", "Station_ID,Date_Time,PCode,Result", "ST1,01/05/2020,DO,ND", "ST1,01/06/2020,DO,7.5")
        Run(Sub() imp.ShowPreview(Nothing), Preview(), Progress(Sub(s) Log = s))
        Dim Data = Staged(imp, "Data.txt")
        Assert.Equal({"<", ""}, Column(Data, 10))
        ' The ND record keeps code "<" with a blank result. With no number, the 0 to 20 limit
        ' check raises no warning for it.
        Assert.Equal({"", "7.5"}, Column(Data, 11))
        Assert.DoesNotContain("outside its limits", Log)
    End Sub
End Class
