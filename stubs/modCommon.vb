' Stand-in for the host program's shared helper module (namespace WRDB): message boxes, null
' handling, list helpers, settings and window positions. Only the members the module calls.
Imports System.Globalization

Namespace WRDB
    Public Module modCommon

        ''' <summary>
        ''' VB's seconds since midnight. Named here so that it wins over System.Windows.Forms.Timer
        ''' in the files that import System.Windows.Forms.
        ''' </summary>
        Public ReadOnly Property Timer As Double
            Get
                Return Microsoft.VisualBasic.DateAndTime.Timer
            End Get
        End Property

        ''' <summary>
        ''' Returns Value as text, or DefaultValue when Value is Nothing or DBNull.
        ''' </summary>
        Public Function TestNull(ByVal Value As Object, ByVal DefaultValue As String) As String
            If Value Is Nothing OrElse IsDBNull(Value) Then Return DefaultValue
            Return CStr(Value)
        End Function

        ''' <summary>
        ''' Returns the text stored under Section and Key, or DefaultValue when there is none.
        ''' </summary>
        Public Function GetKey(ByVal IniFile As IniFile.clsIniFile, ByVal Section As String, ByVal Key As String, ByVal DefaultValue As Object) As Object
            Dim Value As String = IniFile.GetKeyText(Section, Key)
            If Value Is Nothing Then Return DefaultValue
            Return Value
        End Function

        Public Sub ErrorMsg(ByVal Message As String, Optional ByVal ex As Exception = Nothing)
            If ex IsNot Nothing Then Message = (Message & "\n\n" & ex.Message).Trim
            MessageBox.Show(Message.Replace("\n", vbCrLf), "WRDB Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        ''' <summary>
        ''' Shows a warning with OK and Cancel and returns the button pressed. "\n" becomes a line
        ''' break.
        ''' </summary>
        Public Function WarningMsg(ByVal Message As String, Optional ByVal HelpTopic As String = "", Optional ByVal Owner As IWin32Window = Nothing, Optional ByVal OKOnly As Boolean = False, Optional ByVal Title As String = "WRDB Warning") As DialogResult
            Return MessageBox.Show(Owner, Message.Replace("\n", vbCrLf), Title, IIf(OKOnly, MessageBoxButtons.OK, MessageBoxButtons.OKCancel), MessageBoxIcon.Warning)
        End Function

        Public Function WarningMsgFmt(ByVal FormatStr As String, ByVal ParamArray Args() As Object) As DialogResult
            Return WarningMsg(String.Format(FormatStr, Args))
        End Function

        ''' <summary>
        ''' Converts text written as month/day/year, whatever the machine's culture.
        ''' </summary>
        Public Function MyCDate(ByVal Value As String) As Date
            Return Date.Parse(Value, CultureInfo.InvariantCulture)
        End Function

        Public Function Max(ByVal ParamArray Values() As Double) As Double
            Return Values.Max
        End Function

        Public Function Min(ByVal ParamArray Values() As Double) As Double
            Return Values.Min
        End Function

        Public Function Proper(ByVal Value As String) As String
            Return StrConv(Value, VbStrConv.ProperCase)
        End Function

        ''' <summary>
        ''' True when Value equals one of Items, ignoring case.
        ''' </summary>
        Public Function ItemIn(ByVal Value As String, ByVal ParamArray Items() As String) As Boolean
            Return Items.Any(Function(s) String.Equals(s, Value, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>
        ''' The folder for the program's own files, created on first use.
        ''' </summary>
        Public Function AppDataPath() As String
            Dim Path As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "WRDB")
            IO.Directory.CreateDirectory(Path)
            Return Path
        End Function

        Public Sub GetWindowPos(ByVal AppName As String, ByVal Form As Form)
            Dim a() As String = GetSetting(AppName, "WindowPos", Form.Name, "").Split(","c)
            If a.Length = 4 Then
                Form.StartPosition = FormStartPosition.Manual
                Form.SetBounds(Val(a(0)), Val(a(1)), Val(a(2)), Val(a(3)))
            End If
        End Sub

        Public Sub SaveWindowPos(ByVal AppName As String, ByVal Form As Form)
            If Form.WindowState = FormWindowState.Normal Then SaveSetting(AppName, "WindowPos", Form.Name, String.Format("{0},{1},{2},{3}", Form.Left, Form.Top, Form.Width, Form.Height))
        End Sub

        ''' <summary>
        ''' Gives every control that has a help string and no tooltip that help string as its
        ''' tooltip, on a new ToolTip when none is given.
        ''' </summary>
        Public Sub ReplaceTooltipAndHelpText(ByVal Parent As Control, Optional ByVal ToolTip As ToolTip = Nothing, Optional ByVal HelpProvider As HelpProvider = Nothing)
            If HelpProvider Is Nothing Then Exit Sub
            If ToolTip Is Nothing Then ToolTip = New ToolTip
            For Each c As Control In Parent.Controls
                If ToolTip.GetToolTip(c) = "" Then ToolTip.SetToolTip(c, HelpProvider.GetHelpString(c))
                ReplaceTooltipAndHelpText(c, ToolTip, HelpProvider)
            Next
        End Sub
    End Module
End Namespace
