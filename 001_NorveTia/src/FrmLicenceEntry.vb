''' <summary>
''' Lets the user view the current licence and replace it, either by typing a key or by fetching one
''' from a licensing web page. Everything happens on one form: panels are shown and hidden in turn
''' (info, method choice, then web or manual entry). Licence state is read from and written to the
''' Licencing object of the last undisposed open Form1. Both entry routes end in SetLicence, which
''' applies the key, saves it if accepted and closes the dialog with OK.
''' </summary>
Public Class FrmLicenceEntry
    Private sProductKey As String
    Public Property ProductKey() As String
        Get
            ProductKey = sProductKey
        End Get
        Set(ByVal value As String)
            sProductKey = value
        End Set
    End Property
    Sub New(ByVal ProductKey As String)

        ' This call is required by the designer.
        InitializeComponent()
        Me.sProductKey = ProductKey
        ' The product key must be at least 20 characters long, or Substring throws. It is shown as
        ' five dash-separated groups of four.
        LabelProductID1.Text = sProductKey.Substring(0, 4) + "-" + sProductKey.Substring(4, 4) + "-" + sProductKey.Substring(8, 4) + "-" + sProductKey.Substring(12, 4) + "-" + sProductKey.Substring(16, 4)

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Lengths 4, 9, 14 and 19 are the ends of each four-character group, counting the dashes
        ' already added. Typing "ABCD" becomes "ABCD-". The new length of 5 matches no case, so
        ' the re-raised TextChanged adds nothing more.
        If TextBox1.Text.Length = 4 Or TextBox1.Text.Length = 9 Or TextBox1.Text.Length = 14 Or TextBox1.Text.Length = 19 Then
            TextBox1.Text += "-"
            Me.TextBox1.SelectionStart = Me.TextBox1.TextLength
            TextBox1.ScrollToCaret()
            Me.TextBox1.Focus()
        End If
    End Sub


    Private Sub FrmLicenceEntry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Every panel is hidden first, so only the info panel is visible when the form opens.
        PanelChangeLicence.Visible = False
        PanelLicenceInfo.Visible = False
        PanelManualentry.Visible = False
        PanelWebLicence.Visible = False
        PanelLicenceInfo.Visible = True
        Dim Form1 As Form1 = System.Windows.Forms.Application.OpenForms.OfType(Of Form1)().LastOrDefault(Function(f) Not f.IsDisposed)
        Dim Key As String = Form1.Licencing.CurrentLicence.EncodedKey
        ' A non-empty stored key must have at least 20 characters for this grouping to work.
        If Key <> "" Then
            TextBox1.Text = Key.Substring(0, 4) + "-" + Key.Substring(4, 4) + "-" + Key.Substring(8, 4) + "-" + Key.Substring(12, 4) + "-" + Key.Substring(16, 4)
        End If

        ' Any status other than these four leaves LabelStatus with its designer text.
        Select Case Form1.Licencing.CurrentLicence.StatusMS
            Case "LicenceValid"
                LabelStatus.Text = "Valid"
            Case "LicenceAbsent"
                LabelStatus.Text = "Absent"
            Case "LicenceExpired"
                LabelStatus.Text = "EXPIRED"
            Case "LicenceInvalid"
                LabelStatus.Text = "Invalid"
        End Select
    End Sub

    Private Sub ButtonGetLicence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGetLicence.Click
        PanelLicenceInfo.Visible = False
        PanelChangeLicence.Visible = True
    End Sub

    Private Sub ButtonSelectedMethod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectedMethod.Click
        PanelChangeLicence.Visible = False
        If RadioButtonWeb.Checked Then
            PanelWebLicence.Visible = True
            WebBrowserLicence.Navigate("http://rsalicence.example/?ProductID=" + ProductKey)
        Else
            PanelManualentry.Visible = True
        End If
    End Sub

    Private Sub WebBrowserLicence_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowserLicence.DocumentCompleted
        ' A page with any other title, such as a failed load, is treated as a server error. A page
        ' with the expected title but neither marker does nothing.
        If WebBrowserLicence.DocumentTitle() = "BRAROZO Remote Sercvie Auto Licence" Then
            If WebBrowserLicence.DocumentText.Contains("<input id=""error"" visible = ""false"" />") Then
                AutoLicenceError()
            ElseIf WebBrowserLicence.DocumentText.Contains("<!--BEGIN LICENCE KEY-->") Then
                ' The lazy match takes the text up to the first end marker. (.|\n) lets the match
                ' cross line breaks.
                Dim regex As New System.Text.RegularExpressions.Regex("<!--BEGIN LICENCE KEY-->((.|\n)*?)<!--END LICENCE KEY-->", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                Dim stuff As String()
                Dim somehtml As String = regex.Match(WebBrowserLicence.DocumentText).Value.Replace("<!--BEGIN LICENCE KEY-->", "").Replace("<!--END LICENCE KEY-->", "")
                ' This takes the text of the first element between the markers. For example,
                ' "<b>KEY</b>" splits on ">" into "<b", "KEY</b" and "". Element 1 is then split
                ' on "<", and its first part is "KEY".
                stuff = somehtml.Split(">")
                stuff = stuff(1).Split("<")
                Dim Key As String = stuff(0)
                SetLicence(Key)
            End If
        Else
            AutoLicenceError()
        End If
    End Sub

    Private Sub AutoLicenceError()
        ' With OkOnly, MsgBox returns Ok, which converts to True, so the form always goes back to
        ' the method choice.
        If MsgBox("It has not been possible to contact the licencing server" + vbNewLine + "Please try again later or chose manual entry", MsgBoxStyle.OkOnly, "NorveTia") Then
            PanelWebLicence.Visible = False
            PanelChangeLicence.Visible = True
        End If
    End Sub

    Private Sub SetLicence(ByVal Licence As String)
        Dim Form1 As Form1 = System.Windows.Forms.Application.OpenForms.OfType(Of Form1)().LastOrDefault(Function(f) Not f.IsDisposed)
        Form1.Licencing.cmdEnterLicenceKeyClick(Licence, "licenceuser")
        ' The key is saved only if its status is none of the three failure states. The dialog
        ' still closes with OK either way.
        If Form1.Licencing.CurrentLicence.StatusMS <> "LicenceAbsent" And Form1.Licencing.CurrentLicence.StatusMS <> "LicenceExpired" And Form1.Licencing.CurrentLicence.StatusMS <> "LicenceInvalid" Then
            Form1.Licencing.SaveNewLicenceKey(CStr(Form1.GetProgramDataPath()))
        End If
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' Clipboard failures, such as another process holding the clipboard, are ignored.
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(LabelProductID1.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonCancel_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ButtonOK_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' The dashes shown for readability are removed, so the raw key is passed on.
        SetLicence(TextBox1.Text.Replace("-", ""))
    End Sub
End Class
