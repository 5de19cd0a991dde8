Imports System.Reflection
Imports T = Microsoft.VisualBasic.ControlChars

''' <summary>
''' The preview's column picker, header files, delimiters and Options dialog.
''' </summary>
Public Class PreviewTests
    ''' <summary>
    ''' Clicks a cell of the preview's mapping row, as the mouse does.
    ''' </summary>
    Private Shared Function ClickMapping(ByVal Col As Integer) As Func(Of Form, Boolean)
        ' Returns True as soon as the click is posted. The next step, Pick, then waits for the
        ' tree dialog that the click opens.
        Return Function(f)
                   If Not Ready(f) Then Return False
                   Dim Grid As DataGridView = CType(f, frmPreviewData).dgvHeader
                   ' OnCellClick is protected, so it is invoked through reflection to raise
                   ' CellClick on row 0, the mapping row. BeginInvoke keeps the modal picker from
                   ' blocking the timer that answers it.
                   f.BeginInvoke(New Action(Sub() GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grid, {New DataGridViewCellEventArgs(Col, 0)})))
                   Return True
               End Function
    End Function

    Private Shared Function Pick(ByVal Parent As String, ByVal Item As String) As Func(Of Form, Boolean)
        Return Function(f)
                   If Not TypeOf f Is frmTreeView Then Return False
                   Dim Tree As TreeView = CType(f, frmTreeView).TreeView1
                   ' First throws if Parent or Item is absent. The Driver's timer catches that as
                   ' the call's failure.
                   Tree.SelectedNode = Tree.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = Parent).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = Item)
                   Return Click(f, "OK")
               End Function
    End Function

    <Fact>
    Public Sub PickerMapsColumnsFromTheNestedList()
        Dim imp = NewImport("PCode", "DO;TEMP")
        imp.ImportFilename = MakeFile(imp, "p.csv", "Station_ID,Date_Time,Param,Value", "ST1,01/05/2020,DO,7.5")
        ' In the list string, ">" opens a child level under the item before it and "<" closes it.
        ' So A;>;B;C;<;D gives A with children B and C, followed by D.
        Dim Tree As New frmTreeView("A;>;B;C;<;D")
        Assert.Equal({"A", "D"}, Tree.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray)
        Assert.Equal({"B", "C"}, Tree.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray)
        ' Columns 2 (Param) and 3 (Value) have no known heading. They are mapped by hand to PCode
        ' and Result from the Data Fields group.
        Run(Sub() imp.ShowPreview(Nothing), ClickMapping(2), Pick("Data Fields", "PCode"), ClickMapping(3), Pick("Data Fields", "Result"), Preview(), Progress())
        ' Filtering by index picks fields 0, 2 and 11: station, PCode and result.
        Assert.Equal({"ST1", "DO", "7.5"}, Staged(imp, "Data.txt").Single.Where(Function(v, i) i = 0 Or i = 2 Or i = 11).ToArray)
    End Sub

    <Fact>
    Public Sub LoadLastGivesBackEverySettingSavedOnContinue()
        Dim Lists = {"Station", "ST1", "CCode", "C1", "ConvGroup", "PC", "PCode", "DO"}
        Dim imp = NewImport(Lists)
        Dim File = MakeFile(imp, "h.csv", "Station_ID,Date_Time,PCode,Result", "ST1,01/05/2020,DO,7.5")
        ' The fourteen defaults are set in order, so each should come back in the same place.
        Dim Defaults = {"My data", "ST1", "DO", "C1", "", "5", "6", "2020", "08:00", "50", "1.5", "2", "G1", "PG"}
        ' These are the expected five mapping rows, four cells each, in row order. Row 0 holds the
        ' field names in the module's own casing (Station_Id, Pcode), not the file's. The rows
        ' after it are the CCode row, the multiplier row, the conversion-group row and the filter
        ' row.
        Dim Mapping = {"Station_Id", "Date_Time", "Pcode", "Result", "", "", "", "C1", "1", "1", "1", "10", "(None)", "(None)", "PC", "(None)", "ST*", "", "", ""}
        Dim Seen As New List(Of String)
        ImportFile(imp, File, Sub(f)
                                  For i As Integer = 0 To 13 : f.dgvDefaults(0, i).Value = Defaults(i) : Next
                                  f.dgvHeader(3, 1).Value = "C1" : f.dgvHeader(3, 2).Value = "10" : f.dgvHeader(2, 3).Value = "PC" : f.dgvHeader(0, 4).Value = "ST*"
                                  f.chkDST.Checked = True : f.txtRowIncr.Text = "3" : f.cboIncrement.SelectedIndex = 1
                              End Sub)
        ' A fresh module on the same file starts without the edits, so the values read below can
        ' only come from Load Last.
        imp = NewImport(Lists)
        imp.ImportFilename = File
        Run(Sub() imp.ShowPreview(Nothing),
            Function(f) Ready(f) AndAlso Click(f, "Load Last"),
            Function(f)
                If Not Ready(f) Then Return False
                With CType(f, frmPreviewData)
                    For i As Integer = 0 To 13 : Seen.Add(CStr(.dgvDefaults(0, i).Value)) : Next
                    For r As Integer = 0 To 4 : For c As Integer = 0 To 3 : Seen.Add(CStr(.dgvHeader(c, r).Value)) : Next : Next
                    ' The combo box is read back by its text. Index 1 was chosen, and it is
                    ' expected to read "Minutes".
                    Seen.AddRange({CStr(.chkDST.Checked), .txtRowIncr.Text, .cboIncrement.Text})
                End With
                Return Click(f, "Cancel")
            End Function)
        Assert.Equal(Defaults.Concat(Mapping).Concat({"True", "3", "Minutes"}).ToArray, Seen.ToArray)
    End Sub

    <Fact>
    Public Sub DelimiterBoxesReloadTheGrid()
        Dim imp = NewImport()
        ' The file is comma-separated even though it ends in .txt.
        imp.ImportFilename = MakeFile(imp, "c.txt", "Station_ID,Date_Time,PCode,Result", "ST1,01/05/2020,DO,7.5")
        Dim Counts As New List(Of Integer)
        Run(Sub() imp.ShowPreview(Nothing),
            Function(f)
                If Not Ready(f) Then Return False
                With CType(f, frmPreviewData)
                    Counts.Add(.dgvData.ColumnCount)
                    .chkDelimComma.Checked = False : .chkDelimTab.Checked = True
                    ' Column counts are read right after each box changes. So the grid reloads
                    ' inside the change: with the tab delimiter alone, each line is one column.
                    Counts.Add(.dgvData.ColumnCount)
                    .chkDelimComma.Checked = True : .chkDelimTab.Checked = False
                    Counts.Add(.dgvData.ColumnCount)
                    ' After the reloads, the mapping row still holds Result for column 3.
                    Assert.Equal("Result", CStr(.dgvHeader(3, 0).Value))
                End With
                Return Click(f, "Cancel")
            End Function)
        Assert.Equal({4, 1, 4}, Counts)
    End Sub

    <Fact>
    Public Sub OptionsChoicesReachTheImportAndTheNextRun()
        ' The ConvGrp row maps the prefix L to the result code "<" under group RC.
        Dim Project = NewProject("RC", "L", "<")
        Dim imp = NewImport(Project)
        Dim File = MakeFile(imp, "o.txt", "Station_ID" & T.Tab & "Date_Time" & T.Tab & "PCode" & T.Tab & "Result", "ST1" & T.Tab & "05/01/2020" & T.Tab & "DO" & T.Tab & "L7,5")
        Dim Chosen As New List(Of String)
        Try
            imp.ImportFilename = File
            Run(Sub() imp.ShowPreview(Nothing), Function(f) Ready(f) AndAlso Click(f, "Options"),
                Function(f)
                    If Not TypeOf f Is frmOptions Then Return False
                    ' Culture fr-FR makes 05/01/2020 read as day then month, and makes "7,5" read
                    ' as 7.5. So "L7,5" should give code "<", result 7.5 and date 01/05/2020.
                    CType(f, frmOptions).cboRCodes.Text = "RC" : CType(f, frmOptions).cboCulture.Text = "fr-FR"
                    Return Click(f, "OK")
                End Function, Preview(), Progress())
            Assert.Equal({"01/05/2020 00:00", "<", "7.5"}, Staged(imp, "Data.txt").Single.Where(Function(v, i) i = 1 Or i = 10 Or i = 11).ToArray)

            imp = NewImport(Project)
            imp.ImportFilename = File
            Run(Sub() imp.ShowPreview(Nothing), Function(f) Ready(f) AndAlso Click(f, "Options"),
                Function(f)
                    If Not TypeOf f Is frmOptions Then Return False
                    ' A new module on the same project opens Options with the earlier choices.
                    ' They are read and then dropped with Cancel.
                    Chosen.AddRange({CType(f, frmOptions).cboRCodes.Text, CType(f, frmOptions).cboCulture.Text})
                    Return Click(f, "Cancel")
                End Function, Function(f) Ready(f) AndAlso Click(f, "Cancel"))
            Assert.Equal({"RC", "fr-FR"}, Chosen)
        Finally
            ' The choices persist through SaveSetting, so they are reset here to keep later tests
            ' from picking them up.
            SaveSetting("WRDBImport", "General", "RCodeConvGrp", "(None)")
            SaveSetting("WRDBImport", "General", "CultureName", "(Current)")
        End Try
    End Sub
End Class
