' Shows the progress of an import and waits for the user's answer when it finishes. The caller
' sets WRDBImport and StartTime, then calls UpdateProgress as work advances to move the gauge and
' estimate the remaining time. At the end it calls DoImport, which enables the buttons, can count
' down to an automatic Continue, and pumps messages until a button handler sets DialogResult. The
' handlers close open files with FileClose, save the auto-continue choice with SaveSetting, and
' hide the form.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmProgress
    Inherits System.Windows.Forms.Form
	Private NumRecords As Integer
	Private LastLine As String
	Private SomeData As Boolean
    Private t(10) As Object
	Dim LastTime As Single
    Private outfile As String

    Public StartTime As Single
    Private Abort As Boolean
    Public ImportCancelled As Boolean
    Public WRDBImport As clsWRDBImport

    Private Sub btnContinue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnContinue.Click
        ' After a cancel the Continue button reads "Close", so this branch returns Cancel without
        ' closing files here.
        If btnContinue.Text = "Close" Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            FileClose()
            DialogResult = Windows.Forms.DialogResult.OK
        End If
        SaveSetting("WRDBImport", "General", "AUTOCONTINUE", IIf(chkAutoContinue.CheckState = System.Windows.Forms.CheckState.Unchecked, "FALSE", "TRUE"))
        Hide()
    End Sub


    Private Sub frmProgress_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' WRDBImport must be assigned before the form loads, because the checkbox takes its start
        ' state from it.
        chkAutoContinue.Checked = WRDBImport.AutoContinue
        Gauge.Value = 0
        chkAutoContinue.Visible = True
        Activate()
    End Sub

    Private Sub frmProgress_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Here the Boolean is saved as text, while the Continue handler writes "TRUE" or "FALSE".
        SaveSetting("WRDBImport", "General", "AUTOCONTINUE", chkAutoContinue.CheckState = System.Windows.Forms.CheckState.Checked)
    End Sub

    Private Sub btnCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCopy.Click
        ' Each bare line feed becomes a CR+LF pair, so the copied lines break in Windows programs.
        Clipboard.SetText(TextBox.Text.Replace(vbLf, vbCrLf), TextDataFormat.Text)
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        If MessageBox.Show("Are you sure you want to cancel the import?", "WRDB Import", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        Cursor = Cursors.Default
        With btnContinue
            .Text = "Close"
            .Enabled = True
            SetDefault(btnContinue, True)
            SetCancel(btnContinue, True)
        End With
        btnCancel.Enabled = False
        btnCopy.Enabled = True
        ' ImportCancelled is set before the click so the countdown loop in DoImport stops.
        ' Clearing the checkbox makes the Close click save FALSE.
        ImportCancelled = True
        chkAutoContinue.Checked = False
        btnContinue.PerformClick()
        FileClose()
        DialogResult = Windows.Forms.DialogResult.Cancel
        Hide()
    End Sub

    ''' <summary>
    ''' Progress is a percent from 0 to 100, and StartTime must come from Timer. For example, 25
    ''' after 50 seconds gives a rate of 0.5 per second. The remaining 75 then takes 150 seconds,
    ''' shown as 2:30. At 0 the rate is zero, so the method returns before it divides.
    ''' </summary>
    Friend Sub UpdateProgress(ByVal Progress As Double)
        Dim Minutes, Seconds As Integer, Progress_Rate As Double
        Static LastProgress As Single
        Gauge.Value = CShort(Progress)
        Progress_Rate = Progress / (Timer - StartTime)
        If Progress_Rate = 0 Then Exit Sub
        Seconds = (100 - Progress) / Progress_Rate
        Minutes = Int(Seconds / 60)
        Seconds = Seconds - Minutes * 60
        Frame1.Text = String.Format("Percent Complete (Time Remaining: {0}:{1:00})", Minutes, Seconds)
        LastTime = Timer
        LastProgress = Progress
        ' Lets clicks, such as Cancel, be handled while the import runs.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Friend Sub DoImport()
        Dim Start As Single
        ImportCancelled = False
        Application.DoEvents()
        Frame1.Text = "Percent Complete"
        Beep()
        Gauge.Value = Gauge.Maximum
        btnContinue.Enabled = True
        SetDefault(btnContinue, True)
        btnContinue.Text = "Continue"
        btnContinue.Focus()
        btnCancel.Enabled = True
        btnCopy.Enabled = True

        If chkAutoContinue.Checked Then
            Start = Timer
            ' The loop ends when the delay runs out, when the box is cleared, when a button sets
            ' DialogResult, or when the import is cancelled.
            While (Timer - Start < WRDBImport.AutoContinueDelay) And chkAutoContinue.Checked And (DialogResult = Windows.Forms.DialogResult.None)
                Threading.Thread.Sleep(100)
                Application.DoEvents()
                Frame1.Text = String.Format("Time Until Auto-Continue: {0:0} sec.", WRDBImport.AutoContinueDelay - (Timer - Start))
                If ImportCancelled Then Exit While
            End While
            ' An unchecked box leaves the import waiting for a button below.
            If chkAutoContinue.Checked Or DialogResult <> Windows.Forms.DialogResult.None Then
                btnCancel.Enabled = False
                ' If time ran out with the box still checked, this automatic click closes files
                ' and sets DialogResult to OK.
                btnContinue.PerformClick()
            Else
                Frame1.Text = "Percent Complete"
            End If
        End If
        ' The loop blocks the caller while still handling messages. Only the button handlers
        ' change DialogResult and so end the wait.
        If DialogResult = Windows.Forms.DialogResult.None Then
            Do
                Threading.Thread.Sleep(100)
                Application.DoEvents()
            Loop While DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub

End Class
