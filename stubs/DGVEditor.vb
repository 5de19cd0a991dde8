' Stand-in for the host program's grid helper (WRDB.Controls.DGVEditor): drop-down and link cells
' and row numbers on a DataGridView.
Imports System.Drawing.Printing

Namespace WRDB.Controls
    Public Class DGVEditor
        Public Enum enumReportScaling
            design
            FitToWidth
        End Enum

        Private mvarGrid As DataGridView

        Public Sub New(ByVal Grid As DataGridView, ByVal GridFont As Font, ByVal Scaling As enumReportScaling, ByVal PrintDoc As PrintDocument)
            mvarGrid = Grid
            If GridFont IsNot Nothing Then Grid.DefaultCellStyle.Font = GridFont
        End Sub

        ''' <summary>
        ''' When set, rows are numbered in their header cells from 1.
        ''' </summary>
        Public Property AutoNumberRows As Boolean

        Public Sub RenumberRows()
            If Not AutoNumberRows Then Exit Sub
            For Each Row As DataGridViewRow In mvarGrid.Rows
                Row.HeaderCell.Value = CStr(Row.Index + 1)
            Next
        End Sub

        ''' <summary>
        ''' Makes the cell a drop-down list of the items in the ";" list, with a blank item first when
        ''' BlankItem is set, and gives it Value (added to the items when it is not one of them).
        ''' </summary>
        Public Sub SetCellFormatList(ByVal Col As Integer, ByVal Row As Integer, ByVal List As String, ByVal Value As String, ByVal BlankItem As Boolean)
            Dim Cell As New DataGridViewComboBoxCell
            With Cell
                .FlatStyle = FlatStyle.Flat
                If BlankItem Then .Items.Add("")
                For Each Item As String In List.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                    If Not .Items.Contains(Item) Then .Items.Add(Item)
                Next
                If Value Is Nothing Then Value = ""
                If Not .Items.Contains(Value) Then .Items.Insert(0, Value)
            End With
            mvarGrid(Col, Row) = Cell
            Cell.Value = Value
        End Sub

        Public Sub SetCellFormatLink(ByVal Col As Integer, ByVal Row As Integer)
            Dim Cell As New DataGridViewLinkCell
            Cell.Value = mvarGrid(Col, Row).Value
            mvarGrid(Col, Row) = Cell
        End Sub
    End Class
End Namespace
