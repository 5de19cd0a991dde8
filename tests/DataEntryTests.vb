Imports System.Reflection

''' <summary>
''' Data entry through ShowDataEntry, as the host program's data-entry switch starts it.
''' </summary>
Public Class DataEntryTests
    Private Shared Function Ready(ByVal f As Form) As Boolean
        Return TypeOf f Is frmDataEntry AndAlso Not Application.UseWaitCursor AndAlso CType(f, frmDataEntry).dgvData.ColumnCount = 50
    End Function

    Private Shared Function NewEntry(ByVal ParamArray Lists() As String) As clsWRDBImport
        Dim imp = NewImport(Lists)
        imp.ImportFilename = MakeFile(imp, "entry.txt")
        Return imp
    End Function

    <Fact>
    Public Sub AddWritesTheGridAndImportsEachValue()
        Dim imp = NewEntry("Station", "ST1", "PCode", "DO;TEMP")
        Run(Sub() imp.ShowDataEntry(Nothing),
            Function(f)
                If Not Ready(f) Then Return False
                With CType(f, frmDataEntry)
                    ' Cell (0,1) of the defaults grid gives ST1 as the station for rows that name
                    ' none; row 2 names ST9 in the Station_ID column, so the asserts expect ST1
                    ' for the first two rows and ST9 for the third.
                    .dgvDefaults(0, 1).Value = "ST1"
                    .dgvData.Columns(1).HeaderText = "DO" : .dgvData.Columns(2).HeaderText = "TEMP" : .dgvData.Columns(4).HeaderText = "Station_ID"
                    ' Four rows get a time but only three get values, so the fourth yields no
                    ' records: three rows times two codes gives the six records asserted below.
                    For r As Integer = 0 To 3
                        .dgvData(0, r).Value = New Date(2020, 1, 5, 10 + r, 0, 0)
                    Next
                    For r As Integer = 0 To 2
                        .dgvData(1, r).Value = CStr(7 + r) : .dgvData(2, r).Value = CStr(20 + r)
                    Next
                    .dgvData(4, 2).Value = "ST9"
                End With
                Return Click(f, "Add To Table")
            End Function, Progress())
        Dim Data = Staged(imp, "Data.txt")
        ' Times come back as month/day/year with hours and minutes, each twice because every row
        ' gives a DO then a TEMP record; the values in field 11 follow that order, so row 0 gives
        ' 7 and then 20.
        Assert.Equal({"01/05/2020 10:00", "01/05/2020 10:00", "01/05/2020 11:00", "01/05/2020 11:00", "01/05/2020 12:00", "01/05/2020 12:00"}, Data.Select(Function(r) r(1)).ToArray)
        Assert.Equal({"DO", "TEMP", "DO", "TEMP", "DO", "TEMP"}, Data.Select(Function(r) r(2)).ToArray)
        Assert.Equal({"7", "20", "8", "21", "9", "22"}, Data.Select(Function(r) r(11)).ToArray)
        Assert.Equal({"ST1", "ST1", "ST1", "ST1", "ST9", "ST9"}, Data.Select(Function(r) r(0)).ToArray)
        ' Only ST9 is staged as a station; ST1, which was in the lists given to NewEntry, is not.
        Assert.Equal("ST9", Staged(imp, "Stations.txt").Single()(0))
    End Sub

    <Fact>
    Public Sub DateColumnChoiceFillsTheNextDate()
        Dim imp = NewEntry()
        Dim Filled As Object = Nothing, Ignored As Object = Nothing
        Run(Sub() imp.ShowDataEntry(Nothing),
            Function(f)
                If Not Ready(f) Then Return False
                Dim Grid As DataGridView = CType(f, frmDataEntry).dgvData
                ' Raises the grid's protected header click on column 0 through reflection, where
                ' row -1 means the header; BeginInvoke posts it, so this handler returns True
                ' before the dialog the click opens appears.
                f.BeginInvoke(New Action(Sub() GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grid, {New DataGridViewCellMouseEventArgs(0, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})))
                Return True
            End Function,
            Function(f)
                If Not TypeOf f Is frmTreeView Then Return False
                With CType(f, frmTreeView).TreeView1
                    .SelectedNode = .Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "1 Hour")
                End With
                Return Click(f, "OK")
            End Function,
            Function(f)
                ' Waits until the tree choice is stored in AutoIncrement. With row 0 at 23:00 on 5
                ' January, entering row 1 fills its time one hour on, 00:00 on 6 January; after
                ' Ignore, entering row 2 leaves its time Nothing.
                If Not Ready(f) OrElse imp.AutoIncrement <> "1 Hour" Then Return False
                With CType(f, frmDataEntry).dgvData
                    .Item(0, 0).Value = New Date(2020, 1, 5, 23, 0, 0)
                    .CurrentCell = .Item(1, 1)
                    Filled = .Item(0, 1).Value
                    imp.AutoIncrement = "Ignore"
                    .CurrentCell = .Item(1, 2)
                    Ignored = .Item(0, 2).Value
                End With
                Return Click(f, "Cancel")
            End Function)
        Assert.Equal(New Date(2020, 1, 6, 0, 0, 0), Filled)
        Assert.Null(Ignored)
    End Sub
End Class
