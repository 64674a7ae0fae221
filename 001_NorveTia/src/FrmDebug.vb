''' <summary>
''' Shows a trace log in a list box, stamping each entry with the current local time.
''' </summary>
Public Class FrmDebug

#Region "Declarations"
    Public Delegate Sub DelegateUpdateTraceWindow(ByVal Text As String)
#End Region

#Region "Subs"
    Public Sub UpdateTraceWindow(ByVal Text As String)
        Me.ListBoxTrace.Items.Add(Now.ToString & ": " & Text)
        ' Selecting the last item scrolls the list so the newest entry stays visible.
        Me.ListBoxTrace.SelectedIndex = (ListBoxTrace.Items.Count - 1)
    End Sub
#End Region

End Class
