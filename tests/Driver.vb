Imports System.Drawing.Printing
Imports System.Threading
Imports WRDB.Project

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a call of the module on an STA thread of its own, as the host program does, and answers
''' the windows it opens: each step in turn is offered the visible forms and returns True once it
''' has acted on one. Clicks are posted, so a modal dialog they open doesn't hold up the steps.
''' </summary>
Friend Module Driver
    Friend Sub Run(ByVal Action As Action, ByVal ParamArray Steps() As Func(Of Form, Boolean))
        Dim Failure As Exception = Nothing, Left As Integer = 0
        Dim t As New Thread(
            Sub()
                Dim Queue As New List(Of Func(Of Form, Boolean))(Steps), Busy As Boolean, Start As Date = Now
                Dim Tick As New System.Windows.Forms.Timer With {.Interval = 150}
                AddHandler Tick.Tick,
                    Sub()
                        If Busy Then Exit Sub
                        Busy = True
                        Try
                            For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
                                If Queue.Count > 0 AndAlso f.Visible AndAlso Queue(0)(f) Then Queue.RemoveAt(0) : Exit For
                            Next
                            If (Now - Start).TotalSeconds > 60 Then
                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                    f.DialogResult = DialogResult.Cancel
                                Next
                            End If
                        Catch ex As Exception
                            Failure = ex
                        End Try
                        Busy = False
                    End Sub
                Tick.Start()
                Try
                    Action()
                Catch ex As Exception
                    Failure = ex
                End Try
                Tick.Stop()
                Left = Queue.Count
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                    f.Dispose()
                Next
            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If Failure IsNot Nothing Then Throw New Exception("The call failed: " & Failure.Message, Failure)
        Assert.True(Left = 0, Left & " window step(s) never came")
    End Sub

    ''' <summary>
    ''' Posts a click on the button of Form whose text, without "&amp;", is Text.
    ''' </summary>
    Friend Function Click(ByVal Form As Form, ByVal Text As String) As Boolean
        Dim b As Button = FindControls(Of Button)(Form).FirstOrDefault(Function(c) c.Text.Replace("&", "").Trim = Text)
        If b Is Nothing OrElse Not b.Enabled Then Return False
        Form.BeginInvoke(New Action(AddressOf b.PerformClick))
        Return True
    End Function

    Friend Function FindControls(Of T As Control)(ByVal Parent As Control) As List(Of T)
        Dim Found As New List(Of T)
        For Each c As Control In Parent.Controls
            If TypeOf c Is T Then Found.Add(CType(c, T))
            Found.AddRange(FindControls(Of T)(c))
        Next
        Return Found
    End Function

    ''' <summary>
    ''' A message box or input box: a form of the Forms library's own.
    ''' </summary>
    Friend Function IsMessage(ByVal Form As Form) As Boolean
        Return Form.GetType.Assembly IsNot GetType(clsWRDBImport).Assembly And Form.GetType.Namespace <> "WRDB"
    End Function

    ''' <summary>
    ''' Types Text into an input box and presses OK.
    ''' </summary>
    Friend Function TypeIn(ByVal Text As String) As Func(Of Form, Boolean)
        Return Function(f)
                   If Not IsMessage(f) OrElse FindControls(Of TextBox)(f).Count = 0 Then Return False
                   FindControls(Of TextBox)(f)(0).Text = Text
                   Return Click(f, "OK")
               End Function
    End Function

    Friend Function Answer(ByVal Text As String) As Func(Of Form, Boolean)
        Return Function(f) IsMessage(f) AndAlso Click(f, Text)
    End Function

    ''' <summary>
    ''' True for a preview that has loaded its file.
    ''' </summary>
    Friend Function Ready(ByVal Form As Form) As Boolean
        Return TypeOf Form Is frmPreviewData AndAlso Not Application.UseWaitCursor AndAlso CType(Form, frmPreviewData).dgvData.ColumnCount > 0
    End Function

    ''' <summary>
    ''' Continue on the preview, after Edit has changed it as a user would.
    ''' </summary>
    Friend Function Preview(Optional ByVal Edit As Action(Of frmPreviewData) = Nothing) As Func(Of Form, Boolean)
        Return Function(f)
                   If Not Ready(f) Then Return False
                   If Edit IsNot Nothing Then Edit(CType(f, frmPreviewData))
                   Return Click(f, "Continue")
               End Function
    End Function

    ''' <summary>
    ''' Continue on the progress window once the import is done, after handing its text to Seen.
    ''' </summary>
    Friend Function Progress(Optional ByVal Seen As Action(Of String) = Nothing) As Func(Of Form, Boolean)
        Return Function(f)
                   If Not TypeOf f Is frmProgress OrElse Not CType(f, frmProgress).btnCancel.Enabled Then Return False
                   If Seen IsNot Nothing Then Seen(CType(f, frmProgress).TextBox.Text)
                   Return Click(f, "Continue")
               End Function
    End Function

    ''' <summary>
    ''' A new project database; ConvGrp, if given, is one row of its ConvGrp table (group, from, to).
    ''' </summary>
    Friend Function NewProject(ByVal ParamArray ConvGrp() As String) As clsProject
        Dim Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "WRDBTest", Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(Dir)
        Dim Project As New clsProject(IO.Path.Combine(Dir, "Project.sqlite"))
        If ConvGrp.Length = 3 Then Project.DB.ExecuteNonQuery("INSERT INTO ConvGrp (ConvGroup, ConvFrom, ConvTo) VALUES (@p0, @p1, @p2)", ConvGrp)
        Return Project
    End Function

    ''' <summary>
    ''' A module made as the host program makes it, on a new project database, with the given valid
    ''' lists ("Station", "ST1;ST2" and so on) and its staging files in a folder of the test's own.
    ''' </summary>
    Friend Function NewImport(ByVal ParamArray Lists() As String) As clsWRDBImport
        Return NewImport(NewProject, Lists)
    End Function

    Friend Function NewImport(ByVal Project As clsProject, ByVal ParamArray Lists() As String) As clsWRDBImport
        Dim imp As New clsWRDBImport(New PrintDocument, Project)
        imp.PrivateDir = IO.Path.Combine(IO.Path.GetTempPath(), "WRDBTest", Guid.NewGuid.ToString("N"))
        For i As Integer = 0 To Lists.Length - 2 Step 2
            imp.SetValidList([Enum].Parse(GetType(clsWRDBImport.enumTables), "t" & Lists(i) & "Table"), Lists(i + 1))
        Next
        Return imp
    End Function

    ''' <summary>
    ''' Writes Lines to a file named Name in the module's staging folder's parent.
    ''' </summary>
    Friend Function MakeFile(ByVal imp As clsWRDBImport, ByVal Name As String, ByVal ParamArray Lines() As String) As String
        Dim File As String = IO.Path.Combine(IO.Path.GetDirectoryName(imp.PrivateDir.TrimEnd("\"c)), Name)
        IO.File.WriteAllLines(File, Lines)
        Return File
    End Function

    ''' <summary>
    ''' Field Index of each line.
    ''' </summary>
    Friend Function Column(ByVal Data As List(Of String()), ByVal Index As Integer) As String()
        Return Data.Select(Function(r) r(Index)).ToArray
    End Function

    ''' <summary>
    ''' The lines of a staging file after its heading, each split at the tabs.
    ''' </summary>
    Friend Function Staged(ByVal imp As clsWRDBImport, ByVal Name As String) As List(Of String())
        Return IO.File.ReadAllLines(imp.PrivateDir & Name).Skip(1).Select(Function(l) l.Split(ControlChars.Tab)).ToList
    End Function

    ''' <summary>
    ''' Previews and imports File as the host program does, the preview edited by Edit.
    ''' </summary>
    Friend Sub ImportFile(ByVal imp As clsWRDBImport, ByVal File As String, Optional ByVal Edit As Action(Of frmPreviewData) = Nothing)
        imp.ImportFilename = File
        Run(Sub() imp.ShowPreview(Nothing), Preview(Edit), Progress())
    End Sub
End Module
