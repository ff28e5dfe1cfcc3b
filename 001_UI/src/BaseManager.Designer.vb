Partial Class BaseManager
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BaseManager))
        Me.tblActiveDevices = New System.Windows.Forms.TableLayoutPanel()
        Me.btnMyVote = New System.Windows.Forms.Button()
        Me.btnProVote = New System.Windows.Forms.Button()
        Me.btnEnjoy = New System.Windows.Forms.Button()
        Me.lblActiveDevices = New System.Windows.Forms.Label()
        Me.tblActiveDevicesContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.tblRightSideContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.tblDetectedDevices = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tblDetectedBaseContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.tdgvDetectedBases = New UI.TransparentDGV()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblOffice = New System.Windows.Forms.Label()
        Me.lblEzVoteVersion = New System.Windows.Forms.Label()
        Me.lblWindowsValue = New System.Windows.Forms.Label()
        Me.lblOfficeValue = New System.Windows.Forms.Label()
        Me.lblApiVersion = New System.Windows.Forms.Label()
        Me.lblApiValue = New System.Windows.Forms.Label()
        Me.tblTestArea = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTestArea = New System.Windows.Forms.Label()
        Me.pnlKeypadsSelection = New System.Windows.Forms.Panel()
        Me.cmbxKeypadsSelection = New System.Windows.Forms.ComboBox()
        Me.lblKeypadSelection = New System.Windows.Forms.Label()
        Me.tblKeypadsID = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnRecoverAPI = New System.Windows.Forms.Button()
        Me.pbxActivationHelp = New System.Windows.Forms.PictureBox()
        Me.tblActionButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.btnRefreshList = New System.Windows.Forms.Button()
        Me.btnTestKeypads = New System.Windows.Forms.Button()
        Me.btnDisablePVC = New System.Windows.Forms.Button()
        Me.btnAdvOption = New System.Windows.Forms.Button()
        Me.btnAppCenter = New System.Windows.Forms.Button()
        Me.btnDeviceMgr = New System.Windows.Forms.Button()
        Me.tblEnvironment = New System.Windows.Forms.TableLayoutPanel()
        Me.lblEzVote = New System.Windows.Forms.Label()
        Me.lblWindows = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ttNeedsActivationMessage = New System.Windows.Forms.ToolTip(Me.components)
        Me.tblActiveDevices.SuspendLayout()
        Me.tblActiveDevicesContainer.SuspendLayout()
        Me.tblRightSideContainer.SuspendLayout()
        Me.tblDetectedDevices.SuspendLayout()
        Me.tblDetectedBaseContainer.SuspendLayout()
        CType(Me.tdgvDetectedBases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.tblTestArea.SuspendLayout()
        Me.pnlKeypadsSelection.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pbxActivationHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblActionButtons.SuspendLayout()
        Me.tblEnvironment.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'tblActiveDevices
        '
        Me.tblActiveDevices.AutoSize = True
        Me.tblActiveDevices.ColumnCount = 1
        Me.tblActiveDevices.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblActiveDevices.Controls.Add(Me.btnMyVote, 0, 2)
        Me.tblActiveDevices.Controls.Add(Me.btnProVote, 0, 1)
        Me.tblActiveDevices.Controls.Add(Me.btnEnjoy, 0, 3)
        Me.tblActiveDevices.Cursor = System.Windows.Forms.Cursors.Default
        Me.tblActiveDevices.Location = New System.Drawing.Point(9, 9)
        Me.tblActiveDevices.Name = "tblActiveDevices"
        Me.tblActiveDevices.RowCount = 4
        Me.tblActiveDevices.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblActiveDevices.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblActiveDevices.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblActiveDevices.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblActiveDevices.Size = New System.Drawing.Size(146, 472)
        Me.tblActiveDevices.TabIndex = 0
        '
        'btnMyVote
        '
        Me.btnMyVote.AutoSize = True
        Me.btnMyVote.BackColor = System.Drawing.Color.Transparent
        Me.btnMyVote.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnMyVote.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMyVote.FlatAppearance.BorderSize = 0
        Me.btnMyVote.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMyVote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMyVote.ForeColor = System.Drawing.SystemColors.GrayText
        Me.btnMyVote.Image = My.Resources.Resources.MyVOTE___MyVOTE_LCD
        Me.btnMyVote.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMyVote.Location = New System.Drawing.Point(3, 156)
        Me.btnMyVote.Name = "btnMyVote"
        Me.btnMyVote.Size = New System.Drawing.Size(140, 151)
        Me.btnMyVote.TabIndex = 6
        Me.btnMyVote.Text = "     MyVOTE  &&     MyVOTE LCD"
        Me.btnMyVote.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMyVote.UseVisualStyleBackColor = False
        '
        'btnProVote
        '
        Me.btnProVote.AutoSize = True
        Me.btnProVote.BackColor = System.Drawing.Color.Transparent
        Me.btnProVote.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnProVote.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnProVote.FlatAppearance.BorderColor = System.Drawing.Color.YellowGreen
        Me.btnProVote.FlatAppearance.BorderSize = 0
        Me.btnProVote.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnProVote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProVote.ForeColor = System.Drawing.SystemColors.GrayText
        Me.btnProVote.Image = My.Resources.Resources.ProVOTE_Classic_faded
        Me.btnProVote.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnProVote.Location = New System.Drawing.Point(3, 3)
        Me.btnProVote.Name = "btnProVote"
        Me.btnProVote.Size = New System.Drawing.Size(140, 147)
        Me.btnProVote.TabIndex = 4
        Me.btnProVote.Text = "ProVOTE Classic"
        Me.btnProVote.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnProVote.UseVisualStyleBackColor = False
        '
        'btnEnjoy
        '
        Me.btnEnjoy.AutoSize = True
        Me.btnEnjoy.BackColor = System.Drawing.Color.Transparent
        Me.btnEnjoy.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnEnjoy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnEnjoy.FlatAppearance.BorderSize = 0
        Me.btnEnjoy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEnjoy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEnjoy.ForeColor = System.Drawing.SystemColors.GrayText
        Me.btnEnjoy.Image = My.Resources.Resources.ProVOTE___ProVOTE_TXT
        Me.btnEnjoy.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEnjoy.Location = New System.Drawing.Point(3, 313)
        Me.btnEnjoy.Name = "btnEnjoy"
        Me.btnEnjoy.Size = New System.Drawing.Size(140, 156)
        Me.btnEnjoy.TabIndex = 8
        Me.btnEnjoy.Text = "    ProVOTE  &&    ProVOTE TXT"
        Me.btnEnjoy.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEnjoy.UseVisualStyleBackColor = False
        '
        'lblActiveDevices
        '
        Me.lblActiveDevices.AutoSize = True
        Me.lblActiveDevices.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActiveDevices.Location = New System.Drawing.Point(20, 14)
        Me.lblActiveDevices.Name = "lblActiveDevices"
        Me.lblActiveDevices.Size = New System.Drawing.Size(93, 13)
        Me.lblActiveDevices.TabIndex = 0
        Me.lblActiveDevices.Text = "Active Devices"
        '
        'tblActiveDevicesContainer
        '
        Me.tblActiveDevicesContainer.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tblActiveDevicesContainer.ColumnCount = 1
        Me.tblActiveDevicesContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblActiveDevicesContainer.Controls.Add(Me.tblActiveDevices, 0, 0)
        Me.tblActiveDevicesContainer.Location = New System.Drawing.Point(12, 30)
        Me.tblActiveDevicesContainer.Name = "tblActiveDevicesContainer"
        Me.tblActiveDevicesContainer.Padding = New System.Windows.Forms.Padding(5)
        Me.tblActiveDevicesContainer.RowCount = 1
        Me.tblActiveDevicesContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblActiveDevicesContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 485.0!))
        Me.tblActiveDevicesContainer.Size = New System.Drawing.Size(164, 496)
        Me.tblActiveDevicesContainer.TabIndex = 2
        '
        'tblRightSideContainer
        '
        Me.tblRightSideContainer.ColumnCount = 1
        Me.tblRightSideContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRightSideContainer.Controls.Add(Me.tblDetectedDevices, 0, 1)
        Me.tblRightSideContainer.Controls.Add(Me.TableLayoutPanel1, 0, 3)
        Me.tblRightSideContainer.Controls.Add(Me.tblTestArea, 0, 2)
        Me.tblRightSideContainer.Controls.Add(Me.Panel1, 0, 0)
        Me.tblRightSideContainer.Location = New System.Drawing.Point(182, 0)
        Me.tblRightSideContainer.Name = "tblRightSideContainer"
        Me.tblRightSideContainer.RowCount = 4
        Me.tblRightSideContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.tblRightSideContainer.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblRightSideContainer.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblRightSideContainer.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblRightSideContainer.Size = New System.Drawing.Size(745, 508)
        Me.tblRightSideContainer.TabIndex = 3
        '
        'tblDetectedDevices
        '
        Me.tblDetectedDevices.AutoSize = True
        Me.tblDetectedDevices.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblDetectedDevices.ColumnCount = 2
        Me.tblDetectedDevices.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblDetectedDevices.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.tblDetectedDevices.Controls.Add(Me.Label2, 0, 0)
        Me.tblDetectedDevices.Controls.Add(Me.tblDetectedBaseContainer, 0, 1)
        Me.tblDetectedDevices.Location = New System.Drawing.Point(3, 39)
        Me.tblDetectedDevices.Name = "tblDetectedDevices"
        Me.tblDetectedDevices.RowCount = 2
        Me.tblDetectedDevices.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDetectedDevices.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDetectedDevices.Size = New System.Drawing.Size(739, 169)
        Me.tblDetectedDevices.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(109, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Detected Devices"
        '
        'tblDetectedBaseContainer
        '
        Me.tblDetectedBaseContainer.AutoSize = True
        Me.tblDetectedBaseContainer.BackColor = System.Drawing.SystemColors.Window
        Me.tblDetectedBaseContainer.ColumnCount = 1
        Me.tblDetectedBaseContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblDetectedBaseContainer.Controls.Add(Me.tdgvDetectedBases, 0, 0)
        Me.tblDetectedBaseContainer.Location = New System.Drawing.Point(3, 16)
        Me.tblDetectedBaseContainer.MinimumSize = New System.Drawing.Size(692, 0)
        Me.tblDetectedBaseContainer.Name = "tblDetectedBaseContainer"
        Me.tblDetectedBaseContainer.RowCount = 1
        Me.tblDetectedBaseContainer.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDetectedBaseContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tblDetectedBaseContainer.Size = New System.Drawing.Size(692, 150)
        Me.tblDetectedBaseContainer.TabIndex = 1
        '
        'tdgvDetectedBases
        '
        Me.tdgvDetectedBases.AllowUserToAddRows = False
        Me.tdgvDetectedBases.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.SkyBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.SkyBlue
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.tdgvDetectedBases.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.tdgvDetectedBases.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.tdgvDetectedBases.DGVHasTransparentBackground = True
        Me.tdgvDetectedBases.EnableHeadersVisualStyles = False
        Me.tdgvDetectedBases.Location = New System.Drawing.Point(0, 0)
        Me.tdgvDetectedBases.Margin = New System.Windows.Forms.Padding(0)
        Me.tdgvDetectedBases.Name = "tdgvDetectedBases"
        Me.tdgvDetectedBases.ReadOnly = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.tdgvDetectedBases.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.tdgvDetectedBases.RowHeadersVisible = False
        Me.tdgvDetectedBases.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.tdgvDetectedBases.Size = New System.Drawing.Size(692, 150)
        Me.tdgvDetectedBases.TabIndex = 2
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 402)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 19.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 81.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(699, 100)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Environment"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel4.ColumnCount = 4
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.25253!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.37374!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.37373!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 268.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Label8, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label9, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.lblOffice, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.lblEzVoteVersion, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.lblWindowsValue, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.lblOfficeValue, 2, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.lblApiVersion, 3, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.lblApiValue, 3, 1)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 22)
        Me.TableLayoutPanel4.MinimumSize = New System.Drawing.Size(692, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(692, 75)
        Me.TableLayoutPanel4.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(4, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "EZ-VOTE"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(110, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Windows"
        '
        'lblOffice
        '
        Me.lblOffice.AutoSize = True
        Me.lblOffice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOffice.Location = New System.Drawing.Point(267, 1)
        Me.lblOffice.Name = "lblOffice"
        Me.lblOffice.Size = New System.Drawing.Size(41, 13)
        Me.lblOffice.TabIndex = 3
        Me.lblOffice.Text = "Office"
        '
        'lblEzVoteVersion
        '
        Me.lblEzVoteVersion.AutoSize = True
        Me.lblEzVoteVersion.Location = New System.Drawing.Point(4, 15)
        Me.lblEzVoteVersion.Name = "lblEzVoteVersion"
        Me.lblEzVoteVersion.Size = New System.Drawing.Size(37, 13)
        Me.lblEzVoteVersion.TabIndex = 4
        Me.lblEzVoteVersion.Text = "2.0 b0"
        '
        'lblWindowsValue
        '
        Me.lblWindowsValue.AutoSize = True
        Me.lblWindowsValue.Location = New System.Drawing.Point(110, 15)
        Me.lblWindowsValue.Name = "lblWindowsValue"
        Me.lblWindowsValue.Size = New System.Drawing.Size(51, 13)
        Me.lblWindowsValue.TabIndex = 5
        Me.lblWindowsValue.Text = "Windows" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblOfficeValue
        '
        Me.lblOfficeValue.AutoSize = True
        Me.lblOfficeValue.Location = New System.Drawing.Point(267, 15)
        Me.lblOfficeValue.Name = "lblOfficeValue"
        Me.lblOfficeValue.Size = New System.Drawing.Size(35, 13)
        Me.lblOfficeValue.TabIndex = 6
        Me.lblOfficeValue.Text = "Office"
        '
        'lblApiVersion
        '
        Me.lblApiVersion.AutoSize = True
        Me.lblApiVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblApiVersion.Location = New System.Drawing.Point(424, 1)
        Me.lblApiVersion.Name = "lblApiVersion"
        Me.lblApiVersion.Size = New System.Drawing.Size(73, 13)
        Me.lblApiVersion.TabIndex = 7
        Me.lblApiVersion.Text = "API Version"
        '
        'lblApiValue
        '
        Me.lblApiValue.AutoSize = True
        Me.lblApiValue.Location = New System.Drawing.Point(424, 15)
        Me.lblApiValue.Name = "lblApiValue"
        Me.lblApiValue.Size = New System.Drawing.Size(62, 13)
        Me.lblApiValue.TabIndex = 8
        Me.lblApiValue.Text = "API Version"
        '
        'tblTestArea
        '
        Me.tblTestArea.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblTestArea.ColumnCount = 2
        Me.tblTestArea.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 79.35394!))
        Me.tblTestArea.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.64607!))
        Me.tblTestArea.Controls.Add(Me.lblTestArea, 0, 0)
        Me.tblTestArea.Controls.Add(Me.pnlKeypadsSelection, 1, 0)
        Me.tblTestArea.Controls.Add(Me.tblKeypadsID, 0, 1)
        Me.tblTestArea.Location = New System.Drawing.Point(3, 214)
        Me.tblTestArea.Name = "tblTestArea"
        Me.tblTestArea.RowCount = 2
        Me.tblTestArea.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.10526!))
        Me.tblTestArea.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 87.89474!))
        Me.tblTestArea.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblTestArea.Size = New System.Drawing.Size(699, 182)
        Me.tblTestArea.TabIndex = 2
        Me.tblTestArea.Visible = False
        '
        'lblTestArea
        '
        Me.lblTestArea.AutoSize = True
        Me.lblTestArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTestArea.Location = New System.Drawing.Point(3, 0)
        Me.lblTestArea.Name = "lblTestArea"
        Me.lblTestArea.Size = New System.Drawing.Size(62, 13)
        Me.lblTestArea.TabIndex = 0
        Me.lblTestArea.Text = "Test Area"
        '
        'pnlKeypadsSelection
        '
        Me.pnlKeypadsSelection.Controls.Add(Me.cmbxKeypadsSelection)
        Me.pnlKeypadsSelection.Controls.Add(Me.lblKeypadSelection)
        Me.pnlKeypadsSelection.Location = New System.Drawing.Point(554, 0)
        Me.pnlKeypadsSelection.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlKeypadsSelection.Name = "pnlKeypadsSelection"
        Me.pnlKeypadsSelection.Size = New System.Drawing.Size(141, 22)
        Me.pnlKeypadsSelection.TabIndex = 1
        '
        'cmbxKeypadsSelection
        '
        Me.cmbxKeypadsSelection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbxKeypadsSelection.FormattingEnabled = True
        Me.cmbxKeypadsSelection.Items.AddRange(New Object() {"64", "128", "192", "256", "320", "384", "448", "512"})
        Me.cmbxKeypadsSelection.Location = New System.Drawing.Point(35, 1)
        Me.cmbxKeypadsSelection.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbxKeypadsSelection.Name = "cmbxKeypadsSelection"
        Me.cmbxKeypadsSelection.Size = New System.Drawing.Size(51, 21)
        Me.cmbxKeypadsSelection.TabIndex = 1
        '
        'lblKeypadSelection
        '
        Me.lblKeypadSelection.AutoSize = True
        Me.lblKeypadSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKeypadSelection.Location = New System.Drawing.Point(3, 3)
        Me.lblKeypadSelection.Name = "lblKeypadSelection"
        Me.lblKeypadSelection.Size = New System.Drawing.Size(29, 13)
        Me.lblKeypadSelection.TabIndex = 0
        Me.lblKeypadSelection.Text = "1 to"
        '
        'tblKeypadsID
        '
        Me.tblKeypadsID.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.tblKeypadsID.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tblKeypadsID.ColumnCount = 1
        Me.tblTestArea.SetColumnSpan(Me.tblKeypadsID, 2)
        Me.tblKeypadsID.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblKeypadsID.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.tblKeypadsID.Location = New System.Drawing.Point(0, 25)
        Me.tblKeypadsID.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.tblKeypadsID.MinimumSize = New System.Drawing.Size(100, 50)
        Me.tblKeypadsID.Name = "tblKeypadsID"
        Me.tblKeypadsID.RowCount = 8
        Me.tblKeypadsID.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tblKeypadsID.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tblKeypadsID.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tblKeypadsID.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tblKeypadsID.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tblKeypadsID.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tblKeypadsID.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tblKeypadsID.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tblKeypadsID.Size = New System.Drawing.Size(100, 50)
        Me.tblKeypadsID.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnRecoverAPI)
        Me.Panel1.Controls.Add(Me.pbxActivationHelp)
        Me.Panel1.Controls.Add(Me.tblActionButtons)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(739, 30)
        Me.Panel1.TabIndex = 4
        '
        'btnRecoverAPI
        '
        Me.btnRecoverAPI.AutoSize = True
        Me.btnRecoverAPI.Enabled = False
        Me.btnRecoverAPI.Location = New System.Drawing.Point(615, 4)
        Me.btnRecoverAPI.Name = "btnRecoverAPI"
        Me.btnRecoverAPI.Size = New System.Drawing.Size(81, 23)
        Me.btnRecoverAPI.TabIndex = 15
        Me.btnRecoverAPI.Text = "Recover  API"
        Me.btnRecoverAPI.UseVisualStyleBackColor = True
        '
        'pbxActivationHelp
        '
        Me.pbxActivationHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxActivationHelp.Image = CType(resources.GetObject("pbxActivationHelp.Image"), System.Drawing.Image)
        Me.pbxActivationHelp.ImeMode = System.Windows.Forms.ImeMode.[NoControl]
        Me.pbxActivationHelp.Location = New System.Drawing.Point(710, 6)
        Me.pbxActivationHelp.Name = "pbxActivationHelp"
        Me.pbxActivationHelp.Size = New System.Drawing.Size(24, 24)
        Me.pbxActivationHelp.TabIndex = 14
        Me.pbxActivationHelp.TabStop = False
        Me.ttNeedsActivationMessage.SetToolTip(Me.pbxActivationHelp, "Please go to AppCenter to activate devices which need activation")
        Me.pbxActivationHelp.Visible = False
        '
        'tblActionButtons
        '
        Me.tblActionButtons.AutoSize = True
        Me.tblActionButtons.ColumnCount = 6
        Me.tblActionButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblActionButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblActionButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblActionButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblActionButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblActionButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblActionButtons.Controls.Add(Me.btnRefreshList, 0, 0)
        Me.tblActionButtons.Controls.Add(Me.btnTestKeypads, 1, 0)
        Me.tblActionButtons.Controls.Add(Me.btnDisablePVC, 5, 0)
        Me.tblActionButtons.Controls.Add(Me.btnAdvOption, 2, 0)
        Me.tblActionButtons.Controls.Add(Me.btnAppCenter, 3, 0)
        Me.tblActionButtons.Controls.Add(Me.btnDeviceMgr, 4, 0)
        Me.tblActionButtons.Location = New System.Drawing.Point(-4, 1)
        Me.tblActionButtons.Name = "tblActionButtons"
        Me.tblActionButtons.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.tblActionButtons.RowCount = 1
        Me.tblActionButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblActionButtons.Size = New System.Drawing.Size(613, 29)
        Me.tblActionButtons.TabIndex = 1
        '
        'btnRefreshList
        '
        Me.btnRefreshList.Location = New System.Drawing.Point(6, 3)
        Me.btnRefreshList.Name = "btnRefreshList"
        Me.btnRefreshList.Size = New System.Drawing.Size(75, 23)
        Me.btnRefreshList.TabIndex = 0
        Me.btnRefreshList.Text = "Refresh List"
        Me.btnRefreshList.UseVisualStyleBackColor = True
        '
        'btnTestKeypads
        '
        Me.btnTestKeypads.AutoSize = True
        Me.btnTestKeypads.Location = New System.Drawing.Point(87, 3)
        Me.btnTestKeypads.Name = "btnTestKeypads"
        Me.btnTestKeypads.Size = New System.Drawing.Size(82, 23)
        Me.btnTestKeypads.TabIndex = 1
        Me.btnTestKeypads.Text = "Test Keypads"
        Me.btnTestKeypads.UseVisualStyleBackColor = True
        '
        'btnDisablePVC
        '
        Me.btnDisablePVC.AutoSize = True
        Me.btnDisablePVC.Location = New System.Drawing.Point(471, 3)
        Me.btnDisablePVC.Name = "btnDisablePVC"
        Me.btnDisablePVC.Size = New System.Drawing.Size(136, 23)
        Me.btnDisablePVC.TabIndex = 6
        Me.btnDisablePVC.Text = "Disable ProVOTE Classic"
        Me.btnDisablePVC.UseVisualStyleBackColor = True
        '
        'btnAdvOption
        '
        Me.btnAdvOption.AutoSize = True
        Me.btnAdvOption.Location = New System.Drawing.Point(175, 3)
        Me.btnAdvOption.Name = "btnAdvOption"
        Me.btnAdvOption.Size = New System.Drawing.Size(107, 23)
        Me.btnAdvOption.TabIndex = 2
        Me.btnAdvOption.Text = "Advanced Settings"
        Me.btnAdvOption.UseVisualStyleBackColor = True
        '
        'btnAppCenter
        '
        Me.btnAppCenter.AutoSize = True
        Me.btnAppCenter.Location = New System.Drawing.Point(288, 3)
        Me.btnAppCenter.Name = "btnAppCenter"
        Me.btnAppCenter.Size = New System.Drawing.Size(75, 23)
        Me.btnAppCenter.TabIndex = 4
        Me.btnAppCenter.Text = "App Center"
        Me.btnAppCenter.UseVisualStyleBackColor = True
        '
        'btnDeviceMgr
        '
        Me.btnDeviceMgr.AutoSize = True
        Me.btnDeviceMgr.Location = New System.Drawing.Point(369, 3)
        Me.btnDeviceMgr.Name = "btnDeviceMgr"
        Me.btnDeviceMgr.Size = New System.Drawing.Size(96, 23)
        Me.btnDeviceMgr.TabIndex = 5
        Me.btnDeviceMgr.Text = "Device Manager"
        Me.btnDeviceMgr.UseVisualStyleBackColor = True
        '
        'tblEnvironment
        '
        Me.tblEnvironment.AutoSize = True
        Me.tblEnvironment.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tblEnvironment.ColumnCount = 3
        Me.tblEnvironment.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.25253!))
        Me.tblEnvironment.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.37374!))
        Me.tblEnvironment.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.37373!))
        Me.tblEnvironment.Controls.Add(Me.lblEzVote, 0, 0)
        Me.tblEnvironment.Location = New System.Drawing.Point(0, 0)
        Me.tblEnvironment.Name = "tblEnvironment"
        Me.tblEnvironment.RowCount = 1
        Me.tblEnvironment.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblEnvironment.Size = New System.Drawing.Size(200, 100)
        Me.tblEnvironment.TabIndex = 0
        '
        'lblEzVote
        '
        Me.lblEzVote.AutoSize = True
        Me.lblEzVote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEzVote.Location = New System.Drawing.Point(4, 1)
        Me.lblEzVote.Name = "lblEzVote"
        Me.lblEzVote.Size = New System.Drawing.Size(35, 26)
        Me.lblEzVote.TabIndex = 1
        Me.lblEzVote.Text = "EZ-VOTE"
        '
        'lblWindows
        '
        Me.lblWindows.AutoSize = True
        Me.lblWindows.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWindows.Location = New System.Drawing.Point(54, 1)
        Me.lblWindows.Name = "lblWindows"
        Me.lblWindows.Size = New System.Drawing.Size(58, 13)
        Me.lblWindows.TabIndex = 2
        Me.lblWindows.Text = "Windows"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.25253!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.37374!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.37373!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 26)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "EZ-VOTE"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(54, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Windows"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.25253!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.37374!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.37373!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label6, 0, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(4, 1)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 26)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "EZ-VOTE"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(54, 1)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Windows"
        '
        'ttNeedsActivationMessage
        '
        Me.ttNeedsActivationMessage.IsBalloon = True
        '
        'BaseManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(939, 572)
        Me.Controls.Add(Me.tblRightSideContainer)
        Me.Controls.Add(Me.lblActiveDevices)
        Me.Controls.Add(Me.tblActiveDevicesContainer)
        Me.KeyPreview = True
        Me.Name = "BaseManager"
        Me.Text = "Base Manager"
        Me.tblActiveDevices.ResumeLayout(False)
        Me.tblActiveDevices.PerformLayout()
        Me.tblActiveDevicesContainer.ResumeLayout(False)
        Me.tblActiveDevicesContainer.PerformLayout()
        Me.tblRightSideContainer.ResumeLayout(False)
        Me.tblRightSideContainer.PerformLayout()
        Me.tblDetectedDevices.ResumeLayout(False)
        Me.tblDetectedDevices.PerformLayout()
        Me.tblDetectedBaseContainer.ResumeLayout(False)
        CType(Me.tdgvDetectedBases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.tblTestArea.ResumeLayout(False)
        Me.tblTestArea.PerformLayout()
        Me.pnlKeypadsSelection.ResumeLayout(False)
        Me.pnlKeypadsSelection.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pbxActivationHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblActionButtons.ResumeLayout(False)
        Me.tblActionButtons.PerformLayout()
        Me.tblEnvironment.ResumeLayout(False)
        Me.tblEnvironment.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
