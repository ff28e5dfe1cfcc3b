Partial Class BaseSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BaseSettings))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnEnjoy = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnProVote = New System.Windows.Forms.Button()
        Me.btnMyVote = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnEthernet = New System.Windows.Forms.Button()
        Me.btnAdvanced = New System.Windows.Forms.Button()
        Me.btnUSB = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.pnlEnjoy = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.btnEnjoyDisable = New System.Windows.Forms.Button()
        Me.btnEnjoyEnable = New System.Windows.Forms.Button()
        Me.btnEnjoyRefresh = New System.Windows.Forms.Button()
        Me.lblEnjoy = New System.Windows.Forms.Label()
        Me.dgvEnjoy = New System.Windows.Forms.DataGridView()
        Me.DataGridViewCheckBoxColumn3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.pnlMyVote = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.btnMyVoteDisable = New System.Windows.Forms.Button()
        Me.btnMyVoteEnable = New System.Windows.Forms.Button()
        Me.btnMyVoteRefresh = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dgvMyVote = New System.Windows.Forms.DataGridView()
        Me.DataGridViewCheckBoxColumn2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.pnlComPort = New System.Windows.Forms.Panel()
        Me.dgvCOM = New System.Windows.Forms.DataGridView()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.RefreshCOMPortButton = New System.Windows.Forms.Button()
        Me.DisableCOMPortButton = New System.Windows.Forms.Button()
        Me.EnableCOMPortButton = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.btnRefreshAll = New System.Windows.Forms.Button()
        Me.pnlEthernet = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.DisableEthernetButton = New System.Windows.Forms.Button()
        Me.RemoveEthernetButton = New System.Windows.Forms.Button()
        Me.EnableEthernetButton = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.IPAddressTextbox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AddEthernetButton = New System.Windows.Forms.Button()
        Me.EthernetDataGridView = New System.Windows.Forms.DataGridView()
        Me.CheckBox = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.AutoEnableInDataGrid = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.lblBaseDetectingStatus = New System.Windows.Forms.Label()
        Me.pnlAdvanceSetting = New System.Windows.Forms.Panel()
        Me.btnLog = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.SetBaseIDLabel = New System.Windows.Forms.Label()
        Me.lblBaseAddress = New System.Windows.Forms.Label()
        Me.SetBaseIDTextBox = New System.Windows.Forms.TextBox()
        Me.SetBaseAddressTextBox = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pnlMyVoteKeyPadGroup = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.numupMin = New System.Windows.Forms.NumericUpDown()
        Me.numupMax = New System.Windows.Forms.NumericUpDown()
        Me.pnlProVoteKeyPadGroup = New System.Windows.Forms.Panel()
        Me.FourHundredToFiveHundredCheckBox = New System.Windows.Forms.CheckBox()
        Me.OneToHundredCheckBox = New System.Windows.Forms.CheckBox()
        Me.ThreeHundredToFourHundredCheckBox = New System.Windows.Forms.CheckBox()
        Me.HundredToTwoHundredCheckBox = New System.Windows.Forms.CheckBox()
        Me.TwoHundredToThreeHundredCheckBox = New System.Windows.Forms.CheckBox()
        Me.RequestBaseInfoSendButton = New System.Windows.Forms.Button()
        Me.SetBaseIDAddressSendButton = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SelectBaseComboBox = New System.Windows.Forms.ComboBox()
        Me.SelectBaseLabel = New System.Windows.Forms.Label()
        Me.ReplyFromBaseLabel = New System.Windows.Forms.Label()
        Me.ReplyFromBaseTextBox = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlEnjoy.SuspendLayout()
        Me.Panel9.SuspendLayout()
        CType(Me.dgvEnjoy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMyVote.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.dgvMyVote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlComPort.SuspendLayout()
        CType(Me.dgvCOM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.pnlEthernet.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.EthernetDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAdvanceSetting.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlMyVoteKeyPadGroup.SuspendLayout()
        CType(Me.numupMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numupMax, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProVoteKeyPadGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Panel1.Controls.Add(Me.btnEnjoy)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.btnProVote)
        Me.Panel1.Controls.Add(Me.btnMyVote)
        Me.Panel1.Location = New System.Drawing.Point(4, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(123, 462)
        Me.Panel1.TabIndex = 2
        '
        'btnEnjoy
        '
        Me.btnEnjoy.BackColor = System.Drawing.Color.Transparent
        Me.btnEnjoy.BackgroundImage = CType(resources.GetObject("btnEnjoy.BackgroundImage"), System.Drawing.Image)
        Me.btnEnjoy.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnEnjoy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnEnjoy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEnjoy.ForeColor = System.Drawing.Color.Black
        Me.btnEnjoy.Location = New System.Drawing.Point(27, 330)
        Me.btnEnjoy.Name = "btnEnjoy"
        Me.btnEnjoy.Size = New System.Drawing.Size(69, 117)
        Me.btnEnjoy.TabIndex = 3
        Me.btnEnjoy.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 23)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Select Base"
        '
        'btnProVote
        '
        Me.btnProVote.BackColor = System.Drawing.Color.Transparent
        Me.btnProVote.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnProVote.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnProVote.Image = My.Resources.Resources.ProVOTE_Classic_faded
        Me.btnProVote.Location = New System.Drawing.Point(27, 48)
        Me.btnProVote.Name = "btnProVote"
        Me.btnProVote.Size = New System.Drawing.Size(69, 111)
        Me.btnProVote.TabIndex = 3
        Me.btnProVote.Text = "Talrono Classic"
        Me.btnProVote.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnProVote.UseVisualStyleBackColor = False
        '
        'btnMyVote
        '
        Me.btnMyVote.BackColor = System.Drawing.Color.Transparent
        Me.btnMyVote.BackgroundImage = CType(resources.GetObject("btnMyVote.BackgroundImage"), System.Drawing.Image)
        Me.btnMyVote.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnMyVote.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMyVote.Location = New System.Drawing.Point(16, 169)
        Me.btnMyVote.Name = "btnMyVote"
        Me.btnMyVote.Size = New System.Drawing.Size(91, 146)
        Me.btnMyVote.TabIndex = 2
        Me.btnMyVote.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Panel2.Controls.Add(Me.btnEthernet)
        Me.Panel2.Controls.Add(Me.btnAdvanced)
        Me.Panel2.Controls.Add(Me.btnUSB)
        Me.Panel2.Location = New System.Drawing.Point(133, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(657, 59)
        Me.Panel2.TabIndex = 3
        '
        'btnEthernet
        '
        Me.btnEthernet.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnEthernet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEthernet.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEthernet.Location = New System.Drawing.Point(222, 14)
        Me.btnEthernet.Name = "btnEthernet"
        Me.btnEthernet.Size = New System.Drawing.Size(160, 34)
        Me.btnEthernet.TabIndex = 5
        Me.btnEthernet.Text = "Ethernet"
        Me.btnEthernet.UseVisualStyleBackColor = True
        '
        'btnAdvanced
        '
        Me.btnAdvanced.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnAdvanced.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdvanced.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdvanced.Location = New System.Drawing.Point(406, 14)
        Me.btnAdvanced.Name = "btnAdvanced"
        Me.btnAdvanced.Size = New System.Drawing.Size(160, 34)
        Me.btnAdvanced.TabIndex = 6
        Me.btnAdvanced.Text = "Advanced"
        Me.btnAdvanced.UseVisualStyleBackColor = True
        '
        'btnUSB
        '
        Me.btnUSB.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnUSB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUSB.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUSB.Location = New System.Drawing.Point(38, 14)
        Me.btnUSB.Name = "btnUSB"
        Me.btnUSB.Size = New System.Drawing.Size(160, 34)
        Me.btnUSB.TabIndex = 4
        Me.btnUSB.Text = "USB"
        Me.btnUSB.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Panel3.Controls.Add(Me.pnlEnjoy)
        Me.Panel3.Controls.Add(Me.pnlMyVote)
        Me.Panel3.Controls.Add(Me.pnlComPort)
        Me.Panel3.Controls.Add(Me.Panel7)
        Me.Panel3.Controls.Add(Me.lblBaseDetectingStatus)
        Me.Panel3.Controls.Add(Me.pnlAdvanceSetting)
        Me.Panel3.Location = New System.Drawing.Point(133, 72)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(657, 397)
        Me.Panel3.TabIndex = 4
        '
        'pnlEnjoy
        '
        Me.pnlEnjoy.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlEnjoy.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.pnlEnjoy.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlEnjoy.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlEnjoy.Controls.Add(Me.Panel9)
        Me.pnlEnjoy.Controls.Add(Me.lblEnjoy)
        Me.pnlEnjoy.Controls.Add(Me.dgvEnjoy)
        Me.Panel3.Controls.Add(Me.pnlEthernet)
        Me.pnlEnjoy.Location = New System.Drawing.Point(0, 0)
        Me.pnlEnjoy.Name = "pnlEnjoy"
        Me.pnlEnjoy.Size = New System.Drawing.Size(657, 398)
        Me.pnlEnjoy.TabIndex = 80
        '
        'Panel9
        '
        Me.Panel9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel9.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel9.Controls.Add(Me.btnEnjoyDisable)
        Me.Panel9.Controls.Add(Me.btnEnjoyEnable)
        Me.Panel9.Controls.Add(Me.btnEnjoyRefresh)
        Me.Panel9.Location = New System.Drawing.Point(0, 341)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(657, 52)
        Me.Panel9.TabIndex = 77
        '
        'btnEnjoyDisable
        '
        Me.btnEnjoyDisable.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEnjoyDisable.AutoSize = True
        Me.btnEnjoyDisable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnEnjoyDisable.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnEnjoyDisable.Enabled = False
        Me.btnEnjoyDisable.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnEnjoyDisable.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnEnjoyDisable.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnEnjoyDisable.Location = New System.Drawing.Point(572, 10)
        Me.btnEnjoyDisable.Name = "btnEnjoyDisable"
        Me.btnEnjoyDisable.Size = New System.Drawing.Size(80, 27)
        Me.btnEnjoyDisable.TabIndex = 76
        Me.btnEnjoyDisable.Text = "Disable"
        Me.btnEnjoyDisable.UseVisualStyleBackColor = True
        '
        'btnEnjoyEnable
        '
        Me.btnEnjoyEnable.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEnjoyEnable.AutoSize = True
        Me.btnEnjoyEnable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnEnjoyEnable.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnEnjoyEnable.Enabled = False
        Me.btnEnjoyEnable.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnEnjoyEnable.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnEnjoyEnable.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnEnjoyEnable.Location = New System.Drawing.Point(490, 10)
        Me.btnEnjoyEnable.Name = "btnEnjoyEnable"
        Me.btnEnjoyEnable.Size = New System.Drawing.Size(80, 27)
        Me.btnEnjoyEnable.TabIndex = 74
        Me.btnEnjoyEnable.Text = "Enable"
        Me.btnEnjoyEnable.UseVisualStyleBackColor = True
        '
        'btnEnjoyRefresh
        '
        Me.btnEnjoyRefresh.AutoSize = True
        Me.btnEnjoyRefresh.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnEnjoyRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnEnjoyRefresh.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnEnjoyRefresh.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnEnjoyRefresh.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnEnjoyRefresh.Location = New System.Drawing.Point(8, 18)
        Me.btnEnjoyRefresh.Name = "btnEnjoyRefresh"
        Me.btnEnjoyRefresh.Size = New System.Drawing.Size(75, 25)
        Me.btnEnjoyRefresh.TabIndex = 66
        Me.btnEnjoyRefresh.Text = "Refresh"
        Me.btnEnjoyRefresh.UseVisualStyleBackColor = True
        '
        'lblEnjoy
        '
        Me.lblEnjoy.AutoSize = True
        Me.lblEnjoy.BackColor = System.Drawing.Color.Transparent
        Me.lblEnjoy.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lblEnjoy.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblEnjoy.Location = New System.Drawing.Point(3, 7)
        Me.lblEnjoy.Name = "lblEnjoy"
        Me.lblEnjoy.Size = New System.Drawing.Size(164, 15)
        Me.lblEnjoy.TabIndex = 72
        Me.lblEnjoy.Text = "Enjoy USB Base(s) Detected"
        '
        'dgvEnjoy
        '
        Me.dgvEnjoy.AllowUserToAddRows = False
        Me.dgvEnjoy.AllowUserToDeleteRows = False
        Me.dgvEnjoy.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvEnjoy.BackgroundColor = System.Drawing.Color.White
        Me.dgvEnjoy.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEnjoy.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn3})
        Me.dgvEnjoy.GridColor = System.Drawing.Color.White
        Me.dgvEnjoy.Location = New System.Drawing.Point(0, 28)
        Me.dgvEnjoy.Name = "dgvEnjoy"
        Me.dgvEnjoy.Size = New System.Drawing.Size(653, 307)
        Me.dgvEnjoy.TabIndex = 21
        '
        'DataGridViewCheckBoxColumn3
        '
        Me.DataGridViewCheckBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewCheckBoxColumn3.HeaderText = My.Resources.Resources.leftHeaderClient
        Me.DataGridViewCheckBoxColumn3.Name = "DataGridViewCheckBoxColumn3"
        Me.DataGridViewCheckBoxColumn3.Width = 5
        '
        'pnlMyVote
        '
        Me.pnlMyVote.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMyVote.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.pnlMyVote.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlMyVote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMyVote.Controls.Add(Me.Panel4)
        Me.pnlMyVote.Controls.Add(Me.Label3)
        Me.pnlMyVote.Controls.Add(Me.dgvMyVote)
        Me.pnlMyVote.Location = New System.Drawing.Point(315, 15)
        Me.pnlMyVote.Name = "pnlMyVote"
        Me.pnlMyVote.Size = New System.Drawing.Size(657, 398)
        Me.pnlMyVote.TabIndex = 29
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel4.Controls.Add(Me.btnMyVoteDisable)
        Me.Panel4.Controls.Add(Me.btnMyVoteEnable)
        Me.Panel4.Controls.Add(Me.btnMyVoteRefresh)
        Me.Panel4.Location = New System.Drawing.Point(0, 341)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(657, 52)
        Me.Panel4.TabIndex = 77
        '
        'btnMyVoteDisable
        '
        Me.btnMyVoteDisable.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMyVoteDisable.AutoSize = True
        Me.btnMyVoteDisable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnMyVoteDisable.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnMyVoteDisable.Enabled = False
        Me.btnMyVoteDisable.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnMyVoteDisable.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnMyVoteDisable.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnMyVoteDisable.Location = New System.Drawing.Point(572, 12)
        Me.btnMyVoteDisable.Name = "btnMyVoteDisable"
        Me.btnMyVoteDisable.Size = New System.Drawing.Size(80, 25)
        Me.btnMyVoteDisable.TabIndex = 76
        Me.btnMyVoteDisable.Text = "Disable"
        Me.btnMyVoteDisable.UseVisualStyleBackColor = True
        '
        'btnMyVoteEnable
        '
        Me.btnMyVoteEnable.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMyVoteEnable.AutoSize = True
        Me.btnMyVoteEnable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnMyVoteEnable.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnMyVoteEnable.Enabled = False
        Me.btnMyVoteEnable.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnMyVoteEnable.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnMyVoteEnable.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnMyVoteEnable.Location = New System.Drawing.Point(490, 12)
        Me.btnMyVoteEnable.Name = "btnMyVoteEnable"
        Me.btnMyVoteEnable.Size = New System.Drawing.Size(80, 25)
        Me.btnMyVoteEnable.TabIndex = 74
        Me.btnMyVoteEnable.Text = "Enable"
        Me.btnMyVoteEnable.UseVisualStyleBackColor = True
        '
        'btnMyVoteRefresh
        '
        Me.btnMyVoteRefresh.AutoSize = True
        Me.btnMyVoteRefresh.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnMyVoteRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnMyVoteRefresh.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnMyVoteRefresh.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnMyVoteRefresh.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnMyVoteRefresh.Location = New System.Drawing.Point(8, 18)
        Me.btnMyVoteRefresh.Name = "btnMyVoteRefresh"
        Me.btnMyVoteRefresh.Size = New System.Drawing.Size(75, 25)
        Me.btnMyVoteRefresh.TabIndex = 66
        Me.btnMyVoteRefresh.Text = "Refresh"
        Me.btnMyVoteRefresh.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(3, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(171, 15)
        Me.Label3.TabIndex = 72
        Me.Label3.Text = "MyVote USB Base(s) Detected"
        '
        'dgvMyVote
        '
        Me.dgvMyVote.AllowUserToAddRows = False
        Me.dgvMyVote.AllowUserToDeleteRows = False
        Me.dgvMyVote.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvMyVote.BackgroundColor = System.Drawing.Color.White
        Me.dgvMyVote.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMyVote.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn2})
        Me.dgvMyVote.GridColor = System.Drawing.Color.White
        Me.dgvMyVote.Location = New System.Drawing.Point(0, 28)
        Me.dgvMyVote.Name = "dgvMyVote"
        Me.dgvMyVote.Size = New System.Drawing.Size(653, 307)
        Me.dgvMyVote.TabIndex = 21
        '
        'DataGridViewCheckBoxColumn2
        '
        Me.DataGridViewCheckBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewCheckBoxColumn2.HeaderText = My.Resources.Resources.leftHeaderClient
        Me.DataGridViewCheckBoxColumn2.Name = "DataGridViewCheckBoxColumn2"
        Me.DataGridViewCheckBoxColumn2.Width = 5
        '
        'pnlComPort
        '
        Me.pnlComPort.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlComPort.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.pnlComPort.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlComPort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlComPort.Controls.Add(Me.dgvCOM)
        Me.pnlComPort.Controls.Add(Me.Panel6)
        Me.pnlComPort.Controls.Add(Me.Label4)
        Me.pnlComPort.Location = New System.Drawing.Point(386, 15)
        Me.pnlComPort.Name = "pnlComPort"
        Me.pnlComPort.Size = New System.Drawing.Size(657, 397)
        Me.pnlComPort.TabIndex = 31
        '
        'dgvCOM
        '
        Me.dgvCOM.AllowUserToAddRows = False
        Me.dgvCOM.AllowUserToDeleteRows = False
        Me.dgvCOM.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCOM.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.ColumnHeader
        Me.dgvCOM.BackgroundColor = System.Drawing.Color.White
        Me.dgvCOM.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCOM.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn1})
        Me.dgvCOM.GridColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvCOM.Location = New System.Drawing.Point(6, 34)
        Me.dgvCOM.Name = "dgvCOM"
        Me.dgvCOM.Size = New System.Drawing.Size(642, 304)
        Me.dgvCOM.TabIndex = 79
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.HeaderText = My.Resources.Resources.leftHeaderClient
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Width = 5
        '
        'Panel6
        '
        Me.Panel6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel6.Controls.Add(Me.RefreshCOMPortButton)
        Me.Panel6.Controls.Add(Me.DisableCOMPortButton)
        Me.Panel6.Controls.Add(Me.EnableCOMPortButton)
        Me.Panel6.Location = New System.Drawing.Point(-1, 344)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(658, 48)
        Me.Panel6.TabIndex = 78
        '
        'RefreshCOMPortButton
        '
        Me.RefreshCOMPortButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RefreshCOMPortButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.RefreshCOMPortButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RefreshCOMPortButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.RefreshCOMPortButton.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.RefreshCOMPortButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.RefreshCOMPortButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RefreshCOMPortButton.Location = New System.Drawing.Point(4, 14)
        Me.RefreshCOMPortButton.Name = "RefreshCOMPortButton"
        Me.RefreshCOMPortButton.Size = New System.Drawing.Size(80, 21)
        Me.RefreshCOMPortButton.TabIndex = 78
        Me.RefreshCOMPortButton.Text = "Refresh"
        Me.RefreshCOMPortButton.UseVisualStyleBackColor = False
        '
        'DisableCOMPortButton
        '
        Me.DisableCOMPortButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DisableCOMPortButton.AutoSize = True
        Me.DisableCOMPortButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.DisableCOMPortButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.DisableCOMPortButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.DisableCOMPortButton.Enabled = False
        Me.DisableCOMPortButton.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.DisableCOMPortButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.DisableCOMPortButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DisableCOMPortButton.Location = New System.Drawing.Point(570, 13)
        Me.DisableCOMPortButton.Name = "DisableCOMPortButton"
        Me.DisableCOMPortButton.Size = New System.Drawing.Size(80, 25)
        Me.DisableCOMPortButton.TabIndex = 77
        Me.DisableCOMPortButton.Text = "Disable"
        Me.DisableCOMPortButton.UseVisualStyleBackColor = False
        '
        'EnableCOMPortButton
        '
        Me.EnableCOMPortButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EnableCOMPortButton.AutoSize = True
        Me.EnableCOMPortButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.EnableCOMPortButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.EnableCOMPortButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.EnableCOMPortButton.Enabled = False
        Me.EnableCOMPortButton.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.EnableCOMPortButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.EnableCOMPortButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EnableCOMPortButton.Location = New System.Drawing.Point(487, 13)
        Me.EnableCOMPortButton.Name = "EnableCOMPortButton"
        Me.EnableCOMPortButton.Size = New System.Drawing.Size(80, 25)
        Me.EnableCOMPortButton.TabIndex = 76
        Me.EnableCOMPortButton.Text = "Enable"
        Me.EnableCOMPortButton.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(8, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(176, 15)
        Me.Label4.TabIndex = 73
        Me.Label4.Text = "ProVote USB Base(s) Detected"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel7.Controls.Add(Me.btnRefreshAll)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(0, 345)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(657, 52)
        Me.Panel7.TabIndex = 78
        '
        'btnRefreshAll
        '
        Me.btnRefreshAll.AutoSize = True
        Me.btnRefreshAll.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnRefreshAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRefreshAll.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnRefreshAll.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnRefreshAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnRefreshAll.Location = New System.Drawing.Point(8, 18)
        Me.btnRefreshAll.Name = "btnRefreshAll"
        Me.btnRefreshAll.Size = New System.Drawing.Size(75, 25)
        Me.btnRefreshAll.TabIndex = 66
        Me.btnRefreshAll.Text = "Refresh"
        Me.btnRefreshAll.UseVisualStyleBackColor = True
        '
        'pnlEthernet
        '
        Me.pnlEthernet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlEthernet.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.pnlEthernet.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlEthernet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlEthernet.Controls.Add(Me.Panel5)
        Me.pnlEthernet.Controls.Add(Me.Label5)
        Me.pnlEthernet.Controls.Add(Me.IPAddressTextbox)
        Me.pnlEthernet.Controls.Add(Me.Label1)
        Me.pnlEthernet.Controls.Add(Me.AddEthernetButton)
        Me.pnlEthernet.Controls.Add(Me.EthernetDataGridView)
        Me.pnlEthernet.Location = New System.Drawing.Point(323, 30)
        Me.pnlEthernet.Name = "pnlEthernet"
        Me.pnlEthernet.Size = New System.Drawing.Size(657, 397)
        Me.pnlEthernet.TabIndex = 33
        '
        'Panel5
        '
        Me.Panel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel5.Controls.Add(Me.DisableEthernetButton)
        Me.Panel5.Controls.Add(Me.RemoveEthernetButton)
        Me.Panel5.Controls.Add(Me.EnableEthernetButton)
        Me.Panel5.Location = New System.Drawing.Point(0, 340)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(657, 52)
        Me.Panel5.TabIndex = 77
        '
        'DisableEthernetButton
        '
        Me.DisableEthernetButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DisableEthernetButton.AutoSize = True
        Me.DisableEthernetButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.DisableEthernetButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.DisableEthernetButton.Enabled = False
        Me.DisableEthernetButton.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.DisableEthernetButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.DisableEthernetButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DisableEthernetButton.Location = New System.Drawing.Point(572, 12)
        Me.DisableEthernetButton.Name = "DisableEthernetButton"
        Me.DisableEthernetButton.Size = New System.Drawing.Size(80, 25)
        Me.DisableEthernetButton.TabIndex = 76
        Me.DisableEthernetButton.Text = "Disable"
        Me.DisableEthernetButton.UseVisualStyleBackColor = True
        '
        'RemoveEthernetButton
        '
        Me.RemoveEthernetButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RemoveEthernetButton.AutoSize = True
        Me.RemoveEthernetButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RemoveEthernetButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.RemoveEthernetButton.Enabled = False
        Me.RemoveEthernetButton.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.RemoveEthernetButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.RemoveEthernetButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RemoveEthernetButton.Location = New System.Drawing.Point(408, 12)
        Me.RemoveEthernetButton.Name = "RemoveEthernetButton"
        Me.RemoveEthernetButton.Size = New System.Drawing.Size(80, 25)
        Me.RemoveEthernetButton.TabIndex = 73
        Me.RemoveEthernetButton.Text = "Remove"
        Me.RemoveEthernetButton.UseVisualStyleBackColor = True
        '
        'EnableEthernetButton
        '
        Me.EnableEthernetButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EnableEthernetButton.AutoSize = True
        Me.EnableEthernetButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.EnableEthernetButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.EnableEthernetButton.Enabled = False
        Me.EnableEthernetButton.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.EnableEthernetButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.EnableEthernetButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EnableEthernetButton.Location = New System.Drawing.Point(490, 12)
        Me.EnableEthernetButton.Name = "EnableEthernetButton"
        Me.EnableEthernetButton.Size = New System.Drawing.Size(80, 25)
        Me.EnableEthernetButton.TabIndex = 74
        Me.EnableEthernetButton.Text = "Enable"
        Me.EnableEthernetButton.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(12, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(168, 15)
        Me.Label5.TabIndex = 72
        Me.Label5.Text = "ProVote Ethernet Base(s) List"
        '
        'IPAddressTextbox
        '
        Me.IPAddressTextbox.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.IPAddressTextbox.Location = New System.Drawing.Point(15, 35)
        Me.IPAddressTextbox.MaxLength = 15
        Me.IPAddressTextbox.Name = "IPAddressTextbox"
        Me.IPAddressTextbox.Size = New System.Drawing.Size(116, 21)
        Me.IPAddressTextbox.TabIndex = 71
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 15)
        Me.Label1.TabIndex = 69
        Me.Label1.Text = "Interface IP Address"
        '
        'AddEthernetButton
        '
        Me.AddEthernetButton.AutoSize = True
        Me.AddEthernetButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.AddEthernetButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.AddEthernetButton.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.AddEthernetButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.AddEthernetButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AddEthernetButton.Location = New System.Drawing.Point(137, 34)
        Me.AddEthernetButton.Name = "AddEthernetButton"
        Me.AddEthernetButton.Size = New System.Drawing.Size(75, 25)
        Me.AddEthernetButton.TabIndex = 66
        Me.AddEthernetButton.Text = "Add"
        Me.AddEthernetButton.UseVisualStyleBackColor = True
        '
        'EthernetDataGridView
        '
        Me.EthernetDataGridView.AllowUserToAddRows = False
        Me.EthernetDataGridView.AllowUserToDeleteRows = False
        Me.EthernetDataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EthernetDataGridView.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.ColumnHeader
        Me.EthernetDataGridView.BackgroundColor = System.Drawing.Color.White
        Me.EthernetDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.EthernetDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CheckBox, Me.AutoEnableInDataGrid})
        Me.EthernetDataGridView.GridColor = System.Drawing.Color.White
        Me.EthernetDataGridView.Location = New System.Drawing.Point(0, 82)
        Me.EthernetDataGridView.Name = "EthernetDataGridView"
        Me.EthernetDataGridView.Size = New System.Drawing.Size(653, 252)
        Me.EthernetDataGridView.TabIndex = 21
        '
        'CheckBox
        '
        Me.CheckBox.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.CheckBox.HeaderText = My.Resources.Resources.leftHeaderClient
        Me.CheckBox.Name = "CheckBox"
        Me.CheckBox.Width = 5
        '
        'AutoEnableInDataGrid
        '
        Me.AutoEnableInDataGrid.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.AutoEnableInDataGrid.HeaderText = "Auto Enable"
        Me.AutoEnableInDataGrid.Items.AddRange(New Object() {"Yes", "No"})
        Me.AutoEnableInDataGrid.Name = "AutoEnableInDataGrid"
        Me.AutoEnableInDataGrid.Width = 71
        '
        'lblBaseDetectingStatus
        '
        Me.lblBaseDetectingStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBaseDetectingStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblBaseDetectingStatus.Location = New System.Drawing.Point(55, 54)
        Me.lblBaseDetectingStatus.Name = "lblBaseDetectingStatus"
        Me.lblBaseDetectingStatus.Size = New System.Drawing.Size(480, 40)
        Me.lblBaseDetectingStatus.TabIndex = 79
        Me.lblBaseDetectingStatus.Text = "Detecting base(s). If no base(s) is detected, check the base connection and click" & _
            " '" & _
            "Refresh' button."
        Me.lblBaseDetectingStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlAdvanceSetting
        '
        Me.pnlAdvanceSetting.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAdvanceSetting.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.pnlAdvanceSetting.Controls.Add(Me.btnLog)
        Me.pnlAdvanceSetting.Controls.Add(Me.GroupBox2)
        Me.pnlAdvanceSetting.Controls.Add(Me.GroupBox1)
        Me.pnlAdvanceSetting.Controls.Add(Me.RequestBaseInfoSendButton)
        Me.pnlAdvanceSetting.Controls.Add(Me.SetBaseIDAddressSendButton)
        Me.pnlAdvanceSetting.Controls.Add(Me.Label2)
        Me.pnlAdvanceSetting.Controls.Add(Me.SelectBaseComboBox)
        Me.pnlAdvanceSetting.Controls.Add(Me.SelectBaseLabel)
        Me.pnlAdvanceSetting.Controls.Add(Me.ReplyFromBaseLabel)
        Me.pnlAdvanceSetting.Controls.Add(Me.ReplyFromBaseTextBox)
        Me.pnlAdvanceSetting.Location = New System.Drawing.Point(541, 12)
        Me.pnlAdvanceSetting.Name = "pnlAdvanceSetting"
        Me.pnlAdvanceSetting.Size = New System.Drawing.Size(656, 397)
        Me.pnlAdvanceSetting.TabIndex = 32
        '
        'btnLog
        '
        Me.btnLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLog.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLog.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnLog.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnLog.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnLog.Location = New System.Drawing.Point(560, 28)
        Me.btnLog.Name = "btnLog"
        Me.btnLog.Size = New System.Drawing.Size(82, 25)
        Me.btnLog.TabIndex = 118
        Me.btnLog.Text = "Clear Log"
        Me.btnLog.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.SetBaseIDLabel)
        Me.GroupBox2.Controls.Add(Me.lblBaseAddress)
        Me.GroupBox2.Controls.Add(Me.SetBaseIDTextBox)
        Me.GroupBox2.Controls.Add(Me.SetBaseAddressTextBox)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 217)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(275, 100)
        Me.GroupBox2.TabIndex = 117
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Base Properties"
        '
        'SetBaseIDLabel
        '
        Me.SetBaseIDLabel.AutoSize = True
        Me.SetBaseIDLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SetBaseIDLabel.Location = New System.Drawing.Point(32, 30)
        Me.SetBaseIDLabel.Name = "SetBaseIDLabel"
        Me.SetBaseIDLabel.Size = New System.Drawing.Size(48, 13)
        Me.SetBaseIDLabel.TabIndex = 100
        Me.SetBaseIDLabel.Text = "Base ID:"
        '
        'lblBaseAddress
        '
        Me.lblBaseAddress.AutoSize = True
        Me.lblBaseAddress.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblBaseAddress.Location = New System.Drawing.Point(32, 61)
        Me.lblBaseAddress.Name = "lblBaseAddress"
        Me.lblBaseAddress.Size = New System.Drawing.Size(75, 13)
        Me.lblBaseAddress.TabIndex = 101
        Me.lblBaseAddress.Text = BASE_ADDRESS_TEXT
        '
        'SetBaseIDTextBox
        '
        Me.SetBaseIDTextBox.Location = New System.Drawing.Point(116, 27)
        Me.SetBaseIDTextBox.MaxLength = 2
        Me.SetBaseIDTextBox.Name = "SetBaseIDTextBox"
        Me.SetBaseIDTextBox.Size = New System.Drawing.Size(90, 20)
        Me.SetBaseIDTextBox.TabIndex = 102
        '
        'SetBaseAddressTextBox
        '
        Me.SetBaseAddressTextBox.Location = New System.Drawing.Point(116, 58)
        Me.SetBaseAddressTextBox.MaxLength = 2
        Me.SetBaseAddressTextBox.Name = "SetBaseAddressTextBox"
        Me.SetBaseAddressTextBox.Size = New System.Drawing.Size(90, 20)
        Me.SetBaseAddressTextBox.TabIndex = 103
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pnlMyVoteKeyPadGroup)
        Me.GroupBox1.Controls.Add(Me.pnlProVoteKeyPadGroup)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 48)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(275, 163)
        Me.GroupBox1.TabIndex = 116
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Keypad Groups"
        '
        'pnlMyVoteKeyPadGroup
        '
        Me.pnlMyVoteKeyPadGroup.Controls.Add(Me.Label8)
        Me.pnlMyVoteKeyPadGroup.Controls.Add(Me.Label7)
        Me.pnlMyVoteKeyPadGroup.Controls.Add(Me.numupMin)
        Me.pnlMyVoteKeyPadGroup.Controls.Add(Me.numupMax)
        Me.pnlMyVoteKeyPadGroup.Location = New System.Drawing.Point(10, 18)
        Me.pnlMyVoteKeyPadGroup.Name = "pnlMyVoteKeyPadGroup"
        Me.pnlMyVoteKeyPadGroup.Size = New System.Drawing.Size(252, 139)
        Me.pnlMyVoteKeyPadGroup.TabIndex = 114
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(22, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 13)
        Me.Label8.TabIndex = 112
        Me.Label8.Text = "Keypad to:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(22, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 13)
        Me.Label7.TabIndex = 112
        Me.Label7.Text = "Keypad from:"
        '
        'numupMin
        '
        Me.numupMin.Location = New System.Drawing.Point(106, 27)
        Me.numupMin.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numupMin.Name = "numupMin"
        Me.numupMin.Size = New System.Drawing.Size(90, 20)
        Me.numupMin.TabIndex = 111
        Me.numupMin.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numupMax
        '
        Me.numupMax.Location = New System.Drawing.Point(106, 69)
        Me.numupMax.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numupMax.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numupMax.Name = "numupMax"
        Me.numupMax.Size = New System.Drawing.Size(90, 20)
        Me.numupMax.TabIndex = 111
        Me.numupMax.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'pnlProVoteKeyPadGroup
        '
        Me.pnlProVoteKeyPadGroup.Controls.Add(Me.FourHundredToFiveHundredCheckBox)
        Me.pnlProVoteKeyPadGroup.Controls.Add(Me.OneToHundredCheckBox)
        Me.pnlProVoteKeyPadGroup.Controls.Add(Me.ThreeHundredToFourHundredCheckBox)
        Me.pnlProVoteKeyPadGroup.Controls.Add(Me.HundredToTwoHundredCheckBox)
        Me.pnlProVoteKeyPadGroup.Controls.Add(Me.TwoHundredToThreeHundredCheckBox)
        Me.pnlProVoteKeyPadGroup.Location = New System.Drawing.Point(12, 19)
        Me.pnlProVoteKeyPadGroup.Name = "pnlProVoteKeyPadGroup"
        Me.pnlProVoteKeyPadGroup.Size = New System.Drawing.Size(253, 138)
        Me.pnlProVoteKeyPadGroup.TabIndex = 115
        '
        'FourHundredToFiveHundredCheckBox
        '
        Me.FourHundredToFiveHundredCheckBox.AutoSize = True
        Me.FourHundredToFiveHundredCheckBox.Checked = True
        Me.FourHundredToFiveHundredCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FourHundredToFiveHundredCheckBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.FourHundredToFiveHundredCheckBox.Location = New System.Drawing.Point(23, 111)
        Me.FourHundredToFiveHundredCheckBox.Name = "FourHundredToFiveHundredCheckBox"
        Me.FourHundredToFiveHundredCheckBox.Size = New System.Drawing.Size(65, 17)
        Me.FourHundredToFiveHundredCheckBox.TabIndex = 114
        Me.FourHundredToFiveHundredCheckBox.Text = "401-500"
        Me.FourHundredToFiveHundredCheckBox.UseVisualStyleBackColor = True
        '
        'OneToHundredCheckBox
        '
        Me.OneToHundredCheckBox.AutoSize = True
        Me.OneToHundredCheckBox.Checked = True
        Me.OneToHundredCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.OneToHundredCheckBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OneToHundredCheckBox.Location = New System.Drawing.Point(23, 12)
        Me.OneToHundredCheckBox.Name = "OneToHundredCheckBox"
        Me.OneToHundredCheckBox.Size = New System.Drawing.Size(65, 17)
        Me.OneToHundredCheckBox.TabIndex = 22
        Me.OneToHundredCheckBox.Text = "001-100"
        Me.OneToHundredCheckBox.UseVisualStyleBackColor = True
        '
        'ThreeHundredToFourHundredCheckBox
        '
        Me.ThreeHundredToFourHundredCheckBox.AutoSize = True
        Me.ThreeHundredToFourHundredCheckBox.Checked = True
        Me.ThreeHundredToFourHundredCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ThreeHundredToFourHundredCheckBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ThreeHundredToFourHundredCheckBox.Location = New System.Drawing.Point(23, 86)
        Me.ThreeHundredToFourHundredCheckBox.Name = "ThreeHundredToFourHundredCheckBox"
        Me.ThreeHundredToFourHundredCheckBox.Size = New System.Drawing.Size(65, 17)
        Me.ThreeHundredToFourHundredCheckBox.TabIndex = 113
        Me.ThreeHundredToFourHundredCheckBox.Text = "301-400"
        Me.ThreeHundredToFourHundredCheckBox.UseVisualStyleBackColor = True
        '
        'HundredToTwoHundredCheckBox
        '
        Me.HundredToTwoHundredCheckBox.AutoSize = True
        Me.HundredToTwoHundredCheckBox.Checked = True
        Me.HundredToTwoHundredCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.HundredToTwoHundredCheckBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.HundredToTwoHundredCheckBox.Location = New System.Drawing.Point(23, 36)
        Me.HundredToTwoHundredCheckBox.Name = "HundredToTwoHundredCheckBox"
        Me.HundredToTwoHundredCheckBox.Size = New System.Drawing.Size(65, 17)
        Me.HundredToTwoHundredCheckBox.TabIndex = 111
        Me.HundredToTwoHundredCheckBox.Text = "101-200"
        Me.HundredToTwoHundredCheckBox.UseVisualStyleBackColor = True
        '
        'TwoHundredToThreeHundredCheckBox
        '
        Me.TwoHundredToThreeHundredCheckBox.AutoSize = True
        Me.TwoHundredToThreeHundredCheckBox.Checked = True
        Me.TwoHundredToThreeHundredCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TwoHundredToThreeHundredCheckBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TwoHundredToThreeHundredCheckBox.Location = New System.Drawing.Point(23, 61)
        Me.TwoHundredToThreeHundredCheckBox.Name = "TwoHundredToThreeHundredCheckBox"
        Me.TwoHundredToThreeHundredCheckBox.Size = New System.Drawing.Size(65, 17)
        Me.TwoHundredToThreeHundredCheckBox.TabIndex = 112
        Me.TwoHundredToThreeHundredCheckBox.Text = "201-300"
        Me.TwoHundredToThreeHundredCheckBox.UseVisualStyleBackColor = True
        '
        'RequestBaseInfoSendButton
        '
        Me.RequestBaseInfoSendButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.RequestBaseInfoSendButton.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.RequestBaseInfoSendButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RequestBaseInfoSendButton.Location = New System.Drawing.Point(58, 327)
        Me.RequestBaseInfoSendButton.Name = "RequestBaseInfoSendButton"
        Me.RequestBaseInfoSendButton.Size = New System.Drawing.Size(117, 25)
        Me.RequestBaseInfoSendButton.TabIndex = 21
        Me.RequestBaseInfoSendButton.Text = "Base Information"
        Me.RequestBaseInfoSendButton.UseVisualStyleBackColor = True
        '
        'SetBaseIDAddressSendButton
        '
        Me.SetBaseIDAddressSendButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.SetBaseIDAddressSendButton.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SetBaseIDAddressSendButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SetBaseIDAddressSendButton.Location = New System.Drawing.Point(181, 327)
        Me.SetBaseIDAddressSendButton.Name = "SetBaseIDAddressSendButton"
        Me.SetBaseIDAddressSendButton.Size = New System.Drawing.Size(103, 25)
        Me.SetBaseIDAddressSendButton.TabIndex = 21
        Me.SetBaseIDAddressSendButton.Text = "Apply Settings"
        Me.SetBaseIDAddressSendButton.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(25, -22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 15)
        Me.Label2.TabIndex = 112
        Me.Label2.Text = "USB Port"
        '
        'SelectBaseComboBox
        '
        Me.SelectBaseComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelectBaseComboBox.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SelectBaseComboBox.FormattingEnabled = True
        Me.SelectBaseComboBox.Location = New System.Drawing.Point(106, 15)
        Me.SelectBaseComboBox.Name = "SelectBaseComboBox"
        Me.SelectBaseComboBox.Size = New System.Drawing.Size(178, 23)
        Me.SelectBaseComboBox.TabIndex = 110
        '
        'SelectBaseLabel
        '
        Me.SelectBaseLabel.AutoSize = True
        Me.SelectBaseLabel.BackColor = System.Drawing.Color.Transparent
        Me.SelectBaseLabel.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SelectBaseLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SelectBaseLabel.Location = New System.Drawing.Point(16, 18)
        Me.SelectBaseLabel.Name = "SelectBaseLabel"
        Me.SelectBaseLabel.Size = New System.Drawing.Size(76, 15)
        Me.SelectBaseLabel.TabIndex = 109
        Me.SelectBaseLabel.Text = "Select Base:"
        '
        'ReplyFromBaseLabel
        '
        Me.ReplyFromBaseLabel.AutoSize = True
        Me.ReplyFromBaseLabel.BackColor = System.Drawing.Color.Transparent
        Me.ReplyFromBaseLabel.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ReplyFromBaseLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ReplyFromBaseLabel.Location = New System.Drawing.Point(301, 37)
        Me.ReplyFromBaseLabel.Name = "ReplyFromBaseLabel"
        Me.ReplyFromBaseLabel.Size = New System.Drawing.Size(101, 15)
        Me.ReplyFromBaseLabel.TabIndex = 105
        Me.ReplyFromBaseLabel.Text = "Reply from Base:"
        '
        'ReplyFromBaseTextBox
        '
        Me.ReplyFromBaseTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReplyFromBaseTextBox.BackColor = System.Drawing.Color.White
        Me.ReplyFromBaseTextBox.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ReplyFromBaseTextBox.Location = New System.Drawing.Point(302, 55)
        Me.ReplyFromBaseTextBox.Multiline = True
        Me.ReplyFromBaseTextBox.Name = "ReplyFromBaseTextBox"
        Me.ReplyFromBaseTextBox.ReadOnly = True
        Me.ReplyFromBaseTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.ReplyFromBaseTextBox.Size = New System.Drawing.Size(340, 298)
        Me.ReplyFromBaseTextBox.TabIndex = 104
        '
        'BaseSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoScrollMinSize = New System.Drawing.Size(750, 450)
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(796, 477)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BaseSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Base Settings"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.pnlEnjoy.ResumeLayout(False)
        Me.pnlEnjoy.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        CType(Me.dgvEnjoy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMyVote.ResumeLayout(False)
        Me.pnlMyVote.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.dgvMyVote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlComPort.ResumeLayout(False)
        Me.pnlComPort.PerformLayout()
        CType(Me.dgvCOM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.pnlEthernet.ResumeLayout(False)
        Me.pnlEthernet.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.EthernetDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAdvanceSetting.ResumeLayout(False)
        Me.pnlAdvanceSetting.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.pnlMyVoteKeyPadGroup.ResumeLayout(False)
        Me.pnlMyVoteKeyPadGroup.PerformLayout()
        CType(Me.numupMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numupMax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProVoteKeyPadGroup.ResumeLayout(False)
        Me.pnlProVoteKeyPadGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
