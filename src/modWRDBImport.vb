' Shared helpers for the import: text output to a progress window with a cap on warnings, binary
' search and bubble sort over 1-based string arrays, lookup in semicolon-separated lists, building
' a tree view from a marker list, and short path lookup through the Windows API. The module-level
' ProgressForm and WRDBProject must be assigned before PrintText, PrintWarning or clsConvertGroup
' are used.
Imports System.IO
Imports System.Windows.Forms
Imports System.Text
Imports WRDB.Project
Imports WRDB.Project.clsProject
Imports WRDB.Provider
Imports WRDB.Data.wrdbdata
Imports WRDB.Utility
Imports WRDB.DBProviders
Module modWRDBImport
    Public Const RegApp = "WRDBImport"
    Public Const Version = 6.0
    Public Const Import_Text_File As Short = 353
    Friend ProgressForm As frmProgress
    Friend WRDBProject As clsProject

    Friend SelectedPCode As String = ""
    ''' <summary>
    ''' Closes every file opened by number, then shows the message with literal \n sequences turned
    ''' into line breaks.
    ''' </summary>
    Public Sub FatalError(ByRef msg As String)
        FileClose()
        MsgBox(msg.Replace("\n", vbCr))
    End Sub

    Public Sub PrintText(Optional ByVal Message As String = "")
        ' Moving the caret to the end and scrolling to it keeps the newest line visible.
        With ProgressForm.TextBox
            .AppendText(Message.Replace("\n", vbCrLf) & vbCrLf)
            .DeselectAll()
            .SelectionStart = .Text.Length
            .ScrollToCaret()
        End With
    End Sub

    Public Sub PrintText(ByVal FormatStr As String, ByVal ParamArray Arg() As Object)
        PrintText(String.Format(FormatStr, Arg))
    End Sub


    ''' <summary>
    ''' The count is ByRef so the caller keeps a running total: warnings 1 to 499 print, the 500th
    ''' prints with a notice, and later ones are only counted.
    ''' </summary>
    Public Sub PrintWarning(ByVal s As String, ByRef NumWarnings As Integer)
        NumWarnings += 1
        If NumWarnings = 500 Then
            PrintText(s.Replace("\n", vbCr))
            PrintText()
            PrintText("(No more than 500 of these warnings will be displayed...)")
            PrintText()
        ElseIf NumWarnings < 500 Then
            PrintText(s)
        End If
    End Sub

    Public Sub PrintWarning(ByRef NumWarnings As Integer, ByVal FormatStr As String, ByVal ParamArray Arg() As Object)
        PrintWarning(String.Format(FormatStr, Arg), NumWarnings)
    End Sub

    '###########################################################

    Public Function Find(ByRef Target As String, ByRef a() As String, ByRef NumItems As Integer) As Integer
        ' Binary search of a(1..NumItems), which must be sorted ascending; a(0) is never read and
        ' 0 means not found. Example: a = A,B,C and Target C: Mid 2 sets Low to 2, then Mid 3
        ' matches and 3 is returned.
        Dim Low As Integer, High As Integer, Mid As Integer, pad As String
        If NumItems = 0 Then
            Return 0
        End If
        pad = Space(Len(Target))
        Low = 1
        High = NumItems + 1
        Do
            Mid = (Low + High) \ 2
            If Target < (a(Mid) + pad) Then 'Pad optimizes comparisons
                High = Mid
            Else
                Low = Mid
            End If

            If Target = a(Mid) Or (Low >= High - 1 And Mid = Low) Then
                Exit Do
            End If
        Loop
        Return IIf(Target = a(Mid), Mid, 0)
    End Function

    Public Sub RippleSortString(ByRef a() As String, ByRef NumItems As Integer)
        ' Bubble sort of a(1..NumItems): each pass carries the largest remaining item up to
        ' position d, then d shrinks by one.
        Dim d As Integer = NumItems, i As Integer, j As String, l As Integer
        While d >= 2
            l = 2
            While l <= d
                If (a(l - 1) > a(l)) Then
                    j = a(l - 1)
                    a(l - 1) = a(l)
                    a(l) = j
                End If
                l += 1
            End While
            d -= 1
        End While
    End Sub

    Public Function ListItem(ByVal Target As String, ByVal List As String, Optional ByVal Sorted As Boolean = False) As Integer
        Dim a() As String, Low As Integer, High As Integer, i As Integer
        Target = Target.Trim.ToUpper 'Remove leading and trailing spaces
        List = TestNull(List, "").ToUpper
        ' Wrapping both sides in semicolons means only whole items match, so AB is not found in
        ' ABC;D.
        If Not (";" & List & ";").Contains(";" & Target & ";") Then
            Return 0
        End If

        a = Split(List, ";")
        If Sorted Then
            ' Valid only when the list is sorted ascending; BinarySearch gives a 0-based index,
            ' hence the +1.
            i = Array.BinarySearch(a, Target)
            If i < 0 Then Return 0 Else Return i + 1
        End If
        'Does a reverse linear search because most used items are on bottom of list
        For High = UBound(a) To LBound(a) Step -1
            ' With duplicate items the last one's 1-based position is returned.
            If a(High) = Target Then Return High + 1
        Next
        Return 0 'Item not found
    End Function

    Friend Sub FillTreeView(ByRef TreeView As TreeView, ByVal TreeViewList As String)
        Dim a() As String, t As TreeNode, i As Integer
        With TreeView
            .Nodes.Clear()
            ' > makes the last top-level node the parent of the items that follow and < steps back
            ' to its parent; for example A;>;B;C;<;D puts B and C under A and D at the top.
            a = Split(TreeViewList, ";") : t = Nothing
            For i = 0 To UBound(a)
                If a(i) = ">" Then
                    t = .Nodes(.Nodes.Count - 1)
                ElseIf a(i) = "<" Then
                    t = t.Parent
                Else
                    If t Is Nothing Then
                        .Nodes.Add("Node " & .Nodes.Count, a(i))
                    Else
                        t.Nodes.Add("Node " & .Nodes.Count, a(i))
                    End If
                End If
            Next
        End With
    End Sub

    Private Declare Auto Function GetShortPathName Lib "kernel32.dll" ( _
    ByVal path As String, _
    ByVal shortname As StringBuilder, _
    ByVal maxlen As Integer) As Integer

    Public Function GetShortName(ByVal path As String) As String
        Dim s As New StringBuilder(259)
        ' A zero return means the call failed and is raised as an IOException.
        Dim result = GetShortPathName(path, s, 259)
        If (result = 0) Then
            Throw New IOException("Could not retrieve short name", result)
        End If
        Return s.ToString()
    End Function
End Module
