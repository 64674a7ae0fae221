''' <summary>
''' Passes trace text to the open FrmDebug form by calling its UpdateTraceWindow through Invoke, so
''' the call runs on that form's thread. The caller waits for that call to finish, and nothing
''' happens when no FrmDebug form is open.
''' </summary>
Public Class ClsDebug
    Public Shared Sub ThreadSafeTraceUpdate(ByVal text As String)

        Dim debugForm As FrmDebug = CType(Application.OpenForms("FrmDebug"), FrmDebug)


        If debugForm IsNot Nothing Then
            debugForm.Invoke(New FrmDebug.DelegateUpdateTraceWindow(AddressOf debugForm.UpdateTraceWindow), New Object() {text})
        End If


    End Sub
End Class
