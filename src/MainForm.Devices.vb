' Pushes live telemetry, kept in form-level fields, out to serial-port displays on timer ticks.
' The D1 and T1 ticks send the same "i"-prefixed line to puerto and puerto2, while two D2 ticks
' write separate assignment messages to puerto3. Only the D2 handlers compute values of their own
' (PorcentRev, FuelPit, PitLed) and the rest just concatenate strings. When LogApp is set each
' sent message is echoed to TextBox2, which also receives every write error. Two buttons send
' typed test values through the same formats.
Imports System.Runtime.InteropServices
Imports System.Collections.Concurrent

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' D1 and T1 differ only in port and error text; both delegate to EnviarVolante.
	''' </summary>
	Sub TimerCOM_D1Tick(sender As Object, e As EventArgs)
		EnviarVolante(puerto, "D1: Serial port writting error.")
	End Sub

	Sub TimerCOM_T1Tick(sender As Object, e As EventArgs)
		EnviarVolante(puerto2, "Serial port writting error.")
	End Sub

	''' <summary>
	''' Sends the message that the wheel dashboard (D1, D3, D4) and the tachometer (T1) both get.
	''' </summary>
	Sub EnviarVolante(destino As System.IO.Ports.SerialPort, mensajeError As String)
		Try
			' Fields are joined with no separators, so the receiver can only split them if each
			' preformatted string keeps a fixed width and order.
			Dim mensaje As String = "i"& sVelocidad & sMarcha & sRevoluciones & sMaxRevoluciones & sfuellevel & sTyreTempFL & sTyreTempFR _
			&sTyreTempRL & sTyreTempRR & sBrakeTempFL & sBrakeTempFR & sBrakeTempRL & sBrakeTempRR & sOilTempCelsius _
			& sWaterTempCelsius & sAmbientTemp & sTrackTemp & sAeroDamage & sEngineDamage & sSuspDamageFL & sSuspDamageFR & sSuspDamageRL _
			& sSuspDamageRR & sBrakeDamageFL & sBrakeDamageFR & sBrakeDamageRL & sBrakeDamageRR & sTyreGripFL & sTyreGripFR & sTyreGripRL _
			& sTyreGripRR & sBestLapTime & sSplitTime & sSplitTimeAhead & sSplitTimeBehind & sFuelLastLap & sFuelForLaps & sTyrePresFL & sTyrePresFR _
			& sTyrePresRL & sTyrePresRR
			' WriteLine appends the port's NewLine, marking the end of the message; any exception,
			' such as a closed port, skips the log and reports mensajeError instead.
			destino.WriteLine(mensaje)
			If LogApp Then TextBox2.AppendText(mensaje & vbCrLf)
		Catch ex As Exception
			TextBox2.AppendText(mensajeError & vbCrLf)
		End Try
	End Sub


	Sub TimerCOM_D2Tick(sender As Object, e As EventArgs)
		Try
			' Maps rpm from maxrevoluciones/1.2 up to maxrevoluciones onto 0–100; e.g. max 12000
			' gives a floor of 10000, so 11000 rpm yields 100*1000/2000 = 50.
			PorcentRev = CInt (100 * ( Revoluciones - (maxrevoluciones/1.2) ) / (maxrevoluciones - (maxrevoluciones/1.2)))

			' Only the lower end is clamped, so rpm at or beyond the maximum gives 100 or more.
			If PorcentRev < 0 Then PorcentRev = 0

			' Each element assignment ends in three "ÿ" characters, including the last, so the
			' message needs no newline.
			Dim mensaje As String = "speed.txt="""   & sVelocidad   & """"  &"ÿÿÿgear.txt="""   & sMarcha   & """"  &"ÿÿÿrpm.txt="""   & sRevoluciones _
			                    &"""ÿÿÿrpmbar.val="       & PorcentRev  &"ÿÿÿbrakefl.txt="""   & sBrakeTempFL   & "ºC" _
			                    &"""ÿÿÿbrakefr.txt="""   & sBrakeTempFR   & "ºC"""& "ÿÿÿbrakerl.txt="""   & sBrakeTempRL   & "ºC" _
			                    &"""ÿÿÿbrakerr.txt="""   & sBrakeTempRR & "ºC" & """ÿÿÿsplittime.txt=""" & sSplitTimeComp & """ÿÿÿtahead.txt="""   & sSplitTimeAheadComp & """" _
			                    &"ÿÿÿtbehind.txt="""   & sSplitTimeBehindComp & """ÿÿÿcurrenttime.txt="""   & sCurrentTime & """" _
			                    &"ÿÿÿcurrent_s1.txt="""   & sCurrentS1 & """" _
			                    &"ÿÿÿcurrent_s2.txt="""   & sCurrentS2 & """" _
			                    &"ÿÿÿcurrent_s3.txt="""   & sCurrentS3 & """ÿÿÿ"
			' Write rather than WriteLine keeps extra newline bytes off the display link.
			puerto3.Write(mensaje)
			If LogApp Then TextBox2.AppendText(mensaje & vbCrLf)
		Catch ex As Exception
			TextBox2.AppendText("D2_LowLat: Serial port COM writting error." & vbCrLf)
		End Try
	End Sub


	Sub TimerCOM_D2LOWTick(sender As Object, e As EventArgs)
		' Fuel needed to finish counts the current lap: FuelLastLap 2.5, LapsInEvent 20,
		' CurrentLap 15 gives 2.5*6 = 15, then capped to FuelCapacity and floored at 0. If the
		' guard fails, FuelPit keeps its previous value.
		If FuelLastLap > 0 And LapsInEvent>0 And LapsInEvent<5000 and CurrentLap>0 Then
			FuelPit = FuelLastLap * (LapsInEvent - CurrentLap + 1)
			If FuelPit > FuelCapacity Then	FuelPit = FuelCapacity
			If FuelPit < 0 Then FuelPit = 0
		End If
		' Below two laps of fuel PitLed flips on every tick, making the pit indicator blink at the
		' timer rate; otherwise it stays off.
		If Fuellevel < (fuellastlap * 2) Then
			If Pitled = 1 then PitLed = 0 Else PitLed=1
		Else
			PitLed = 0
		End If

		Try
			Dim mensaje As String = "fuel.txt="""   & Fuellevel   & """"  &"ÿÿÿfuelpit.txt="""   & FuelPit   & """" _
			&"ÿÿÿpit.val="   & Pitled   _
			&"ÿÿÿtfltemp.txt="""   & sTyreTempFL   & "ºC"""& "ÿÿÿtfrtemp.txt="""   & sTyreTempFR   & "ºC"""& "ÿÿÿtbltemp.txt=""" _
			  & sTyreTempRL & "ºC" & """ÿÿÿtbrtemp.txt=""" & sTyreTempRR   & "ºC"""& "ÿÿÿwater.txt=""" & WaterTempCelsius & "ºC"  & """ÿÿÿoil.txt=""" & OilTempCelsius  & "ºC""" _
			&"ÿÿÿpos.txt="""   & RacePosition & """"  &"ÿÿÿlap.txt=""" & CurrentLap &"/"& LapsInEvent &  """ÿÿÿbestlaptime.txt=""" & sBestLapTimeComp  & """" _
			&"ÿÿÿlastlaptime.txt="""   & sLastLapTimeComp  & """ÿÿÿfuelcon.txt="""   &fuellastlap   & """ÿÿÿfuellaps.txt="""   &FuelForLaps   & """ÿÿÿambtemp.txt="""   & sAmbientTemp   & "ºC" _
			&"""ÿÿÿtracktemp.txt="""   & sTrackTemp   & "ºC"""& "ÿÿÿaerodam.val="   & sAeroDamage & "ÿÿÿenginedam.val=" & sEngineDamage _
			& "ÿÿÿaerodam.txt="""   & sAeroDamage   & "%"""& "ÿÿÿenginedam.txt="""   & sEngineDamage   & "%"""& "ÿÿÿsuspdamfr.txt="""   & sSuspDamageFR   & "%""" _
			& "ÿÿÿsuspdamfl.txt="""   & sSuspDamageFL   & "%""" _
			& "ÿÿÿsuspdamrr.txt="""   & sSuspDamageRR   & "%""" _
			& "ÿÿÿsuspdamrl.txt="""   & sSuspDamageRL   & "%""" _
			& "ÿÿÿbreakdamfr.txt="""   & sBrakeDamageFR   & "%""" & "ÿÿÿbreakdamfl.txt="""   & sBrakeDamageFL   & "%""" _
			& "ÿÿÿbreakdamrl.txt="""   & sBrakeDamageRL   & "%""" _
			& "ÿÿÿbreakdamrr.txt="""   & sBrakeDamageRR   & "%""" _
			& "ÿÿÿtyregripfr.txt="""   & sTyreGripFR   & "%""" _
			& "ÿÿÿtyregripfl.txt="""   & sTyreGripFL   & "%""" _
			& "ÿÿÿtyregriprl.txt="""   & sTyreGripRL   & "%""" _
			& "ÿÿÿtyregriprr.txt="""   & sTyreGripRR   & "%""" _
			& "ÿÿÿtyrepresfr.txt="""   & sTyrePresFR   & """" _
			& "ÿÿÿtyrepresfl.txt="""   & sTyrePresFL   & """" _
			& "ÿÿÿtyrepresrl.txt="""   & sTyrePresRL   & """" _
			& "ÿÿÿtyrepresrr.txt="""   & sTyrePresRR   & """" _
			& "ÿÿÿtimeleft.txt="""   & sTimeRemaining   & """" _
			 & "ÿÿÿfastest_s1.txt="""   & sFastestS1   & """" _
			 & "ÿÿÿfastest_s2.txt="""   & sFastestS2   & """" _
			 & "ÿÿÿfastest_s3.txt="""   & sFastestS3   & """ÿÿÿ"
			' Shares puerto3 with the faster D2 tick; both messages are self-terminated so they
			' can be sent one after the other.
			puerto3.Write(mensaje)
			If LogApp Then TextBox2.AppendText(mensaje & vbCrLf)


		Catch ex As Exception
			TextBox2.AppendText("D2_HiLat: Serial port COM writting error." & vbCrLf)
		End Try
	End Sub

	Sub Button1Click(sender As Object, e As EventArgs)
		Try
			' Same format as the D2 tick, using the test boxes' raw text; logged to TextLog rather
			' than TextBox2.
			puerto3.Write("speed.txt="""   & TbTestSpeed.Text   & """"  &"ÿÿÿgear.txt="""   & TbTestGear.Text   & """"  &"ÿÿÿrpm.txt="""   & TbTestRPM.Text   & """ÿÿÿ")
			TextLog.AppendText("speed.txt="""   & TbTestSpeed.Text   & """"  &"ÿÿÿgear.txt="""   & TbTestGear.Text   & """"  &"ÿÿÿrpm.txt="""   & TbTestRPM.Text   & """ÿÿÿ"& vbCrLf)
		Catch ex As Exception
			TextBox2.AppendText("Serial port COM writting error." & vbCrLf)
		End Try
	End Sub

	''' <summary>
	''' Sends the test boxes' values, the start of the timed message, to the D1 and the T1 ports
	''' that are open, and logs what was sent.
	''' </summary>
	Sub BtTestClick(sender As Object, e As EventArgs)
		Try
			Dim mensaje As String = "i" & TbTestSpeed.Text & TbTestGear.Text & TbTestRPM.Text & TbTestMaxRPM.Text
			If puerto.IsOpen Then puerto.WriteLine(mensaje)
			If puerto2.IsOpen Then puerto2.WriteLine(mensaje)
			' Logged even when neither port is open and nothing was sent.
			TextLog.AppendText(mensaje & vbCrLf)
		Catch ex As Exception
			TextBox2.AppendText("Serial port COM writting error." & vbCrLf)
		End Try
	End Sub


End Class
