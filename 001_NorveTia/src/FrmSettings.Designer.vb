<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSettings))
        Me.PictureBoxBanner = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxHeadLeft = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBoxHeadRight = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxFootLeft = New System.Windows.Forms.PictureBox()
        Me.PictureBoxFootMid = New System.Windows.Forms.PictureBox()
        Me.PictureBoxFootRight = New System.Windows.Forms.PictureBox()
        Me.PanelContent = New System.Windows.Forms.Panel()
        Me.DataGridViewModems = New System.Windows.Forms.DataGridView()
        Me.PortName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BaudRate = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.InitString = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PanelOutboundModemTitle = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PanelDialStringForwardLength = New System.Windows.Forms.Panel()
        Me.TextBoxForwardLength = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.CheckBoxAutoLogin = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ConnName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ConnHost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ConnUsr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ConnPsw = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ButtonSaveSettings = New System.Windows.Forms.Button()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        CType(Me.PictureBoxBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxHeadLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBoxHeadRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFootLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFootMid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFootRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelContent.SuspendLayout()
        CType(Me.DataGridViewModems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelOutboundModemTitle.SuspendLayout()
        Me.PanelDialStringForwardLength.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel17.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBoxBanner
        '
        Me.PictureBoxBanner.BackgroundImage = CType(resources.GetObject("PictureBoxBanner.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxBanner.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBoxBanner.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxBanner.Name = "PictureBoxBanner"
        Me.PictureBoxBanner.Size = New System.Drawing.Size(621, 61)
        Me.PictureBoxBanner.TabIndex = 2
        Me.PictureBoxBanner.TabStop = False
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
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(415, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(206, 61)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox2.TabIndex = 4
        Me.PictureBox2.TabStop = False
        '
        'PictureBoxHeadLeft
        '
        Me.PictureBoxHeadLeft.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxHeadLeft.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.PictureBoxHeadLeft.Image = CType(resources.GetObject("PictureBoxHeadLeft.Image"), System.Drawing.Image)
        Me.PictureBoxHeadLeft.Location = New System.Drawing.Point(12, 67)
        Me.PictureBoxHeadLeft.Name = "PictureBoxHeadLeft"
        Me.PictureBoxHeadLeft.Size = New System.Drawing.Size(35, 35)
        Me.PictureBoxHeadLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxHeadLeft.TabIndex = 13
        Me.PictureBoxHeadLeft.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.BackgroundImage = CType(resources.GetObject("PictureBox3.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(12, 101)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(7, 632)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 14
        Me.PictureBox3.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(46, 67)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(529, 35)
        Me.Panel1.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(192, 18)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "REMOTE SERVICE APP"
        '
        'PictureBoxHeadRight
        '
        Me.PictureBoxHeadRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxHeadRight.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxHeadRight.Image = CType(resources.GetObject("PictureBoxHeadRight.Image"), System.Drawing.Image)
        Me.PictureBoxHeadRight.Location = New System.Drawing.Point(574, 67)
        Me.PictureBoxHeadRight.Name = "PictureBoxHeadRight"
        Me.PictureBoxHeadRight.Size = New System.Drawing.Size(35, 35)
        Me.PictureBoxHeadRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxHeadRight.TabIndex = 18
        Me.PictureBoxHeadRight.TabStop = False
        Me.PictureBoxHeadRight.UseWaitCursor = True
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(602, 101)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(7, 632)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 19
        Me.PictureBox4.TabStop = False
        '
        'PictureBoxFootLeft
        '
        Me.PictureBoxFootLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxFootLeft.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxFootLeft.Image = CType(resources.GetObject("PictureBoxFootLeft.Image"), System.Drawing.Image)
        Me.PictureBoxFootLeft.Location = New System.Drawing.Point(12, 733)
        Me.PictureBoxFootLeft.Name = "PictureBoxFootLeft"
        Me.PictureBoxFootLeft.Size = New System.Drawing.Size(25, 25)
        Me.PictureBoxFootLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxFootLeft.TabIndex = 20
        Me.PictureBoxFootLeft.TabStop = False
        '
        'PictureBoxFootMid
        '
        Me.PictureBoxFootMid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxFootMid.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxFootMid.BackgroundImage = CType(resources.GetObject("PictureBoxFootMid.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxFootMid.Location = New System.Drawing.Point(36, 733)
        Me.PictureBoxFootMid.Name = "PictureBoxFootMid"
        Me.PictureBoxFootMid.Size = New System.Drawing.Size(539, 25)
        Me.PictureBoxFootMid.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxFootMid.TabIndex = 21
        Me.PictureBoxFootMid.TabStop = False
        '
        'PictureBoxFootRight
        '
        Me.PictureBoxFootRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxFootRight.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxFootRight.Image = CType(resources.GetObject("PictureBoxFootRight.Image"), System.Drawing.Image)
        Me.PictureBoxFootRight.Location = New System.Drawing.Point(574, 733)
        Me.PictureBoxFootRight.Name = "PictureBoxFootRight"
        Me.PictureBoxFootRight.Size = New System.Drawing.Size(35, 25)
        Me.PictureBoxFootRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxFootRight.TabIndex = 22
        Me.PictureBoxFootRight.TabStop = False
        '
        'PanelContent
        '
        Me.PanelContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelContent.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(189, Byte), Integer))
        Me.PanelContent.Controls.Add(Me.DataGridViewModems)
        Me.PanelContent.Controls.Add(Me.PanelOutboundModemTitle)
        Me.PanelContent.Controls.Add(Me.PanelDialStringForwardLength)
        Me.PanelContent.Controls.Add(Me.Panel4)
        Me.PanelContent.Controls.Add(Me.DataGridView1)
        Me.PanelContent.Controls.Add(Me.Panel3)
        Me.PanelContent.Controls.Add(Me.ButtonSaveSettings)
        Me.PanelContent.Controls.Add(Me.Panel17)
        Me.PanelContent.Location = New System.Drawing.Point(19, 102)
        Me.PanelContent.Name = "PanelContent"
        Me.PanelContent.Size = New System.Drawing.Size(583, 631)
        Me.PanelContent.TabIndex = 23
        '
        'DataGridViewModems
        '
        Me.DataGridViewModems.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewModems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewModems.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PortName, Me.BaudRate, Me.InitString})
        Me.DataGridViewModems.Location = New System.Drawing.Point(4, 419)
        Me.DataGridViewModems.Name = "DataGridViewModems"
        Me.DataGridViewModems.Size = New System.Drawing.Size(573, 143)
        Me.DataGridViewModems.TabIndex = 16
        '
        'PortName
        '
        Me.PortName.HeaderText = "Port Name (COMx)"
        Me.PortName.Name = "PortName"
        Me.PortName.Width = 175
        '
        'BaudRate
        '
        Me.BaudRate.HeaderText = "Baud Rate"
        Me.BaudRate.Items.AddRange(New Object() {"300", "1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200", "", ""})
        Me.BaudRate.Name = "BaudRate"
        '
        'InitString
        '
        Me.InitString.HeaderText = "Initialisation String"
        Me.InitString.Name = "InitString"
        Me.InitString.Width = 250
        '
        'PanelOutboundModemTitle
        '
        Me.PanelOutboundModemTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelOutboundModemTitle.BackColor = System.Drawing.Color.Transparent
        Me.PanelOutboundModemTitle.BackgroundImage = CType(resources.GetObject("PanelOutboundModemTitle.BackgroundImage"), System.Drawing.Image)
        Me.PanelOutboundModemTitle.Controls.Add(Me.Label5)
        Me.PanelOutboundModemTitle.Location = New System.Drawing.Point(0, 363)
        Me.PanelOutboundModemTitle.Name = "PanelOutboundModemTitle"
        Me.PanelOutboundModemTitle.Size = New System.Drawing.Size(583, 50)
        Me.PanelOutboundModemTitle.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(3, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(160, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Outbound Modems"
        '
        'PanelDialStringForwardLength
        '
        Me.PanelDialStringForwardLength.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelDialStringForwardLength.BackgroundImage = CType(resources.GetObject("PanelDialStringForwardLength.BackgroundImage"), System.Drawing.Image)
        Me.PanelDialStringForwardLength.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelDialStringForwardLength.Controls.Add(Me.TextBoxForwardLength)
        Me.PanelDialStringForwardLength.Controls.Add(Me.Label2)
        Me.PanelDialStringForwardLength.Location = New System.Drawing.Point(1, 302)
        Me.PanelDialStringForwardLength.Name = "PanelDialStringForwardLength"
        Me.PanelDialStringForwardLength.Size = New System.Drawing.Size(582, 50)
        Me.PanelDialStringForwardLength.TabIndex = 14
        '
        'TextBoxForwardLength
        '
        Me.TextBoxForwardLength.Location = New System.Drawing.Point(313, 17)
        Me.TextBoxForwardLength.Name = "TextBoxForwardLength"
        Me.TextBoxForwardLength.Size = New System.Drawing.Size(45, 20)
        Me.TextBoxForwardLength.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(98, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(182, 18)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Dial String Forward Length"
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel4.Controls.Add(Me.CheckBoxAutoLogin)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Location = New System.Drawing.Point(1, 253)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(582, 50)
        Me.Panel4.TabIndex = 13
        '
        'CheckBoxAutoLogin
        '
        Me.CheckBoxAutoLogin.AutoSize = True
        Me.CheckBoxAutoLogin.Location = New System.Drawing.Point(313, 23)
        Me.CheckBoxAutoLogin.Name = "CheckBoxAutoLogin"
        Me.CheckBoxAutoLogin.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxAutoLogin.TabIndex = 1
        Me.CheckBoxAutoLogin.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(153, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(127, 18)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Enable Auto Login"
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ConnName, Me.ConnHost, Me.ConnUsr, Me.ConnPsw})
        Me.DataGridView1.Location = New System.Drawing.Point(6, 50)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(571, 143)
        Me.DataGridView1.TabIndex = 12
        '
        'ConnName
        '
        Me.ConnName.HeaderText = "Connection Name"
        Me.ConnName.Name = "ConnName"
        Me.ConnName.Width = 175
        '
        'ConnHost
        '
        Me.ConnHost.HeaderText = "Host"
        Me.ConnHost.Name = "ConnHost"
        Me.ConnHost.Width = 150
        '
        'ConnUsr
        '
        Me.ConnUsr.HeaderText = "User Name"
        Me.ConnUsr.Name = "ConnUsr"
        '
        'ConnPsw
        '
        Me.ConnPsw.HeaderText = "Password"
        Me.ConnPsw.Name = "ConnPsw"
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Location = New System.Drawing.Point(0, 204)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(583, 50)
        Me.Panel3.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(3, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(170, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Application Settings"
        '
        'ButtonSaveSettings
        '
        Me.ButtonSaveSettings.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ButtonSaveSettings.BackColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(174, Byte), Integer))
        Me.ButtonSaveSettings.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonSaveSettings.Location = New System.Drawing.Point(243, 593)
        Me.ButtonSaveSettings.Name = "ButtonSaveSettings"
        Me.ButtonSaveSettings.Size = New System.Drawing.Size(97, 32)
        Me.ButtonSaveSettings.TabIndex = 10
        Me.ButtonSaveSettings.Text = "Save"
        Me.ButtonSaveSettings.UseVisualStyleBackColor = False
        '
        'Panel17
        '
        Me.Panel17.BackColor = System.Drawing.Color.Transparent
        Me.Panel17.BackgroundImage = CType(resources.GetObject("Panel17.BackgroundImage"), System.Drawing.Image)
        Me.Panel17.Controls.Add(Me.Label19)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(0, 0)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(583, 50)
        Me.Panel17.TabIndex = 8
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(3, 14)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(109, 20)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Connections"
        '
        'FrmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(621, 770)
        Me.Controls.Add(Me.PanelContent)
        Me.Controls.Add(Me.PictureBoxFootRight)
        Me.Controls.Add(Me.PictureBoxFootLeft)
        Me.Controls.Add(Me.PictureBoxFootMid)
        Me.Controls.Add(Me.PictureBoxHeadRight)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBoxHeadLeft)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBoxBanner)
        Me.Name = "FrmSettings"
        Me.Text = "NorveTia"
        CType(Me.PictureBoxBanner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxHeadLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBoxHeadRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFootLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFootMid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFootRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelContent.ResumeLayout(False)
        CType(Me.DataGridViewModems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelOutboundModemTitle.ResumeLayout(False)
        Me.PanelOutboundModemTitle.PerformLayout()
        Me.PanelDialStringForwardLength.ResumeLayout(False)
        Me.PanelDialStringForwardLength.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBoxBanner As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxHeadLeft As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxHeadRight As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFootLeft As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFootMid As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFootRight As System.Windows.Forms.PictureBox
    Friend WithEvents PanelContent As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ButtonSaveSettings As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxAutoLogin As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ConnName As DataGridViewTextBoxColumn
    Friend WithEvents ConnHost As DataGridViewTextBoxColumn
    Friend WithEvents ConnUsr As DataGridViewTextBoxColumn
    Friend WithEvents ConnPsw As DataGridViewTextBoxColumn
    Friend WithEvents PanelDialStringForwardLength As System.Windows.Forms.Panel
    Friend WithEvents TextBoxForwardLength As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewModems As System.Windows.Forms.DataGridView
    Friend WithEvents PanelOutboundModemTitle As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PortName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BaudRate As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents InitString As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
