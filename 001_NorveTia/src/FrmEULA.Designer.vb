<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEULA
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEULA))
        Me.ButtonAccept = New System.Windows.Forms.Button
        Me.ButtonDecline = New System.Windows.Forms.Button
        Me.RTxtAgreement = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'ButtonAccept
        '
        Me.ButtonAccept.Location = New System.Drawing.Point(727, 393)
        Me.ButtonAccept.Name = "ButtonAccept"
        Me.ButtonAccept.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAccept.TabIndex = 1
        Me.ButtonAccept.Text = "Accept"
        Me.ButtonAccept.UseVisualStyleBackColor = True
        '
        'ButtonDecline
        '
        Me.ButtonDecline.Location = New System.Drawing.Point(646, 394)
        Me.ButtonDecline.Name = "ButtonDecline"
        Me.ButtonDecline.Size = New System.Drawing.Size(75, 23)
        Me.ButtonDecline.TabIndex = 2
        Me.ButtonDecline.Text = "Decline"
        Me.ButtonDecline.UseVisualStyleBackColor = True
        '
        'RTxtAgreement
        '
        Me.RTxtAgreement.BackColor = System.Drawing.Color.White
        Me.RTxtAgreement.Location = New System.Drawing.Point(13, 12)
        Me.RTxtAgreement.Name = "RTxtAgreement"
        Me.RTxtAgreement.ReadOnly = True
        Me.RTxtAgreement.Size = New System.Drawing.Size(806, 376)
        Me.RTxtAgreement.TabIndex = 3
        Me.RTxtAgreement.Text = resources.GetString("RTxtAgreement.Text")
        '
        'FrmEULA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(831, 428)
        Me.Controls.Add(Me.RTxtAgreement)
        Me.Controls.Add(Me.ButtonDecline)
        Me.Controls.Add(Me.ButtonAccept)
        Me.Name = "FrmEULA"
        Me.Text = "End User licence Agreement"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonAccept As System.Windows.Forms.Button
    Friend WithEvents ButtonDecline As System.Windows.Forms.Button
    Friend WithEvents RTxtAgreement As System.Windows.Forms.RichTextBox
End Class
