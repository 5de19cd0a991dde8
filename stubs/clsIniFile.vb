' Stand-in for the host program's INI file class (WRDB.IniFile): reads a file of [Section] and
' Key=Value lines, changes keys and writes it back.
Namespace WRDB.IniFile
    Public Class clsIniFile
        Private mvarFileName As String
        ''' <summary>
        ''' Sections in file order; each holds its keys in file order, compared without case.
        ''' </summary>
        Private mvarSections As New List(Of KeyValuePair(Of String, List(Of String())))

        ''' <summary>
        ''' Reads FileName when it exists. CreateIfMissing only says that a missing file is fine.
        ''' </summary>
        Public Sub New(ByVal FileName As String, ByVal CreateIfMissing As Boolean)
            mvarFileName = FileName
            If Not IO.File.Exists(FileName) Then Exit Sub
            Dim Keys As List(Of String()) = Nothing
            For Each Line As String In IO.File.ReadAllLines(FileName)
                Line = Line.Trim
                If Line.StartsWith("[") And Line.EndsWith("]") Then
                    Keys = Section(Line.Substring(1, Line.Length - 2))
                ElseIf Keys IsNot Nothing And Line.Contains("=") And Not Line.StartsWith(";") Then
                    Keys.Add(New String() {Line.Substring(0, Line.IndexOf("=")).Trim, Line.Substring(Line.IndexOf("=") + 1), ""})
                End If
            Next
        End Sub

        Private Function Section(ByVal Name As String) As List(Of String())
            For Each s In mvarSections
                If String.Equals(s.Key, Name, StringComparison.OrdinalIgnoreCase) Then Return s.Value
            Next
            mvarSections.Add(New KeyValuePair(Of String, List(Of String()))(Name, New List(Of String())))
            Return mvarSections(mvarSections.Count - 1).Value
        End Function

        Private Function FindKey(ByVal SectionName As String, ByVal Key As String) As String()
            Return Section(SectionName).Find(Function(k) String.Equals(k(0), Key, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>
        ''' The text of Key in SectionName, or Nothing when it is not there.
        ''' </summary>
        Public Function GetKeyText(ByVal SectionName As String, ByVal Key As String) As String
            Dim k As String() = FindKey(SectionName, Key)
            Return If(k Is Nothing, Nothing, k(1))
        End Function

        ''' <summary>
        ''' Adds or replaces Key; a comment is written on the line before it.
        ''' </summary>
        Public Sub SetKeyText(ByVal SectionName As String, ByVal Key As String, ByVal Value As String, Optional ByVal Comment As String = "")
            Dim k As String() = FindKey(SectionName, Key)
            If k Is Nothing Then Section(SectionName).Add(New String() {Key, Value, Comment}) Else k(1) = Value : k(2) = Comment
        End Sub

        ''' <summary>
        ''' Writes the file to FileName, or to the file it was read from when FileName is "".
        ''' </summary>
        Public Sub Save(ByVal FileName As String)
            If FileName = "" Then FileName = mvarFileName
            Dim sb As New System.Text.StringBuilder
            For Each s In mvarSections
                sb.AppendLine("[" & s.Key & "]")
                For Each k In s.Value
                    If k(2) <> "" Then sb.AppendLine(";" & k(2))
                    sb.AppendLine(k(0) & "=" & k(1))
                Next
                sb.AppendLine()
            Next
            IO.File.WriteAllText(FileName, sb.ToString)
        End Sub
    End Class
End Namespace
