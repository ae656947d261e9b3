Imports System.Globalization
Imports System.IO.MemoryMappedFiles
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class GameTests

	' Starts the game from the list as a user would, on a form whose automatic mode is off.
	Private Shared Function Iniciar(juego As String) As MainForm
		' Automatic mode is turned off before choosing a game, because while it runs the game list
		' and Start button stay disabled, as MainFormTests shows.
		Dim f As New MainForm()
		Campo(Of CheckBox)(f, "checkAuto").Checked = False
		Campo(Of ComboBox)(f, "listGames").SelectedItem = juego
		Pulsar(f, "buttonStart")
		Return f
	End Function

	<Theory>
	<InlineData("Assetto Corsa", 3, "3", "Timer_AC_Phys,Timer_AC_Sta,Timer_AC_Grap")>
	<InlineData("Dirt Rally", -1, "r", "Timer_CodemGen")>
	<InlineData("F1 2016", -1, "r", "Timer_F12016")>
	<InlineData("iRacing", 3, "3", "Timer_iRacing")>
	<InlineData("Live For Speed", 0, "n", "Timer_LFS")>
	<InlineData("Project Cars", 3, "3", "Timer_PCARS")>
	<InlineData("Project Cars 2", -1, "r", "Timer_PCARS2")>
	<InlineData("rFactor 2", 3, "3", "Timer_rFactor2_SC,Timer_rFactor2")>
	Public Sub EachGameReachesTheDevicesStrings(juego As String, marcha As Integer, sMarcha As String, timers As String)
		Using f As MainForm = Iniciar(juego), j As New GameStandIn(juego, 72, marcha, 6500, 8000, 45, 90)
			j.Publicar()
			Thread.Sleep(200)
			' iRacing's SDK starts up on the first tick and reads on the second.
			Disparar(f, timers.Split(","c))
			Disparar(f, timers.Split(","c))
			Assert.Equal("Connected to game", Campo(Of Label)(f, "label2").Text)
			Disparar(f, "Timer_ConvertData")
			' Values come back padded: 72 as 072, 6500 as 06500, and fuel 45 as 0450, just as 4
			' became 0040 in DeviceTests.
			Assert.Equal({"072", sMarcha, "06500", "0450"}, {f.sVelocidad, f.sMarcha, f.sRevoluciones, f.sfuellevel})
			Pulsar(f, "buttonStart")
		End Using
	End Sub

	<Fact>
	Public Sub RFactor2WithoutTelemetryStopsTheGame()
		Using f As MainForm = Iniciar("rFactor 2")
			' Nothing is published, so the reader finds no map, logs it and stops the game, its
			' scoring timer included.
			Disparar(f, "Timer_rFactor2")
			Assert.Equal("Disconnected from game", Campo(Of Label)(f, "label2").Text)
			Assert.Contains("rFactor 2 Telemetry: memory mapped file does not exist.", Campo(Of TextBox)(f, "textBox2").Text)
			Assert.False(Activo(f, "Timer_rFactor2_SC"))
		End Using
	End Sub

	<Fact>
	Public Sub IRacingDisconnectShutsTheSdkDown()
		Using f As MainForm = Iniciar("iRacing")
			Using j As New GameStandIn("iRacing", 72, 3, 6500, 8000, 45, 90)
				j.Publicar()
				Disparar(f, "Timer_iRacing", "Timer_iRacing")
				Assert.Equal("Connected to game", Campo(Of Label)(f, "label2").Text)
			End Using
			Disparar(f, "Timer_iRacing")
			Assert.Equal("Disconnected from game", Campo(Of Label)(f, "label2").Text)
			Assert.False(Campo(Of iRSDKSharp.iRacingSDK)(f, "sdk").IsInitialized)
			Assert.False(Activo(f, "Timer_iRacing"))
		End Using
	End Sub

	' Publishes the text that stubs/iRSDKSharp reads: the sim runs, with this split and a redline.
	Private Shared Sub PublicarIRacing(mapa As MemoryMappedFile, delta As String)
		' LapDeltaToSessionLastlLap is spelled as the form's lookup spells it, since GetData
		' matches names exactly; the trailing zero byte ends the text, so when 2.5 overwrites -1.5
		' the one byte left over from the longer text is ignored.
		Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes("running=1" & vbLf & "LapDeltaToSessionLastlLap=" & delta & vbLf & "---" & vbLf & "DriverInfo:" & vbLf & " DriverCarRedLine: 8000.000" & vbLf & ChrW(0))
		Using vista As MemoryMappedViewAccessor = mapa.CreateViewAccessor()
			vista.WriteArray(0, bytes, 0, bytes.Length)
		End Using
	End Sub

	<Fact>
	Public Sub IRacingSplitTakesEachTicksSignAndTheRedlineReadsInADotCulture()
		Dim cultura As CultureInfo = Thread.CurrentThread.CurrentCulture
		' The test owns the iRacing map itself, with no GameStandIn, so it can rewrite the split
		' between ticks.
		Using f As MainForm = Iniciar("iRacing"), mapa As MemoryMappedFile = MemoryMappedFile.CreateOrOpen(iRSDKSharp.iRacingSDK.NombreMapa, 4096)
			PublicarIRacing(mapa, "-1.5")
			Disparar(f, "Timer_iRacing", "Timer_iRacing")
			' -1.5 becomes a minus sign and six digits of thousandths, 001500; 2.5 below gets a 0
			' where the sign goes.
			Assert.Equal("-001500", f.sSplitTime)
			PublicarIRacing(mapa, "2.5")
			' The third tick runs under en-US, whose decimal separator is a dot, and must still
			' read the redline 8000.000 from the session YAML as 8000.
			Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
			Try
				Disparar(f, "Timer_iRacing")
			Finally
				Thread.CurrentThread.CurrentCulture = cultura
			End Try
			Assert.Equal("0002500", f.sSplitTime)
			Assert.Equal(8000.0F, f.maxrevoluciones)
		End Using
	End Sub

	<Fact>
	Public Sub AUdpPortThatAnotherProgramHoldsStopsTheGame()
		' Mono lets two of its own sockets share a UDP port; the holder here, like another program, does not.
		Using otro As New UdpClient()
			otro.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, False)
			' Binds the port held in the form's PuertosUDP.PuertoLFS field, so starting Live For
			' Speed below cannot open it.
			otro.Client.Bind(New IPEndPoint(IPAddress.Any, Puerto("PuertoLFS")))
			Using f As MainForm = Iniciar("Live For Speed")
				Assert.Equal("Start", Campo(Of Button)(f, "buttonStart").Text)
				Assert.Equal("Disconnected from game", Campo(Of Label)(f, "label2").Text)
				Assert.EndsWith("Live For Speed: UDP socket exception." & vbNewLine, Campo(Of TextBox)(f, "textBox2").Text)
				' A failed start leaves the button at Start, with neither the game's timer nor the
				' conversion timer running.
				Assert.False(Activo(f, "Timer_LFS") Or Activo(f, "Timer_ConvertData"))
			End Using
		End Using
	End Sub

	<Fact>
	Public Sub AssettoCorsaReadsTheLapTimesAndShowsNoBestLapAsZero()
		Using f As New MainForm(), j As New GameStandIn("Assetto Corsa", 72, 3, 6500, 8000, 45, 90)
			j.Publicar()
			Using mapa As MemoryMappedFile = MemoryMappedFile.OpenExisting("acpmf_graphics"), vista As MemoryMappedViewAccessor = mapa.CreateViewAccessor()
				' Two integers overwrite the graphics map: 83456 must come back as 01:23.456 and
				' 0123456, and -1 as a best lap of 00:00.000.
				vista.Write(140, 83456)
				vista.Write(148, -1)
			End Using
			Disparar(f, "Timer_AC_Grap")
			Assert.Equal("00:00.000", f.sBestLapTimeComp)
			Assert.Equal({"01:23.456", "0123456"}, {f.sCurrentTime, f.sSplitTimeAhead})
		End Using
	End Sub

End Class
