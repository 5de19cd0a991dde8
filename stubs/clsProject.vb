' Stand-in for the host program's project class (WRDB.Project): the project database, here a
' SQLite file opened through Mono.Data.Sqlite and created from schema.sql when it is missing.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace WRDB.Project
    Public Class clsProject
        Private mvarDB As clsDB

        Public Sub New(ByVal DatabaseFile As String)
            Dim IsNew As Boolean = Not IO.File.Exists(DatabaseFile)
            mvarDB = New clsDB(DatabaseFile)
            If IsNew Then mvarDB.ExecuteNonQuery(IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(clsProject).Assembly.Location), "schema.sql")))
        End Sub

        Public ReadOnly Property DB As clsDB
            Get
                Return mvarDB
            End Get
        End Property

        ''' <summary>
        ''' Folder for the project's temporary files.
        ''' </summary>
        Public Shared ReadOnly Property TempPath As String
            Get
                Return IO.Path.Combine(IO.Path.GetTempPath(), "WRDB")
            End Get
        End Property

        ''' <summary>
        ''' Drops what is known of Table so that the next read sees the database file as it is now.
        ''' </summary>
        Public Sub ResetPDox(ByVal Table As String)
            mvarDB.Reopen()
        End Sub
    End Class

    Public Class clsDB
        Private mvarConnection As SqliteConnection

        Public Sub New(ByVal DatabaseFile As String)
            mvarConnection = New SqliteConnection("Data Source=" & DatabaseFile)
            mvarConnection.Open()
        End Sub

        Friend Sub Reopen()
            mvarConnection.Close()
            mvarConnection.Open()
        End Sub

        ''' <summary>
        ''' Runs Sql, with Values as the parameters @p0, @p1 and so on.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal Sql As String, ByVal ParamArray Values() As Object) As Integer
            Using cmd As SqliteCommand = Command(Sql, Values)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Private Function Command(ByVal Sql As String, ByVal Values() As Object) As SqliteCommand
            Dim cmd As New SqliteCommand(Sql, mvarConnection)
            For i As Integer = 0 To Values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, Values(i))
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' The distinct non-blank values of Field in Table, sorted; Where is an SQL condition or "".
        ''' </summary>
        Public Function GetRecordList(ByVal Table As String, ByVal Field As String, ByVal Where As String) As List(Of String)
            Dim List As New List(Of String)
            Using cmd As SqliteCommand = Command(String.Format("SELECT DISTINCT {1} FROM {0} WHERE {1} IS NOT NULL AND {1} <> ''{2} ORDER BY {1}", Table, Field, If(Where = "", "", " AND (" & Where & ")")), New Object() {})
                Using Reader As DbDataReader = cmd.ExecuteReader
                    While Reader.Read
                        List.Add(CStr(Reader(0)))
                    End While
                End Using
            End Using
            Return List
        End Function

        ''' <summary>
        ''' Runs a query whose text is built by String.Format from FormatSql and Args, as callers
        ''' give it.
        ''' </summary>
        Public Function ExecuteReader(ByVal FormatSql As String, ByVal ParamArray Args() As Object) As DbDataReader
            Return Command(String.Format(FormatSql, Args), New Object() {}).ExecuteReader
        End Function
    End Class
End Namespace
