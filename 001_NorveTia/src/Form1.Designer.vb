<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.PictureBoxBanner = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBoxFootRight = New System.Windows.Forms.PictureBox
        Me.PictureBoxFootLeft = New System.Windows.Forms.PictureBox
        Me.PictureBoxHeadLeft = New System.Windows.Forms.PictureBox
        Me.PictureBoxFootMid = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBoxHeadRight = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PanelContent = New System.Windows.Forms.Panel
        Me.PanelLogIn = New System.Windows.Forms.Panel
        Me.ProgressBarLogin = New System.Windows.Forms.ProgressBar
        Me.Panel19 = New System.Windows.Forms.Panel
        Me.ComboBoxARC = New System.Windows.Forms.ComboBox
        Me.LabelARCTitle = New System.Windows.Forms.Label
        Me.ButtonConfig = New System.Windows.Forms.Button
        Me.ButtonLogin1 = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.TextBoxUserName = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.TextBoxPassword = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.Label18 = New System.Windows.Forms.Label
        Me.PanelStatus = New System.Windows.Forms.Panel
        Me.ButtonDissconnect = New System.Windows.Forms.Button
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.LabelConnectionTime = New System.Windows.Forms.Label
        Me.LabelConnectionTimeTitle = New System.Windows.Forms.Label
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.LabelCurrentData = New System.Windows.Forms.Label
        Me.LabelDataRateTitle = New System.Windows.Forms.Label
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.LabelBaudRate = New System.Windows.Forms.Label
        Me.LabelBaudRateTitle = New System.Windows.Forms.Label
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.LabelAccountNumber = New System.Windows.Forms.Label
        Me.Label1AccountNameTitle = New System.Windows.Forms.Label
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.LabelConnectionStatus = New System.Windows.Forms.Label
        Me.LabelConnectionStatusTotal = New System.Windows.Forms.Label
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.LabelConnectionType = New System.Windows.Forms.Label
        Me.LabelConnectionTypeTitle = New System.Windows.Forms.Label
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.PanelSearch = New System.Windows.Forms.Panel
        Me.ListViewSearchResults = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.Panel20 = New System.Windows.Forms.Panel
        Me.Button1 = New System.Windows.Forms.Button
        Me.TextBoxSearch = New System.Windows.Forms.TextBox
        Me.Panel21 = New System.Windows.Forms.Panel
        Me.Label24 = New System.Windows.Forms.Label
        Me.PanelAuthenticator = New System.Windows.Forms.Panel
        Me.ButtonLogin2 = New System.Windows.Forms.Button
        Me.Panel18 = New System.Windows.Forms.Panel
        Me.TextBoxAuthenticatorCode = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Label19 = New System.Windows.Forms.Label
        Me.TimerDTRBounce = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBoxBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFootRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFootLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxHeadLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFootMid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel14.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBoxHeadRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelContent.SuspendLayout()
        Me.PanelLogIn.SuspendLayout()
        Me.Panel19.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.PanelStatus.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.PanelSearch.SuspendLayout()
        Me.Panel20.SuspendLayout()
        Me.Panel21.SuspendLayout()
        Me.PanelAuthenticator.SuspendLayout()
        Me.Panel18.SuspendLayout()
        Me.Panel17.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBoxBanner
        '
        Me.PictureBoxBanner.BackgroundImage = CType(resources.GetObject("PictureBoxBanner.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxBanner.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBoxBanner.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxBanner.Name = "PictureBoxBanner"
        Me.PictureBoxBanner.Size = New System.Drawing.Size(500, 61)
        Me.PictureBoxBanner.TabIndex = 1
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
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(294, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(206, 61)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'PictureBoxFootRight
        '
        Me.PictureBoxFootRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxFootRight.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxFootRight.Image = CType(resources.GetObject("PictureBoxFootRight.Image"), System.Drawing.Image)
        Me.PictureBoxFootRight.Location = New System.Drawing.Point(441, 504)
        Me.PictureBoxFootRight.Name = "PictureBoxFootRight"
        Me.PictureBoxFootRight.Size = New System.Drawing.Size(35, 25)
        Me.PictureBoxFootRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxFootRight.TabIndex = 11
        Me.PictureBoxFootRight.TabStop = False
        '
        'PictureBoxFootLeft
        '
        Me.PictureBoxFootLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxFootLeft.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxFootLeft.Image = CType(resources.GetObject("PictureBoxFootLeft.Image"), System.Drawing.Image)
        Me.PictureBoxFootLeft.Location = New System.Drawing.Point(0, 504)
        Me.PictureBoxFootLeft.Name = "PictureBoxFootLeft"
        Me.PictureBoxFootLeft.Size = New System.Drawing.Size(25, 25)
        Me.PictureBoxFootLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxFootLeft.TabIndex = 8
        Me.PictureBoxFootLeft.TabStop = False
        '
        'PictureBoxHeadLeft
        '
        Me.PictureBoxHeadLeft.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxHeadLeft.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.PictureBoxHeadLeft.Image = CType(resources.GetObject("PictureBoxHeadLeft.Image"), System.Drawing.Image)
        Me.PictureBoxHeadLeft.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxHeadLeft.Name = "PictureBoxHeadLeft"
        Me.PictureBoxHeadLeft.Size = New System.Drawing.Size(35, 35)
        Me.PictureBoxHeadLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxHeadLeft.TabIndex = 6
        Me.PictureBoxHeadLeft.TabStop = False
        '
        'PictureBoxFootMid
        '
        Me.PictureBoxFootMid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxFootMid.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxFootMid.BackgroundImage = CType(resources.GetObject("PictureBoxFootMid.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxFootMid.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.PictureBoxFootMid.Location = New System.Drawing.Point(22, 504)
        Me.PictureBoxFootMid.Name = "PictureBoxFootMid"
        Me.PictureBoxFootMid.Size = New System.Drawing.Size(421, 25)
        Me.PictureBoxFootMid.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxFootMid.TabIndex = 9
        Me.PictureBoxFootMid.TabStop = False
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
        'Panel14
        '
        Me.Panel14.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel14.BackColor = System.Drawing.Color.Transparent
        Me.Panel14.Controls.Add(Me.PictureBoxFootRight)
        Me.Panel14.Controls.Add(Me.PictureBoxFootLeft)
        Me.Panel14.Controls.Add(Me.PictureBoxHeadLeft)
        Me.Panel14.Controls.Add(Me.Panel1)
        Me.Panel14.Controls.Add(Me.PictureBoxHeadRight)
        Me.Panel14.Controls.Add(Me.PictureBox3)
        Me.Panel14.Controls.Add(Me.PictureBox4)
        Me.Panel14.Controls.Add(Me.PictureBoxFootMid)
        Me.Panel14.Controls.Add(Me.PanelContent)
        Me.Panel14.Location = New System.Drawing.Point(12, 67)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(476, 529)
        Me.Panel14.TabIndex = 19
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(34, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(409, 35)
        Me.Panel1.TabIndex = 16
        '
        'PictureBoxHeadRight
        '
        Me.PictureBoxHeadRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxHeadRight.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxHeadRight.Image = CType(resources.GetObject("PictureBoxHeadRight.Image"), System.Drawing.Image)
        Me.PictureBoxHeadRight.Location = New System.Drawing.Point(441, 0)
        Me.PictureBoxHeadRight.Name = "PictureBoxHeadRight"
        Me.PictureBoxHeadRight.Size = New System.Drawing.Size(35, 35)
        Me.PictureBoxHeadRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxHeadRight.TabIndex = 10
        Me.PictureBoxHeadRight.TabStop = False
        Me.PictureBoxHeadRight.UseWaitCursor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.BackgroundImage = CType(resources.GetObject("PictureBox3.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(0, 34)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(7, 474)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 12
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(469, 34)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(7, 474)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 13
        Me.PictureBox4.TabStop = False
        '
        'PanelContent
        '
        Me.PanelContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelContent.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(189, Byte), Integer))
        Me.PanelContent.Controls.Add(Me.PanelLogIn)
        Me.PanelContent.Controls.Add(Me.PanelStatus)
        Me.PanelContent.Controls.Add(Me.PanelSearch)
        Me.PanelContent.Controls.Add(Me.PanelAuthenticator)
        Me.PanelContent.Location = New System.Drawing.Point(6, 34)
        Me.PanelContent.Name = "PanelContent"
        Me.PanelContent.Size = New System.Drawing.Size(467, 470)
        Me.PanelContent.TabIndex = 17
        '
        'PanelLogIn
        '
        Me.PanelLogIn.Controls.Add(Me.ProgressBarLogin)
        Me.PanelLogIn.Controls.Add(Me.Panel19)
        Me.PanelLogIn.Controls.Add(Me.ButtonConfig)
        Me.PanelLogIn.Controls.Add(Me.ButtonLogin1)
        Me.PanelLogIn.Controls.Add(Me.Panel3)
        Me.PanelLogIn.Controls.Add(Me.Panel4)
        Me.PanelLogIn.Controls.Add(Me.Panel16)
        Me.PanelLogIn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelLogIn.Location = New System.Drawing.Point(0, 0)
        Me.PanelLogIn.Name = "PanelLogIn"
        Me.PanelLogIn.Size = New System.Drawing.Size(467, 470)
        Me.PanelLogIn.TabIndex = 0
        '
        'ProgressBarLogin
        '
        Me.ProgressBarLogin.Location = New System.Drawing.Point(300, 236)
        Me.ProgressBarLogin.Maximum = 3
        Me.ProgressBarLogin.Name = "ProgressBarLogin"
        Me.ProgressBarLogin.Size = New System.Drawing.Size(100, 23)
        Me.ProgressBarLogin.TabIndex = 11
        Me.ProgressBarLogin.Visible = False
        '
        'Panel19
        '
        Me.Panel19.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel19.BackgroundImage = CType(resources.GetObject("Panel19.BackgroundImage"), System.Drawing.Image)
        Me.Panel19.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel19.Controls.Add(Me.ComboBoxARC)
        Me.Panel19.Controls.Add(Me.LabelARCTitle)
        Me.Panel19.Location = New System.Drawing.Point(0, 49)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(467, 50)
        Me.Panel19.TabIndex = 9
        '
        'ComboBoxARC
        '
        Me.ComboBoxARC.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ComboBoxARC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxARC.FormattingEnabled = True
        Me.ComboBoxARC.Location = New System.Drawing.Point(196, 17)
        Me.ComboBoxARC.Name = "ComboBoxARC"
        Me.ComboBoxARC.Size = New System.Drawing.Size(203, 21)
        Me.ComboBoxARC.TabIndex = 1
        '
        'LabelARCTitle
        '
        Me.LabelARCTitle.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelARCTitle.AutoSize = True
        Me.LabelARCTitle.BackColor = System.Drawing.Color.Transparent
        Me.LabelARCTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelARCTitle.Location = New System.Drawing.Point(67, 19)
        Me.LabelARCTitle.Name = "LabelARCTitle"
        Me.LabelARCTitle.Size = New System.Drawing.Size(120, 18)
        Me.LabelARCTitle.TabIndex = 0
        Me.LabelARCTitle.Text = "Receiving Centre"
        '
        'ButtonConfig
        '
        Me.ButtonConfig.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ButtonConfig.BackColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(174, Byte), Integer))
        Me.ButtonConfig.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonConfig.Location = New System.Drawing.Point(180, 278)
        Me.ButtonConfig.Name = "ButtonConfig"
        Me.ButtonConfig.Size = New System.Drawing.Size(97, 32)
        Me.ButtonConfig.TabIndex = 10
        Me.ButtonConfig.Text = "Config"
        Me.ButtonConfig.UseVisualStyleBackColor = False
        '
        'ButtonLogin1
        '
        Me.ButtonLogin1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ButtonLogin1.BackColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(174, Byte), Integer))
        Me.ButtonLogin1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonLogin1.Location = New System.Drawing.Point(180, 231)
        Me.ButtonLogin1.Name = "ButtonLogin1"
        Me.ButtonLogin1.Size = New System.Drawing.Size(97, 32)
        Me.ButtonLogin1.TabIndex = 8
        Me.ButtonLogin1.Text = "Login"
        Me.ButtonLogin1.UseVisualStyleBackColor = False
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel3.Controls.Add(Me.TextBoxUserName)
        Me.Panel3.Controls.Add(Me.Label20)
        Me.Panel3.Location = New System.Drawing.Point(0, 99)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(467, 50)
        Me.Panel3.TabIndex = 3
        '
        'TextBoxUserName
        '
        Me.TextBoxUserName.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TextBoxUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxUserName.Location = New System.Drawing.Point(196, 18)
        Me.TextBoxUserName.Name = "TextBoxUserName"
        Me.TextBoxUserName.Size = New System.Drawing.Size(203, 24)
        Me.TextBoxUserName.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(106, 18)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(81, 18)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "User name"
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel4.Controls.Add(Me.TextBoxPassword)
        Me.Panel4.Controls.Add(Me.Label21)
        Me.Panel4.Location = New System.Drawing.Point(0, 149)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(467, 50)
        Me.Panel4.TabIndex = 4
        '
        'TextBoxPassword
        '
        Me.TextBoxPassword.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TextBoxPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.TextBoxPassword.Location = New System.Drawing.Point(196, 17)
        Me.TextBoxPassword.Name = "TextBoxPassword"
        Me.TextBoxPassword.Size = New System.Drawing.Size(203, 24)
        Me.TextBoxPassword.TabIndex = 1
        Me.TextBoxPassword.UseSystemPasswordChar = True
        '
        'Label21
        '
        Me.Label21.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(112, 17)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(75, 18)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Password"
        '
        'Panel16
        '
        Me.Panel16.BackColor = System.Drawing.Color.Transparent
        Me.Panel16.BackgroundImage = CType(resources.GetObject("Panel16.BackgroundImage"), System.Drawing.Image)
        Me.Panel16.Controls.Add(Me.Label18)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel16.Location = New System.Drawing.Point(0, 0)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(467, 50)
        Me.Panel16.TabIndex = 7
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Location = New System.Drawing.Point(3, 14)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(119, 20)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Please Log In"
        '
        'PanelStatus
        '
        Me.PanelStatus.Controls.Add(Me.ButtonDissconnect)
        Me.PanelStatus.Controls.Add(Me.Panel15)
        Me.PanelStatus.Controls.Add(Me.Panel13)
        Me.PanelStatus.Controls.Add(Me.Panel11)
        Me.PanelStatus.Controls.Add(Me.Panel12)
        Me.PanelStatus.Controls.Add(Me.Panel10)
        Me.PanelStatus.Controls.Add(Me.Panel9)
        Me.PanelStatus.Controls.Add(Me.Panel7)
        Me.PanelStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelStatus.Location = New System.Drawing.Point(0, 0)
        Me.PanelStatus.Name = "PanelStatus"
        Me.PanelStatus.Size = New System.Drawing.Size(467, 470)
        Me.PanelStatus.TabIndex = 2
        '
        'ButtonDissconnect
        '
        Me.ButtonDissconnect.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ButtonDissconnect.BackColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(174, Byte), Integer))
        Me.ButtonDissconnect.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonDissconnect.Location = New System.Drawing.Point(185, 355)
        Me.ButtonDissconnect.Name = "ButtonDissconnect"
        Me.ButtonDissconnect.Size = New System.Drawing.Size(97, 32)
        Me.ButtonDissconnect.TabIndex = 10
        Me.ButtonDissconnect.Text = "Disconnect"
        Me.ButtonDissconnect.UseVisualStyleBackColor = False
        '
        'Panel15
        '
        Me.Panel15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel15.BackgroundImage = CType(resources.GetObject("Panel15.BackgroundImage"), System.Drawing.Image)
        Me.Panel15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel15.Controls.Add(Me.LabelConnectionTime)
        Me.Panel15.Controls.Add(Me.LabelConnectionTimeTitle)
        Me.Panel15.Location = New System.Drawing.Point(0, 299)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(467, 50)
        Me.Panel15.TabIndex = 4
        '
        'LabelConnectionTime
        '
        Me.LabelConnectionTime.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelConnectionTime.AutoSize = True
        Me.LabelConnectionTime.BackColor = System.Drawing.Color.Transparent
        Me.LabelConnectionTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelConnectionTime.Location = New System.Drawing.Point(199, 19)
        Me.LabelConnectionTime.Name = "LabelConnectionTime"
        Me.LabelConnectionTime.Size = New System.Drawing.Size(50, 18)
        Me.LabelConnectionTime.TabIndex = 1
        Me.LabelConnectionTime.Text = "*******"
        '
        'LabelConnectionTimeTitle
        '
        Me.LabelConnectionTimeTitle.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelConnectionTimeTitle.AutoSize = True
        Me.LabelConnectionTimeTitle.BackColor = System.Drawing.Color.Transparent
        Me.LabelConnectionTimeTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelConnectionTimeTitle.Location = New System.Drawing.Point(68, 19)
        Me.LabelConnectionTimeTitle.Name = "LabelConnectionTimeTitle"
        Me.LabelConnectionTimeTitle.Size = New System.Drawing.Size(125, 18)
        Me.LabelConnectionTimeTitle.TabIndex = 0
        Me.LabelConnectionTimeTitle.Text = "Connection Time:"
        '
        'Panel13
        '
        Me.Panel13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel13.BackgroundImage = CType(resources.GetObject("Panel13.BackgroundImage"), System.Drawing.Image)
        Me.Panel13.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel13.Controls.Add(Me.LabelCurrentData)
        Me.Panel13.Controls.Add(Me.LabelDataRateTitle)
        Me.Panel13.Location = New System.Drawing.Point(0, 249)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(467, 50)
        Me.Panel13.TabIndex = 3
        '
        'LabelCurrentData
        '
        Me.LabelCurrentData.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelCurrentData.AutoSize = True
        Me.LabelCurrentData.BackColor = System.Drawing.Color.Transparent
        Me.LabelCurrentData.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCurrentData.Location = New System.Drawing.Point(199, 14)
        Me.LabelCurrentData.Name = "LabelCurrentData"
        Me.LabelCurrentData.Size = New System.Drawing.Size(50, 18)
        Me.LabelCurrentData.TabIndex = 1
        Me.LabelCurrentData.Text = "*******"
        '
        'LabelDataRateTitle
        '
        Me.LabelDataRateTitle.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelDataRateTitle.AutoSize = True
        Me.LabelDataRateTitle.BackColor = System.Drawing.Color.Transparent
        Me.LabelDataRateTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDataRateTitle.Location = New System.Drawing.Point(62, 14)
        Me.LabelDataRateTitle.Name = "LabelDataRateTitle"
        Me.LabelDataRateTitle.Size = New System.Drawing.Size(131, 18)
        Me.LabelDataRateTitle.TabIndex = 0
        Me.LabelDataRateTitle.Text = "Current Data Rate:"
        '
        'Panel11
        '
        Me.Panel11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel11.BackgroundImage = CType(resources.GetObject("Panel11.BackgroundImage"), System.Drawing.Image)
        Me.Panel11.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel11.Controls.Add(Me.LabelBaudRate)
        Me.Panel11.Controls.Add(Me.LabelBaudRateTitle)
        Me.Panel11.Location = New System.Drawing.Point(0, 199)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(467, 50)
        Me.Panel11.TabIndex = 2
        '
        'LabelBaudRate
        '
        Me.LabelBaudRate.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelBaudRate.AutoSize = True
        Me.LabelBaudRate.BackColor = System.Drawing.Color.Transparent
        Me.LabelBaudRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelBaudRate.Location = New System.Drawing.Point(199, 14)
        Me.LabelBaudRate.Name = "LabelBaudRate"
        Me.LabelBaudRate.Size = New System.Drawing.Size(50, 18)
        Me.LabelBaudRate.TabIndex = 1
        Me.LabelBaudRate.Text = "*******"
        '
        'LabelBaudRateTitle
        '
        Me.LabelBaudRateTitle.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelBaudRateTitle.AutoSize = True
        Me.LabelBaudRateTitle.BackColor = System.Drawing.Color.Transparent
        Me.LabelBaudRateTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelBaudRateTitle.Location = New System.Drawing.Point(104, 14)
        Me.LabelBaudRateTitle.Name = "LabelBaudRateTitle"
        Me.LabelBaudRateTitle.Size = New System.Drawing.Size(81, 18)
        Me.LabelBaudRateTitle.TabIndex = 0
        Me.LabelBaudRateTitle.Text = "Baud Rate:"
        '
        'Panel12
        '
        Me.Panel12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel12.BackgroundImage = CType(resources.GetObject("Panel12.BackgroundImage"), System.Drawing.Image)
        Me.Panel12.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel12.Controls.Add(Me.LabelAccountNumber)
        Me.Panel12.Controls.Add(Me.Label1AccountNameTitle)
        Me.Panel12.Location = New System.Drawing.Point(0, 149)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(467, 50)
        Me.Panel12.TabIndex = 2
        '
        'LabelAccountNumber
        '
        Me.LabelAccountNumber.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelAccountNumber.AutoSize = True
        Me.LabelAccountNumber.BackColor = System.Drawing.Color.Transparent
        Me.LabelAccountNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAccountNumber.Location = New System.Drawing.Point(199, 19)
        Me.LabelAccountNumber.Name = "LabelAccountNumber"
        Me.LabelAccountNumber.Size = New System.Drawing.Size(50, 18)
        Me.LabelAccountNumber.TabIndex = 1
        Me.LabelAccountNumber.Text = "*******"
        '
        'Label1AccountNameTitle
        '
        Me.Label1AccountNameTitle.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1AccountNameTitle.AutoSize = True
        Me.Label1AccountNameTitle.BackColor = System.Drawing.Color.Transparent
        Me.Label1AccountNameTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1AccountNameTitle.Location = New System.Drawing.Point(82, 19)
        Me.Label1AccountNameTitle.Name = "Label1AccountNameTitle"
        Me.Label1AccountNameTitle.Size = New System.Drawing.Size(110, 18)
        Me.Label1AccountNameTitle.TabIndex = 0
        Me.Label1AccountNameTitle.Text = "Account Name:"
        '
        'Panel10
        '
        Me.Panel10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel10.BackgroundImage = CType(resources.GetObject("Panel10.BackgroundImage"), System.Drawing.Image)
        Me.Panel10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel10.Controls.Add(Me.LabelConnectionStatus)
        Me.Panel10.Controls.Add(Me.LabelConnectionStatusTotal)
        Me.Panel10.Location = New System.Drawing.Point(0, 99)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(467, 50)
        Me.Panel10.TabIndex = 1
        '
        'LabelConnectionStatus
        '
        Me.LabelConnectionStatus.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelConnectionStatus.AutoSize = True
        Me.LabelConnectionStatus.BackColor = System.Drawing.Color.Transparent
        Me.LabelConnectionStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelConnectionStatus.Location = New System.Drawing.Point(199, 18)
        Me.LabelConnectionStatus.Name = "LabelConnectionStatus"
        Me.LabelConnectionStatus.Size = New System.Drawing.Size(164, 18)
        Me.LabelConnectionStatus.TabIndex = 1
        Me.LabelConnectionStatus.Text = "Waiting For Connection"
        '
        'LabelConnectionStatusTotal
        '
        Me.LabelConnectionStatusTotal.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelConnectionStatusTotal.AutoSize = True
        Me.LabelConnectionStatusTotal.BackColor = System.Drawing.Color.Transparent
        Me.LabelConnectionStatusTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelConnectionStatusTotal.Location = New System.Drawing.Point(59, 18)
        Me.LabelConnectionStatusTotal.Name = "LabelConnectionStatusTotal"
        Me.LabelConnectionStatusTotal.Size = New System.Drawing.Size(134, 18)
        Me.LabelConnectionStatusTotal.TabIndex = 0
        Me.LabelConnectionStatusTotal.Text = "Connection Status:"
        '
        'Panel9
        '
        Me.Panel9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel9.BackgroundImage = CType(resources.GetObject("Panel9.BackgroundImage"), System.Drawing.Image)
        Me.Panel9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel9.Controls.Add(Me.LabelConnectionType)
        Me.Panel9.Controls.Add(Me.LabelConnectionTypeTitle)
        Me.Panel9.Location = New System.Drawing.Point(0, 49)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(467, 50)
        Me.Panel9.TabIndex = 0
        '
        'LabelConnectionType
        '
        Me.LabelConnectionType.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelConnectionType.AutoSize = True
        Me.LabelConnectionType.BackColor = System.Drawing.Color.Transparent
        Me.LabelConnectionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelConnectionType.Location = New System.Drawing.Point(199, 19)
        Me.LabelConnectionType.Name = "LabelConnectionType"
        Me.LabelConnectionType.Size = New System.Drawing.Size(89, 18)
        Me.LabelConnectionType.TabIndex = 1
        Me.LabelConnectionType.Text = "Virtual Serial"
        '
        'LabelConnectionTypeTitle
        '
        Me.LabelConnectionTypeTitle.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelConnectionTypeTitle.AutoSize = True
        Me.LabelConnectionTypeTitle.BackColor = System.Drawing.Color.Transparent
        Me.LabelConnectionTypeTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelConnectionTypeTitle.Location = New System.Drawing.Point(16, 19)
        Me.LabelConnectionTypeTitle.Name = "LabelConnectionTypeTitle"
        Me.LabelConnectionTypeTitle.Size = New System.Drawing.Size(177, 18)
        Me.LabelConnectionTypeTitle.TabIndex = 0
        Me.LabelConnectionTypeTitle.Text = "Current Connection Type:"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Transparent
        Me.Panel7.BackgroundImage = CType(resources.GetObject("Panel7.BackgroundImage"), System.Drawing.Image)
        Me.Panel7.Controls.Add(Me.Label2)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(467, 50)
        Me.Panel7.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(3, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Current Status"
        '
        'PanelSearch
        '
        Me.PanelSearch.Controls.Add(Me.ListViewSearchResults)
        Me.PanelSearch.Controls.Add(Me.Panel20)
        Me.PanelSearch.Controls.Add(Me.Panel21)
        Me.PanelSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelSearch.Location = New System.Drawing.Point(0, 0)
        Me.PanelSearch.Name = "PanelSearch"
        Me.PanelSearch.Size = New System.Drawing.Size(467, 470)
        Me.PanelSearch.TabIndex = 4
        '
        'ListViewSearchResults
        '
        Me.ListViewSearchResults.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ListViewSearchResults.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListViewSearchResults.FullRowSelect = True
        Me.ListViewSearchResults.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListViewSearchResults.HideSelection = False
        Me.ListViewSearchResults.Location = New System.Drawing.Point(84, 85)
        Me.ListViewSearchResults.MultiSelect = False
        Me.ListViewSearchResults.Name = "ListViewSearchResults"
        Me.ListViewSearchResults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListViewSearchResults.Scrollable = False
        Me.ListViewSearchResults.Size = New System.Drawing.Size(237, 129)
        Me.ListViewSearchResults.TabIndex = 11
        Me.ListViewSearchResults.UseCompatibleStateImageBehavior = False
        Me.ListViewSearchResults.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 227
        '
        'Panel20
        '
        Me.Panel20.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel20.BackgroundImage = CType(resources.GetObject("Panel20.BackgroundImage"), System.Drawing.Image)
        Me.Panel20.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel20.Controls.Add(Me.Button1)
        Me.Panel20.Controls.Add(Me.TextBoxSearch)
        Me.Panel20.Location = New System.Drawing.Point(0, 50)
        Me.Panel20.Name = "Panel20"
        Me.Panel20.Size = New System.Drawing.Size(467, 50)
        Me.Panel20.TabIndex = 4
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(174, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Location = New System.Drawing.Point(327, 9)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(51, 28)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Go"
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        '
        'TextBoxSearch
        '
        Me.TextBoxSearch.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TextBoxSearch.Location = New System.Drawing.Point(84, 14)
        Me.TextBoxSearch.Name = "TextBoxSearch"
        Me.TextBoxSearch.Size = New System.Drawing.Size(237, 20)
        Me.TextBoxSearch.TabIndex = 1
        '
        'Panel21
        '
        Me.Panel21.BackColor = System.Drawing.Color.Transparent
        Me.Panel21.BackgroundImage = CType(resources.GetObject("Panel21.BackgroundImage"), System.Drawing.Image)
        Me.Panel21.Controls.Add(Me.Label24)
        Me.Panel21.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel21.Location = New System.Drawing.Point(0, 0)
        Me.Panel21.Name = "Panel21"
        Me.Panel21.Size = New System.Drawing.Size(467, 50)
        Me.Panel21.TabIndex = 6
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(3, 14)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(230, 20)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Please Search For A Dialler"
        '
        'PanelAuthenticator
        '
        Me.PanelAuthenticator.Controls.Add(Me.ButtonLogin2)
        Me.PanelAuthenticator.Controls.Add(Me.Panel18)
        Me.PanelAuthenticator.Controls.Add(Me.Panel17)
        Me.PanelAuthenticator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelAuthenticator.Location = New System.Drawing.Point(0, 0)
        Me.PanelAuthenticator.Name = "PanelAuthenticator"
        Me.PanelAuthenticator.Size = New System.Drawing.Size(467, 470)
        Me.PanelAuthenticator.TabIndex = 1
        '
        'ButtonLogin2
        '
        Me.ButtonLogin2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ButtonLogin2.BackColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(174, Byte), Integer))
        Me.ButtonLogin2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonLogin2.Location = New System.Drawing.Point(187, 117)
        Me.ButtonLogin2.Name = "ButtonLogin2"
        Me.ButtonLogin2.Size = New System.Drawing.Size(97, 32)
        Me.ButtonLogin2.TabIndex = 9
        Me.ButtonLogin2.Text = "Login"
        Me.ButtonLogin2.UseVisualStyleBackColor = False
        '
        'Panel18
        '
        Me.Panel18.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel18.BackgroundImage = CType(resources.GetObject("Panel18.BackgroundImage"), System.Drawing.Image)
        Me.Panel18.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel18.Controls.Add(Me.TextBoxAuthenticatorCode)
        Me.Panel18.Controls.Add(Me.Label22)
        Me.Panel18.Location = New System.Drawing.Point(0, 50)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(467, 50)
        Me.Panel18.TabIndex = 4
        '
        'TextBoxAuthenticatorCode
        '
        Me.TextBoxAuthenticatorCode.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TextBoxAuthenticatorCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.TextBoxAuthenticatorCode.Location = New System.Drawing.Point(237, 17)
        Me.TextBoxAuthenticatorCode.MaxLength = 6
        Me.TextBoxAuthenticatorCode.Name = "TextBoxAuthenticatorCode"
        Me.TextBoxAuthenticatorCode.Size = New System.Drawing.Size(100, 24)
        Me.TextBoxAuthenticatorCode.TabIndex = 1
        '
        'Label22
        '
        Me.Label22.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(130, 19)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(94, 18)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Authenticator"
        '
        'Panel17
        '
        Me.Panel17.BackColor = System.Drawing.Color.Transparent
        Me.Panel17.BackgroundImage = CType(resources.GetObject("Panel17.BackgroundImage"), System.Drawing.Image)
        Me.Panel17.Controls.Add(Me.Label19)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(0, 0)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(467, 50)
        Me.Panel17.TabIndex = 6
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(3, 14)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(119, 20)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Please Log In"
        '
        'TimerDTRBounce
        '
        Me.TimerDTRBounce.Interval = 500
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(500, 605)
        Me.Controls.Add(Me.Panel14)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBoxBanner)
        Me.MinimumSize = New System.Drawing.Size(420, 38)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "NorveTia"
        CType(Me.PictureBoxBanner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFootRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFootLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxHeadLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFootMid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBoxHeadRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelContent.ResumeLayout(False)
        Me.PanelLogIn.ResumeLayout(False)
        Me.Panel19.ResumeLayout(False)
        Me.Panel19.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel16.ResumeLayout(False)
        Me.Panel16.PerformLayout()
        Me.PanelStatus.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.PanelSearch.ResumeLayout(False)
        Me.Panel20.ResumeLayout(False)
        Me.Panel20.PerformLayout()
        Me.Panel21.ResumeLayout(False)
        Me.Panel21.PerformLayout()
        Me.PanelAuthenticator.ResumeLayout(False)
        Me.Panel18.ResumeLayout(False)
        Me.Panel18.PerformLayout()
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBoxBanner As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFootRight As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFootLeft As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxHeadLeft As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFootMid As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBoxHeadRight As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PanelContent As System.Windows.Forms.Panel
    Friend WithEvents PanelSearch As System.Windows.Forms.Panel
    Friend WithEvents Panel20 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBoxSearch As System.Windows.Forms.TextBox
    Friend WithEvents Panel21 As System.Windows.Forms.Panel
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents PanelStatus As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents LabelConnectionTime As System.Windows.Forms.Label
    Friend WithEvents LabelConnectionTimeTitle As System.Windows.Forms.Label
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents LabelCurrentData As System.Windows.Forms.Label
    Friend WithEvents LabelDataRateTitle As System.Windows.Forms.Label
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents LabelBaudRate As System.Windows.Forms.Label
    Friend WithEvents LabelBaudRateTitle As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Label1AccountNameTitle As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents LabelConnectionStatus As System.Windows.Forms.Label
    Friend WithEvents LabelConnectionStatusTotal As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents LabelConnectionType As System.Windows.Forms.Label
    Friend WithEvents LabelConnectionTypeTitle As System.Windows.Forms.Label
    Friend WithEvents PanelAuthenticator As System.Windows.Forms.Panel
    Friend WithEvents ButtonLogin2 As System.Windows.Forms.Button
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents TextBoxAuthenticatorCode As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents PanelLogIn As System.Windows.Forms.Panel
    Friend WithEvents ButtonLogin1 As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TextBoxUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TextBoxPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ListViewSearchResults As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LabelAccountNumber As System.Windows.Forms.Label
    Friend WithEvents Panel19 As System.Windows.Forms.Panel
    Friend WithEvents LabelARCTitle As System.Windows.Forms.Label
    Friend WithEvents ComboBoxARC As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonConfig As System.Windows.Forms.Button
    Friend WithEvents ButtonDissconnect As System.Windows.Forms.Button
    Friend WithEvents TimerDTRBounce As System.Windows.Forms.Timer
    Friend WithEvents ProgressBarLogin As System.Windows.Forms.ProgressBar

End Class
