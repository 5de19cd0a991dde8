' Stand-in for Support.SetDefault and Support.SetCancel of the VB6 compatibility library, which
' can't be had here: they make a button the Accept or Cancel button of its form.
Namespace Microsoft.VisualBasic.Compatibility.VB6
    Public Module Support
        Public Sub SetDefault(ByVal Button As Button, ByVal Value As Boolean)
            Dim f As Form = Button.FindForm
            If f IsNot Nothing Then f.AcceptButton = If(Value, Button, Nothing)
        End Sub

        Public Sub SetCancel(ByVal Button As Button, ByVal Value As Boolean)
            Dim f As Form = Button.FindForm
            If f IsNot Nothing Then f.CancelButton = If(Value, Button, Nothing)
        End Sub
    End Module
End Namespace
