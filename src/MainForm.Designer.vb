Partial Class MainForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer

	Private textBox1 As System.Windows.Forms.TextBox
	Private puerto As System.IO.Ports.SerialPort
	Private cmbsel As System.Windows.Forms.ComboBox
	Private cmdcon As System.Windows.Forms.Button
	Private TextLog As System.Windows.Forms.TextBox
	Private Timer_PCARS As System.Windows.Forms.Timer
	Private Timer_ConvertData As System.Windows.Forms.Timer
	Private panel1 As System.Windows.Forms.Panel
	Private pictureBox1 As System.Windows.Forms.PictureBox
	Private label2 As System.Windows.Forms.Label
	Private StatusGame As System.Windows.Forms.Label
	Private StatusWheel As System.Windows.Forms.Label
	Private panel2 As System.Windows.Forms.Panel
	Private label3 As System.Windows.Forms.Label
	Private Timer_LFS As System.Windows.Forms.Timer
	Private textBox2 As System.Windows.Forms.TextBox
	Private textBox3 As System.Windows.Forms.TextBox
	Private checkLog As System.Windows.Forms.CheckBox
	Private Timer_CodemGen As System.Windows.Forms.Timer
	Private listGames As System.Windows.Forms.ComboBox
	Private buttonStart As System.Windows.Forms.Button
	Private Timer_AC_Phys As System.Windows.Forms.Timer
	Private Timer_AC_Sta As System.Windows.Forms.Timer
	Private Timer_AC_Grap As System.Windows.Forms.Timer
	Private checkFullLog As System.Windows.Forms.CheckBox
	Private checkAuto As System.Windows.Forms.CheckBox
	Private panel3 As System.Windows.Forms.Panel
	Private Timer_AutoMode As System.Windows.Forms.Timer
	Private Timer_iRacing As System.Windows.Forms.Timer
	Private Timer_PCARS2 As System.Windows.Forms.Timer
	Private Timer_F12016 As System.Windows.Forms.Timer
	Private puerto2 As System.IO.Ports.SerialPort
	Private panel4 As System.Windows.Forms.Panel
	Private cmdcontaco As System.Windows.Forms.Button
	Private cmbcomtaco As System.Windows.Forms.ComboBox
	Private StatusTaco As System.Windows.Forms.Label
	Private label4 As System.Windows.Forms.Label
	Private label1 As System.Windows.Forms.Label
	Private BtTest As System.Windows.Forms.Button
	Private TbTestRPM As System.Windows.Forms.TextBox
	Private LB As System.Windows.Forms.Label
	Private TbTestMaxRPM As System.Windows.Forms.TextBox
	Private panel5 As System.Windows.Forms.Panel
	Private label5 As System.Windows.Forms.Label
	Private StatusTFT As System.Windows.Forms.Label
	Private cmdcondis As System.Windows.Forms.Button
	Private cmbcomdis As System.Windows.Forms.ComboBox
	Private LBLoading As System.Windows.Forms.Label
	Private TbTestSpeed As System.Windows.Forms.TextBox
	Private label7 As System.Windows.Forms.Label
	Private TbTestGear As System.Windows.Forms.TextBox
	Private label8 As System.Windows.Forms.Label
	Private TimerCOM_D1 As System.Windows.Forms.Timer
	Private TimerCOM_D2 As System.Windows.Forms.Timer
	Private TimerCOM_T1 As System.Windows.Forms.Timer
	Private puerto3 As System.IO.Ports.SerialPort
	Private button1 As System.Windows.Forms.Button
	Private TimerCOM_D2LOW As System.Windows.Forms.Timer
	Private Timer_rFactor2 As System.Windows.Forms.Timer
	Private Timer_rFactor2_SC As System.Windows.Forms.Timer

	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
		Me.textBox1 = New System.Windows.Forms.TextBox()
		Me.puerto = New System.IO.Ports.SerialPort(Me.components)
		Me.cmbsel = New System.Windows.Forms.ComboBox()
		Me.cmdcon = New System.Windows.Forms.Button()
		Me.TextLog = New System.Windows.Forms.TextBox()
		Me.Timer_PCARS = New System.Windows.Forms.Timer(Me.components)
		Me.Timer_ConvertData = New System.Windows.Forms.Timer(Me.components)
		Me.panel1 = New System.Windows.Forms.Panel()
		Me.pictureBox1 = New System.Windows.Forms.PictureBox()
		Me.label2 = New System.Windows.Forms.Label()
		Me.StatusGame = New System.Windows.Forms.Label()
		Me.StatusWheel = New System.Windows.Forms.Label()
		Me.panel2 = New System.Windows.Forms.Panel()
		Me.label3 = New System.Windows.Forms.Label()
		Me.Timer_LFS = New System.Windows.Forms.Timer(Me.components)
		Me.textBox2 = New System.Windows.Forms.TextBox()
		Me.textBox3 = New System.Windows.Forms.TextBox()
		Me.checkLog = New System.Windows.Forms.CheckBox()
		Me.Timer_CodemGen = New System.Windows.Forms.Timer(Me.components)
		Me.listGames = New System.Windows.Forms.ComboBox()
		Me.buttonStart = New System.Windows.Forms.Button()
		Me.Timer_AC_Phys = New System.Windows.Forms.Timer(Me.components)
		Me.Timer_AC_Sta = New System.Windows.Forms.Timer(Me.components)
		Me.Timer_AC_Grap = New System.Windows.Forms.Timer(Me.components)
		Me.checkFullLog = New System.Windows.Forms.CheckBox()
		Me.checkAuto = New System.Windows.Forms.CheckBox()
		Me.panel3 = New System.Windows.Forms.Panel()
		Me.Timer_AutoMode = New System.Windows.Forms.Timer(Me.components)
		Me.Timer_iRacing = New System.Windows.Forms.Timer(Me.components)
		Me.Timer_PCARS2 = New System.Windows.Forms.Timer(Me.components)
		Me.Timer_F12016 = New System.Windows.Forms.Timer(Me.components)
		Me.puerto2 = New System.IO.Ports.SerialPort(Me.components)
		Me.panel4 = New System.Windows.Forms.Panel()
		Me.cmdcontaco = New System.Windows.Forms.Button()
		Me.cmbcomtaco = New System.Windows.Forms.ComboBox()
		Me.StatusTaco = New System.Windows.Forms.Label()
		Me.label4 = New System.Windows.Forms.Label()
		Me.label1 = New System.Windows.Forms.Label()
		Me.BtTest = New System.Windows.Forms.Button()
		Me.TbTestRPM = New System.Windows.Forms.TextBox()
		Me.LB = New System.Windows.Forms.Label()
		Me.TbTestMaxRPM = New System.Windows.Forms.TextBox()
		Me.panel5 = New System.Windows.Forms.Panel()
		Me.label5 = New System.Windows.Forms.Label()
		Me.StatusTFT = New System.Windows.Forms.Label()
		Me.cmdcondis = New System.Windows.Forms.Button()
		Me.cmbcomdis = New System.Windows.Forms.ComboBox()
		Me.LBLoading = New System.Windows.Forms.Label()
		Me.TbTestSpeed = New System.Windows.Forms.TextBox()
		Me.label7 = New System.Windows.Forms.Label()
		Me.TbTestGear = New System.Windows.Forms.TextBox()
		Me.label8 = New System.Windows.Forms.Label()
		Me.TimerCOM_D1 = New System.Windows.Forms.Timer(Me.components)
		Me.TimerCOM_D2 = New System.Windows.Forms.Timer(Me.components)
		Me.TimerCOM_T1 = New System.Windows.Forms.Timer(Me.components)
		Me.puerto3 = New System.IO.Ports.SerialPort(Me.components)
		Me.button1 = New System.Windows.Forms.Button()
		Me.TimerCOM_D2LOW = New System.Windows.Forms.Timer(Me.components)
		Me.Timer_rFactor2 = New System.Windows.Forms.Timer(Me.components)
		Me.Timer_rFactor2_SC = New System.Windows.Forms.Timer(Me.components)
		Me.panel1.SuspendLayout()
		CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.panel2.SuspendLayout()
		Me.panel3.SuspendLayout()
		Me.panel4.SuspendLayout()
		Me.panel5.SuspendLayout()
		Me.SuspendLayout()
		'
		'textBox1
		'
		Me.textBox1.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.textBox1.Location = New System.Drawing.Point(594, 2)
		Me.textBox1.Multiline = True
		Me.textBox1.Name = "textBox1"
		Me.textBox1.Size = New System.Drawing.Size(317, 592)
		Me.textBox1.TabIndex = 1
		Me.textBox1.Text = "Game data log"
		'
		'puerto
		'
		Me.puerto.BaudRate = 57600
		Me.puerto.DtrEnable = True
		Me.puerto.ReadTimeout = 1000
		Me.puerto.WriteTimeout = 1000
		'
		'cmbsel
		'
		Me.cmbsel.FormattingEnabled = True
		Me.cmbsel.Location = New System.Drawing.Point(3, 23)
		Me.cmbsel.Name = "cmbsel"
		Me.cmbsel.Size = New System.Drawing.Size(72, 21)
		Me.cmbsel.TabIndex = 6
		'
		'cmdcon
		'
		Me.cmdcon.Location = New System.Drawing.Point(81, 23)
		Me.cmdcon.Name = "cmdcon"
		Me.cmdcon.Size = New System.Drawing.Size(76, 21)
		Me.cmdcon.TabIndex = 7
		Me.cmdcon.Text = "Connect"
		Me.cmdcon.UseVisualStyleBackColor = True
		AddHandler Me.cmdcon.Click, AddressOf Me.CmdconClick
		'
		'TextLog
		'
		Me.TextLog.Location = New System.Drawing.Point(12, 371)
		Me.TextLog.Multiline = True
		Me.TextLog.Name = "TextLog"
		Me.TextLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.TextLog.Size = New System.Drawing.Size(249, 90)
		Me.TextLog.TabIndex = 8
		'
		'Timer_PCARS
		'
		AddHandler Me.Timer_PCARS.Tick, AddressOf Me.Timer_PCARSTick
		'
		'Timer_ConvertData
		'
		AddHandler Me.Timer_ConvertData.Tick, AddressOf Me.Timer_ConvertDataTick
		'
		'panel1
		'
		Me.panel1.BackColor = System.Drawing.Color.Black
		Me.panel1.Controls.Add(Me.pictureBox1)
		Me.panel1.Location = New System.Drawing.Point(12, 12)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(249, 62)
		Me.panel1.TabIndex = 14
		'
		'pictureBox1
		'
		Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
		Me.pictureBox1.Location = New System.Drawing.Point(68, 3)
		Me.pictureBox1.Name = "pictureBox1"
		Me.pictureBox1.Size = New System.Drawing.Size(100, 59)
		Me.pictureBox1.TabIndex = 0
		Me.pictureBox1.TabStop = False
		'
		'label2
		'
		Me.label2.Location = New System.Drawing.Point(122, 98)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(128, 19)
		Me.label2.TabIndex = 15
		Me.label2.Text = "Disconnected from game"
		'
		'StatusGame
		'
		Me.StatusGame.BackColor = System.Drawing.Color.Red
		Me.StatusGame.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.StatusGame.Location = New System.Drawing.Point(102, 98)
		Me.StatusGame.Name = "StatusGame"
		Me.StatusGame.Size = New System.Drawing.Size(22, 16)
		Me.StatusGame.TabIndex = 16
		'
		'StatusWheel
		'
		Me.StatusWheel.BackColor = System.Drawing.Color.Red
		Me.StatusWheel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.StatusWheel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.StatusWheel.ForeColor = System.Drawing.Color.White
		Me.StatusWheel.Location = New System.Drawing.Point(163, -1)
		Me.StatusWheel.Name = "StatusWheel"
		Me.StatusWheel.Size = New System.Drawing.Size(85, 49)
		Me.StatusWheel.TabIndex = 17
		Me.StatusWheel.Text = "Not found"
		Me.StatusWheel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'panel2
		'
		Me.panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.panel2.Controls.Add(Me.label3)
		Me.panel2.Controls.Add(Me.StatusWheel)
		Me.panel2.Controls.Add(Me.cmdcon)
		Me.panel2.Controls.Add(Me.cmbsel)
		Me.panel2.Location = New System.Drawing.Point(12, 207)
		Me.panel2.Name = "panel2"
		Me.panel2.Size = New System.Drawing.Size(249, 49)
		Me.panel2.TabIndex = 19
		'
		'label3
		'
		Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label3.Location = New System.Drawing.Point(-1, 1)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(158, 19)
		Me.label3.TabIndex = 19
		Me.label3.Text = "Dashboard D1, D3, D4"
		Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Timer_LFS
		'
		AddHandler Me.Timer_LFS.Tick, AddressOf Me.Timer_LFSTick
		'
		'textBox2
		'
		Me.textBox2.Location = New System.Drawing.Point(279, 32)
		Me.textBox2.Multiline = True
		Me.textBox2.Name = "textBox2"
		Me.textBox2.Size = New System.Drawing.Size(295, 323)
		Me.textBox2.TabIndex = 20
		Me.textBox2.Text = "Application log" & vbCrLf
		'
		'textBox3
		'
		Me.textBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.textBox3.Location = New System.Drawing.Point(917, 2)
		Me.textBox3.Multiline = True
		Me.textBox3.Name = "textBox3"
		Me.textBox3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.textBox3.Size = New System.Drawing.Size(458, 592)
		Me.textBox3.TabIndex = 21
		'
		'checkLog
		'
		Me.checkLog.Location = New System.Drawing.Point(188, 461)
		Me.checkLog.Name = "checkLog"
		Me.checkLog.Size = New System.Drawing.Size(78, 24)
		Me.checkLog.TabIndex = 22
		Me.checkLog.Text = "Debug tool"
		Me.checkLog.UseVisualStyleBackColor = True
		AddHandler Me.checkLog.CheckedChanged, AddressOf Me.CheckLogCheckedChanged
		'
		'Timer_CodemGen
		'
		AddHandler Me.Timer_CodemGen.Tick, AddressOf Me.Timer_CodemGenTick
		'
		'listGames
		'
		Me.listGames.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.listGames.FormattingEnabled = True
		Me.listGames.Items.AddRange(New Object() {"Assetto Corsa", "Dirt Rally", "F1 2012", "F1 2013", "F1 2016", "iRacing", "Live For Speed", "Project Cars", "Project Cars 2", "rFactor 2"})
		Me.listGames.Location = New System.Drawing.Point(3, 3)
		Me.listGames.Name = "listGames"
		Me.listGames.Size = New System.Drawing.Size(241, 37)
		Me.listGames.TabIndex = 25
		Me.listGames.Text = "Select game..."
		AddHandler Me.listGames.SelectedIndexChanged, AddressOf Me.ListGamesSelectedIndexChanged
		'
		'buttonStart
		'
		Me.buttonStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.buttonStart.Location = New System.Drawing.Point(3, 46)
		Me.buttonStart.Name = "buttonStart"
		Me.buttonStart.Size = New System.Drawing.Size(241, 42)
		Me.buttonStart.TabIndex = 26
		Me.buttonStart.Text = "Start"
		Me.buttonStart.UseVisualStyleBackColor = True
		AddHandler Me.buttonStart.Click, AddressOf Me.ButtonStartClick
		'
		'Timer_AC_Phys
		'
		AddHandler Me.Timer_AC_Phys.Tick, AddressOf Me.Timer_AC_PhysTick
		'
		'Timer_AC_Sta
		'
		AddHandler Me.Timer_AC_Sta.Tick, AddressOf Me.Timer_AC_StaTick
		'
		'Timer_AC_Grap
		'
		AddHandler Me.Timer_AC_Grap.Tick, AddressOf Me.Timer_AC_GrapTick
		'
		'checkFullLog
		'
		Me.checkFullLog.Enabled = False
		Me.checkFullLog.Location = New System.Drawing.Point(279, 7)
		Me.checkFullLog.Name = "checkFullLog"
		Me.checkFullLog.Size = New System.Drawing.Size(144, 24)
		Me.checkFullLog.TabIndex = 27
		Me.checkFullLog.Text = "Full Log (this causes lag)"
		Me.checkFullLog.UseVisualStyleBackColor = True
		AddHandler Me.checkFullLog.CheckedChanged, AddressOf Me.CheckFullLogCheckedChanged
		'
		'checkAuto
		'
		Me.checkAuto.Checked = True
		Me.checkAuto.CheckState = System.Windows.Forms.CheckState.Checked
		Me.checkAuto.Location = New System.Drawing.Point(4, 94)
		Me.checkAuto.Name = "checkAuto"
		Me.checkAuto.Size = New System.Drawing.Size(103, 24)
		Me.checkAuto.TabIndex = 28
		Me.checkAuto.Text = "Automatic mode"
		Me.checkAuto.UseVisualStyleBackColor = True
		AddHandler Me.checkAuto.CheckedChanged, AddressOf Me.CheckAutoCheckedChanged
		'
		'panel3
		'
		Me.panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.panel3.Controls.Add(Me.StatusGame)
		Me.panel3.Controls.Add(Me.listGames)
		Me.panel3.Controls.Add(Me.buttonStart)
		Me.panel3.Controls.Add(Me.checkAuto)
		Me.panel3.Controls.Add(Me.label2)
		Me.panel3.Location = New System.Drawing.Point(12, 80)
		Me.panel3.Name = "panel3"
		Me.panel3.Size = New System.Drawing.Size(249, 121)
		Me.panel3.TabIndex = 30
		'
		'Timer_AutoMode
		'
		Me.Timer_AutoMode.Interval = 5000
		AddHandler Me.Timer_AutoMode.Tick, AddressOf Me.Timer_AutoModeTick
		'
		'Timer_iRacing
		'
		AddHandler Me.Timer_iRacing.Tick, AddressOf Me.Timer_iRacingTick
		'
		'Timer_PCARS2
		'
		AddHandler Me.Timer_PCARS2.Tick, AddressOf Me.Timer_PCARS2Tick
		'
		'Timer_F12016
		'
		AddHandler Me.Timer_F12016.Tick, AddressOf Me.Timer_F12016Tick
		'
		'puerto2
		'
		Me.puerto2.BaudRate = 57600
		Me.puerto2.DtrEnable = True
		Me.puerto2.ReadTimeout = 1000
		Me.puerto2.WriteTimeout = 1000
		'
		'panel4
		'
		Me.panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.panel4.Controls.Add(Me.cmdcontaco)
		Me.panel4.Controls.Add(Me.cmbcomtaco)
		Me.panel4.Controls.Add(Me.StatusTaco)
		Me.panel4.Controls.Add(Me.label4)
		Me.panel4.Location = New System.Drawing.Point(12, 317)
		Me.panel4.Name = "panel4"
		Me.panel4.Size = New System.Drawing.Size(249, 48)
		Me.panel4.TabIndex = 32
		'
		'cmdcontaco
		'
		Me.cmdcontaco.Location = New System.Drawing.Point(81, 21)
		Me.cmdcontaco.Name = "cmdcontaco"
		Me.cmdcontaco.Size = New System.Drawing.Size(76, 21)
		Me.cmdcontaco.TabIndex = 8
		Me.cmdcontaco.Text = "Connect"
		Me.cmdcontaco.UseVisualStyleBackColor = True
		AddHandler Me.cmdcontaco.Click, AddressOf Me.CmdcontacoClick
		'
		'cmbcomtaco
		'
		Me.cmbcomtaco.FormattingEnabled = True
		Me.cmbcomtaco.Location = New System.Drawing.Point(4, 20)
		Me.cmbcomtaco.Name = "cmbcomtaco"
		Me.cmbcomtaco.Size = New System.Drawing.Size(71, 21)
		Me.cmbcomtaco.TabIndex = 7
		'
		'StatusTaco
		'
		Me.StatusTaco.BackColor = System.Drawing.Color.Red
		Me.StatusTaco.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.StatusTaco.ForeColor = System.Drawing.Color.White
		Me.StatusTaco.Location = New System.Drawing.Point(163, 0)
		Me.StatusTaco.Name = "StatusTaco"
		Me.StatusTaco.Size = New System.Drawing.Size(85, 47)
		Me.StatusTaco.TabIndex = 18
		Me.StatusTaco.Text = "Not found"
		Me.StatusTaco.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'label4
		'
		Me.label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label4.Location = New System.Drawing.Point(-1, 1)
		Me.label4.Name = "label4"
		Me.label4.Size = New System.Drawing.Size(146, 17)
		Me.label4.TabIndex = 0
		Me.label4.Text = "Tachometer TOMY T1"
		Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'label1
		'
		Me.label1.Location = New System.Drawing.Point(279, 436)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(79, 17)
		Me.label1.TabIndex = 34
		Me.label1.Text = "RPM"
		Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'BtTest
		'
		Me.BtTest.Location = New System.Drawing.Point(481, 361)
		Me.BtTest.Name = "BtTest"
		Me.BtTest.Size = New System.Drawing.Size(93, 23)
		Me.BtTest.TabIndex = 35
		Me.BtTest.Text = "Test D1 and T1"
		Me.BtTest.UseVisualStyleBackColor = True
		AddHandler Me.BtTest.Click, AddressOf Me.BtTestClick
		'
		'TbTestRPM
		'
		Me.TbTestRPM.Location = New System.Drawing.Point(341, 433)
		Me.TbTestRPM.Name = "TbTestRPM"
		Me.TbTestRPM.Size = New System.Drawing.Size(100, 20)
		Me.TbTestRPM.TabIndex = 36
		Me.TbTestRPM.Text = "07221"
		'
		'LB
		'
		Me.LB.Location = New System.Drawing.Point(279, 409)
		Me.LB.Name = "LB"
		Me.LB.Size = New System.Drawing.Size(100, 21)
		Me.LB.TabIndex = 37
		Me.LB.Text = "MaxRPM"
		Me.LB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'TbTestMaxRPM
		'
		Me.TbTestMaxRPM.Location = New System.Drawing.Point(341, 409)
		Me.TbTestMaxRPM.Name = "TbTestMaxRPM"
		Me.TbTestMaxRPM.Size = New System.Drawing.Size(100, 20)
		Me.TbTestMaxRPM.TabIndex = 38
		Me.TbTestMaxRPM.Text = "08000"
		'
		'panel5
		'
		Me.panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.panel5.Controls.Add(Me.label5)
		Me.panel5.Controls.Add(Me.StatusTFT)
		Me.panel5.Controls.Add(Me.cmdcondis)
		Me.panel5.Controls.Add(Me.cmbcomdis)
		Me.panel5.Location = New System.Drawing.Point(12, 262)
		Me.panel5.Name = "panel5"
		Me.panel5.Size = New System.Drawing.Size(249, 49)
		Me.panel5.TabIndex = 39
		'
		'label5
		'
		Me.label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label5.Location = New System.Drawing.Point(-1, 1)
		Me.label5.Name = "label5"
		Me.label5.Size = New System.Drawing.Size(158, 19)
		Me.label5.TabIndex = 19
		Me.label5.Text = "Dashboard TOMY D2"
		Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'StatusTFT
		'
		Me.StatusTFT.BackColor = System.Drawing.Color.Red
		Me.StatusTFT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.StatusTFT.ForeColor = System.Drawing.Color.White
		Me.StatusTFT.Location = New System.Drawing.Point(163, 0)
		Me.StatusTFT.Name = "StatusTFT"
		Me.StatusTFT.Size = New System.Drawing.Size(85, 48)
		Me.StatusTFT.TabIndex = 17
		Me.StatusTFT.Text = "Not found"
		Me.StatusTFT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'cmdcondis
		'
		Me.cmdcondis.Location = New System.Drawing.Point(81, 23)
		Me.cmdcondis.Name = "cmdcondis"
		Me.cmdcondis.Size = New System.Drawing.Size(76, 21)
		Me.cmdcondis.TabIndex = 7
		Me.cmdcondis.Text = "Connect"
		Me.cmdcondis.UseVisualStyleBackColor = True
		AddHandler Me.cmdcondis.Click, AddressOf Me.CmdcondisClick
		'
		'cmbcomdis
		'
		Me.cmbcomdis.FormattingEnabled = True
		Me.cmbcomdis.Location = New System.Drawing.Point(3, 23)
		Me.cmbcomdis.Name = "cmbcomdis"
		Me.cmbcomdis.Size = New System.Drawing.Size(72, 21)
		Me.cmbcomdis.TabIndex = 6
		'
		'LBLoading
		'
		Me.LBLoading.BackColor = System.Drawing.SystemColors.Control
		Me.LBLoading.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LBLoading.Cursor = System.Windows.Forms.Cursors.AppStarting
		Me.LBLoading.Location = New System.Drawing.Point(12, 12)
		Me.LBLoading.Name = "LBLoading"
		Me.LBLoading.Size = New System.Drawing.Size(249, 62)
		Me.LBLoading.TabIndex = 40
		Me.LBLoading.Text = "Loading..."
		Me.LBLoading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'TbTestSpeed
		'
		Me.TbTestSpeed.Location = New System.Drawing.Point(341, 361)
		Me.TbTestSpeed.Name = "TbTestSpeed"
		Me.TbTestSpeed.Size = New System.Drawing.Size(100, 20)
		Me.TbTestSpeed.TabIndex = 42
		Me.TbTestSpeed.Text = "125"
		'
		'label7
		'
		Me.label7.Location = New System.Drawing.Point(279, 361)
		Me.label7.Name = "label7"
		Me.label7.Size = New System.Drawing.Size(100, 21)
		Me.label7.TabIndex = 41
		Me.label7.Text = "Speed"
		Me.label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'TbTestGear
		'
		Me.TbTestGear.Location = New System.Drawing.Point(341, 385)
		Me.TbTestGear.Name = "TbTestGear"
		Me.TbTestGear.Size = New System.Drawing.Size(100, 20)
		Me.TbTestGear.TabIndex = 44
		Me.TbTestGear.Text = "3"
		'
		'label8
		'
		Me.label8.Location = New System.Drawing.Point(279, 385)
		Me.label8.Name = "label8"
		Me.label8.Size = New System.Drawing.Size(100, 21)
		Me.label8.TabIndex = 43
		Me.label8.Text = "Gear"
		Me.label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'TimerCOM_D1
		'
		AddHandler Me.TimerCOM_D1.Tick, AddressOf Me.TimerCOM_D1Tick
		'
		'TimerCOM_D2
		'
		AddHandler Me.TimerCOM_D2.Tick, AddressOf Me.TimerCOM_D2Tick
		'
		'TimerCOM_T1
		'
		AddHandler Me.TimerCOM_T1.Tick, AddressOf Me.TimerCOM_T1Tick
		'
		'puerto3
		'
		Me.puerto3.BaudRate = 115200
		Me.puerto3.DtrEnable = True
		Me.puerto3.ReadTimeout = 1000
		Me.puerto3.WriteTimeout = 100
		'
		'button1
		'
		Me.button1.Location = New System.Drawing.Point(481, 390)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(93, 23)
		Me.button1.TabIndex = 45
		Me.button1.Text = "Test D2"
		Me.button1.UseVisualStyleBackColor = True
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'TimerCOM_D2LOW
		'
		Me.TimerCOM_D2LOW.Interval = 1000
		AddHandler Me.TimerCOM_D2LOW.Tick, AddressOf Me.TimerCOM_D2LOWTick
		'
		'Timer_rFactor2
		'
		AddHandler Me.Timer_rFactor2.Tick, AddressOf Me.Timer_rFactor2Tick
		'
		'Timer_rFactor2_SC
		'
		AddHandler Me.Timer_rFactor2_SC.Tick, AddressOf Me.Timer_rFactor2_SCTick
		'
		'MainForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1377, 597)
		Me.Controls.Add(Me.textBox2)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.TbTestGear)
		Me.Controls.Add(Me.label8)
		Me.Controls.Add(Me.TbTestSpeed)
		Me.Controls.Add(Me.label7)
		Me.Controls.Add(Me.LBLoading)
		Me.Controls.Add(Me.panel5)
		Me.Controls.Add(Me.TbTestMaxRPM)
		Me.Controls.Add(Me.LB)
		Me.Controls.Add(Me.TbTestRPM)
		Me.Controls.Add(Me.BtTest)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.panel4)
		Me.Controls.Add(Me.checkLog)
		Me.Controls.Add(Me.panel3)
		Me.Controls.Add(Me.checkFullLog)
		Me.Controls.Add(Me.textBox3)
		Me.Controls.Add(Me.panel2)
		Me.Controls.Add(Me.panel1)
		Me.Controls.Add(Me.TextLog)
		Me.Controls.Add(Me.textBox1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.Name = "MainForm"
		Me.Text = "EvvaNix 1.18"
		Me.panel1.ResumeLayout(False)
		CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.panel2.ResumeLayout(False)
		Me.panel3.ResumeLayout(False)
		Me.panel4.ResumeLayout(False)
		Me.panel5.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
End Class
