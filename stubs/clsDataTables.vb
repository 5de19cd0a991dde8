' Stand-ins for the host program's database and workbook readers (WRDB.DataSource), each handing
' on to what reads the format here: mdbtools for Access, pxlib for Paradox, ExcelDataReader for
' workbooks, and the documented file layout for dBase.
Imports System.Runtime.InteropServices

Namespace WRDB.DataSource
    ''' <summary>
    ''' An Access .mdb file, read with mdbtools' mdb-tables and mdb-export.
    ''' </summary>
    Public Class clsDataAccess
        Inherits clsData

        Private Function Run(ByVal Program As String, ByVal Arguments As String) As String()
            Dim Info As New ProcessStartInfo(Program, Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .CreateNoWindow = True}
            Using p As Process = Process.Start(Info)
                Dim Output As String = p.StandardOutput.ReadToEnd
                p.WaitForExit()
                Return Output.Split(New Char() {vbLf}, StringSplitOptions.RemoveEmptyEntries)
            End Using
        End Function

        Protected Overrides Function ListTables() As List(Of String)
            Return Run("mdb-tables", String.Format("-1 ""{0}""", mvarFileName)).ToList
        End Function

        Protected Overrides Sub LoadTable(ByVal Table As String)
            ReadText(Run("mdb-export", String.Format("-Q -d ""{2}"" -D ""%Y-%m-%d"" -T ""%Y-%m-%d %H:%M:%S"" ""{0}"" ""{1}""", mvarFileName, Table, vbTab)), vbTab, True, False)
        End Sub
    End Class

    ''' <summary>
    ''' A dBase table, read from its documented layout; deleted records are skipped.
    ''' </summary>
    Public Class clsDataDBase
        Inherits clsData

        Protected Overrides Function ListTables() As List(Of String)
            Return New List(Of String) From {IO.Path.GetFileNameWithoutExtension(mvarFileName)}
        End Function

        Protected Overrides Sub LoadTable(ByVal Table As String)
            Dim b() As Byte = IO.File.ReadAllBytes(mvarFileName)
            Dim Enc As Text.Encoding = Text.Encoding.GetEncoding(28591)
            Dim NumRecords As Integer = BitConverter.ToInt32(b, 4), HeaderLength As Integer = BitConverter.ToInt16(b, 8), RecordLength As Integer = BitConverter.ToInt16(b, 10)
            Dim Types As New List(Of Char), Widths As New List(Of Integer)
            Dim p As Integer = 32
            While b(p) <> &HD
                mvarFieldNames.Add(Enc.GetString(b, p, 11).TrimEnd(Chr(0)).Trim)
                Types.Add(Chr(b(p + 11)))
                Widths.Add(b(p + 16))
                p += 32
            End While
            For r As Integer = 0 To NumRecords - 1
                p = HeaderLength + r * RecordLength
                If b(p) = Asc("*") Then Continue For
                p += 1
                Dim Items(Widths.Count - 1) As String
                For f As Integer = 0 To Widths.Count - 1
                    Items(f) = Enc.GetString(b, p, Widths(f)).Trim
                    ' Dates are stored as yyyyMMdd.
                    If Types(f) = "D"c And Items(f).Length = 8 Then Items(f) = Items(f).Insert(6, "-").Insert(4, "-")
                    p += Widths(f)
                Next
                mvarRows.Add(Items)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A Paradox table, read through pxlib.
    ''' </summary>
    Public Class clsDataParadox
        Inherits clsData
        Private Declare Function PX_boot Lib "libpx.so.0" () As Integer
        Private Declare Function PX_new Lib "libpx.so.0" () As IntPtr
        Private Declare Ansi Function PX_open_file Lib "libpx.so.0" (ByVal pxdoc As IntPtr, ByVal filename As String) As Integer
        Private Declare Function PX_get_num_fields Lib "libpx.so.0" (ByVal pxdoc As IntPtr) As Integer
        Private Declare Function PX_get_num_records Lib "libpx.so.0" (ByVal pxdoc As IntPtr) As Integer
        Private Declare Function PX_get_field Lib "libpx.so.0" (ByVal pxdoc As IntPtr, ByVal i As Integer) As IntPtr
        Private Declare Function PX_retrieve_record Lib "libpx.so.0" (ByVal pxdoc As IntPtr, ByVal recno As Integer) As IntPtr
        Private Declare Sub PX_SdnToGregorian Lib "libpx.so.0" (ByVal sdn As Long, ByRef pYear As Integer, ByRef pMonth As Integer, ByRef pDay As Integer)
        Private Declare Sub PX_close Lib "libpx.so.0" (ByVal pxdoc As IntPtr)
        Private Declare Sub PX_delete Lib "libpx.so.0" (ByVal pxdoc As IntPtr)
        Private Shared Booted As Boolean

        Protected Overrides Function ListTables() As List(Of String)
            Return New List(Of String) From {IO.Path.GetFileNameWithoutExtension(mvarFileName)}
        End Function

        Protected Overrides Sub LoadTable(ByVal Table As String)
            If Not Booted Then Booted = PX_boot() >= 0
            Dim Doc As IntPtr = PX_new()
            If PX_open_file(Doc, mvarFileName) < 0 Then Throw New IO.IOException("Unable to open Paradox table " & mvarFileName)
            Try
                Dim NumFields As Integer = PX_get_num_fields(Doc)
                For f As Integer = 0 To NumFields - 1
                    mvarFieldNames.Add(Marshal.PtrToStringAnsi(Marshal.ReadIntPtr(PX_get_field(Doc, f))))
                Next
                For r As Integer = 0 To PX_get_num_records(Doc) - 1
                    Dim Values As IntPtr = PX_retrieve_record(Doc, r)
                    If Values = IntPtr.Zero Then Continue For
                    Dim Items(NumFields - 1) As String
                    For f As Integer = 0 To NumFields - 1
                        Items(f) = Value(Marshal.ReadIntPtr(Values, f * IntPtr.Size))
                    Next
                    mvarRows.Add(Items)
                Next
            Finally
                PX_close(Doc)
                PX_delete(Doc)
            End Try
        End Sub

        ''' <summary>
        ''' The text of one pxval_t: isnull at 0, type at 4, the value at 8.
        ''' </summary>
        Private Function Value(ByVal Val As IntPtr) As String
            If Val = IntPtr.Zero OrElse Marshal.ReadByte(Val) <> 0 Then Return ""
            Dim y, m, d As Integer
            Select Case Marshal.ReadInt32(Val, 4)
                Case &H1 ' alpha
                    Return Marshal.PtrToStringAnsi(Marshal.ReadIntPtr(Val, 8), Marshal.ReadInt32(Val, 16)).TrimEnd(Chr(0))
                Case &H5, &H6 ' currency, number
                    Return BitConverter.Int64BitsToDouble(Marshal.ReadInt64(Val, 8)).ToString
                Case &H2 ' date, days counted from year 0
                    PX_SdnToGregorian(Marshal.ReadInt64(Val, 8) + 1721425, y, m, d)
                    Return New Date(y, m, d).ToString("yyyy-MM-dd")
                Case &H14 ' time, milliseconds since midnight
                    Return Date.MinValue.AddMilliseconds(Marshal.ReadInt64(Val, 8)).ToString("HH:mm:ss")
                Case &H15 ' timestamp, milliseconds counted from year 0
                    Dim ms As Double = BitConverter.Int64BitsToDouble(Marshal.ReadInt64(Val, 8))
                    PX_SdnToGregorian(CLng(Math.Floor(ms / 86400000)) + 1721425, y, m, d)
                    Return New Date(y, m, d).AddMilliseconds(ms Mod 86400000).ToString("yyyy-MM-dd HH:mm:ss")
                Case Else
                    Return Marshal.ReadInt64(Val, 8).ToString
            End Select
        End Function
    End Class

    ''' <summary>
    ''' An Excel workbook: its sheets are the tables, and a sheet's first row gives the field names.
    ''' </summary>
    Public Class clsDataExcel
        Inherits clsData
        Private mvarSheets As Dictionary(Of String, List(Of String()))

        Protected Overrides Function ListTables() As List(Of String)
            mvarSheets = MSExcel.clsExcel.ReadSheets(mvarFileName)
            Return mvarSheets.Keys.ToList
        End Function

        Protected Overrides Sub LoadTable(ByVal Table As String)
            Dim Rows As List(Of String()) = Nothing
            If Table Is Nothing OrElse Not mvarSheets.TryGetValue(Table.Replace("$", "").Replace("[", "").Replace("]", ""), Rows) OrElse Rows.Count = 0 Then Exit Sub
            mvarFieldNames.AddRange(Rows(0))
            mvarRows.AddRange(Rows.Skip(1))
        End Sub
    End Class
End Namespace
