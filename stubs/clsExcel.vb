' Stand-in for the host program's Excel helper (MSExcel.clsExcel), handing on to ExcelDataReader.
Imports ExcelDataReader

Namespace MSExcel
    Public Class clsExcel
        Private mvarSheets As Dictionary(Of String, List(Of String()))

        Public Sub New(ByVal FileName As String)
            mvarSheets = ReadSheets(FileName)
        End Sub

        ''' <summary>
        ''' Every sheet of the workbook, in order, as rows of text; dates are written yyyy-MM-dd
        ''' HH:mm:ss.
        ''' </summary>
        Friend Shared Function ReadSheets(ByVal FileName As String) As Dictionary(Of String, List(Of String()))
            Dim Sheets As New Dictionary(Of String, List(Of String()))
            Using Stream As IO.FileStream = IO.File.Open(FileName, IO.FileMode.Open, IO.FileAccess.Read)
                Using Reader As IExcelDataReader = ExcelReaderFactory.CreateReader(Stream)
                    Do
                        Dim Rows As New List(Of String())
                        While Reader.Read
                            Dim Row(Reader.FieldCount - 1) As String
                            For i As Integer = 0 To Reader.FieldCount - 1
                                Dim v As Object = Reader.GetValue(i)
                                Row(i) = If(TypeOf v Is Date, CDate(v).ToString("yyyy-MM-dd HH:mm:ss"), If(v Is Nothing, "", CStr(v)))
                            Next
                            Rows.Add(Row)
                        End While
                        Sheets(Reader.Name) = Rows
                    Loop While Reader.NextResult
                End Using
            End Using
            Return Sheets
        End Function

        Public ReadOnly Property SheetNames As List(Of String)
            Get
                Return mvarSheets.Keys.ToList
            End Get
        End Property

        ''' <summary>
        ''' Writes the sheet tab-delimited, one row a line.
        ''' </summary>
        Public Sub SaveAsText(ByVal SheetName As String, ByVal FileName As String)
            IO.File.WriteAllLines(FileName, mvarSheets(SheetName).Select(Function(r) String.Join(vbTab, r)))
        End Sub

        Public Sub Close()
            mvarSheets = Nothing
        End Sub
    End Class
End Namespace
