' Stand-in for the host program: opens the project database, hands the module the valid lists of
' its support tables and starts the preview (files named on the command line, or the open-file
' dialog) or data entry. Options: /db FILE, /dataentry [FILE], /pcodeconvgroup NAME,
' /wdmscenario NAME.
Imports System.Drawing.Printing
Imports WRDB.Import
Imports WRDB.Project

Module modHost
    <STAThread>
    Sub Main(ByVal Args() As String)
        Application.EnableVisualStyles()
        Dim DBFile As String = IO.Path.Combine(AppDataPath(), "Project.sqlite")
        Dim Files As New List(Of String), DataEntry As Boolean = False
        Dim PCodeConvGroup As String = "(None)", WDMScenario As String = ""
        Dim i As Integer = 0
        While i < Args.Length
            Select Case Args(i).ToLower
                Case "/db" : i += 1 : DBFile = Args(i)
                Case "/dataentry" : DataEntry = True
                Case "/pcodeconvgroup" : i += 1 : PCodeConvGroup = Args(i)
                Case "/wdmscenario" : i += 1 : WDMScenario = Args(i)
                Case Else : Files.Add(IO.Path.GetFullPath(Args(i)))
            End Select
            i += 1
        End While

        Dim Project As New clsProject(DBFile)
        Dim Import As New clsWRDBImport(New PrintDocument, Project)
        Import.PCodeConvGroup = PCodeConvGroup
        Import.WDMScenario = WDMScenario
        LoadValidLists(Import, Project)

        Dim Imported As Boolean
        If DataEntry Then
            Dim EntryFile As String = If(Files.Count > 0, Files(0), IO.Path.Combine(clsProject.TempPath, "DataEntry.txt"))
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(EntryFile))
            IO.File.WriteAllText(EntryFile, "")
            Import.ImportFilename = EntryFile
            Imported = Import.ShowDataEntry(Nothing)
        Else
            Import.ImportFilename = String.Join(";", Files)
            Imported = Import.ShowPreview(Nothing)
        End If
        If Not Imported Then
            Console.WriteLine("The import was cancelled.")
        Else
            Console.WriteLine("{0} records imported; staging files are in {1}", Import.NumRecordsImported, Import.PrivateDir)
        End If
    End Sub

    ''' <summary>
    ''' Hands the module the keys of each support table and the result limits of the PCodes.
    ''' </summary>
    Friend Sub LoadValidLists(ByVal Import As clsWRDBImport, ByVal Project As clsProject)
        With Project.DB
            Import.SetValidList(clsWRDBImport.enumTables.tStationTable, String.Join(";", .GetRecordList("Stations", "Station_ID", "")))
            Import.SetValidList(clsWRDBImport.enumTables.tPCodeTable, String.Join(";", .GetRecordList("PCodes", "PCode", "")))
            Import.SetValidList(clsWRDBImport.enumTables.tCCodeTable, String.Join(";", .GetRecordList("CCodes", "CCode", "")))
            Import.SetValidList(clsWRDBImport.enumTables.tRCodeTable, String.Join(";", .GetRecordList("RCodes", "RCode", "")))
            Import.SetValidList(clsWRDBImport.enumTables.tQCodeTable, String.Join(";", .GetRecordList("QCodes", "QCode", "")))
            Import.SetValidList(clsWRDBImport.enumTables.tAgencyTable, String.Join(";", .GetRecordList("Agencies", "Agency", "")))
            Import.SetValidList(clsWRDBImport.enumTables.tConvGroupTable, String.Join(";", .GetRecordList("ConvGrp", "ConvGroup", "")))
            Using Reader = .ExecuteReader("SELECT PCode, Min_Limit, Max_Limit FROM PCodes WHERE Min_Limit IS NOT NULL OR Max_Limit IS NOT NULL")
                While Reader.Read
                    Import.SetValidPCodeLimits(CStr(Reader(0)).ToUpper, If(IsDBNull(Reader(1)), Double.MinValue, CDbl(Reader(1))), If(IsDBNull(Reader(2)), Double.MaxValue, CDbl(Reader(2))))
                End While
            End Using
        End With
    End Sub
End Module
