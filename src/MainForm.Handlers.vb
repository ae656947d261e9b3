' Connects to three serial devices and converts live race-game data into fixed-width strings. Each
' Connect/Disconnect button opens or closes one port and starts or stops the timers tied to it.
' Per-game timers fill shared numeric fields (speed, fuel, temperatures, times) from shared memory
' or the iRacing SDK. Timer_ConvertDataTick then turns those fields into the s-prefixed strings. A
' game reader must have filled the numbers before the conversion tick formats them, and each port
' must be open before its read timers run.
Imports System.ComponentModel
Imports System.IO.Ports

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

''' <summary>
''' The button's caption is the state: "Connect" opens puerto on the port chosen in cmbsel, and
''' "Disconnect" closes it. With any other caption nothing happens.
''' </summary>
Sub CmdconClick(sender As Object, e As EventArgs)
	Dim puertoElegido As String
	puertoElegido = CStr(cmbsel.SelectedItem)
	' Because of the Or, a non-empty ComVolante alone also lets this block run.
	If puertoElegido <> "" Or ComVolante <> "" Then
		If Me.cmdcon.Text = "Connect" Then
			Me.puerto.PortName = puertoElegido
			Me.puerto.Open
			' Emptying both buffers right after opening drops bytes that were pending before the
			' read timer starts.
			Me.puerto.DiscardInBuffer
			Me.puerto.DiscardOutBuffer
			Me.TimerCOM_D1.Enabled = true	  'activa el temporizador para leer el com
			' Both branches set Timer_AutoMode from the checkbox, so connecting or disconnecting
			' brings it back in line with checkAuto.
			If Me.checkAuto.Checked = True Then
				Me.Timer_AutoMode.Enabled = True
			Else
				Me.Timer_AutoMode.Enabled = False 
			End If			   'requiere estar conectado el volante para lanzar esto
			' The selector is locked while connected so the combo keeps showing the port that is
			' actually open.
			Me.cmbsel.Enabled = false
			StatusWheel.BackColor = Color.Green
			StatusWheel.Text = "Connected"
			Me.cmdcon.Text = "Disconnect"
		ElseIf Me.cmdcon.Text = "Disconnect" Then
			' The read timer is stopped before the port is closed, so the timer does not tick
			' against a closed port.
			Me.TimerCOM_D1.Enabled = false
			If Me.checkAuto.Checked = True Then
				Me.Timer_AutoMode.Enabled = True
			Else
				Me.Timer_AutoMode.Enabled = False 
			End If			   'requiere estar conectado el volante para lanzar esto
			Me.cmbsel.Enabled = true
			StatusWheel.BackColor = Color.Red
			StatusWheel.Text = "Disconnected"
			Me.puerto.Close
			Me.cmdcon.Text = "Connect"
		end if
	End If
End Sub						   
	
''' <summary>
''' Same state machine as CmdconClick, for puerto2, cmbcomtaco, TimerCOM_T1 and ComTacometro.
''' </summary>
Sub CmdcontacoClick(sender As Object, e As EventArgs)
	Dim puertoElegido As String
	puertoElegido = CStr(cmbcomtaco.SelectedItem)
	If puertoElegido <> "" Or ComTacometro <> "" Then
		If Me.cmdcontaco.Text = "Connect" Then
			Me.puerto2.PortName = puertoElegido
			Me.puerto2.Open
			Me.puerto2.DiscardInBuffer
			Me.puerto2.DiscardOutBuffer
			Me.TimerCOM_T1.Enabled = True
			If Me.checkAuto.Checked = True Then
				Me.Timer_AutoMode.Enabled = True
			Else
				Me.Timer_AutoMode.Enabled = False
			End If
			Me.cmbcomtaco.Enabled = false
			StatusTaco.BackColor = Color.Green
			StatusTaco.Text = "Connected"
			Me.cmdcontaco.Text = "Disconnect"
		Elseif Me.cmdcontaco.Text = "Disconnect" Then
			Me.TimerCOM_T1.Enabled = false
			If Me.checkAuto.Checked = True then
				Me.Timer_AutoMode.Enabled = True
			Else
				Me.Timer_AutoMode.Enabled = False
			End If
			Me.cmbcomtaco.Enabled = true
			StatusTaco.BackColor = Color.Red
			StatusTaco.Text = "Disconnected"
			Me.puerto2.Close
			Me.cmdcontaco.Text = "Connect"
		end if
	End If
End Sub						   
	
''' <summary>
''' Same state machine as CmdconClick, for puerto3, except that it drives two timers, TimerCOM_D2
''' and TimerCOM_D2LOW, which are always started and stopped together.
''' </summary>
Sub CmdcondisClick(sender As Object, e As EventArgs)
	Dim puertoElegido As String
	puertoElegido = CStr(cmbcomdis.SelectedItem)
	If puertoElegido <> "" Or ComTFT <> "" Then
		If Me.cmdcondis.Text = "Connect" Then
			Me.puerto3.PortName = puertoElegido
			Me.puerto3.Open
			Me.puerto3.DiscardInBuffer
			Me.puerto3.DiscardOutBuffer
			Me.TimerCOM_D2.Enabled = True
			Me.TimerCOM_D2LOW.Enabled = True
			If Me.checkAuto.Checked = True Then
				Me.Timer_AutoMode.Enabled = True
			Else
				Me.Timer_AutoMode.Enabled = False
			End If
			Me.cmbcomdis.Enabled = false
			StatusTFT.BackColor = Color.Green
			StatusTFT.Text = "Connected"
			Me.cmdcondis.Text = "Disconnect"
		ElseIf Me.cmdcondis.Text = "Disconnect" Then
			Me.TimerCOM_D2.Enabled = False
			Me.TimerCOM_D2LOW.Enabled = False
			If Me.checkAuto.Checked = True Then
				Me.Timer_AutoMode.Enabled = True
			Else
				Me.Timer_AutoMode.Enabled = False
			End If
			Me.cmbcomdis.Enabled = true 
			StatusTFT.BackColor = Color.Red
			StatusTFT.Text = "Disconnected"
			Me.puerto3.Close
			Me.cmdcondis.Text = "Connect"
		end if
	End If
End Sub

Private Sub MainForm_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
	' Calling DiscardOutBuffer on a port that is not open throws. Resuming past errors lets every
	' port be closed even if one or more was never connected.
	On Error Resume Next
	Me.puerto.DiscardOutBuffer
	Me.puerto.DiscardInBuffer
	Me.puerto.Close
	Me.puerto2.DiscardOutBuffer
	Me.puerto2.DiscardInBuffer
	Me.puerto2.Close
	Me.puerto3.DiscardOutBuffer
	Me.puerto3.DiscardInBuffer
	Me.puerto3.Close
End Sub

Sub Timer_PCARSTick(sender As Object, e As EventArgs)
	' The PCARS and PCARS2 ticks share one reader and differ only in the mapped-file name they
	' pass.
	ReadMemoryMappedFilePCars("$pcars$")
End Sub

Sub Timer_rFactor2Tick(sender As Object, e As EventArgs)
	' rFactor2 is read from two mapped buffers, telemetry and scoring, each on its own timer.
	ReadMemoryMappedFileRFactor2("$rFactor2SMMP_TelemetryBuffer1$")
End Sub

Sub Timer_rFactor2_SCTick(sender As Object, e As EventArgs)
    ReadMemoryMappedFileRFactor2SC("$rFactor2SMMP_ScoringBuffer1$")
End Sub

Sub Timer_PCARS2Tick(sender As Object, e As EventArgs)
	ReadMemoryMappedFilePCars("$pcars2$")
End Sub

''' <summary>
''' This runs on each timer tick. It reads the live values into the numeric fields, and
''' Timer_ConvertDataTick later turns them into strings.
''' </summary>
Sub Timer_iRacingTick(sender As Object, e As EventArgs)
    ' When connected, it reads the data. When initialized but no longer connected, it shuts down
    ' and stops the timers. When neither, it calls Startup so that a later tick can find the game.
    if (sdk.IsConnected()) Then
		
		' cogemos los valores que nos interesan
		sMarcha                 = sdk.GetData("Gear")
        ' Gear comes back as digits: 0 becomes "n" and -1 becomes "r". Other gears stay as they
        ' are, e.g. 3 stays "3".
        If sMarcha = "0" Then
            sMarcha = "n"
        End If
        If sMarcha = "-1" Then
	        sMarcha = "r"
        End If
        
        velocidad = sdk.GetData("Speed")
        ' Converts m/s to km/h and CInt rounds the result: 25 m/s gives 25*3600/1000 = 90.
        velocidad = CInt(velocidad*3600/1000)
        
        fuellevel               		= sdk.GetData("FuelLevel")
        ' LastLapTime is only refreshed further down, so this compares the previous tick's lap
        ' time, and a finished lap is counted on the tick after it appears. Example: LastFuelLevel
        ' 50 and fuellevel 47.5 give FuelLastLap 2.5 and FuelForLaps 47.5/2.5 = 19.
        If (LastLastLapTime <> LastLapTime) Then
	        FuelLastLap = LastFuelLevel - fuellevel
	        LastFuelLevel = fuellevel
	        LastLastLapTime = LastLapTime
	        FuelForLaps = fuellevel / FuelLastLap
	        ' Refuelling makes the difference negative. Both results are then clamped to 0.
	        ' FuelForLaps is computed before FuelLastLap is clamped.
	        If FuelForLaps < 0 Then
		        FuelForLaps = 0
	        End If
	        If FuelLastLap < 0 Then
		        FuelLastLap = 0
	        End If
        End If
        revoluciones            		= sdk.GetData("RPM")
        ' The redline comes from the session YAML, whose decimal separator is a dot; Val reads it
        ' so in any culture.
        maxrevoluciones         		= CInt(Val(iRSDKSharp.YamlParser.Parse(sdk.GetSessionInfo(), "DriverInfo:DriverCarRedLine:")))
        AmbientTemp     				= sdk.GetData("AirTemp")
        BestLapTime 					= sdk.GetData("LapBestLapTime")
        
		Dim time As TimeSpan = TimeSpan.FromSeconds(BestLapTime)
		' Builds seven digits with no separators (mm ss mmm). For example, 83.456 s gives
		' "01"+"23"+"456" = "0123456". Whole hours are dropped because TimeSpan.Minutes is 0 to
		' 59.
		sBestLapTime = time.Minutes.ToString.PadLeft(2, "0"c) & time.Seconds.ToString.PadLeft(2, "0"c) & time.Milliseconds.ToString.PadLeft(3, "0"c)
		
        SplitTime               		= sdk.GetData("LapDeltaToSessionLastlLap")
    	' The sign is kept in SplitTimeNeg so that only the absolute value goes through TimeSpan
    	' formatting. It is cleared first, so a negative split does not mark the later ones.
    	SplitTimeNeg = false
    	If SplitTime < 0 Then 'if negative it will get the positive value and activate the  check
    		SplitTime = Math.Abs(SplitTime)
    		SplitTimeNeg = true
    	End If
    			
		time = TimeSpan.FromSeconds(SplitTime)
		sSplitTime = time.Minutes.ToString.PadLeft(2, "0"c) & time.Seconds.ToString.PadLeft(2, "0"c) & time.Milliseconds.ToString.PadLeft(3, "0"c)
    	If SplitTimeNeg = true then
    		' Minutes are padded to one digit so the minus sign keeps the string at seven
    		' characters. For example, -1.234 s gives "-"+"0"+"01"+"234" = "-001234".
    		sSplitTime = "-"+time.Minutes.ToString.PadLeft(1, "0"c) & time.Seconds.ToString.PadLeft(2, "0"c) & time.Milliseconds.ToString.PadLeft(3, "0"c)
    	End If
    	
        OilTempCelsius          		= sdk.GetData("OilTemp")
        TrackTemp                               = sdk.GetData("TrackTemp")
        WaterTempCelsius        		= sdk.GetData("WaterTemp")
        ' Tyre temperatures are stored unformatted. A zero is shown as "---" by
        ' Timer_ConvertDataTick.
        TyreTempFL              		= sdk.GetData("LFtempCM")
        TyreTempFR              		= sdk.GetData("RFtempCM")
        TyreTempRL              		= sdk.GetData("LRtempCM")
        TyreTempRR              		= sdk.GetData("RRtempCM")
        ' CInt rounds the pressures to whole numbers before Timer_ConvertDataTick formats them.
        TyrePresFL                              = CInt(sdk.GetData("LFpressure"))
        TyrePresFR                              = CInt(sdk.GetData("RFpressure"))
        TyrePresRL                              = CInt(sdk.GetData("LRpressure"))
        TyrePresRR                              = CInt(sdk.GetData("RRpressure"))
        ' A wear fraction of 0.87 becomes 87, which is later formatted as "087".
        TyreGripFL                              = sdk.GetData("LFwearM")*100 'multiplica los decimales p obtener el % correcto
        TyreGripFR                              = sdk.GetData("RFwearM")*100
        TyreGripRL                              = sdk.GetData("LRwearM")*100
        TyreGripRR                              = sdk.GetData("RRwearM")*100
        ' It is read after the fuel block on purpose: the lap-change test above sees this value on
        ' the next tick.
        LastLapTime                             = sdk.GetData("LapLastLapTime")
        
		time = TimeSpan.FromSeconds(LastLapTime)
		sLastLapTime = time.Minutes.ToString.PadLeft(2, "0"c) & time.Seconds.ToString.PadLeft(2, "0"c) & time.Milliseconds.ToString.PadLeft(3, "0"c)
		
		sTestVar					= iRSDKSharp.YamlParser.Parse(sdk.GetSessionInfo(), "DriverInfo:DriverCarRedLine:")
		label2.Text = "Connected to game"
		StatusGame.BackColor = Color.green			
		
	Else
		' Initialized but disconnected means the game has gone away.
		If (sdk.IsInitialized) Then
			sdk.Shutdown()
			label2.Text = "Disconnected from game"
			StatusGame.BackColor = Color.red
			' This stops its own timer, the conversion timer and every serial read timer, but
			' leaves the ports open and the buttons reading "Disconnect". Timer_AutoMode is
			' switched back on only when checkAuto is set.
			Me.Timer_iRacing.Enabled = False
			Me.Timer_ConvertData.Enabled = False
			Me.timerCOM_D1.Enabled = False
			Me.TimerCOM_D2.Enabled = False
			Me.TimerCOM_D2LOW.Enabled = False
			Me.TimerCOM_T1.Enabled = False
			If Me.checkAuto.Checked = true Then
				Me.Timer_AutoMode.Enabled = true
			End If
		Else
			' This Startup branch is only reached on ticks while Timer_iRacing is enabled.
			sdk.Startup()
		End If
	End If
End Sub

Sub Timer_AC_PhysTick(sender As Object, e As EventArgs)
	ReadMemoryMappedFileAC_physics("acpmf_physics")
End Sub

Sub Timer_AC_StaTick(sender As Object, e As EventArgs)
	ReadMemoryMappedFileAC_static("acpmf_static")
End Sub

Sub Timer_AC_GrapTick(sender As Object, e As EventArgs)
	ReadMemoryMappedFileAC_graphics("acpmf_graphics")
End Sub
	
''' <summary>
''' Formats every numeric field into a fixed-width string. A zero value is treated as "no data" and
''' becomes dashes for temperatures, grip and pressures, or zeros for damage and position. It only
''' reads numeric fields, so it shows whatever the last game tick stored.
''' </summary>
Sub Timer_ConvertDataTick(sender As Object, e As EventArgs)

	' CONVERSTION TODAS LAS VARIABLES
	
	
	sVelocidad				= format(velocidad, "000")
	' An empty gear, e.g. before any game tick has run, is shown as neutral.
	If sMarcha = "" then
		sMarcha = "n"
	End If
	
	sRevoluciones			= format(revoluciones, "00000")
	sMaxRevoluciones		= format(maxrevoluciones, "00000")
	
	' For fuel 47.5, the "000.0" format gives "047.5". In a culture with a comma decimal separator
	' it gives "047,5", and removing the comma leaves "0475".
	sfuellevel				= replace(format(fuellevel, "000.0").ToString(),",","")
	
	' COMENZAMOS CON LAS TEMPERATURAS DE NEUMATICOS
	If TyreTempFL = 0 Then
		sTyreTempFL = "---"
	Else
		sTyreTempFL = format(TyreTempFL, "000")
	End If

	If TyreTempFR = 0 Then
		sTyreTempFR = "---"
	Else
		sTyreTempFR = format(TyreTempFR, "000")
	End If
	
	If TyreTempRL = 0 Then
		sTyreTempRL = "---"
	Else
		sTyreTempRL = format(TyreTempRL, "000")
	End If
	
	If TyreTempRR = 0 Then
		sTyreTempRR = "---"
	Else
		sTyreTempRR = format(TyreTempRR, "000")
	End If
	
	' CONTINUAMOS CON LAS TEMPERATURAS DE FRENO
	If BrakeTempFL = 0 Or BrakeTempFL >= 1000 Then
		sBrakeTempFL = "---"
	Else
		sBrakeTempFL = format(BrakeTempFL, "000")
	End If
	
	If BrakeTempFR = 0 Or BrakeTempFR >= 1000 Then
		sBrakeTempFR = "---"
	Else
		sBrakeTempFR = format(BrakeTempFR, "000")
	End If
	
	If BrakeTempRL = 0 Or BrakeTempRL >= 1000 Then
		sBrakeTempRL = "---"
	Else
		sBrakeTempRL = format(BrakeTempRL, "000")
	End If
	
	If BrakeTempRR = 0 Or BrakeTempRR >= 1000 Then
		sBrakeTempRR = "---"
	Else
		sBrakeTempRR = format(BrakeTempRR, "000")
	End If
	
	' ACEITE
	If OilTempCelsius = 0 Then
		sOilTempCelsius = "---"
	Else
		sOilTempCelsius = format(OilTempCelsius, "000")
	End If
	
	' AGUA (TEMP DE AGUA O TEMP DE TANQUE DE NITRO DE GSC:)
	If WaterTempCelsius = 0 Then
		sWaterTempCelsius = "---"
	Else
		sWaterTempCelsius = format(WaterTempCelsius, "000")
	End If
	
	' TEMP AMBIENTE
	If AmbientTemp = 0 Then
		sAmbientTemp = "--"
	Else
		sAmbientTemp = format(AmbientTemp, "00")
	End If
	
	' TEMP DE PISTA
	If TrackTemp = 0 Then
		sTrackTemp = "--"
	Else
		sTrackTemp = format(TrackTemp, "00")
	End If
	
	' RUEDAS
	If AeroDamage = 0 Then
		sAeroDamage = "000"
	Else
		sAeroDamage = format(AeroDamage,"000")
	End If
	
	If EngineDamage = 0 Then
		sEngineDamage = "000"
	Else
		sEngineDamage = format(EngineDamage,"000")
	End If
	
	If SuspDamageFL = 0 Then
		sSuspDamageFL = "000"
	Else
		sSuspDamageFL = format(SuspDamageFL,"000")
	End If
	
	If SuspDamageFR = 0 Then
		sSuspDamageFR = "000"
	Else
		sSuspDamageFR = format(SuspDamageFR,"000")
	End If
	
	If SuspDamageRL = 0 Then
		sSuspDamageRL = "000"
	Else
		sSuspDamageRL = format(SuspDamageRL,"000")
	End If
	
	If SuspDamageRR = 0 Then
		sSuspDamageRR = "000"
	Else
		sSuspDamageRR = format(SuspDamageRR,"000")
	End If
	
	If BrakeDamageFL = 0 Then
		sBrakeDamageFL = "000"
	Else
		sBrakeDamageFL = format(BrakeDamageFL,"000")
	End If
	
	If BrakeDamageFR = 0 Then
		sBrakeDamageFR = "000"
	Else
		sBrakeDamageFR = format(BrakeDamageFR,"000")
	End If
	
	If BrakeDamageRL = 0 Then
		sBrakeDamageRL = "000"
	Else
		sBrakeDamageRL = format(BrakeDamageRL,"000")
	End If
	
	If BrakeDamageRR = 0 Then
		sBrakeDamageRR = "000"
	Else
		sBrakeDamageRR = format(BrakeDamageRR,"000")
	End If
	
	
	' TRACCION
	If TyreGripFL = 0 Then
		sTyreGripFL = "---"
	Else
		sTyreGripFL = format(TyreGripFL, "000")
	End If
	
	If TyreGripFR = 0 Then
		sTyreGripFR = "---"
	Else
		sTyreGripFR = format(TyreGripFR, "000")
	End If
	
	If TyreGripRL = 0 Then
		sTyreGripRL = "---"
	Else
		sTyreGripRL = format(TyreGripRL, "000")
	End If
	
	If TyreGripRR = 0 Then
		sTyreGripRR = "---"
	Else
		sTyreGripRR = format(TyreGripRR, "000")
	End If
	
	
	' TIEMPOS
	
	If BestLapTime = 0 and sBestLapTime = "" then         
		sBestLapTime = "-------"
	End If
	
	' A non-empty sLastLapTimeOrig replaces the last lap string built in Timer_iRacingTick. An empty
	' one replaces it with dashes.
	If sLastLapTimeOrig = "" Then 
		sLastLapTime = "-------"
	Else 
		sLastLapTime = sLastLapTimeOrig
		sLastLapTimeComp = sLastLapTimeOrig
	End If
	
	' A zero split hides any string built in Timer_iRacingTick.
	If SplitTime = 0 Then
		sSplitTime = "-------"
	End If
	
	If SplitTimeAhead = 0 Then
		sSplitTimeAhead = "-------"
	End If
	
	If SplitTimeBehind = 0 Then
		sSplitTimeBehind = "-------"
	End If
	'END OF TIEMPOS SECTION
	
	
	'CONVERSION DE CONSUMOS
	sFuelLastLap = replace(format(FuelLastLap, "00.00").ToString(),",", "")
	sFuelForLaps = replace(format(FuelForLaps, "00.00").ToString(),",", "")
	' Values of 100 or more become "-Err", keeping the field at four characters. For Infinity this
	' is overridden by the check below, which sends "0000".
	If FuelForLaps >= 100 Then
		sFuelForLaps = "-Err"
	End If
	' No fuel used on the last lap gives Infinity (NaN with an empty tank); both are sent as "0000",
	' which keeps the fuel-laps field at four characters.
	If Single.IsInfinity(FuelForLaps) Then
		sFuelForLaps = "0000"
	End If
	If Single.IsNaN(FuelForLaps) Then
		sFuelForLaps = "0000"
	End If
	' Capacity uses the default ToString with no fixed width, unlike the other fuel fields.
	sfuelcapacity = fuelcapacity.ToString

	' Pressures of 10 or more get a "P" prefix and two digits, e.g. 27 gives "P27". Lower values
	' use "0.00" with any comma removed, e.g. 2 gives "2.00", or "200" in a comma culture.
	If TyrePresFL = 0 Then
		sTyrePresFL = "---"
	Else If TyrePresFL >= 10 Then
		sTyrePresFL = "P" + format(TyrePresFL, "00")
	Else
		sTyrePresFL = format(TyrePresFL, "0.00")
		sTyrePresFL = replace(sTyrePresFL, ",", "")
	End If

	If TyrePresFR = 0 Then
		sTyrePresFR = "---"
	Else If TyrePresFR >= 10 Then
		sTyrePresFR = "P" + format(TyrePresFR, "00")
	Else
		sTyrePresFR = format(TyrePresFR, "0.00")
		sTyrePresFR = replace(sTyrePresFR, ",", "")
	End If

	If TyrePresRL = 0 Then
		sTyrePresRL = "---"
	Else If TyrePresRL >= 10 Then
		sTyrePresRL = "P" + format(TyrePresRL, "00")
	Else
		sTyrePresRL = format(TyrePresRL, "0.00")
		sTyrePresRL = replace(sTyrePresRL, ",", "")
	End If

	If TyrePresRR = 0 Then
		sTyrePresRR = "---"
	Else If TyrePresRR >= 10 Then
		sTyrePresRR = "P" + format(TyrePresRR, "00")
	Else
		sTyrePresRR = format(TyrePresRR, "0.00")
		sTyrePresRR = replace(sTyrePresRR, ",", "")
	End If

	' Position zero and a missing position both give "00".
	If RacePosition = 0 Then
		sRacePosition = "00"
	Else
		sRacePosition = format(RacePosition, "00")
	End If
	
	' CAMPO TEXTO DE DEBUG
	
	if (LogDebug) then
		textBox1.Text = ""
		textBox1.AppendText(Now.ToString("T") + vbCrLf)
		textBox1.AppendText("Fuel Level      :" & (fuellevel) & vbCrLf)
		textBox1.AppendText("Last Fuel Level :" & (LastFuelLevel) & vbCrLf)
		textBox1.AppendText("Fuel Last Lap   :" & (FuelLastLap) & vbCrLf)
		textBox1.AppendText("Last Time       :" & (LastLapTime) & vbCrLf)
		textBox1.AppendText("L Last Time     :" & (LastLastLapTime) & vbCrLf)
		textBox1.AppendText("Fuel for laps   :" & (FuelForLaps) & vbCrLf)
		textBox1.AppendText("Speed           :" + (sVelocidad) + vbCrLf)
		textBox1.AppendText("Gear            :" + (sMarcha) + vbCrLf)
		textBox1.AppendText("Test Var        :" + (TestVar) + vbCrLf)
		textBox1.AppendText("RPM             :" + (sRevoluciones) + "/" + (sMaxRevoluciones) + vbCrLf)
		textBox1.AppendText("Oil temp        :" + (sOilTempCelsius) + vbCrLf)
		textBox1.AppendText("Water temp      :" + (sWaterTempCelsius) + vbCrLf)
		textBox1.AppendText("Fuel/Max fuel   :" + (sfuellevel) + "/" + (sfuelcapacity) + vbCrLf)
		textBox1.AppendText("Tyre temp FL    :" + (sTyreTempFL) + vbCrLf)
		textBox1.AppendText("Tyre temp FR    :" + (sTyreTempFR) + vbCrLf)
		textBox1.AppendText("Tyre temp RL    :" + (sTyreTempRL) + vbCrLf)
		textBox1.AppendText("Tyre temp RR    :" + (sTyreTempRR) + vbCrLf)
		textBox1.AppendText("Brake temp FL    :" + (sBrakeTempFL) + vbCrLf)
		textBox1.AppendText("Brake temp FR    :" + (sBrakeTempFR) + vbCrLf)
		textBox1.AppendText("Brake temp RL    :" + (sBrakeTempRL) + vbCrLf)
		textBox1.AppendText("Brake temp RR    :" + (sBrakeTempRR) + vbCrLf)
		textBox1.AppendText("Ambient temp     :" + (sAmbientTemp) + vbCrLf)
		textBox1.AppendText("Track temp       :" + (sTrackTemp) + vbCrLf)
		textBox1.AppendText("Aero damage      :" + (sAeroDamage) + vbCrLf)
		textBox1.AppendText("Engine damage    :" + (sEngineDamage) + vbCrLf)
		textBox1.AppendText("Susp damage FL   :" + (sSuspDamageFL) + vbCrLf)
		textBox1.AppendText("Susp damage FR   :" + (sSuspDamageFR) + vbCrLf)
		textBox1.AppendText("Susp damage RL   :" + (sSuspDamageRL) + vbCrLf)
		textBox1.AppendText("Susp damage RR   :" + (sSuspDamageRR) + vbCrLf)
		textBox1.AppendText("Brake damage FL  :" + (sBrakeDamageFL) + vbCrLf)
		textBox1.AppendText("Brake damage FR  :" + (sBrakeDamageFR) + vbCrLf)
		textBox1.AppendText("Brake damage RL  :" + (sBrakeDamageRL) + vbCrLf)
		textBox1.AppendText("Brake damage RR  :" + (sBrakeDamageRR) + vbCrLf)
		textBox1.AppendText("Best lap time    :" + (sBestLapTime) + vbCrLf)
		textBox1.AppendText("Last lap time    :" + (sLastLapTime) + vbCrLf)
	end if

End Sub											 
	
End Class
