''' <summary>
''' Settings editor that loads and saves connection rows, auto-login, forward length and modem rows
''' through My.Settings. The password cell shows asterisks in Value and keeps the real text in Tag.
''' </summary>
Public Class FrmSettings
    Private Sub ButtonSaveSettings_Click(sender As Object, e As EventArgs) Handles ButtonSaveSettings.Click

        My.Settings.AutoLogin = Me.CheckBoxAutoLogin.Checked
        ' Text that is not a whole number is refused before the connection and modem lists are
        ' cleared.
        Dim _forwardLength As Integer
        If Not Integer.TryParse(Me.TextBoxForwardLength.Text, _forwardLength) Then
            MsgBox("The Dial String Forward Length must be a whole number")
            Exit Sub
        End If
        My.Settings.ReRouteLength = _forwardLength
        'Connections
        My.Settings.Connections.Clear()
        ' A row that fails a check below leaves the handler before Save, so the cleared lists are
        ' not written to disk in that pass.
        For Each _connectionrow As DataGridViewRow In DataGridView1.Rows
            If _connectionrow.IsNewRow = False Then
                Dim _connectionstring As String = ""
                Dim _connectionhost As String = ""
                Dim _connectionUser As String = ""
                Dim _connectionPass As String = ""
                'Check for null
                If _connectionrow.Cells("ConnName").Value IsNot Nothing Then
                    ' Only the empty string is rejected; a name of spaces passes.
                    If _connectionrow.Cells("ConnName").Value.ToString <> "" Then
                        _connectionstring = _connectionrow.Cells("ConnName").Value.ToString
                    Else
                        MsgBox("The connection entry at row " & (_connectionrow.Index + 1) & " does not have a name")
                        Exit Sub
                    End If
                Else
                    MsgBox("The connection entry at row " & (_connectionrow.Index + 1) & " does not have a name")
                    Exit Sub
                End If
                If _connectionrow.Cells("ConnHost").Value IsNot Nothing Then
                    If _connectionrow.Cells("ConnHost").Value.ToString <> "" Then
                        _connectionhost = _connectionrow.Cells("ConnHost").Value.ToString
                    Else
                        MsgBox("The connection entry at row " & (_connectionrow.Index + 1) & " does not have a Host Name")
                        Exit Sub
                    End If
                Else
                    MsgBox("The connection entry at row " & (_connectionrow.Index + 1) & " does not have a Host Name")
                    Exit Sub
                End If

                If _connectionrow.Cells("ConnUsr").Value IsNot Nothing Then
                    _connectionUser = _connectionrow.Cells("ConnUsr").Value.ToString
                End If

                ' The password comes from Tag because Value holds only asterisks.
                If _connectionrow.Cells("ConnPsw").Tag IsNot Nothing Then
                    _connectionPass = _connectionrow.Cells("ConnPsw").Tag.ToString
                End If

                ' Load splits on the first three commas, so the password may hold commas but a comma
                ' in an earlier field shifts the fields after it. Saved rows always have four
                ' fields, user and password possibly empty.
                My.Settings.Connections.Add(_connectionstring & "," & _connectionhost & "," & _connectionUser & "," & _connectionPass)
            End If
        Next
        'Clear Modems First
        My.Settings.Modems.Clear()
        For Each _modemrow As DataGridViewRow In DataGridViewModems.Rows
            If _modemrow.IsNewRow = False Then
                Dim _PortName As String = ""
                Dim _BaudRate As String = ""
                Dim _InitString As String = ""
                If _modemrow.Cells("PortName").Value IsNot Nothing Then
                    _PortName = _modemrow.Cells("PortName").Value.ToString
                End If
                If _modemrow.Cells("BaudRate").Value IsNot Nothing Then
                    _BaudRate = _modemrow.Cells("BaudRate").Value.ToString
                End If
                If _modemrow.Cells("InitString").Value IsNot Nothing Then
                    _InitString = _modemrow.Cells("InitString").Value.ToString
                End If
                My.Settings.Modems.Add(_PortName & "," & _BaudRate & "," & _InitString)
            End If
        Next
        My.Settings.Save()
        Me.Close()
    End Sub

    Private Sub FrmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Load app settings
        Me.CheckBoxAutoLogin.Checked = My.Settings.AutoLogin
        Me.TextBoxForwardLength.Text = My.Settings.ReRouteLength.ToString


        'Set Last column non-sortable
        Me.DataGridView1.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable

        'Load Database Names
        If My.Settings.Connections Is Nothing Then
            ' Settings that have never been saved can be Nothing; an empty list lets Count and the
            ' later Clear work.
            My.Settings.Connections = New ArrayList
        End If
        If My.Settings.Connections.Count > 0 Then
            For Each _dbconnection As String In My.Settings.Connections
                ' An entry with no comma makes _vals(1) throw. Example: "A,h,u,p" gives four
                ' parts, while "A,h" gives two and leaves user and password empty.
                Dim _vals() As String = _dbconnection.Split({","c}, 4)
                Dim _name As String = _vals(0)
                Dim _host As String = _vals(1)
                Dim _user As String = ""
                Dim _password As String = ""
                If _vals.Length > 2 Then
                    _user = _vals(2)
                End If
                If _vals.Length > 3 Then
                    _password = _vals(3)
                End If
                'Need to pass in a password string the size of the actual password so the user can see it is entered
                'The actual entered password is stored in the .tag property of the cell
                Me.DataGridView1.Rows.Add(_name, _host, _user, _password)
            Next
        End If

        For Each _row As DataGridViewRow In Me.DataGridView1.Rows
            'Set the tag as the Cell's value
            If _row.Index > -1 Then
                ' Copy the plain password into Tag before masking. Example: "abc" becomes Tag
                ' "abc" and Value "***".
                _row.Cells(3).Tag = _row.Cells(3).Value
                If _row.Cells(3).Value IsNot Nothing Then
                    Dim _tmpstar As String = ""
                    For Each _mystarchar As Char In _row.Cells(3).Value
                        _tmpstar = _tmpstar & "*"
                    Next

                    _row.Cells(3).Value = _tmpstar
                End If
            End If
        Next


        'Load Modems
        If My.Settings.Modems Is Nothing Then
            My.Settings.Modems = New ArrayList
        End If
        If My.Settings.Modems.Count > 0 Then

            For Each _modem As String In My.Settings.Modems
                ' Each entry needs at least three comma-separated parts, which Save always writes.
                ' Text in an init string after a comma is dropped.
                Dim _vals() As String = _modem.Split(",")
                Dim _PortName As String = _vals(0)
                Dim _BaudRate As String = _vals(1)
                Dim _InitString As String = _vals(2)
                Me.DataGridViewModems.Rows.Add(_PortName, _BaudRate, _InitString)
            Next

        End If
        If Start.CurrentMode = Start.ApplicationModes.MODE_Single_port Then
            Me.PanelDialStringForwardLength.Visible = False
            Me.PanelOutboundModemTitle.Visible = False
            Me.DataGridViewModems.Visible = False
            Me.Height = 600
            Dim _butonloc As Point = Me.ButtonSaveSettings.Location
            ' Y is relative to PanelContent and moves the button up into the space the hidden
            ' panels leave.
            Me.ButtonSaveSettings.Location = New Point(_butonloc.X, 350)
        End If
    End Sub

    Private Sub DataGridView1_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        ' All four columns of this grid are text box columns, so the editing control is a TextBox.
        Dim _gridtextbox As TextBox = CType(e.Control, TextBox)

        If Me.DataGridView1.CurrentCell.ColumnIndex = 3 Then
            ' The grid reuses its editing TextBox across cells, so the handler is detached when
            ' another column is edited.
            AddHandler _gridtextbox.TextChanged, AddressOf DataGirdView1_PasswordBoxTextChanged
        Else
            RemoveHandler _gridtextbox.TextChanged, AddressOf DataGirdView1_PasswordBoxTextChanged
        End If
    End Sub

    ''' <summary>
    ''' Setting the TextBox text inside the handler raises TextChanged again; this flag makes that
    ''' nested call do nothing.
    ''' </summary>
    Private ProcessingPasswordTextChange As Boolean = False
    Public Sub DataGirdView1_PasswordBoxTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim _sendertextbox As TextBox = CType(sender, TextBox)
        'Only process if the Current cell is column 3
        If Me.DataGridView1.CurrentCell.ColumnIndex = 3 Then
            If Me.ProcessingPasswordTextChange = False Then
                'Make sure this method is only called once every text change
                Me.ProcessingPasswordTextChange = True
                Dim _passwordTextBoxPasswordString As String = CType(Me.DataGridView1.CurrentCell.Tag, String)
                If _passwordTextBoxPasswordString Is Nothing Then
                    _passwordTextBoxPasswordString = ""
                End If

                ' The shown text is asterisks apart from what was just typed or pasted, which ends at
                ' the caret; the asterisks after the caret stand for the end of the plain text in
                ' Tag. Example: Tag "abcde" with "*x**" and the caret at 2 gives Tag "axde" and
                ' "****".
                Dim _caret As Integer = _sendertextbox.SelectionStart
                Dim _typed As Integer = _sendertextbox.Text.Replace("*", "").Length
                If _typed > 0 OrElse _passwordTextBoxPasswordString.Length <> _sendertextbox.Text.Length Then
                    Me.DataGridView1.CurrentCell.Tag = Strings.Left(_passwordTextBoxPasswordString, _caret - _typed) & Mid(_sendertextbox.Text, _caret - _typed + 1, _typed) & Strings.Right(_passwordTextBoxPasswordString, _sendertextbox.Text.Length - _caret)
                    _sendertextbox.Text = New String("*"c, _sendertextbox.Text.Length)
                    _sendertextbox.Select(_caret, 0)
                    ' Keeps the cell's asterisks the same length as the plain text in Tag.
                    Me.DataGridView1.CurrentCell.Value = _sendertextbox.Text
                End If

                Me.ProcessingPasswordTextChange = False
            End If
            'You have to send the data grid gridview a render message so that it draws on each keypress
            DataGridView1.Invalidate()
        End If
    End Sub


End Class
