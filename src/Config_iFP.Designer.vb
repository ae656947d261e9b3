<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Config_iFP
	Inherits System.Windows.Forms.Form
	
	'Form reemplaza a Dispose para limpiar la lista de componentes.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'Requerido por el Diseñador de Windows Forms
	Private components As System.ComponentModel.IContainer
	
	'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
	'Se puede modificar usando el Diseñador de Windows Forms.  
	'No lo modifique con el editor de código.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.trackBar1 = New System.Windows.Forms.TrackBar()
		Me.trackBar2 = New System.Windows.Forms.TrackBar()
		Me.timer_SearchCOM = New System.Windows.Forms.Timer(Me.components)
		Me.puertobuscar = New System.IO.Ports.SerialPort(Me.components)
		Me.puerto = New System.IO.Ports.SerialPort(Me.components)
		Me.label1 = New System.Windows.Forms.Label()
		Me.trackBar3 = New System.Windows.Forms.TrackBar()
		Me.label2 = New System.Windows.Forms.Label()
		Me.label3 = New System.Windows.Forms.Label()
		Me.ValRightRear_R = New System.Windows.Forms.TextBox()
		Me.ValRightRear_G = New System.Windows.Forms.TextBox()
		Me.ValRightRear_B = New System.Windows.Forms.TextBox()
		Me.trackBar4 = New System.Windows.Forms.TrackBar()
		Me.trackBar5 = New System.Windows.Forms.TrackBar()
		Me.trackBar6 = New System.Windows.Forms.TrackBar()
		Me.label4 = New System.Windows.Forms.Label()
		Me.label5 = New System.Windows.Forms.Label()
		Me.label6 = New System.Windows.Forms.Label()
		Me.ValLeftRear_B = New System.Windows.Forms.TextBox()
		Me.ValLeftRear_G = New System.Windows.Forms.TextBox()
		Me.ValLeftRear_R = New System.Windows.Forms.TextBox()
		Me.SaveAmaRightRear = New System.Windows.Forms.Button()
		Me.SaveAzulRightRear = New System.Windows.Forms.Button()
		Me.SaveRojoRightRear = New System.Windows.Forms.Button()
		Me.SaveVerdeRightRear = New System.Windows.Forms.Button()
		Me.SaveVerdeLeftRear = New System.Windows.Forms.Button()
		Me.SaveRojoLeftRear = New System.Windows.Forms.Button()
		Me.SaveAzulLeftRear = New System.Windows.Forms.Button()
		Me.SaveAmaLeftRear = New System.Windows.Forms.Button()
		Me.label7 = New System.Windows.Forms.Label()
		Me.label8 = New System.Windows.Forms.Label()
		Me.LoadVerdeLeftRear = New System.Windows.Forms.Button()
		Me.LoadRojoLeftRear = New System.Windows.Forms.Button()
		Me.LoadAzulLeftRear = New System.Windows.Forms.Button()
		Me.LoadBlanRightRear = New System.Windows.Forms.Button()
		Me.LoadRojoRightRear = New System.Windows.Forms.Button()
		Me.LoadAzulRightRear = New System.Windows.Forms.Button()
		Me.LoadAmaRightRear = New System.Windows.Forms.Button()
		Me.LoadVerdeRightRear = New System.Windows.Forms.Button()
		Me.SaveBlanRightRear = New System.Windows.Forms.Button()
		Me.LoadBlancoLeftRear = New System.Windows.Forms.Button()
		Me.SaveBlanLeftRear = New System.Windows.Forms.Button()
		Me.LoadAmaLeftRear = New System.Windows.Forms.Button()
		Me.LogCFGiFP = New System.Windows.Forms.TextBox()
		CType(Me.trackBar1,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.trackBar2,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.trackBar3,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.trackBar4,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.trackBar5,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.trackBar6,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SuspendLayout
		'
		'trackBar1
		'
		Me.trackBar1.LargeChange = 1
		Me.trackBar1.Location = New System.Drawing.Point(583, 56)
		Me.trackBar1.Maximum = 100
		Me.trackBar1.Name = "trackBar1"
		Me.trackBar1.Size = New System.Drawing.Size(351, 45)
		Me.trackBar1.TabIndex = 0
		AddHandler Me.trackBar1.Scroll, AddressOf Me.TrackBar1Scroll
		'
		'trackBar2
		'
		Me.trackBar2.LargeChange = 1
		Me.trackBar2.Location = New System.Drawing.Point(583, 107)
		Me.trackBar2.Maximum = 100
		Me.trackBar2.Name = "trackBar2"
		Me.trackBar2.Size = New System.Drawing.Size(351, 45)
		Me.trackBar2.TabIndex = 1
		AddHandler Me.trackBar2.Scroll, AddressOf Me.TrackBar2Scroll
		'
		'timer_SearchCOM
		'
		AddHandler Me.timer_SearchCOM.Tick, AddressOf Me.Timer_SearchCOMTick
		'
		'puertobuscar
		'
		Me.puertobuscar.BaudRate = 115200
		Me.puertobuscar.DtrEnable = true
		' Under Mono, ReadExisting waits for data when none has arrived; this bounds the wait on a
		' port where no device answers.
		Me.puertobuscar.ReadTimeout = 100
		'
		'puerto
		'
		Me.puerto.BaudRate = 115200
		Me.puerto.DtrEnable = true
		'
		'label1
		'
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label1.Location = New System.Drawing.Point(528, 59)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(58, 23)
		Me.label1.TabIndex = 2
		Me.label1.Text = "RED"
		'
		'trackBar3
		'
		Me.trackBar3.LargeChange = 1
		Me.trackBar3.Location = New System.Drawing.Point(583, 158)
		Me.trackBar3.Maximum = 100
		Me.trackBar3.Name = "trackBar3"
		Me.trackBar3.Size = New System.Drawing.Size(351, 45)
		Me.trackBar3.TabIndex = 3
		AddHandler Me.trackBar3.Scroll, AddressOf Me.TrackBar3Scroll
		'
		'label2
		'
		Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label2.Location = New System.Drawing.Point(528, 112)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(58, 23)
		Me.label2.TabIndex = 4
		Me.label2.Text = "GREEN"
		'
		'label3
		'
		Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label3.Location = New System.Drawing.Point(528, 162)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(58, 23)
		Me.label3.TabIndex = 5
		Me.label3.Text = "BLUE"
		'
		'ValRightRear_R
		'
		Me.ValRightRear_R.Enabled = false
		Me.ValRightRear_R.Location = New System.Drawing.Point(940, 62)
		Me.ValRightRear_R.Name = "ValRightRear_R"
		Me.ValRightRear_R.Size = New System.Drawing.Size(60, 20)
		Me.ValRightRear_R.TabIndex = 6
		Me.ValRightRear_R.Text = "0"
		'
		'ValRightRear_G
		'
		Me.ValRightRear_G.Enabled = false
		Me.ValRightRear_G.Location = New System.Drawing.Point(940, 115)
		Me.ValRightRear_G.Name = "ValRightRear_G"
		Me.ValRightRear_G.Size = New System.Drawing.Size(60, 20)
		Me.ValRightRear_G.TabIndex = 7
		Me.ValRightRear_G.Text = "0"
		'
		'ValRightRear_B
		'
		Me.ValRightRear_B.Enabled = false
		Me.ValRightRear_B.Location = New System.Drawing.Point(940, 165)
		Me.ValRightRear_B.Name = "ValRightRear_B"
		Me.ValRightRear_B.Size = New System.Drawing.Size(60, 20)
		Me.ValRightRear_B.TabIndex = 8
		Me.ValRightRear_B.Text = "0"
		'
		'trackBar4
		'
		Me.trackBar4.LargeChange = 1
		Me.trackBar4.Location = New System.Drawing.Point(75, 56)
		Me.trackBar4.Maximum = 100
		Me.trackBar4.Name = "trackBar4"
		Me.trackBar4.Size = New System.Drawing.Size(351, 45)
		Me.trackBar4.TabIndex = 9
		AddHandler Me.trackBar4.Scroll, AddressOf Me.TrackBar4Scroll
		'
		'trackBar5
		'
		Me.trackBar5.LargeChange = 1
		Me.trackBar5.Location = New System.Drawing.Point(75, 107)
		Me.trackBar5.Maximum = 100
		Me.trackBar5.Name = "trackBar5"
		Me.trackBar5.Size = New System.Drawing.Size(351, 45)
		Me.trackBar5.TabIndex = 10
		AddHandler Me.trackBar5.Scroll, AddressOf Me.TrackBar5Scroll
		'
		'trackBar6
		'
		Me.trackBar6.LargeChange = 1
		Me.trackBar6.Location = New System.Drawing.Point(75, 158)
		Me.trackBar6.Maximum = 100
		Me.trackBar6.Name = "trackBar6"
		Me.trackBar6.Size = New System.Drawing.Size(351, 45)
		Me.trackBar6.TabIndex = 11
		AddHandler Me.trackBar6.Scroll, AddressOf Me.TrackBar6Scroll
		'
		'label4
		'
		Me.label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label4.Location = New System.Drawing.Point(20, 160)
		Me.label4.Name = "label4"
		Me.label4.Size = New System.Drawing.Size(58, 23)
		Me.label4.TabIndex = 14
		Me.label4.Text = "BLUE"
		'
		'label5
		'
		Me.label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label5.Location = New System.Drawing.Point(20, 111)
		Me.label5.Name = "label5"
		Me.label5.Size = New System.Drawing.Size(58, 23)
		Me.label5.TabIndex = 13
		Me.label5.Text = "GREEN"
		'
		'label6
		'
		Me.label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label6.Location = New System.Drawing.Point(20, 60)
		Me.label6.Name = "label6"
		Me.label6.Size = New System.Drawing.Size(58, 23)
		Me.label6.TabIndex = 12
		Me.label6.Text = "RED"
		'
		'ValLeftRear_B
		'
		Me.ValLeftRear_B.Enabled = false
		Me.ValLeftRear_B.Location = New System.Drawing.Point(432, 163)
		Me.ValLeftRear_B.Name = "ValLeftRear_B"
		Me.ValLeftRear_B.Size = New System.Drawing.Size(60, 20)
		Me.ValLeftRear_B.TabIndex = 17
		Me.ValLeftRear_B.Text = "0"
		'
		'ValLeftRear_G
		'
		Me.ValLeftRear_G.Enabled = false
		Me.ValLeftRear_G.Location = New System.Drawing.Point(432, 113)
		Me.ValLeftRear_G.Name = "ValLeftRear_G"
		Me.ValLeftRear_G.Size = New System.Drawing.Size(60, 20)
		Me.ValLeftRear_G.TabIndex = 16
		Me.ValLeftRear_G.Text = "0"
		'
		'ValLeftRear_R
		'
		Me.ValLeftRear_R.Enabled = false
		Me.ValLeftRear_R.Location = New System.Drawing.Point(432, 60)
		Me.ValLeftRear_R.Name = "ValLeftRear_R"
		Me.ValLeftRear_R.Size = New System.Drawing.Size(60, 20)
		Me.ValLeftRear_R.TabIndex = 15
		Me.ValLeftRear_R.Text = "0"
		'
		'SaveAmaRightRear
		'
		Me.SaveAmaRightRear.Location = New System.Drawing.Point(527, 239)
		Me.SaveAmaRightRear.Name = "SaveAmaRightRear"
		Me.SaveAmaRightRear.Size = New System.Drawing.Size(90, 23)
		Me.SaveAmaRightRear.TabIndex = 18
		Me.SaveAmaRightRear.Text = "Save as yellow"
		Me.SaveAmaRightRear.UseVisualStyleBackColor = true
		AddHandler Me.SaveAmaRightRear.Click, AddressOf Me.SaveAmaRightRearClick
		'
		'SaveAzulRightRear
		'
		Me.SaveAzulRightRear.Location = New System.Drawing.Point(623, 239)
		Me.SaveAzulRightRear.Name = "SaveAzulRightRear"
		Me.SaveAzulRightRear.Size = New System.Drawing.Size(90, 23)
		Me.SaveAzulRightRear.TabIndex = 19
		Me.SaveAzulRightRear.Text = "Save as blue"
		Me.SaveAzulRightRear.UseVisualStyleBackColor = true
		AddHandler Me.SaveAzulRightRear.Click, AddressOf Me.SaveAzulRightRearClick
		'
		'SaveRojoRightRear
		'
		Me.SaveRojoRightRear.Location = New System.Drawing.Point(719, 239)
		Me.SaveRojoRightRear.Name = "SaveRojoRightRear"
		Me.SaveRojoRightRear.Size = New System.Drawing.Size(90, 23)
		Me.SaveRojoRightRear.TabIndex = 20
		Me.SaveRojoRightRear.Text = "Save as red"
		Me.SaveRojoRightRear.UseVisualStyleBackColor = true
		AddHandler Me.SaveRojoRightRear.Click, AddressOf Me.SaveRojoRightRearClick
		'
		'SaveVerdeRightRear
		'
		Me.SaveVerdeRightRear.Location = New System.Drawing.Point(815, 239)
		Me.SaveVerdeRightRear.Name = "SaveVerdeRightRear"
		Me.SaveVerdeRightRear.Size = New System.Drawing.Size(90, 23)
		Me.SaveVerdeRightRear.TabIndex = 21
		Me.SaveVerdeRightRear.Text = "Save as green"
		Me.SaveVerdeRightRear.UseVisualStyleBackColor = true
		AddHandler Me.SaveVerdeRightRear.Click, AddressOf Me.SaveVerdeRightRearClick
		'
		'SaveVerdeLeftRear
		'
		Me.SaveVerdeLeftRear.Location = New System.Drawing.Point(307, 239)
		Me.SaveVerdeLeftRear.Name = "SaveVerdeLeftRear"
		Me.SaveVerdeLeftRear.Size = New System.Drawing.Size(90, 23)
		Me.SaveVerdeLeftRear.TabIndex = 25
		Me.SaveVerdeLeftRear.Text = "Save as green"
		Me.SaveVerdeLeftRear.UseVisualStyleBackColor = true
		AddHandler Me.SaveVerdeLeftRear.Click, AddressOf Me.SaveVerdeLeftRearClick
		'
		'SaveRojoLeftRear
		'
		Me.SaveRojoLeftRear.Location = New System.Drawing.Point(211, 239)
		Me.SaveRojoLeftRear.Name = "SaveRojoLeftRear"
		Me.SaveRojoLeftRear.Size = New System.Drawing.Size(90, 23)
		Me.SaveRojoLeftRear.TabIndex = 24
		Me.SaveRojoLeftRear.Text = "Save as red"
		Me.SaveRojoLeftRear.UseVisualStyleBackColor = true
		AddHandler Me.SaveRojoLeftRear.Click, AddressOf Me.SaveRojoLeftRearClick
		'
		'SaveAzulLeftRear
		'
		Me.SaveAzulLeftRear.Location = New System.Drawing.Point(115, 239)
		Me.SaveAzulLeftRear.Name = "SaveAzulLeftRear"
		Me.SaveAzulLeftRear.Size = New System.Drawing.Size(90, 23)
		Me.SaveAzulLeftRear.TabIndex = 23
		Me.SaveAzulLeftRear.Text = "Save as blue"
		Me.SaveAzulLeftRear.UseVisualStyleBackColor = true
		AddHandler Me.SaveAzulLeftRear.Click, AddressOf Me.SaveAzulLeftRearClick
		'
		'SaveAmaLeftRear
		'
		Me.SaveAmaLeftRear.Location = New System.Drawing.Point(19, 239)
		Me.SaveAmaLeftRear.Name = "SaveAmaLeftRear"
		Me.SaveAmaLeftRear.Size = New System.Drawing.Size(90, 23)
		Me.SaveAmaLeftRear.TabIndex = 22
		Me.SaveAmaLeftRear.Text = "Save as yellow"
		Me.SaveAmaLeftRear.UseVisualStyleBackColor = true
		AddHandler Me.SaveAmaLeftRear.Click, AddressOf Me.SaveAmaLeftRearClick
		'
		'label7
		'
		Me.label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label7.Location = New System.Drawing.Point(12, 12)
		Me.label7.Name = "label7"
		Me.label7.Size = New System.Drawing.Size(491, 260)
		Me.label7.TabIndex = 26
		Me.label7.Text = "LEFT REAR LEDS"
		'
		'label8
		'
		Me.label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label8.Location = New System.Drawing.Point(518, 12)
		Me.label8.Name = "label8"
		Me.label8.Size = New System.Drawing.Size(493, 260)
		Me.label8.TabIndex = 27
		Me.label8.Text = "RIGHT REAR LEDS"
		'
		'LoadVerdeLeftRear
		'
		Me.LoadVerdeLeftRear.Location = New System.Drawing.Point(307, 209)
		Me.LoadVerdeLeftRear.Name = "LoadVerdeLeftRear"
		Me.LoadVerdeLeftRear.Size = New System.Drawing.Size(90, 23)
		Me.LoadVerdeLeftRear.TabIndex = 31
		Me.LoadVerdeLeftRear.Text = "Load green"
		Me.LoadVerdeLeftRear.UseVisualStyleBackColor = true
		AddHandler Me.LoadVerdeLeftRear.Click, AddressOf Me.LoadVerdeLeftRearClick
		'
		'LoadRojoLeftRear
		'
		Me.LoadRojoLeftRear.Location = New System.Drawing.Point(211, 209)
		Me.LoadRojoLeftRear.Name = "LoadRojoLeftRear"
		Me.LoadRojoLeftRear.Size = New System.Drawing.Size(90, 23)
		Me.LoadRojoLeftRear.TabIndex = 30
		Me.LoadRojoLeftRear.Text = "Load red"
		Me.LoadRojoLeftRear.UseVisualStyleBackColor = true
		AddHandler Me.LoadRojoLeftRear.Click, AddressOf Me.LoadRojoLeftRearClick
		'
		'LoadAzulLeftRear
		'
		Me.LoadAzulLeftRear.Location = New System.Drawing.Point(115, 209)
		Me.LoadAzulLeftRear.Name = "LoadAzulLeftRear"
		Me.LoadAzulLeftRear.Size = New System.Drawing.Size(90, 23)
		Me.LoadAzulLeftRear.TabIndex = 29
		Me.LoadAzulLeftRear.Text = "Load blue"
		Me.LoadAzulLeftRear.UseVisualStyleBackColor = true
		AddHandler Me.LoadAzulLeftRear.Click, AddressOf Me.LoadAzulLeftRearClick
		'
		'LoadBlanRightRear
		'
		Me.LoadBlanRightRear.Location = New System.Drawing.Point(911, 209)
		Me.LoadBlanRightRear.Name = "LoadBlanRightRear"
		Me.LoadBlanRightRear.Size = New System.Drawing.Size(90, 23)
		Me.LoadBlanRightRear.TabIndex = 35
		Me.LoadBlanRightRear.Text = "Load white"
		Me.LoadBlanRightRear.UseVisualStyleBackColor = true
		AddHandler Me.LoadBlanRightRear.Click, AddressOf Me.LoadBlanRightRearClick
		'
		'LoadRojoRightRear
		'
		Me.LoadRojoRightRear.Location = New System.Drawing.Point(719, 210)
		Me.LoadRojoRightRear.Name = "LoadRojoRightRear"
		Me.LoadRojoRightRear.Size = New System.Drawing.Size(90, 23)
		Me.LoadRojoRightRear.TabIndex = 34
		Me.LoadRojoRightRear.Text = "Load red"
		Me.LoadRojoRightRear.UseVisualStyleBackColor = true
		AddHandler Me.LoadRojoRightRear.Click, AddressOf Me.LoadRojoRightRearClick
		'
		'LoadAzulRightRear
		'
		Me.LoadAzulRightRear.Location = New System.Drawing.Point(623, 210)
		Me.LoadAzulRightRear.Name = "LoadAzulRightRear"
		Me.LoadAzulRightRear.Size = New System.Drawing.Size(90, 23)
		Me.LoadAzulRightRear.TabIndex = 33
		Me.LoadAzulRightRear.Text = "Load blue"
		Me.LoadAzulRightRear.UseVisualStyleBackColor = true
		AddHandler Me.LoadAzulRightRear.Click, AddressOf Me.LoadAzulRightRearClick
		'
		'LoadAmaRightRear
		'
		Me.LoadAmaRightRear.Location = New System.Drawing.Point(527, 210)
		Me.LoadAmaRightRear.Name = "LoadAmaRightRear"
		Me.LoadAmaRightRear.Size = New System.Drawing.Size(90, 23)
		Me.LoadAmaRightRear.TabIndex = 32
		Me.LoadAmaRightRear.Text = "Load yellow"
		Me.LoadAmaRightRear.UseVisualStyleBackColor = true
		AddHandler Me.LoadAmaRightRear.Click, AddressOf Me.LoadAmaRightRearClick
		'
		'LoadVerdeRightRear
		'
		Me.LoadVerdeRightRear.Location = New System.Drawing.Point(815, 210)
		Me.LoadVerdeRightRear.Name = "LoadVerdeRightRear"
		Me.LoadVerdeRightRear.Size = New System.Drawing.Size(90, 23)
		Me.LoadVerdeRightRear.TabIndex = 36
		Me.LoadVerdeRightRear.Text = "Load green"
		Me.LoadVerdeRightRear.UseVisualStyleBackColor = true
		AddHandler Me.LoadVerdeRightRear.Click, AddressOf Me.LoadVerdeRightRearClick
		'
		'SaveBlanRightRear
		'
		Me.SaveBlanRightRear.Location = New System.Drawing.Point(911, 238)
		Me.SaveBlanRightRear.Name = "SaveBlanRightRear"
		Me.SaveBlanRightRear.Size = New System.Drawing.Size(90, 23)
		Me.SaveBlanRightRear.TabIndex = 37
		Me.SaveBlanRightRear.Text = "Save as white"
		Me.SaveBlanRightRear.UseVisualStyleBackColor = true
		AddHandler Me.SaveBlanRightRear.Click, AddressOf Me.SaveBlanRightRearClick
		'
		'LoadBlancoLeftRear
		'
		Me.LoadBlancoLeftRear.Location = New System.Drawing.Point(403, 208)
		Me.LoadBlancoLeftRear.Name = "LoadBlancoLeftRear"
		Me.LoadBlancoLeftRear.Size = New System.Drawing.Size(90, 23)
		Me.LoadBlancoLeftRear.TabIndex = 39
		Me.LoadBlancoLeftRear.Text = "Load white"
		Me.LoadBlancoLeftRear.UseVisualStyleBackColor = true
		AddHandler Me.LoadBlancoLeftRear.Click, AddressOf Me.LoadBlancoLeftRearClick
		'
		'SaveBlanLeftRear
		'
		Me.SaveBlanLeftRear.Location = New System.Drawing.Point(403, 238)
		Me.SaveBlanLeftRear.Name = "SaveBlanLeftRear"
		Me.SaveBlanLeftRear.Size = New System.Drawing.Size(90, 23)
		Me.SaveBlanLeftRear.TabIndex = 38
		Me.SaveBlanLeftRear.Text = "Save as white"
		Me.SaveBlanLeftRear.UseVisualStyleBackColor = true
		AddHandler Me.SaveBlanLeftRear.Click, AddressOf Me.SaveBlanLeftRearClick
		'
		'LoadAmaLeftRear
		'
		Me.LoadAmaLeftRear.Location = New System.Drawing.Point(20, 210)
		Me.LoadAmaLeftRear.Name = "LoadAmaLeftRear"
		Me.LoadAmaLeftRear.Size = New System.Drawing.Size(90, 23)
		Me.LoadAmaLeftRear.TabIndex = 40
		Me.LoadAmaLeftRear.Text = "Load yellow"
		Me.LoadAmaLeftRear.UseVisualStyleBackColor = true
		AddHandler Me.LoadAmaLeftRear.Click, AddressOf Me.LoadAmaLeftRearClick
		'
		'LogCFGiFP
		'
		Me.LogCFGiFP.Location = New System.Drawing.Point(12, 286)
		Me.LogCFGiFP.Multiline = true
		Me.LogCFGiFP.Name = "LogCFGiFP"
		Me.LogCFGiFP.Size = New System.Drawing.Size(999, 50)
		Me.LogCFGiFP.TabIndex = 41
		'
		'Config_iFP
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1021, 348)
		Me.Controls.Add(Me.LogCFGiFP)
		Me.Controls.Add(Me.LoadAmaLeftRear)
		Me.Controls.Add(Me.LoadBlancoLeftRear)
		Me.Controls.Add(Me.SaveBlanLeftRear)
		Me.Controls.Add(Me.SaveBlanRightRear)
		Me.Controls.Add(Me.LoadVerdeRightRear)
		Me.Controls.Add(Me.LoadBlanRightRear)
		Me.Controls.Add(Me.LoadRojoRightRear)
		Me.Controls.Add(Me.LoadAzulRightRear)
		Me.Controls.Add(Me.LoadAmaRightRear)
		Me.Controls.Add(Me.LoadVerdeLeftRear)
		Me.Controls.Add(Me.LoadRojoLeftRear)
		Me.Controls.Add(Me.LoadAzulLeftRear)
		Me.Controls.Add(Me.SaveVerdeLeftRear)
		Me.Controls.Add(Me.SaveRojoLeftRear)
		Me.Controls.Add(Me.SaveAzulLeftRear)
		Me.Controls.Add(Me.SaveAmaLeftRear)
		Me.Controls.Add(Me.SaveVerdeRightRear)
		Me.Controls.Add(Me.SaveRojoRightRear)
		Me.Controls.Add(Me.SaveAzulRightRear)
		Me.Controls.Add(Me.SaveAmaRightRear)
		Me.Controls.Add(Me.ValLeftRear_B)
		Me.Controls.Add(Me.ValLeftRear_G)
		Me.Controls.Add(Me.ValLeftRear_R)
		Me.Controls.Add(Me.label4)
		Me.Controls.Add(Me.label5)
		Me.Controls.Add(Me.label6)
		Me.Controls.Add(Me.trackBar6)
		Me.Controls.Add(Me.trackBar5)
		Me.Controls.Add(Me.trackBar4)
		Me.Controls.Add(Me.ValRightRear_B)
		Me.Controls.Add(Me.ValRightRear_G)
		Me.Controls.Add(Me.ValRightRear_R)
		Me.Controls.Add(Me.label3)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.trackBar3)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.trackBar2)
		Me.Controls.Add(Me.trackBar1)
		Me.Controls.Add(Me.label7)
		Me.Controls.Add(Me.label8)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
		Me.MaximizeBox = false
		Me.Name = "Config_iFP"
		Me.Text = "iFlags Pro Config"
		CType(Me.trackBar1,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.trackBar2,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.trackBar3,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.trackBar4,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.trackBar5,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.trackBar6,System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private LogCFGiFP As System.Windows.Forms.TextBox
	Private SaveBlanLeftRear As System.Windows.Forms.Button
	Private LoadBlancoLeftRear As System.Windows.Forms.Button
	Private SaveBlanRightRear As System.Windows.Forms.Button
	Private LoadVerdeRightRear As System.Windows.Forms.Button
	Private LoadAmaRightRear As System.Windows.Forms.Button
	Private LoadAzulRightRear As System.Windows.Forms.Button
	Private LoadRojoRightRear As System.Windows.Forms.Button
	Private LoadBlanRightRear As System.Windows.Forms.Button
	Private LoadAmaLeftRear As System.Windows.Forms.Button
	Private LoadAzulLeftRear As System.Windows.Forms.Button
	Private LoadRojoLeftRear As System.Windows.Forms.Button
	Private LoadVerdeLeftRear As System.Windows.Forms.Button
	Private label8 As System.Windows.Forms.Label
	Private label7 As System.Windows.Forms.Label
	Private SaveAmaLeftRear As System.Windows.Forms.Button
	Private SaveAzulLeftRear As System.Windows.Forms.Button
	Private SaveRojoLeftRear As System.Windows.Forms.Button
	Private SaveVerdeLeftRear As System.Windows.Forms.Button
	Private SaveVerdeRightRear As System.Windows.Forms.Button
	Private SaveRojoRightRear As System.Windows.Forms.Button
	Private SaveAzulRightRear As System.Windows.Forms.Button
	Private SaveAmaRightRear As System.Windows.Forms.Button
	Private ValLeftRear_R As System.Windows.Forms.TextBox
	Private ValLeftRear_G As System.Windows.Forms.TextBox
	Private ValLeftRear_B As System.Windows.Forms.TextBox
	Private label6 As System.Windows.Forms.Label
	Private label5 As System.Windows.Forms.Label
	Private label4 As System.Windows.Forms.Label
	Private trackBar6 As System.Windows.Forms.TrackBar
	Private trackBar5 As System.Windows.Forms.TrackBar
	Private trackBar4 As System.Windows.Forms.TrackBar
	Private ValRightRear_B As System.Windows.Forms.TextBox
	Private ValRightRear_G As System.Windows.Forms.TextBox
	Private ValRightRear_R As System.Windows.Forms.TextBox
	Private label3 As System.Windows.Forms.Label
	Private label2 As System.Windows.Forms.Label
	Private trackBar3 As System.Windows.Forms.TrackBar
	Private label1 As System.Windows.Forms.Label
	Private puerto As System.IO.Ports.SerialPort
	Private puertobuscar As System.IO.Ports.SerialPort
	Private timer_SearchCOM As System.Windows.Forms.Timer
	Private trackBar2 As System.Windows.Forms.TrackBar
	Private trackBar1 As System.Windows.Forms.TrackBar
End Class
