''' <summary>
''' Dialog that reports the user's license choice through DialogResult: Yes on accept, No on
''' decline.
''' </summary>
Public Class FrmEULA

    ''' <summary>
    ''' When the form is shown modally, setting DialogResult closes it and ShowDialog returns this
    ''' value.
    ''' </summary>
    Private Sub ButtonAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAccept.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub ButtonDecline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDecline.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.No
    End Sub

End Class
