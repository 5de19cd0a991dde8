''' <summary>
''' Imports a CSV file that has a heading row, then checks the record count, the staged data
''' columns, and the staged station and code lists.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub CsvWithHeadingsImportsThroughThePreview()
        Dim imp = NewImport("Station", "ST1", "PCode", "DO")
        Dim File = MakeFile(imp, "a.csv", "Station_ID,Date_Time,PCode,Result", "ST1,01/05/2020 10:00,DO,7.5", "ST1,01/05/2020 11:00,DO,<0.5", "ST2,01/05/2020 12:00,TEMP,20")
        ImportFile(imp, File)
        Dim Data = Staged(imp, "Data.txt")
        ' The four lines minus the heading row give three records.
        Assert.Equal(3, imp.NumRecordsImported)
        ' The value "<0.5" is expected to be split into the qualifier "<" at column 10 and the
        ' number "0.5" at column 11.
        Assert.Equal({"ST1", "01/05/2020 11:00", "DO", "<", "0.5"}, {Data(1)(0), Data(1)(1), Data(1)(2), Data(1)(10), Data(1)(11)})
        Assert.Equal({"ST2", "TEMP", "20"}, {Data(2)(0), Data(2)(2), Data(2)(11)})
        ' Only ST2, the station not given to NewImport, is expected in Stations.txt.
        Assert.Equal("ST2", Staged(imp, "Stations.txt").Single()(0))
        Assert.Equal("TEMP", Staged(imp, "PCodes.txt").Single()(0))
    End Sub
End Class
