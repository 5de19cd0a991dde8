' Stand-in for the host program's list picker: a list with OK and Cancel.
Namespace WRDB
    Public Class frmSelect
        Inherits Form
        Public lstItems As New ListBox
        Private btnOK As New Button, btnCancel As New Button

        ''' <summary>
        ''' MultiSelect lets more than one item be chosen.
        ''' </summary>
        Public Sub New(ByVal MultiSelect As Boolean)
            Me.StartPosition = FormStartPosition.CenterParent
            Me.ClientSize = New Size(300, 260)
            lstItems.SetBounds(8, 8, 284, 206)
            lstItems.SelectionMode = If(MultiSelect, SelectionMode.MultiExtended, SelectionMode.One)
            btnOK.Text = "OK" : btnOK.DialogResult = DialogResult.OK : btnOK.SetBounds(136, 224, 75, 26)
            btnCancel.Text = "Cancel" : btnCancel.DialogResult = DialogResult.Cancel : btnCancel.SetBounds(217, 224, 75, 26)
            Me.Controls.AddRange(New Control() {lstItems, btnOK, btnCancel})
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
            AddHandler lstItems.DoubleClick, Sub() If lstItems.SelectedIndex >= 0 Then Me.DialogResult = DialogResult.OK
            AddHandler Me.Shown, Sub() If lstItems.Items.Count > 0 And lstItems.SelectedIndex < 0 Then lstItems.SelectedIndex = 0
        End Sub
    End Class
End Namespace
