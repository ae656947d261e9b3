' Polls three named shared-memory maps for Assetto Corsa (physics, static and graphics) and copies
' selected values into form-level fields that the rest of the form reads. Each reader opens its
' map by name and makes a separate four-byte view at a fixed byte offset for each value. It
' decodes those bytes as a 32-bit float or a 32-bit integer, so every offset must stay paired with
' the right decoder. The physics reader also works out fuel per lap when the lap-time fields show
' a new lap, and the graphics reader builds formatted time strings. On success a reader shows the
' game as connected and returns True. When the map is missing, or any read fails in the physics
' and static readers, it logs the error, shows the game as disconnected, stops its polling and
' serial timers, re-enables auto mode if that box is ticked, and returns False.
Imports System.IO
Imports System.IO.MemoryMappedFiles

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form
	
	#Region " Assetto Corsa Functions "
	''' <summary>
	''' Reads the physics map into fuel, speed, gear, revs, tyre, brake, ambient and track
	''' temperature, engine damage, pressure and grip fields. Mapname must name an existing map. The
	''' caller gets True after a full read and the default False when an exception is caught.
	''' </summary>
	Public Function ReadMemoryMappedFileAC_physics(Mapname As String) As Boolean
		Try
			' OpenExisting throws FileNotFoundException when no map by this name exists. That
			' exception sends control to the first Catch, and the Using disposes the map on every
			' exit path.
			Using mmfConfig = MemoryMappedFile.OpenExisting(Mapname)
				
				' Each view covers just the four bytes of one value, so ReadArray always starts at
				' position 0 inside the view, not at the map offset.
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(12, 4)
					Dim byteArrayFuelLevel(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayFuelLevel, 0, byteArrayFuelLevel.Length)
					fuellevel = BitConverter.ToSingle(byteArrayFuelLevel, 0)
					' Format returns a string rounded to two decimals (37.4567 becomes "37.46"),
					' which is converted back on assignment. This keeps the fuel figures stable
					' for display.
					fuellevel = Format(fuellevel, "0.00")
					
					' The fuel-per-lap figures change only when LastLapTime differs from the copy
					' saved on the previous lap. Between laps they keep their last values.
					If (LastLastLapTime <> LastLapTime) Then
						' Fuel used is the level saved at the previous lap change minus the level
						' now. Both are already rounded to two decimals.
						FuelLastLap  = LastFuelLevel - fuellevel
						LastFuelLevel = fuellevel
						' Laps left is the current level divided by the last lap's usage. For
						' example, a saved 40.00 and a current 37.50 give 2.50 used and 37.50 /
						' 2.50 = 15.00 laps.
						FuelForLaps = Format((fuellevel / FuelLastLap ), "0.00")
						FuelLastLap = Format(FuelLastLap, "0.00")
						' A refuel makes usage negative, for example 10 then 50 gives -40 and
						' -1.25 laps. Both figures are clamped to 0 after rounding.
						If (FuelForLaps < 0) Then FuelForLaps = 0
						If (FuelLastLap  < 0) Then FuelLastLap  = 0
						' Saving the lap time here makes the block run once per new lap instead of
						' on every poll.
						LastLastLapTime = LastLapTime
					End If
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(28, 4)
					Dim byteArraySpeed(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArraySpeed, 0, byteArraySpeed.Length)
					velocidad = BitConverter.ToSingle(byteArraySpeed, 0)
					' CInt rounds to the nearest whole number, with halves going to the even
					' number, so 212.6 becomes 213, not 212.
					velocidad = CInt(velocidad)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(16, 4)
					Dim byteArrayGear(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayGear, 0, byteArrayGear.Length)
					' The raw gear is an integer where 0 means reverse, 1 means neutral and n
					' means gear n-1. Values outside 0 to 9 keep their plain numeric text.
					marcha = BitConverter.ToInt32(byteArrayGear, 0)
					sMarcha = marcha.ToString
					' These tests run in ascending order and each maps its value one step down, so
					' a rewritten string never matches a later test. Reversing the order would
					' chain the rewrites, for example "3" to "2" to "1".
					If sMarcha = "0" Then sMarcha = "r"
					If sMarcha = "1" Then sMarcha = "n"
					If sMarcha = "2" Then sMarcha = "1"
					If sMarcha = "3" Then sMarcha = "2"
					If sMarcha = "4" Then sMarcha = "3"
					If sMarcha = "5" Then sMarcha = "4"
					If sMarcha = "6" Then sMarcha = "5"
					If sMarcha = "7" Then sMarcha = "6"
					If sMarcha = "8" Then sMarcha = "7"
					If sMarcha = "9" Then sMarcha = "8"
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(20, 4)
					Dim byteArrayRev(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayRev, 0, byteArrayRev.Length)
					revoluciones = BitConverter.ToInt32(byteArrayRev, 0)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(152, 4)
					Dim byteArrayFL(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayFL, 0, byteArrayFL.Length)
					TyreTempFL = BitConverter.ToSingle(byteArrayFL, 0)
					' The tyre, brake, ambient, track, damage and pressure readings are all
					' rounded to whole numbers with CInt, in the same way as speed.
					TyreTempFL = CInt(TyreTempFL)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(156, 4)
					Dim byteArrayFR(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayFR, 0, byteArrayFR.Length)
					TyreTempFR = BitConverter.ToSingle(byteArrayFR, 0)
					TyreTempFR = CInt(TyreTempFR)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(160, 4)
					Dim byteArrayRL(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayRL, 0, byteArrayRL.Length)
					TyreTempRL = BitConverter.ToSingle(byteArrayRL, 0)
					TyreTempRL = CInt(TyreTempRL)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(164, 4)
					Dim byteArrayRR(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayRR, 0, byteArrayRR.Length)
					TyreTempRR = BitConverter.ToSingle(byteArrayRR, 0)
					TyreTempRR = CInt(TyreTempRR)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(348, 4)
					Dim byteArrayFL(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayFL, 0, byteArrayFL.Length)
					BrakeTempFL = BitConverter.ToSingle(byteArrayFL, 0)
					BrakeTempFL = CInt(BrakeTempFL)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(352, 4)
					Dim byteArrayFR(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayFR, 0, byteArrayFR.Length)
					BrakeTempFR = BitConverter.ToSingle(byteArrayFR, 0)
					BrakeTempFR = CInt(BrakeTempFR)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(356, 4)
					Dim byteArrayRL(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayRL, 0, byteArrayRL.Length)
					BrakeTempRL = BitConverter.ToSingle(byteArrayRL, 0)
					BrakeTempRL = CInt(BrakeTempRL)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(360, 4)
					Dim byteArrayRR(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayRR, 0, byteArrayRR.Length)
					BrakeTempRR = BitConverter.ToSingle(byteArrayRR, 0)
					BrakeTempRR = CInt(BrakeTempRR)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(288, 4)
					Dim byteArrayAmbTemp(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayAmbTemp, 0, byteArrayAmbTemp.Length)
					AmbientTemp = BitConverter.ToSingle(byteArrayAmbTemp, 0)
					AmbientTemp = CInt(AmbientTemp)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(292, 4)
					Dim byteArrayTrackTemp(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayTrackTemp, 0, byteArrayTrackTemp.Length)
					TrackTemp = BitConverter.ToSingle(byteArrayTrackTemp, 0)
					TrackTemp = CInt(TrackTemp)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(228, 4)
					Dim byteArrayEngineDamage(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayEngineDamage, 0, byteArrayEngineDamage.Length)
					EngineDamage = BitConverter.ToSingle(byteArrayEngineDamage, 0)
					EngineDamage = CInt(EngineDamage)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(88, 4)
					Dim byteArrayPressureFL(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayPressureFL, 0, byteArrayPressureFL.Length)
					TyrePresFL = BitConverter.ToSingle(byteArrayPressureFL, 0)
					TyrePresFL = CInt(TyrePresFL)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(92, 4)
					Dim byteArrayPressureFR(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayPressureFR, 0, byteArrayPressureFR.Length)
					TyrePresFR = BitConverter.ToSingle(byteArrayPressureFR, 0)
					TyrePresFR = CInt(TyrePresFR)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(96, 4)
					Dim byteArrayPressureRL(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayPressureRL, 0, byteArrayPressureRL.Length)
					TyrePresRL = BitConverter.ToSingle(byteArrayPressureRL, 0)
					TyrePresRL = CInt(TyrePresRL)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(100, 4)
					Dim byteArrayPressureRR(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayPressureRR, 0, byteArrayPressureRR.Length)
					TyrePresRR = BitConverter.ToSingle(byteArrayPressureRR, 0)
					TyrePresRR = CInt(TyrePresRR)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(120, 4)
					Dim byteArrayGripFL(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayGripFL, 0, byteArrayGripFL.Length)
					' The grip values are kept as raw floats with no rounding, unlike the
					' temperatures and pressures.
					TyreGripFL = BitConverter.ToSingle(byteArrayGripFL, 0)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(124, 4)
					Dim byteArrayGripFR(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayGripFR, 0, byteArrayGripFR.Length)
					TyreGripFR = BitConverter.ToSingle(byteArrayGripFR, 0)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(128, 4)
					Dim byteArrayGripRL(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayGripRL, 0, byteArrayGripRL.Length)
					TyreGripRL = BitConverter.ToSingle(byteArrayGripRL, 0)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(132, 4)
					Dim byteArrayGripRR(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayGripRR, 0, byteArrayGripRR.Length)
					TyreGripRR = BitConverter.ToSingle(byteArrayGripRR, 0)
				End Using
				
				' Clearing first means the box shows only this poll's four lines, such as "Pos
				' 120: 0.98", and not an ever-growing log.
				textBox3.Text = ""
				' Offsets 120, 124, 128 and 132 are the same four floats just read into
				' TyreGripFL..RR.
				For i As Integer = 120 To 132 Step 4
					Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(i, 4)
						Dim byteArray(3) As Byte
						mmvaConfig1.ReadArray(Of Byte)(0, byteArray, 0, byteArray.Length)
						textBox3.AppendText("Pos " & i & ": " & BitConverter.ToSingle(byteArray, 0) & vbNewLine)
					End Using
				Next
				
				label2.Text = "Connected to game"
				StatusGame.BackColor = Color.Green
				' Returning inside the Using still disposes the map before the caller gets True.
				Return True
			End Using
			
		Catch ex As FileNotFoundException
			' This path runs when the game is not publishing the physics map. It stops
			' Timer_AC_Phys and the conversion and COM timers so polling ends until something
			' restarts them.
			textBox2.AppendText("Assetto Corsa: memory mapped file (physics) does not exist." & vbNewLine)
			label2.Text = "Disconnected from game"
			StatusGame.BackColor = Color.Red
			Timer_AC_Phys.Enabled = false
			Timer_ConvertData.Enabled = false
			TimerCOM_D1.Enabled = false
			TimerCOM_D2.Enabled = false
			TimerCOM_D2LOW.Enabled = false
			TimerCOM_T1.Enabled = false
			' Auto mode is re-enabled only when its checkbox is ticked. With the box clear, every
			' timer named here stays off.
			If (checkAuto.Checked = true) Then Timer_AutoMode.Enabled = true
			
		Catch ex As Exception
			' Any other failure, such as an offset past the end of the map, gets the same shutdown
			' as a missing map but a different log message.
			textBox2.AppendText("Assetto Corsa: memory mapped file (physics) exception." & vbNewLine)
			label2.Text = "Disconnected from game"
			StatusGame.BackColor = Color.Red
			Timer_AC_Phys.Enabled = false
			Timer_ConvertData.Enabled = false
			TimerCOM_D1.Enabled = false
			TimerCOM_D2.Enabled = false
			TimerCOM_D2LOW.Enabled = false
			TimerCOM_T1.Enabled = false
			If (checkAuto.Checked = true) Then Timer_AutoMode.Enabled = true
			
		End Try
	End Function
	
	''' <summary>
	''' Reads the static map for fuel capacity and maximum revs. It uses the same connect and
	''' disconnect handling as the physics reader, but the error path stops Timer_AC_Sta instead.
	''' </summary>
	Public Function ReadMemoryMappedFileAC_static(Mapname As String) As Boolean
		Try
			Using mmfConfig = MemoryMappedFile.OpenExisting(Mapname)
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(416, 4)
					Dim byteArrayFuel(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayFuel, 0, byteArrayFuel.Length)
					fuelcapacity = BitConverter.ToSingle(byteArrayFuel, 0)
					' The capacity arrives as a float and is rounded to a whole number with CInt.
					fuelcapacity = CInt(fuelcapacity)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(412, 4)
					Dim byteArrayRPM(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayRPM, 0, byteArrayRPM.Length)
					' Maximum revs is decoded as an integer, not a float, so offset 412 must keep
					' its Int32 decoding.
					maxrevoluciones = BitConverter.ToInt32(byteArrayRPM, 0)
				End Using
				
				label2.Text = "Connected to game"
				StatusGame.BackColor = Color.Green
				' A True return means both values were read from the same open map.
				Return True
			End Using
			
		Catch ex As FileNotFoundException
			' On a missing static map, Timer_AC_Sta is stopped along with the conversion and COM
			' timers.
			textBox2.AppendText("Assetto Corsa: memory mapped file (static) does not exist." & vbNewLine)
			label2.Text = "Disconnected from game"
			StatusGame.BackColor = Color.Red
			Timer_AC_Sta.Enabled = false
			Timer_ConvertData.Enabled = false
			TimerCOM_D1.Enabled = false
			TimerCOM_D2.Enabled = false
			TimerCOM_D2LOW.Enabled = false
			TimerCOM_T1.Enabled = false
			If (checkAuto.Checked = true) Then Timer_AutoMode.Enabled = true
			
		Catch ex As Exception
			textBox2.AppendText("Assetto Corsa: memory mapped file (static) exception." & vbNewLine)
			label2.Text = "Disconnected from game"
			StatusGame.BackColor = Color.Red
			Timer_AC_Sta.Enabled = false
			Timer_ConvertData.Enabled = false
			TimerCOM_D1.Enabled = false
			TimerCOM_D2.Enabled = false
			TimerCOM_D2LOW.Enabled = false
			TimerCOM_T1.Enabled = false
			If (checkAuto.Checked = true) Then Timer_AutoMode.Enabled = true
			
		End Try
	End Function
	
	''' <summary>
	''' Reads the graphics map for lap times, position, lap counts, time remaining, sector splits
	''' and split-time strings. Only FileNotFoundException is caught here, so any other exception
	''' passes to the caller instead of stopping the timers.
	''' </summary>
	Public Function ReadMemoryMappedFileAC_graphics(Mapname As String) As Boolean
		' The negative-split flag is reset on every call, so it reflects only this poll's reading.
		SplitTimeNeg = false
		
		Try
			Using mmfConfig = MemoryMappedFile.OpenExisting(Mapname)
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(140, 4)
					Dim byteArraySTime(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArraySTime, 0, byteArraySTime.Length)
					nCurrentTime = BitConverter.ToInt32(byteArraySTime, 0)
					' A raw value of -1 is treated as zero time, so the string shows "00:00.000".
					If (nCurrentTime = -1) Then nCurrentTime = 0
					Dim t As TimeSpan = TimeSpan.FromMilliseconds(nCurrentTime)
					' The format is mm:ss.fff from the TimeSpan parts. For example, 83456 ms gives
					' "01:23.456". Minutes is only the minutes part, so 61 minutes shows as "01".
					sCurrentTime = t.Minutes.ToString().PadLeft(2, "0"c) & ":" & t.Seconds.ToString().PadLeft(2, "0"c) & "." & t.Milliseconds.ToString().PadLeft(3, "0"c)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(144, 4)
					Dim byteArrayLastLap(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayLastLap, 0, byteArrayLastLap.Length)
					nLastLapTime = BitConverter.ToInt32(byteArrayLastLap, 0)
					' Last and best lap use the same -1 to 0 rule and the same mm:ss.fff format as
					' the current time.
					If (nLastLapTime = -1) Then nLastLapTime = 0
					Dim t As TimeSpan = TimeSpan.FromMilliseconds(nLastLapTime)
					sLastLapTimeComp = t.Minutes.ToString().PadLeft(2, "0"c) & ":" & t.Seconds.ToString().PadLeft(2, "0"c) & "." & t.Milliseconds.ToString().PadLeft(3, "0"c)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(148, 4)
					Dim byteArrayBestLap(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayBestLap, 0, byteArrayBestLap.Length)
					nBestLapTime = BitConverter.ToInt32(byteArrayBestLap, 0)
					If (nBestLapTime = -1) Then nBestLapTime = 0
					Dim t As TimeSpan = TimeSpan.FromMilliseconds(nBestLapTime)
					' The best lap is kept in two forms: without separators (83456 ms gives
					' "0123456") and with them in sBestLapTimeComp.
					sBestLapTime = t.Minutes.ToString().PadLeft(2, "0"c) & t.Seconds.ToString().PadLeft(2, "0"c) & t.Milliseconds.ToString().PadLeft(3, "0"c)
					sBestLapTimeComp = t.Minutes.ToString().PadLeft(2, "0"c) & ":" & t.Seconds.ToString().PadLeft(2, "0"c) & "." & t.Milliseconds.ToString().PadLeft(3, "0"c)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(136, 4)
					Dim byteArrayPos(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayPos, 0, byteArrayPos.Length)
					RacePosition = BitConverter.ToInt32(byteArrayPos, 0)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(132, 4)
					Dim byteArrayLap(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayLap, 0, byteArrayLap.Length)
					CurrentLap = BitConverter.ToInt32(byteArrayLap, 0)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(172, 4)
					Dim byteArrayNumLaps(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayNumLaps, 0, byteArrayNumLaps.Length)
					LapsInEvent = BitConverter.ToInt32(byteArrayNumLaps, 0)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(152, 4)
					Dim byteArrayTR(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayTR, 0, byteArrayTR.Length)
					' Time remaining is decoded as a float, and -1 is treated as zero before it is
					' converted from milliseconds.
					TimeRemaining = BitConverter.ToSingle(byteArrayTR, 0)
					If (TimeRemaining = -1) Then TimeRemaining = 0
					Dim t As TimeSpan = TimeSpan.FromMilliseconds(TimeRemaining)
					' Only minutes and seconds are shown, so any milliseconds are dropped from the
					' display.
					sTimeRemaining = t.Minutes.ToString().PadLeft(2, "0"c) & ":" & t.Seconds.ToString().PadLeft(2, "0"c)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(164, 4)
					Dim byteArrayCurrentSector(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArrayCurrentSector, 0, byteArrayCurrentSector.Length)
					nCurrentSector = BitConverter.ToInt32(byteArrayCurrentSector, 0)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(168, 4)
					Dim byteArraySplit1(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArraySplit1, 0, byteArraySplit1.Length)
					' The same offset-168 value goes to a different field depending on the current
					' sector: 1 goes to S1, 2 goes to S2, 0 goes to S3. Any other sector number
					' leaves all three unchanged.
					If (nCurrentSector = 1) Then
						nCurrentS1 = BitConverter.ToInt32(byteArraySplit1, 0)
						Dim t As TimeSpan = TimeSpan.FromMilliseconds(nCurrentS1)
						sCurrentS1 = t.Minutes.ToString().PadLeft(2, "0"c) & ":" & t.Seconds.ToString().PadLeft(2, "0"c) & "." & t.Milliseconds.ToString().PadLeft(3, "0"c)
					End If
					If (nCurrentSector = 2) Then
						nCurrentS2 = BitConverter.ToInt32(byteArraySplit1, 0)
						Dim t As TimeSpan = TimeSpan.FromMilliseconds(nCurrentS2)
						sCurrentS2 = t.Minutes.ToString().PadLeft(2, "0"c) & ":" & t.Seconds.ToString().PadLeft(2, "0"c) & "." & t.Milliseconds.ToString().PadLeft(3, "0"c)
					End If
					If (nCurrentSector = 0) Then
						nCurrentS3 = BitConverter.ToInt32(byteArraySplit1, 0)
						Dim t As TimeSpan = TimeSpan.FromMilliseconds(nCurrentS3)
						sCurrentS3 = t.Minutes.ToString().PadLeft(2, "0"c) & ":" & t.Seconds.ToString().PadLeft(2, "0"c) & "." & t.Milliseconds.ToString().PadLeft(3, "0"c)
					End If
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(0, 4)
					Dim byteArraySplit2(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArraySplit2, 0, byteArraySplit2.Length)
					' Offset 0 is decoded as a float number of seconds, unlike the
					' integer-millisecond lap times.
					SplitTime = BitConverter.ToSingle(byteArraySplit2, 0)
					If (SplitTime < 0) Then 
						' The sign is kept in SplitTimeNeg and the magnitude is formatted, because
						' a negative TimeSpan would give negative parts.
						SplitTime = Math.Abs(SplitTime)
						SplitTimeNeg = True
					End If
					Dim t As TimeSpan = TimeSpan.FromSeconds(SplitTime)
					sSplitTime = t.Minutes.ToString().PadLeft(2, "0"c) & t.Seconds.ToString().PadLeft(2, "0"c) & t.Milliseconds.ToString().PadLeft(3, "0"c)
					' Negative splits have a leading "-" and minutes padded to one digit only. For
					' example, -1.25 gives "-001250", while +1.25 gives "0001250".
					If (SplitTimeNeg) Then sSplitTime = "-" & t.Minutes.ToString().PadLeft(1, "0"c) & t.Seconds.ToString().PadLeft(2, "0"c) & t.Milliseconds.ToString().PadLeft(3, "0"c)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(140, 4)
					Dim byteArraySplit2(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArraySplit2, 0, byteArraySplit2.Length)
					' Offset 140 holds the current lap time as whole milliseconds, as read above.
					SplitTimeAhead = BitConverter.ToInt32(byteArraySplit2, 0)
					' This repeats the -1 to 0 rule used for nCurrentTime, and the string again
					' has no separators.
					If (SplitTimeAhead = -1) Then SplitTimeAhead = 0
					Dim t As TimeSpan = TimeSpan.FromMilliseconds(SplitTimeAhead)
					sSplitTimeAhead = t.Minutes.ToString().PadLeft(2, "0"c) & t.Seconds.ToString().PadLeft(2, "0"c) & t.Milliseconds.ToString().PadLeft(3, "0"c)
				End Using
				
				Using mmvaConfig1 As MemoryMappedViewAccessor = mmfConfig.CreateViewAccessor(0, 4)
					Dim byteArraySplit2(3) As Byte
					mmvaConfig1.ReadArray(Of Byte)(0, byteArraySplit2, 0, byteArraySplit2.Length)
					SplitTimeBehind = BitConverter.ToSingle(byteArraySplit2, 0)
					' Only -1 is replaced here, and the value is not made absolute as SplitTime
					' is, so another negative reading gives negative TimeSpan parts in the string.
					If (SplitTimeBehind = -1) Then SplitTimeBehind = 0
					Dim t As TimeSpan = TimeSpan.FromSeconds(SplitTimeBehind)
					sSplitTimeBehind = t.Minutes.ToString().PadLeft(2, "0"c) & t.Seconds.ToString().PadLeft(2, "0"c) & t.Milliseconds.ToString().PadLeft(3, "0"c)
				End Using
				
				label2.Text = "Connected to game"
				StatusGame.BackColor = Color.Green
				Return True
			End Using
			
		Catch ex As FileNotFoundException
			' On a missing graphics map, Timer_AC_Grap is stopped along with the conversion and
			' COM timers, and the function returns the default False.
			textBox2.AppendText("Assetto Corsa: memory mapped file (graphics) does not exist." & vbNewLine)
			label2.Text = "Disconnected from game"
			StatusGame.BackColor = Color.Red
			Timer_AC_Grap.Enabled = false
			Timer_ConvertData.Enabled = false
			TimerCOM_D1.Enabled = false
			TimerCOM_D2.Enabled = false
			TimerCOM_D2LOW.Enabled = false
			TimerCOM_T1.Enabled = false
			If (checkAuto.Checked = true) Then Timer_AutoMode.Enabled = true
			
		End Try
	End Function
	
	#End Region
End Class
