Imports System.Net
Imports System.Net.Sockets

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

	#Region " UDP games "
	''' <summary>
	''' The one listener of the games that send UDP datagrams. IniciarJuego opens it on the chosen
	''' game's port and DetenerJuego closes it.
	''' </summary>
	Private ReceptorUDP As UdpClient

	''' <summary>
	''' The newest datagram waiting, or Nothing when none arrived since the last tick. Older ones
	''' are dropped, and nothing blocks the window.
	''' </summary>
	Function LeerUltimoDatagrama() As Byte()
		Dim remoto As New IPEndPoint(IPAddress.Any, 0)
		Dim datos As Byte() = Nothing
		While ReceptorUDP.Available > 0
			datos = ReceptorUDP.Receive(remoto)
		End While
		Return datos
	End Function

	''' <summary>
	''' Gears sent 0 for reverse, 1 for neutral and 2 for first, as Assetto Corsa maps them.
	''' </summary>
	Function MarchaDesdeReversa(valor As Integer) As String
		If valor = 0 Then Return "r"
		If valor = 1 Then Return "n"
		Return (valor - 1).ToString
	End Function

	''' <summary>
	''' Live For Speed: one OutGauge datagram, little-endian.
	''' </summary>
	Sub Timer_LFSTick(sender As Object, e As EventArgs)
		Try
			Dim datos As Byte() = LeerUltimoDatagrama()
			If datos Is Nothing Then Exit Sub
			marcha = datos(10)
			sMarcha = MarchaDesdeReversa(marcha)
			velocidad = CInt(BitConverter.ToSingle(datos, 12) * 3600 / 1000)
			revoluciones = CInt(BitConverter.ToSingle(datos, 16))
			WaterTempCelsius = CInt(BitConverter.ToSingle(datos, 24))
			' Fuel comes as a fraction of the tank: 0.45 gives 45.
			fuellevel = Format(BitConverter.ToSingle(datos, 28) * 100, "0.00")
			OilTempCelsius = CInt(BitConverter.ToSingle(datos, 36))
			label2.Text = "Connected to game"
			StatusGame.BackColor = Color.Green
		Catch ex As Exception
			textBox2.AppendText("Live For Speed: UDP socket exception." & vbNewLine)
			DetenerJuego()
		End Try
	End Sub

	''' <summary>
	''' Dirt Rally, F1 2012 and F1 2013 send the engine rate in tenths of the rpm, gear 0 for
	''' neutral and 10 or below 0 for reverse.
	''' </summary>
	Sub Timer_CodemGenTick(sender As Object, e As EventArgs)
		LeerCodemasters("Codemasters", 10, False)
	End Sub

	''' <summary>
	''' F1 2016 sends the engine rate in rpm and gear 0 for reverse, 1 for neutral, 2 for first.
	''' </summary>
	Sub Timer_F12016Tick(sender As Object, e As EventArgs)
		LeerCodemasters("F1 2016", 1, True)
	End Sub

	''' <summary>
	''' Reads the block of floats that the Codemasters games send, float i at byte 4 * i. Rpm and
	''' max rpm are multiplied by escalaRpm; reversaEnCero tells the gears sent as MarchaDesdeReversa
	''' reads them.
	''' </summary>
	Sub LeerCodemasters(juego As String, escalaRpm As Integer, reversaEnCero As Boolean)
		Try
			Dim datos As Byte() = LeerUltimoDatagrama()
			If datos Is Nothing Then Exit Sub
			CurrentTime = BitConverter.ToSingle(datos, 1 * 4)
			Dim ts = TimeSpan.FromSeconds(CurrentTime)
			sCurrentTime = ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0") & "." & ts.Milliseconds.ToString().PadLeft(3, "0")
			velocidad = CInt(BitConverter.ToSingle(datos, 7 * 4) * 3600 / 1000)
			marcha = CInt(BitConverter.ToSingle(datos, 33 * 4))
			If reversaEnCero Then
				sMarcha = MarchaDesdeReversa(marcha)
			Else
				sMarcha = marcha.ToString
				If marcha = 0 Then sMarcha = "n"
				If marcha >= 10 Or marcha < 0 Then sMarcha = "r"
			End If
			CurrentLap = CInt(BitConverter.ToSingle(datos, 36 * 4)) + 1
			revoluciones = CInt(BitConverter.ToSingle(datos, 37 * 4) * escalaRpm)
			RacePosition = CInt(BitConverter.ToSingle(datos, 39 * 4))
			fuellevel = Format(BitConverter.ToSingle(datos, 45 * 4), "0.00")
			fuelcapacity = CInt(BitConverter.ToSingle(datos, 46 * 4))
			BrakeTempRL = CInt(BitConverter.ToSingle(datos, 51 * 4))
			BrakeTempRR = CInt(BitConverter.ToSingle(datos, 52 * 4))
			BrakeTempFL = CInt(BitConverter.ToSingle(datos, 53 * 4))
			BrakeTempFR = CInt(BitConverter.ToSingle(datos, 54 * 4))
			TyrePresRL = CInt(BitConverter.ToSingle(datos, 55 * 4))
			TyrePresRR = CInt(BitConverter.ToSingle(datos, 56 * 4))
			TyrePresFL = CInt(BitConverter.ToSingle(datos, 57 * 4))
			TyrePresFR = CInt(BitConverter.ToSingle(datos, 58 * 4))
			LapsInEvent = CInt(BitConverter.ToSingle(datos, 60 * 4))
			LastLapTime = BitConverter.ToSingle(datos, 62 * 4)
			ts = TimeSpan.FromSeconds(LastLapTime)
			sLastLapTime = ts.Minutes.ToString().PadLeft(2, "0") & ts.Seconds.ToString().PadLeft(2, "0") & ts.Milliseconds.ToString().PadLeft(3, "0")
			sLastLapTimeComp = ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0") & "." & ts.Milliseconds.ToString().PadLeft(3, "0")
			maxrevoluciones = CInt(BitConverter.ToSingle(datos, 63 * 4) * escalaRpm)
			label2.Text = "Connected to game"
			StatusGame.BackColor = Color.Green
		Catch ex As Exception
			textBox2.AppendText(juego & ": UDP socket exception." & vbNewLine)
			DetenerJuego()
		End Try
	End Sub
	#End Region

End Class
