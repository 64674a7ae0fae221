<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStatus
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStatus))
        Me.ListViewIncommingPorts = New System.Windows.Forms.ListView
        Me.PortName = New System.Windows.Forms.ColumnHeader
        Me.AccountName = New System.Windows.Forms.ColumnHeader
        Me.Status = New System.Windows.Forms.ColumnHeader
        Me.TimerUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.ListViewModemStatus = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.PictureBoxBanner = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBoxFootRight = New System.Windows.Forms.PictureBox
        Me.PictureBoxFootLeft = New System.Windows.Forms.PictureBox
        Me.PictureBoxHeadLeft = New System.Windows.Forms.PictureBox
        Me.PictureBoxHeadRight = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBoxFootMid = New System.Windows.Forms.PictureBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel21 = New System.Windows.Forms.Panel
        Me.Label24 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        CType(Me.PictureBoxBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFootRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFootLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxHeadLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxHeadRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBoxFootMid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel21.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListViewIncommingPorts
        '
        Me.ListViewIncommingPorts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewIncommingPorts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.PortName, Me.AccountName, Me.Status})
        Me.ListViewIncommingPorts.Location = New System.Drawing.Point(16, 56)
        Me.ListViewIncommingPorts.Name = "ListViewIncommingPorts"
        Me.ListViewIncommingPorts.Size = New System.Drawing.Size(595, 340)
        Me.ListViewIncommingPorts.TabIndex = 0
        Me.ListViewIncommingPorts.UseCompatibleStateImageBehavior = False
        Me.ListViewIncommingPorts.View = System.Windows.Forms.View.Details
        '
        'PortName
        '
        Me.PortName.Text = "Port Name"
        Me.PortName.Width = 200
        '
        'AccountName
        '
        Me.AccountName.Text = "Account Requested"
        Me.AccountName.Width = 140
        '
        'Status
        '
        Me.Status.Text = "Status"
        Me.Status.Width = 250
        '
        'TimerUpdate
        '
        Me.TimerUpdate.Interval = 500
        '
        'ListViewModemStatus
        '
        Me.ListViewModemStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewModemStatus.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListViewModemStatus.Location = New System.Drawing.Point(16, 315)
        Me.ListViewModemStatus.Name = "ListViewModemStatus"
        Me.ListViewModemStatus.Size = New System.Drawing.Size(595, 159)
        Me.ListViewModemStatus.TabIndex = 1
        Me.ListViewModemStatus.UseCompatibleStateImageBehavior = False
        Me.ListViewModemStatus.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Port Name"
        Me.ColumnHeader1.Width = 200
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Status"
        Me.ColumnHeader2.Width = 390
        '
        'PictureBoxBanner
        '
        Me.PictureBoxBanner.BackgroundImage = CType(resources.GetObject("PictureBoxBanner.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxBanner.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBoxBanner.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxBanner.Name = "PictureBoxBanner"
        Me.PictureBoxBanner.Size = New System.Drawing.Size(657, 61)
        Me.PictureBoxBanner.TabIndex = 2
        Me.PictureBoxBanner.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(451, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(206, 61)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox2.TabIndex = 5
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(201, 61)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'PictureBoxFootRight
        '
        Me.PictureBoxFootRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxFootRight.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxFootRight.Image = CType(resources.GetObject("PictureBoxFootRight.Image"), System.Drawing.Image)
        Me.PictureBoxFootRight.Location = New System.Drawing.Point(610, 507)
        Me.PictureBoxFootRight.Name = "PictureBoxFootRight"
        Me.PictureBoxFootRight.Size = New System.Drawing.Size(35, 25)
        Me.PictureBoxFootRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxFootRight.TabIndex = 22
        Me.PictureBoxFootRight.TabStop = False
        Me.PictureBoxFootRight.UseWaitCursor = True
        '
        'PictureBoxFootLeft
        '
        Me.PictureBoxFootLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxFootLeft.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxFootLeft.Image = CType(resources.GetObject("PictureBoxFootLeft.Image"), System.Drawing.Image)
        Me.PictureBoxFootLeft.Location = New System.Drawing.Point(3, 507)
        Me.PictureBoxFootLeft.Name = "PictureBoxFootLeft"
        Me.PictureBoxFootLeft.Size = New System.Drawing.Size(25, 25)
        Me.PictureBoxFootLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxFootLeft.TabIndex = 19
        Me.PictureBoxFootLeft.TabStop = False
        Me.PictureBoxFootLeft.UseWaitCursor = True
        '
        'PictureBoxHeadLeft
        '
        Me.PictureBoxHeadLeft.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxHeadLeft.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.PictureBoxHeadLeft.Image = CType(resources.GetObject("PictureBoxHeadLeft.Image"), System.Drawing.Image)
        Me.PictureBoxHeadLeft.Location = New System.Drawing.Point(3, 67)
        Me.PictureBoxHeadLeft.Name = "PictureBoxHeadLeft"
        Me.PictureBoxHeadLeft.Size = New System.Drawing.Size(35, 35)
        Me.PictureBoxHeadLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxHeadLeft.TabIndex = 18
        Me.PictureBoxHeadLeft.TabStop = False
        '
        'PictureBoxHeadRight
        '
        Me.PictureBoxHeadRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxHeadRight.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxHeadRight.Image = CType(resources.GetObject("PictureBoxHeadRight.Image"), System.Drawing.Image)
        Me.PictureBoxHeadRight.Location = New System.Drawing.Point(610, 67)
        Me.PictureBoxHeadRight.Name = "PictureBoxHeadRight"
        Me.PictureBoxHeadRight.Size = New System.Drawing.Size(35, 35)
        Me.PictureBoxHeadRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxHeadRight.TabIndex = 21
        Me.PictureBoxHeadRight.TabStop = False
        Me.PictureBoxHeadRight.UseWaitCursor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.BackgroundImage = CType(resources.GetObject("PictureBox3.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(3, 101)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(7, 409)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 23
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(638, 101)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(7, 409)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 24
        Me.PictureBox4.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(37, 67)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(579, 35)
        Me.Panel1.TabIndex = 25
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(192, 18)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "REMOTE SERVICE APP"
        '
        'PictureBoxFootMid
        '
        Me.PictureBoxFootMid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxFootMid.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxFootMid.BackgroundImage = CType(resources.GetObject("PictureBoxFootMid.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxFootMid.Location = New System.Drawing.Point(25, 507)
        Me.PictureBoxFootMid.Name = "PictureBoxFootMid"
        Me.PictureBoxFootMid.Size = New System.Drawing.Size(591, 25)
        Me.PictureBoxFootMid.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxFootMid.TabIndex = 20
        Me.PictureBoxFootMid.TabStop = False
        Me.PictureBoxFootMid.UseWaitCursor = True
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(189, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Panel21)
        Me.Panel2.Controls.Add(Me.ListViewIncommingPorts)
        Me.Panel2.Controls.Add(Me.ListViewModemStatus)
        Me.Panel2.Location = New System.Drawing.Point(9, 101)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(629, 406)
        Me.Panel2.TabIndex = 26
        '
        'Panel21
        '
        Me.Panel21.BackColor = System.Drawing.Color.Transparent
        Me.Panel21.BackgroundImage = CType(resources.GetObject("Panel21.BackgroundImage"), System.Drawing.Image)
        Me.Panel21.Controls.Add(Me.Label24)
        Me.Panel21.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel21.Location = New System.Drawing.Point(0, 0)
        Me.Panel21.Name = "Panel21"
        Me.Panel21.Size = New System.Drawing.Size(629, 50)
        Me.Panel21.TabIndex = 7
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(3, 14)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(183, 20)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Remote Service Ports"
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Location = New System.Drawing.Point(9, 356)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(629, 50)
        Me.Panel3.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(3, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Outbound Modems"
        '
        'FrmStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.bk
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(657, 544)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.PictureBoxFootRight)
        Me.Controls.Add(Me.PictureBoxFootLeft)
        Me.Controls.Add(Me.PictureBoxHeadLeft)
        Me.Controls.Add(Me.PictureBoxHeadRight)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBoxFootMid)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBoxBanner)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "FrmStatus"
        Me.Text = "BRAROZO Remote Service App - Multi Port Mode"
        CType(Me.PictureBoxBanner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFootRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFootLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxHeadLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxHeadRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBoxFootMid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel21.ResumeLayout(False)
        Me.Panel21.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListViewIncommingPorts As System.Windows.Forms.ListView
    Friend WithEvents PortName As System.Windows.Forms.ColumnHeader
    Friend WithEvents Status As System.Windows.Forms.ColumnHeader
    Friend WithEvents TimerUpdate As System.Windows.Forms.Timer
    Friend WithEvents AccountName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListViewModemStatus As System.Windows.Forms.ListView
    Friend WithEvents PictureBoxBanner As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFootRight As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFootLeft As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxHeadLeft As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxHeadRight As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxFootMid As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel21 As System.Windows.Forms.Panel
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
End Class
