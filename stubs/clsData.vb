' Stand-in for the host program's data sources (WRDB.DataSource): each reader loads the active
' table's field names and records, and the module reads them one record at a time.
Namespace WRDB.DataSource
    Public MustInherit Class clsData
        Implements IDisposable

        Public Enum enumDataType
            dtText
            dtYSI
            dtTable
        End Enum

        Protected mvarFileName As String
        Protected mvarFieldNames As New List(Of String)
        Protected mvarTableNames As New List(Of String)
        Protected mvarRows As New List(Of String())
        Private mvarActiveTable As String
        Private mvarRow As Integer = -1

        ''' <summary>
        ''' Makes the reader for FileName from its extension and opens it.
        ''' </summary>
        Public Shared Function Instantiate(ByVal FileName As String) As clsData
            Dim Data As clsData
            Select Case IO.Path.GetExtension(FileName).ToUpper
                Case ".MDB" : Data = New clsDataAccess
                Case ".DBF" : Data = New clsDataDBase
                Case ".DB" : Data = New clsDataParadox
                Case ".XLS", ".XLSX", ".XLSM" : Data = New clsDataExcel
                Case Else : Data = New clsDataWDM
            End Select
            Data.Initialize(FileName)
            Return Data
        End Function

        ''' <summary>
        ''' Opens FileName, lists its tables and makes the first one active.
        ''' </summary>
        Public Overridable Sub Initialize(ByVal FileName As String)
            mvarFileName = FileName
            mvarTableNames = ListTables()
            If mvarTableNames.Count > 0 Then ActiveTable = mvarTableNames(0)
        End Sub

        Protected MustOverride Function ListTables() As List(Of String)

        ''' <summary>
        ''' Fills mvarFieldNames and mvarRows from Table.
        ''' </summary>
        Protected MustOverride Sub LoadTable(ByVal Table As String)

        Public Overridable ReadOnly Property DataType As enumDataType
            Get
                Return enumDataType.dtTable
            End Get
        End Property

        Public Property ActiveTable As String
            Get
                Return mvarActiveTable
            End Get
            Set(ByVal value As String)
                mvarActiveTable = value
                mvarFieldNames = New List(Of String)
                mvarRows = New List(Of String())
                LoadTable(value)
                Rewind()
            End Set
        End Property

        Public ReadOnly Property FieldNames As List(Of String)
            Get
                Return mvarFieldNames
            End Get
        End Property

        Public ReadOnly Property TableNames As List(Of String)
            Get
                Return mvarTableNames
            End Get
        End Property

        Public ReadOnly Property FileName As String
            Get
                Return mvarFileName
            End Get
        End Property

        Public Sub Rewind()
            mvarRow = -1
        End Sub

        ''' <summary>
        ''' Moves to the next record; False past the last one.
        ''' </summary>
        Public Function Read() As Boolean
            If mvarRow < mvarRows.Count Then mvarRow += 1
            Return mvarRow < mvarRows.Count
        End Function

        Public ReadOnly Property NumItems As Integer
            Get
                If mvarRow < 0 Or mvarRow >= mvarRows.Count Then Return 0
                Return mvarRows(mvarRow).Length
            End Get
        End Property

        ''' <summary>
        ''' Item Index of the current record; "" past its last item.
        ''' </summary>
        Public ReadOnly Property Items(ByVal Index As Integer) As String
            Get
                If Index >= NumItems Then Return ""
                Return mvarRows(mvarRow)(Index)
            End Get
        End Property

        ''' <summary>
        ''' Share of the records read so far, 0 to 100.
        ''' </summary>
        Public ReadOnly Property PercentComplete As Double
            Get
                If mvarRows.Count = 0 Then Return 100
                Return Math.Min(100, Math.Max(0, mvarRow + 1) * 100 / mvarRows.Count)
            End Get
        End Property

        Public Sub Close()
            mvarRows = New List(Of String())
            mvarRow = -1
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>
        ''' Reads the lines of a delimited text: Delimiters is a string of delimiter characters; double quotes
        ''' enclose items that hold them; runs of spaces count as one. With UseHeadings the first line
        ''' gives the field names, else they are Column1, Column2 and so on. SkipComments drops lines
        ''' that start with "#".
        ''' </summary>
        Protected Sub ReadText(ByVal Lines As IEnumerable(Of String), ByVal Delimiters As String, ByVal UseHeadings As Boolean, ByVal SkipComments As Boolean)
            Dim NumFields As Integer = 0
            For Each Line As String In Lines
                If SkipComments And Line.StartsWith("#") Then Continue For
                Dim Items As New List(Of String), Item As New System.Text.StringBuilder, Quoted As Boolean = False
                For i As Integer = 0 To Line.Length - 1
                    Dim c As Char = Line(i)
                    If c = """"c And (Quoted Or Item.Length = 0) Then
                        Quoted = Not Quoted
                    ElseIf Not Quoted And Delimiters.Contains(c) Then
                        If Not (c = " "c And Item.Length = 0 And i > 0 AndAlso Line(i - 1) = " "c) Then Items.Add(Item.ToString) : Item.Clear()
                    Else
                        Item.Append(c)
                    End If
                Next
                Items.Add(Item.ToString)
                If UseHeadings And mvarFieldNames.Count = 0 Then
                    mvarFieldNames.AddRange(Items)
                Else
                    mvarRows.Add(Items.ToArray)
                    NumFields = Math.Max(NumFields, Items.Count)
                End If
            Next
            For i As Integer = mvarFieldNames.Count + 1 To NumFields
                mvarFieldNames.Add("Column" & i)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A delimited text file.
    ''' </summary>
    Public Class clsDataText
        Inherits clsData
        Private mvarDelimiters As String = vbTab
        Private mvarUseHeadings As Boolean = True
        Private mvarSkipComments As Boolean

        ''' <summary>
        ''' Opens a tab-delimited file with headings.
        ''' </summary>
        Public Overrides Sub Initialize(ByVal FileName As String)
            Initialize(FileName, vbTab, True, False)
        End Sub

        Public Overloads Sub Initialize(ByVal FileName As String, ByVal Delimiters As String, ByVal UseHeadings As Boolean, ByVal SkipComments As Boolean)
            mvarFileName = FileName
            mvarSkipComments = SkipComments
            Reopen(Delimiters, UseHeadings)
        End Sub

        ''' <summary>
        ''' Reads the file again with other delimiters or headings.
        ''' </summary>
        Public Sub Reopen(ByVal Delimiters As String, ByVal UseHeadings As Boolean)
            mvarDelimiters = If(Delimiters, "")
            mvarUseHeadings = UseHeadings
            ActiveTable = Nothing
        End Sub

        Public Overrides ReadOnly Property DataType As enumDataType
            Get
                Return enumDataType.dtText
            End Get
        End Property

        Protected Overrides Function ListTables() As List(Of String)
            Return New List(Of String)
        End Function

        Protected Overrides Sub LoadTable(ByVal Table As String)
            ReadText(IO.File.ReadAllLines(mvarFileName), mvarDelimiters, mvarUseHeadings, mvarSkipComments)
        End Sub
    End Class

    ''' <summary>
    ''' Plain stand-in for the readers of model and logger files (.bmd, .dss, .wdm, .dat, .out,
    ''' .air), whose formats no package here reads: the file is read as tab-delimited text with
    ''' headings, as one table named after the file.
    ''' </summary>
    Public Class clsDataWDM
        Inherits clsData

        Public Overrides ReadOnly Property DataType As enumDataType
            Get
                Return If(IO.Path.GetExtension(mvarFileName).ToUpper = ".DAT", enumDataType.dtYSI, enumDataType.dtTable)
            End Get
        End Property

        Protected Overrides Function ListTables() As List(Of String)
            Return New List(Of String) From {IO.Path.GetFileNameWithoutExtension(mvarFileName)}
        End Function

        Protected Overrides Sub LoadTable(ByVal Table As String)
            ReadText(IO.File.ReadAllLines(mvarFileName), vbTab, True, False)
        End Sub
    End Class
End Namespace
