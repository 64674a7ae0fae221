<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLicenceEntry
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLicenceEntry))
        Me.PanelLicenceInfo = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelStatus = New System.Windows.Forms.Label()
        Me.ButtonGetLicence = New System.Windows.Forms.Button()
        Me.PanelContent = New System.Windows.Forms.Panel()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.Licence = New System.Windows.Forms.Label()
        Me.PanelManualentry = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.LabelProdIDTitle = New System.Windows.Forms.Label()
        Me.LabelProductID1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.LabelLicenceTitle = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.PanelWebLicence = New System.Windows.Forms.Panel()
        Me.WebBrowserLicence = New System.Windows.Forms.WebBrowser()
        Me.PanelChangeLicence = New System.Windows.Forms.Panel()
        Me.ButtonSelectedMethod = New System.Windows.Forms.Button()
        Me.RadioButtonManual = New System.Windows.Forms.RadioButton()
        Me.RadioButtonWeb = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBoxFootRight = New System.Windows.Forms.PictureBox()
        Me.PictureBoxFootLeft = New System.Windows.Forms.PictureBox()
        Me.PictureBoxFootMid = New System.Windows.Forms.PictureBox()
        Me.PictureBoxHeadRight = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBoxHeadLeft = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxBanner = New System.Windows.Forms.PictureBox()
        Me.PanelLicenceInfo.SuspendLayout()
        Me.PanelContent.SuspendLayout()
        Me.Panel17.SuspendLayout()
        Me.PanelManualentry.SuspendLayout()
        Me.PanelWebLicence.SuspendLayout()
        Me.PanelChangeLicence.SuspendLayout()
        CType(Me.PictureBoxFootRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFootLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFootMid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxHeadRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBoxHeadLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelLicenceInfo
        '
        Me.PanelLicenceInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelLicenceInfo.Controls.Add(Me.Label1)
        Me.PanelLicenceInfo.Controls.Add(Me.LabelStatus)
        Me.PanelLicenceInfo.Controls.Add(Me.ButtonGetLicence)
        Me.PanelLicenceInfo.Location = New System.Drawing.Point(0, 50)
        Me.PanelLicenceInfo.Name = "PanelLicenceInfo"
        Me.PanelLicenceInfo.Size = New System.Drawing.Size(662, 314)
        Me.PanelLicenceInfo.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(108, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(172, 20)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Current Licence Status"
        '
        'LabelStatus
        '
        Me.LabelStatus.AutoSize = True
        Me.LabelStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelStatus.Location = New System.Drawing.Point(300, 36)
        Me.LabelStatus.Name = "LabelStatus"
        Me.LabelStatus.Size = New System.Drawing.Size(254, 20)
        Me.LabelStatus.TabIndex = 26
        Me.LabelStatus.Text = "#####-#####-#####-#####-#####"
        '
        'ButtonGetLicence
        '
        Me.ButtonGetLicence.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ButtonGetLicence.BackColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(174, Byte), Integer))
        Me.ButtonGetLicence.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonGetLicence.Location = New System.Drawing.Point(260, 276)
        Me.ButtonGetLicence.Name = "ButtonGetLicence"
        Me.ButtonGetLicence.Size = New System.Drawing.Size(127, 32)
        Me.ButtonGetLicence.TabIndex = 17
        Me.ButtonGetLicence.Text = "Get New Licence"
        Me.ButtonGetLicence.UseVisualStyleBackColor = False
        '
        'PanelContent
        '
        Me.PanelContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelContent.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(189, Byte), Integer))
        Me.PanelContent.Controls.Add(Me.Panel17)
        Me.PanelContent.Controls.Add(Me.PanelManualentry)
        Me.PanelContent.Controls.Add(Me.PanelWebLicence)
        Me.PanelContent.Controls.Add(Me.PanelChangeLicence)
        Me.PanelContent.Controls.Add(Me.PanelLicenceInfo)
        Me.PanelContent.Location = New System.Drawing.Point(15, 102)
        Me.PanelContent.Name = "PanelContent"
        Me.PanelContent.Size = New System.Drawing.Size(662, 364)
        Me.PanelContent.TabIndex = 35
        '
        'Panel17
        '
        Me.Panel17.BackColor = System.Drawing.Color.Transparent
        Me.Panel17.BackgroundImage = CType(resources.GetObject("Panel17.BackgroundImage"), System.Drawing.Image)
        Me.Panel17.Controls.Add(Me.Licence)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(0, 0)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(662, 50)
        Me.Panel17.TabIndex = 8
        '
        'Licence
        '
        Me.Licence.AutoSize = True
        Me.Licence.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Licence.ForeColor = System.Drawing.Color.White
        Me.Licence.Location = New System.Drawing.Point(3, 14)
        Me.Licence.Name = "Licence"
        Me.Licence.Size = New System.Drawing.Size(109, 20)
        Me.Licence.TabIndex = 0
        Me.Licence.Text = "Connections"
        '
        'PanelManualentry
        '
        Me.PanelManualentry.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelManualentry.Controls.Add(Me.Button1)
        Me.PanelManualentry.Controls.Add(Me.LabelProdIDTitle)
        Me.PanelManualentry.Controls.Add(Me.LabelProductID1)
        Me.PanelManualentry.Controls.Add(Me.TextBox1)
        Me.PanelManualentry.Controls.Add(Me.LabelLicenceTitle)
        Me.PanelManualentry.Controls.Add(Me.ButtonOK)
        Me.PanelManualentry.Controls.Add(Me.ButtonCancel)
        Me.PanelManualentry.Location = New System.Drawing.Point(1, 49)
        Me.PanelManualentry.Name = "PanelManualentry"
        Me.PanelManualentry.Size = New System.Drawing.Size(661, 314)
        Me.PanelManualentry.TabIndex = 19
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(174, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Location = New System.Drawing.Point(475, 80)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(56, 23)
        Me.Button1.TabIndex = 25
        Me.Button1.Text = "Copy"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'LabelProdIDTitle
        '
        Me.LabelProdIDTitle.AutoSize = True
        Me.LabelProdIDTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelProdIDTitle.Location = New System.Drawing.Point(102, 83)
        Me.LabelProdIDTitle.Name = "LabelProdIDTitle"
        Me.LabelProdIDTitle.Size = New System.Drawing.Size(81, 20)
        Me.LabelProdIDTitle.TabIndex = 17
        Me.LabelProdIDTitle.Text = "ProductID"
        '
        'LabelProductID1
        '
        Me.LabelProductID1.AutoSize = True
        Me.LabelProductID1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LabelProductID1.Location = New System.Drawing.Point(214, 83)
        Me.LabelProductID1.Name = "LabelProductID1"
        Me.LabelProductID1.Size = New System.Drawing.Size(254, 20)
        Me.LabelProductID1.TabIndex = 18
        Me.LabelProductID1.Text = "#####-#####-#####-#####-#####"
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TextBox1.Location = New System.Drawing.Point(217, 118)
        Me.TextBox1.MaxLength = 24
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(191, 26)
        Me.TextBox1.TabIndex = 19
        '
        'LabelLicenceTitle
        '
        Me.LabelLicenceTitle.AutoSize = True
        Me.LabelLicenceTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LabelLicenceTitle.Location = New System.Drawing.Point(85, 118)
        Me.LabelLicenceTitle.Name = "LabelLicenceTitle"
        Me.LabelLicenceTitle.Size = New System.Drawing.Size(94, 20)
        Me.LabelLicenceTitle.TabIndex = 22
        Me.LabelLicenceTitle.Text = "Licence Key"
        '
        'ButtonOK
        '
        Me.ButtonOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(174, Byte), Integer))
        Me.ButtonOK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonOK.Location = New System.Drawing.Point(322, 191)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 20
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(174, Byte), Integer))
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonCancel.Location = New System.Drawing.Point(198, 191)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 21
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'PanelWebLicence
        '
        Me.PanelWebLicence.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelWebLicence.Controls.Add(Me.WebBrowserLicence)
        Me.PanelWebLicence.Location = New System.Drawing.Point(0, 50)
        Me.PanelWebLicence.Name = "PanelWebLicence"
        Me.PanelWebLicence.Size = New System.Drawing.Size(662, 314)
        Me.PanelWebLicence.TabIndex = 18
        '
        'WebBrowserLicence
        '
        Me.WebBrowserLicence.Location = New System.Drawing.Point(1, 0)
        Me.WebBrowserLicence.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserLicence.Name = "WebBrowserLicence"
        Me.WebBrowserLicence.Size = New System.Drawing.Size(658, 314)
        Me.WebBrowserLicence.TabIndex = 0
        '
        'PanelChangeLicence
        '
        Me.PanelChangeLicence.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelChangeLicence.Controls.Add(Me.ButtonSelectedMethod)
        Me.PanelChangeLicence.Controls.Add(Me.RadioButtonManual)
        Me.PanelChangeLicence.Controls.Add(Me.RadioButtonWeb)
        Me.PanelChangeLicence.Controls.Add(Me.Label3)
        Me.PanelChangeLicence.Location = New System.Drawing.Point(3, 50)
        Me.PanelChangeLicence.Name = "PanelChangeLicence"
        Me.PanelChangeLicence.Size = New System.Drawing.Size(659, 314)
        Me.PanelChangeLicence.TabIndex = 1
        '
        'ButtonSelectedMethod
        '
        Me.ButtonSelectedMethod.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ButtonSelectedMethod.BackColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(174, Byte), Integer))
        Me.ButtonSelectedMethod.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonSelectedMethod.Location = New System.Drawing.Point(270, 238)
        Me.ButtonSelectedMethod.Name = "ButtonSelectedMethod"
        Me.ButtonSelectedMethod.Size = New System.Drawing.Size(97, 32)
        Me.ButtonSelectedMethod.TabIndex = 11
        Me.ButtonSelectedMethod.Text = "Continue"
        Me.ButtonSelectedMethod.UseVisualStyleBackColor = False
        '
        'RadioButtonManual
        '
        Me.RadioButtonManual.AutoSize = True
        Me.RadioButtonManual.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.RadioButtonManual.Location = New System.Drawing.Point(224, 103)
        Me.RadioButtonManual.Name = "RadioButtonManual"
        Me.RadioButtonManual.Size = New System.Drawing.Size(69, 22)
        Me.RadioButtonManual.TabIndex = 2
        Me.RadioButtonManual.Text = "Phone"
        Me.RadioButtonManual.UseVisualStyleBackColor = True
        '
        'RadioButtonWeb
        '
        Me.RadioButtonWeb.AutoSize = True
        Me.RadioButtonWeb.Checked = True
        Me.RadioButtonWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.RadioButtonWeb.Location = New System.Drawing.Point(224, 73)
        Me.RadioButtonWeb.Name = "RadioButtonWeb"
        Me.RadioButtonWeb.Size = New System.Drawing.Size(168, 22)
        Me.RadioButtonWeb.TabIndex = 1
        Me.RadioButtonWeb.TabStop = True
        Me.RadioButtonWeb.Text = "Web (Reccomended)"
        Me.RadioButtonWeb.UseMnemonic = False
        Me.RadioButtonWeb.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.Label3.Location = New System.Drawing.Point(57, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(215, 18)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Please choose licence method:"
        '
        'PictureBoxFootRight
        '
        Me.PictureBoxFootRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxFootRight.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxFootRight.Image = CType(resources.GetObject("PictureBoxFootRight.Image"), System.Drawing.Image)
        Me.PictureBoxFootRight.Location = New System.Drawing.Point(647, 465)
        Me.PictureBoxFootRight.Name = "PictureBoxFootRight"
        Me.PictureBoxFootRight.Size = New System.Drawing.Size(35, 25)
        Me.PictureBoxFootRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxFootRight.TabIndex = 34
        Me.PictureBoxFootRight.TabStop = False
        Me.PictureBoxFootRight.UseWaitCursor = True
        '
        'PictureBoxFootLeft
        '
        Me.PictureBoxFootLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxFootLeft.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxFootLeft.Image = CType(resources.GetObject("PictureBoxFootLeft.Image"), System.Drawing.Image)
        Me.PictureBoxFootLeft.Location = New System.Drawing.Point(8, 465)
        Me.PictureBoxFootLeft.Name = "PictureBoxFootLeft"
        Me.PictureBoxFootLeft.Size = New System.Drawing.Size(25, 25)
        Me.PictureBoxFootLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxFootLeft.TabIndex = 32
        Me.PictureBoxFootLeft.TabStop = False
        Me.PictureBoxFootLeft.UseWaitCursor = True
        '
        'PictureBoxFootMid
        '
        Me.PictureBoxFootMid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxFootMid.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxFootMid.BackgroundImage = CType(resources.GetObject("PictureBoxFootMid.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxFootMid.Location = New System.Drawing.Point(32, 465)
        Me.PictureBoxFootMid.Name = "PictureBoxFootMid"
        Me.PictureBoxFootMid.Size = New System.Drawing.Size(618, 25)
        Me.PictureBoxFootMid.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxFootMid.TabIndex = 33
        Me.PictureBoxFootMid.TabStop = False
        Me.PictureBoxFootMid.UseWaitCursor = True
        '
        'PictureBoxHeadRight
        '
        Me.PictureBoxHeadRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxHeadRight.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxHeadRight.Image = CType(resources.GetObject("PictureBoxHeadRight.Image"), System.Drawing.Image)
        Me.PictureBoxHeadRight.Location = New System.Drawing.Point(647, 67)
        Me.PictureBoxHeadRight.Name = "PictureBoxHeadRight"
        Me.PictureBoxHeadRight.Size = New System.Drawing.Size(35, 35)
        Me.PictureBoxHeadRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxHeadRight.TabIndex = 30
        Me.PictureBoxHeadRight.TabStop = False
        Me.PictureBoxHeadRight.UseWaitCursor = True
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(675, 101)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(7, 365)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 31
        Me.PictureBox4.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(42, 67)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(608, 35)
        Me.Panel2.TabIndex = 29
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(192, 18)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "REMOTE SERVICE APP"
        '
        'PictureBoxHeadLeft
        '
        Me.PictureBoxHeadLeft.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxHeadLeft.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.PictureBoxHeadLeft.Image = CType(resources.GetObject("PictureBoxHeadLeft.Image"), System.Drawing.Image)
        Me.PictureBoxHeadLeft.Location = New System.Drawing.Point(8, 67)
        Me.PictureBoxHeadLeft.Name = "PictureBoxHeadLeft"
        Me.PictureBoxHeadLeft.Size = New System.Drawing.Size(35, 35)
        Me.PictureBoxHeadLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxHeadLeft.TabIndex = 27
        Me.PictureBoxHeadLeft.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.BackgroundImage = CType(resources.GetObject("PictureBox3.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(8, 101)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(7, 365)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 28
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(483, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(206, 61)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox2.TabIndex = 26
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
        Me.PictureBox1.TabIndex = 25
        Me.PictureBox1.TabStop = False
        '
        'PictureBoxBanner
        '
        Me.PictureBoxBanner.BackgroundImage = CType(resources.GetObject("PictureBoxBanner.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxBanner.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBoxBanner.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxBanner.Name = "PictureBoxBanner"
        Me.PictureBoxBanner.Size = New System.Drawing.Size(689, 61)
        Me.PictureBoxBanner.TabIndex = 24
        Me.PictureBoxBanner.TabStop = False
        '
        'FrmLicenceEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.NorveTia.My.Resources.Resources.bk
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(689, 499)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PanelContent)
        Me.Controls.Add(Me.PictureBoxFootRight)
        Me.Controls.Add(Me.PictureBoxFootLeft)
        Me.Controls.Add(Me.PictureBoxFootMid)
        Me.Controls.Add(Me.PictureBoxHeadRight)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.PictureBoxHeadLeft)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBoxBanner)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmLicenceEntry"
        Me.Text = "Licence Key Entry"
        Me.PanelLicenceInfo.ResumeLayout(False)
        Me.PanelLicenceInfo.PerformLayout()
        Me.PanelContent.ResumeLayout(False)
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        Me.PanelManualentry.ResumeLayout(False)
        Me.PanelManualentry.PerformLayout()
        Me.PanelWebLicence.ResumeLayout(False)
        Me.PanelChangeLicence.ResumeLayout(False)
        Me.PanelChangeLicence.PerformLayout()
        CType(Me.PictureBoxFootRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFootLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFootMid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxHeadRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBoxHeadLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxBanner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelLicenceInfo As System.Windows.Forms.Panel
    Friend WithEvents PanelContent As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Licence As System.Windows.Forms.Label
    Friend WithEvents PictureBoxFootRight As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFootLeft As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFootMid As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxHeadRight As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxHeadLeft As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxBanner As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonGetLicence As System.Windows.Forms.Button
    Friend WithEvents PanelChangeLicence As System.Windows.Forms.Panel
    Friend WithEvents PanelManualentry As System.Windows.Forms.Panel
    Friend WithEvents PanelWebLicence As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonManual As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonWeb As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonSelectedMethod As System.Windows.Forms.Button
    Friend WithEvents WebBrowserLicence As System.Windows.Forms.WebBrowser
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelStatus As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LabelProdIDTitle As System.Windows.Forms.Label
    Friend WithEvents LabelProductID1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelLicenceTitle As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
