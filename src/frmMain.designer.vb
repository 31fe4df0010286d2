<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
#Region "Windows Form Designer generated code "

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Timer1 As System.Windows.Forms.Timer
	Public WithEvents txtRev As System.Windows.Forms.TextBox
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents txtError As System.Windows.Forms.TextBox
	Public WithEvents DorroTo As System.Windows.Forms.PictureBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.combVRsrc = New System.Windows.Forms.ComboBox()
        Me.cmdLinki = New System.Windows.Forms.Button()
        Me.combInst = New System.Windows.Forms.ComboBox()
        Me.cmdSend = New System.Windows.Forms.Button()
        Me.cmdRead = New System.Windows.Forms.Button()
        Me.ckDispAll = New System.Windows.Forms.CheckBox()
        Me.ckByteCnt = New System.Windows.Forms.CheckBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.txtRev = New System.Windows.Forms.TextBox()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.txtError = New System.Windows.Forms.TextBox()
        Me.DorroTo = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.frmLoader = New System.Windows.Forms.GroupBox()
        Me.lblLoader = New System.Windows.Forms.Label()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdLoadTable = New System.Windows.Forms.Button()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.combDev = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtIPAddr = New System.Windows.Forms.TextBox()
        Me.optRes3 = New System.Windows.Forms.RadioButton()
        Me.optRes2 = New System.Windows.Forms.RadioButton()
        Me.optRes1 = New System.Windows.Forms.RadioButton()
        Me.lblLinkLost = New System.Windows.Forms.Label()
        Me.lblKeepAliveMsg = New System.Windows.Forms.Label()
        Me.lbliLinked = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.combCmd = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtResults = New System.Windows.Forms.TextBox()
        Me.ckAutoQuery = New System.Windows.Forms.CheckBox()
        CType(Me.DorroTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmLoader.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(492, 27)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(101, 30)
        Me.cmdHelp.TabIndex = 49
        Me.cmdHelp.Text = "Help"
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "Displays help file")
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'combVRsrc
        '
        Me.combVRsrc.FormattingEnabled = True
        Me.combVRsrc.Location = New System.Drawing.Point(100, 88)
        Me.combVRsrc.Name = "combVRsrc"
        Me.combVRsrc.Size = New System.Drawing.Size(177, 22)
        Me.combVRsrc.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.combVRsrc, "Shows all found VISA resources.")
        '
        'cmdLinki
        '
        Me.cmdLinki.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmdLinki.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdLinki.Location = New System.Drawing.Point(341, 39)
        Me.cmdLinki.Name = "cmdLinki"
        Me.cmdLinki.Size = New System.Drawing.Size(68, 57)
        Me.cmdLinki.TabIndex = 7
        Me.cmdLinki.Text = "   Open     Resource"
        Me.ToolTip1.SetToolTip(Me.cmdLinki, "Opens selected Resource")
        Me.cmdLinki.UseVisualStyleBackColor = False
        '
        'combInst
        '
        Me.combInst.FormattingEnabled = True
        Me.combInst.Location = New System.Drawing.Point(217, 31)
        Me.combInst.Name = "combInst"
        Me.combInst.Size = New System.Drawing.Size(64, 22)
        Me.combInst.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.combInst, "Select inst number.")
        '
        'cmdSend
        '
        Me.cmdSend.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmdSend.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdSend.Location = New System.Drawing.Point(341, 17)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(68, 25)
        Me.cmdSend.TabIndex = 1
        Me.cmdSend.Text = "Send"
        Me.ToolTip1.SetToolTip(Me.cmdSend, "Sends message to the device.  Calls Read Device Response if Auto Query checked.")
        Me.cmdSend.UseVisualStyleBackColor = False
        '
        'cmdRead
        '
        Me.cmdRead.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmdRead.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdRead.Location = New System.Drawing.Point(224, 38)
        Me.cmdRead.Name = "cmdRead"
        Me.cmdRead.Size = New System.Drawing.Size(185, 24)
        Me.cmdRead.TabIndex = 3
        Me.cmdRead.Text = "Read Device Response"
        Me.ToolTip1.SetToolTip(Me.cmdRead, "Reads Device response message")
        Me.cmdRead.UseVisualStyleBackColor = False
        '
        'ckDispAll
        '
        Me.ckDispAll.AutoSize = True
        Me.ckDispAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ckDispAll.Location = New System.Drawing.Point(15, 61)
        Me.ckDispAll.Name = "ckDispAll"
        Me.ckDispAll.Size = New System.Drawing.Size(132, 18)
        Me.ckDispAll.TabIndex = 2
        Me.ckDispAll.Text = "Display All Characters"
        Me.ToolTip1.SetToolTip(Me.ckDispAll, "Displays all characters. Non-printable characters shown as open or solid squares " & _
        "or spaces.")
        Me.ckDispAll.UseVisualStyleBackColor = True
        '
        'ckByteCnt
        '
        Me.ckByteCnt.AutoSize = True
        Me.ckByteCnt.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ckByteCnt.Location = New System.Drawing.Point(14, 38)
        Me.ckByteCnt.Name = "ckByteCnt"
        Me.ckByteCnt.Size = New System.Drawing.Size(117, 18)
        Me.ckByteCnt.TabIndex = 1
        Me.ckByteCnt.Text = "Display Byte Count"
        Me.ToolTip1.SetToolTip(Me.ckByteCnt, "Counts number of received bytes including non-printed terminators.")
        Me.ckByteCnt.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        '
        'txtRev
        '
        Me.txtRev.AcceptsReturn = True
        Me.txtRev.BackColor = System.Drawing.SystemColors.Menu
        Me.txtRev.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRev.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRev.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRev.Location = New System.Drawing.Point(370, 664)
        Me.txtRev.MaxLength = 0
        Me.txtRev.Name = "txtRev"
        Me.txtRev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRev.Size = New System.Drawing.Size(154, 13)
        Me.txtRev.TabIndex = 22
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(501, 596)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(93, 30)
        Me.cmdExit.TabIndex = 9
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'txtError
        '
        Me.txtError.AcceptsReturn = True
        Me.txtError.BackColor = System.Drawing.SystemColors.Window
        Me.txtError.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtError.Enabled = False
        Me.txtError.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtError.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtError.Location = New System.Drawing.Point(12, 27)
        Me.txtError.MaxLength = 0
        Me.txtError.Multiline = True
        Me.txtError.Name = "txtError"
        Me.txtError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtError.Size = New System.Drawing.Size(465, 24)
        Me.txtError.TabIndex = 8
        Me.txtError.Visible = False
        '
        'DorroTo
        '
        Me.DorroTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.DorroTo.Image = CType(resources.GetObject("DorroTo.Image"), System.Drawing.Image)
        Me.DorroTo.Location = New System.Drawing.Point(470, 519)
        Me.DorroTo.Name = "DorroTo"
        Me.DorroTo.Size = New System.Drawing.Size(156, 51)
        Me.DorroTo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.DorroTo.TabIndex = 36
        Me.DorroTo.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(163, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(263, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "VISA  Command  Loader Program" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'frmLoader
        '
        Me.frmLoader.BackColor = System.Drawing.Color.LightGray
        Me.frmLoader.Controls.Add(Me.lblLoader)
        Me.frmLoader.Controls.Add(Me.cmdSave)
        Me.frmLoader.Controls.Add(Me.cmdLoadTable)
        Me.frmLoader.Controls.Add(Me.TreeView1)
        Me.frmLoader.Location = New System.Drawing.Point(12, 440)
        Me.frmLoader.Name = "frmLoader"
        Me.frmLoader.Size = New System.Drawing.Size(426, 218)
        Me.frmLoader.TabIndex = 48
        Me.frmLoader.TabStop = False
        Me.frmLoader.Text = "Command Table Loader Controls"
        '
        'lblLoader
        '
        Me.lblLoader.AutoSize = True
        Me.lblLoader.Location = New System.Drawing.Point(16, 22)
        Me.lblLoader.Name = "lblLoader"
        Me.lblLoader.Size = New System.Drawing.Size(402, 42)
        Me.lblLoader.TabIndex = 30
        Me.lblLoader.Text = "Use TreeView to select a csv separated Excel file with the 2399 ANSI commands." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press the Load Table button to start the loadin" & _
    "g process." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press the Save Table button to save the ne" & _
    "w Command Table."
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Location = New System.Drawing.Point(320, 141)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(89, 45)
        Me.cmdSave.TabIndex = 29
        Me.cmdSave.Text = "Save Configuration"
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'cmdLoadTable
        '
        Me.cmdLoadTable.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoadTable.Location = New System.Drawing.Point(320, 85)
        Me.cmdLoadTable.Name = "cmdLoadTable"
        Me.cmdLoadTable.Size = New System.Drawing.Size(89, 32)
        Me.cmdLoadTable.TabIndex = 28
        Me.cmdLoadTable.Text = "Load File"
        Me.cmdLoadTable.UseVisualStyleBackColor = False
        '
        'TreeView1
        '
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList2
        Me.TreeView1.Location = New System.Drawing.Point(15, 71)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(294, 135)
        Me.TreeView1.TabIndex = 27
        '
        'ImageList2
        '
        Me.ImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.LightGray
        Me.GroupBox1.Controls.Add(Me.combVRsrc)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.combDev)
        Me.GroupBox1.Controls.Add(Me.cmdLinki)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.combInst)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtIPAddr)
        Me.GroupBox1.Controls.Add(Me.optRes3)
        Me.GroupBox1.Controls.Add(Me.optRes2)
        Me.GroupBox1.Controls.Add(Me.optRes1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 57)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(426, 117)
        Me.GroupBox1.TabIndex = 50
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Instrument Resource Address"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(101, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 14)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Device GPIB Address"
        '
        'combDev
        '
        Me.combDev.FormattingEnabled = True
        Me.combDev.Location = New System.Drawing.Point(217, 59)
        Me.combDev.Name = "combDev"
        Me.combDev.Size = New System.Drawing.Size(61, 22)
        Me.combDev.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(215, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 14)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Inst Number"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(95, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 14)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Instrument IP Address"
        '
        'txtIPAddr
        '
        Me.txtIPAddr.Location = New System.Drawing.Point(99, 29)
        Me.txtIPAddr.Name = "txtIPAddr"
        Me.txtIPAddr.Size = New System.Drawing.Size(102, 20)
        Me.txtIPAddr.TabIndex = 3
        '
        'optRes3
        '
        Me.optRes3.AutoSize = True
        Me.optRes3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optRes3.Location = New System.Drawing.Point(15, 88)
        Me.optRes3.Name = "optRes3"
        Me.optRes3.Size = New System.Drawing.Size(75, 18)
        Me.optRes3.TabIndex = 2
        Me.optRes3.TabStop = True
        Me.optRes3.Text = "VISA Rsrc"
        Me.optRes3.UseVisualStyleBackColor = True
        '
        'optRes2
        '
        Me.optRes2.AutoSize = True
        Me.optRes2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optRes2.Location = New System.Drawing.Point(15, 58)
        Me.optRes2.Name = "optRes2"
        Me.optRes2.Size = New System.Drawing.Size(48, 18)
        Me.optRes2.TabIndex = 1
        Me.optRes2.TabStop = True
        Me.optRes2.Text = "GPIB"
        Me.optRes2.UseVisualStyleBackColor = True
        '
        'optRes1
        '
        Me.optRes1.AutoSize = True
        Me.optRes1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optRes1.Location = New System.Drawing.Point(15, 25)
        Me.optRes1.Name = "optRes1"
        Me.optRes1.Size = New System.Drawing.Size(55, 18)
        Me.optRes1.TabIndex = 0
        Me.optRes1.TabStop = True
        Me.optRes1.Text = "TCP/IP"
        Me.optRes1.UseVisualStyleBackColor = True
        '
        'lblLinkLost
        '
        Me.lblLinkLost.BackColor = System.Drawing.Color.OrangeRed
        Me.lblLinkLost.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLinkLost.Location = New System.Drawing.Point(498, 114)
        Me.lblLinkLost.Name = "lblLinkLost"
        Me.lblLinkLost.Size = New System.Drawing.Size(95, 27)
        Me.lblLinkLost.TabIndex = 53
        Me.lblLinkLost.Text = "Link Lost"
        Me.lblLinkLost.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKeepAliveMsg
        '
        Me.lblKeepAliveMsg.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblKeepAliveMsg.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblKeepAliveMsg.Location = New System.Drawing.Point(498, 166)
        Me.lblKeepAliveMsg.Name = "lblKeepAliveMsg"
        Me.lblKeepAliveMsg.Size = New System.Drawing.Size(95, 27)
        Me.lblKeepAliveMsg.TabIndex = 52
        Me.lblKeepAliveMsg.Text = "KeepAlive Sent"
        Me.lblKeepAliveMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbliLinked
        '
        Me.lbliLinked.BackColor = System.Drawing.Color.ForestGreen
        Me.lbliLinked.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbliLinked.Location = New System.Drawing.Point(498, 74)
        Me.lbliLinked.Name = "lbliLinked"
        Me.lbliLinked.Size = New System.Drawing.Size(95, 27)
        Me.lbliLinked.TabIndex = 51
        Me.lbliLinked.Text = "  Inst Linked"
        Me.lbliLinked.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.LightGray
        Me.GroupBox2.Controls.Add(Me.cmdSend)
        Me.GroupBox2.Controls.Add(Me.combCmd)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 193)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(426, 53)
        Me.GroupBox2.TabIndex = 54
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Device Command"
        '
        'combCmd
        '
        Me.combCmd.FormattingEnabled = True
        Me.combCmd.Location = New System.Drawing.Point(16, 19)
        Me.combCmd.Name = "combCmd"
        Me.combCmd.Size = New System.Drawing.Size(293, 22)
        Me.combCmd.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.LightGray
        Me.GroupBox3.Controls.Add(Me.cmdRead)
        Me.GroupBox3.Controls.Add(Me.txtResults)
        Me.GroupBox3.Controls.Add(Me.ckDispAll)
        Me.GroupBox3.Controls.Add(Me.ckByteCnt)
        Me.GroupBox3.Controls.Add(Me.ckAutoQuery)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 262)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(426, 172)
        Me.GroupBox3.TabIndex = 55
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Device Response"
        '
        'txtResults
        '
        Me.txtResults.AcceptsReturn = True
        Me.txtResults.BackColor = System.Drawing.SystemColors.Window
        Me.txtResults.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResults.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.txtResults.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResults.Location = New System.Drawing.Point(14, 87)
        Me.txtResults.MaxLength = 0
        Me.txtResults.Multiline = True
        Me.txtResults.Name = "txtResults"
        Me.txtResults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResults.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtResults.Size = New System.Drawing.Size(395, 79)
        Me.txtResults.TabIndex = 4
        '
        'ckAutoQuery
        '
        Me.ckAutoQuery.AutoSize = True
        Me.ckAutoQuery.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ckAutoQuery.Location = New System.Drawing.Point(15, 18)
        Me.ckAutoQuery.Name = "ckAutoQuery"
        Me.ckAutoQuery.Size = New System.Drawing.Size(82, 18)
        Me.ckAutoQuery.TabIndex = 0
        Me.ckAutoQuery.Text = "Auto Query"
        Me.ckAutoQuery.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(659, 686)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lblLinkLost)
        Me.Controls.Add(Me.lblKeepAliveMsg)
        Me.Controls.Add(Me.lbliLinked)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.frmLoader)
        Me.Controls.Add(Me.txtRev)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.txtError)
        Me.Controls.Add(Me.DorroTo)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(62, 123)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "VISA Command Loader Program "
        CType(Me.DorroTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmLoader.ResumeLayout(False)
        Me.frmLoader.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
	Friend WithEvents frmLoader As System.Windows.Forms.GroupBox
	Friend WithEvents lblLoader As System.Windows.Forms.Label
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
	Public WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Public WithEvents cmdSave As System.Windows.Forms.Button
    Public WithEvents cmdLoadTable As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents combVRsrc As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents combDev As System.Windows.Forms.ComboBox
    Friend WithEvents cmdLinki As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents combInst As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtIPAddr As System.Windows.Forms.TextBox
    Friend WithEvents optRes3 As System.Windows.Forms.RadioButton
    Friend WithEvents optRes2 As System.Windows.Forms.RadioButton
    Friend WithEvents optRes1 As System.Windows.Forms.RadioButton
    Friend WithEvents lblLinkLost As System.Windows.Forms.Label
    Friend WithEvents lblKeepAliveMsg As System.Windows.Forms.Label
    Friend WithEvents lbliLinked As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSend As System.Windows.Forms.Button
    Friend WithEvents combCmd As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRead As System.Windows.Forms.Button
    Friend WithEvents txtResults As System.Windows.Forms.TextBox
    Friend WithEvents ckDispAll As System.Windows.Forms.CheckBox
    Friend WithEvents ckByteCnt As System.Windows.Forms.CheckBox
    Friend WithEvents ckAutoQuery As System.Windows.Forms.CheckBox
#End Region
End Class
