Public Class DeviceTests

	<Fact>
	Public Sub StartFindsTheDevicesAndTheTimersSendThemTheConvertedValues()
		Using t1 As New DeviceStandIn("COM3", "T1"), d1 As New DeviceStandIn("COM4", "D1"), d2 As New DeviceStandIn("COM5", "D2")
			Using f As New MainForm()
				Assert.Equal({"COM3", "COM4", "COM5"}, {f.ComTacometro, f.ComVolante, f.ComTFT})
				Assert.Equal({"Connected", "Connected", "Connected"}, Array.ConvertAll({"StatusTaco", "StatusWheel", "StatusTFT"}, Function(n) Campo(Of Label)(f, n).Text))

				f.velocidad = 72
				f.sMarcha = "3"
				f.revoluciones = 7400
				f.maxrevoluciones = 8000
				f.fuellevel = 4
				f.fuelcapacity = 80
				f.FuelLastLap = 2.5
				f.LapsInEvent = 20
				f.CurrentLap = 15
				' Conversion turns the raw values above into the strings the COM timers send, so
				' it must run before them; the expected T1 prefix below comes from these values.
				Disparar(f, "Timer_ConvertData")
				Campo(Of CheckBox)(f, "checkLog").Checked = True
				Campo(Of CheckBox)(f, "checkFullLog").Checked = True
				' Both log boxes are checked first so the sent string is echoed into textBox2, and
				' TimerCOM_D2LOW ticks twice so the flashing pit light shows both 1 and 0.
				Disparar(f, "TimerCOM_T1", "TimerCOM_D1", "TimerCOM_D2", "TimerCOM_D2LOW", "TimerCOM_D2LOW")

				Dim mensaje As String = Esperar(t1, "i072307400080000040")
				Assert.NotNull(mensaje)
				' D1 must receive the very string that T1 received.
				Assert.Equal(mensaje, Esperar(d1, "i0"))
				Assert.Contains(mensaje, Campo(Of TextBox)(f, "textBox2").Text)
				Assert.NotNull(Esperar(d2, "rpmbar.val=55"))
				' Fuel for the six laps left at 2.5 a lap; under two laps' fuel the pit light flashes.
				Assert.NotNull(Esperar(d2, "fuelpit.txt=""15"""))
				Assert.NotNull(Esperar(d2, "pit.val=1"))
				Assert.NotNull(Esperar(d2, "pit.val=0"))
			End Using
		End Using
	End Sub

	<Fact>
	Public Sub TestButtonsSendTheBoxesAndAClosedPortLogsTheError()
		Using t1 As New DeviceStandIn("COM3", "T1"), d2 As New DeviceStandIn("COM4", "D2")
			Using f As New MainForm()
				Pulsar(f, "BtTest")
				Assert.NotNull(Esperar(t1, "i12530722108000"))
				Assert.Contains("i12530722108000", Campo(Of TextBox)(f, "TextLog").Text)
				Pulsar(f, "button1")
				Assert.NotNull(Esperar(d2, "rpm.txt=""07221"""))

				' cmdcontaco toggles the T1 connection: this press disconnects, so the next tick's
				' write fails and is logged, and the second press reconnects.
				Pulsar(f, "cmdcontaco")
				Assert.Equal("Disconnected", Campo(Of Label)(f, "StatusTaco").Text)
				Disparar(f, "TimerCOM_T1")
				Assert.Contains("Serial port writting error.", Campo(Of TextBox)(f, "textBox2").Text)

				Pulsar(f, "cmdcontaco")
				Assert.Equal("Connected", Campo(Of Label)(f, "StatusTaco").Text)
				' Converting again before the tick gives T1 a fresh string; with nothing set in
				' this test it begins i000n.
				Disparar(f, "Timer_ConvertData", "TimerCOM_T1")
				Assert.NotNull(Esperar(t1, "i000n"))
			End Using
		End Using
	End Sub

	<Fact>
	Public Sub ConnectWithNoPortChosenDoesNothing()
		Using f As New MainForm()
			' No port was chosen or found, so pressing Connect changes neither the label nor the
			' button text.
			Pulsar(f, "cmdcontaco")
			Assert.Equal("Not found", Campo(Of Label)(f, "StatusTaco").Text)
			Assert.Equal("Connect", Campo(Of Button)(f, "cmdcontaco").Text)
			' A found T1 does not let the D2 panel connect with nothing chosen.
			f.ComTacometro = "COM3"
			Pulsar(f, "cmdcondis")
			Assert.Equal("Not found", Campo(Of Label)(f, "StatusTFT").Text)
			Assert.Equal("Connect", Campo(Of Button)(f, "cmdcondis").Text)
		End Using
	End Sub

	<Fact>
	Public Sub ConfigIfpFindsTheDeviceSendsSlidersAndLoadsPresets()
		Using ifp As New DeviceStandIn("/dev/ttyUSB9", "iFP")
			Using c As New Config_iFP()
				' A slider moved before the device is found only shows its value.
				Dim barras As TrackBar() = Array.ConvertAll({"trackBar1", "trackBar2", "trackBar3"}, Function(n) Campo(Of TrackBar)(c, n))
				barras(0).Value = 7
				Lanzar(barras(0), "OnScroll")
				Assert.Equal("7", Campo(Of TextBox)(c, "ValRightRear_R").Text)

				Disparar(c, "timer_SearchCOM")
				Assert.Equal("/dev/ttyUSB9", c.ComVolante)
				Assert.Equal(1, c.iFPConectado)

				barras(0).Value = 42
				Lanzar(barras(0), "OnScroll")
				Assert.NotNull(Esperar(ifp, "CRRR42"))

				ifp.Presets("AMRR") = "005042100"
				Pulsar(c, "LoadAmaRightRear")
				Assert.Equal({5, 42, 100}, Array.ConvertAll(barras, Function(b) b.Value))
				' A malformed answer leaves the sliders as they were.
				ifp.Presets("AZRR") = "05x0420ab"
				Pulsar(c, "LoadAzulRightRear")
				Assert.Equal({5, 42, 100}, Array.ConvertAll(barras, Function(b) b.Value))
			End Using
		End Using
	End Sub

End Class
