Imports System.Diagnostics
Imports System.IO

Public Class MainFormTests

	<Fact>
	Public Sub StartWithoutDevicesAsksForOneAndWaitsInAutomaticMode()
		Using f As New MainForm()
			Assert.EndsWith("Device not found, select it manually.", Campo(Of TextBox)(f, "TextLog").Text)
			Assert.True(Activo(f, "Timer_AutoMode"))
			Assert.False(Campo(Of ComboBox)(f, "listGames").Enabled)
			Assert.False(Campo(Of Button)(f, "buttonStart").Enabled)
		End Using
	End Sub

	<Fact>
	Public Sub ConfigPortSavesThePortsThatTheMainWindowLoads()
		' Config_Port writes ports.ini, which every later MainForm loads, so the file's text is
		' restored in Finally.
		Dim original As String = File.ReadAllText("ports.ini")
		Try
			Using c As New Config_Port()
				Dim cajas As String() = {"textPuertoCOD1", "textPuertoCOD2", "textPuertoCOD3", "textPuertoLFS"}
				' The boxes first show the ports 20777, 20778, 20779 and 4124.
				Assert.Equal({"20777", "20778", "20779", "4124"}, Array.ConvertAll(cajas, Function(n) Campo(Of TextBox)(c, n).Text))
				For i As Integer = 0 To 3
					Campo(Of TextBox)(c, cajas(i)).Text = CStr(30001 + i)
				Next
				Pulsar(c, "button1")
			End Using
			Using f As New MainForm()
				' Puerto reads the PuertosUDP fields that the new form filled from the saved file.
				Assert.Equal({30001, 30002, 30003, 30004}, Array.ConvertAll({"PuertoCOD1", "PuertoCOD2", "PuertoCOD3", "PuertoLFS"}, AddressOf Puerto))
			End Using
		Finally
			File.WriteAllText("ports.ini", original)
		End Try
	End Sub

	<Fact>
	Public Sub StartRunsTheChosenGameAndStopStopsIt()
		Using f As New MainForm()
			' Unchecking checkAuto stops automatic mode and enables manual choice.
			Campo(Of CheckBox)(f, "checkAuto").Checked = False
			Assert.False(Activo(f, "Timer_AutoMode"))
			Dim juegos As ComboBox = Campo(Of ComboBox)(f, "listGames")
			Assert.True(juegos.Enabled)
			juegos.SelectedItem = "rFactor 2"
			Dim boton As Button = Campo(Of Button)(f, "buttonStart")
			Assert.True(boton.Enabled)

			Pulsar(f, "buttonStart")
			Assert.Equal("Stop", boton.Text)
			Assert.True(Activo(f, "Timer_rFactor2") And Activo(f, "Timer_rFactor2_SC") And Activo(f, "Timer_ConvertData"))
			' Other games' timers and the T1 serial timer stay off.
			Assert.False(Activo(f, "Timer_PCARS") Or Activo(f, "TimerCOM_T1"))

			Pulsar(f, "buttonStart")
			Assert.Equal("Start", boton.Text)
			Assert.Equal(SystemColors.Control, boton.BackColor)
			Assert.False(Activo(f, "Timer_rFactor2") Or Activo(f, "Timer_rFactor2_SC") Or Activo(f, "Timer_ConvertData"))
			' Stopping does not restart automatic mode while checkAuto is unchecked.
			Assert.False(Activo(f, "Timer_AutoMode"))
		End Using
	End Sub

	<Fact>
	Public Sub AutomaticModeStartsARunningGameAndComesBackWhenItsMapIsGone()
		Dim juego As String = Path.Combine(Path.GetTempPath(), "pCARS")
		' A copy of /bin/sleep named pCARS gives a running process with that name; it runs for 30
		' seconds and is killed after one tick.
		File.Copy("/bin/sleep", juego, True)
		Using f As New MainForm()
			' With no such process running, a tick keeps automatic mode on and leaves the list on
			' its placeholder.
			Disparar(f, "Timer_AutoMode")
			Assert.True(Activo(f, "Timer_AutoMode"))
			Assert.Equal("Select game...", Campo(Of ComboBox)(f, "listGames").Text)

			Using proceso As Process = Process.Start(juego, "30")
				Try
					Disparar(f, "Timer_AutoMode")
				Finally
					proceso.Kill()
				End Try
			End Using
			' That tick saw the pCARS process, chose Project Cars, started its reader and the
			' conversion, and stopped automatic mode.
			Assert.Equal("Project Cars", Campo(Of ComboBox)(f, "listGames").Text)
			Assert.True(Activo(f, "Timer_PCARS") And Activo(f, "Timer_ConvertData"))
			Assert.False(Activo(f, "Timer_AutoMode"))

			' No game publishes $pcars$, so the reader takes the teardown.
			Disparar(f, "Timer_PCARS")
			Assert.Equal("Disconnected from game", Campo(Of Label)(f, "label2").Text)
			Assert.False(Activo(f, "Timer_PCARS") Or Activo(f, "Timer_ConvertData"))
			Assert.True(Activo(f, "Timer_AutoMode"))
			Assert.Equal("Start", Campo(Of Button)(f, "buttonStart").Text)
		End Using
	End Sub

	<Fact>
	Public Sub DebugToolOpensAndClosesTheWideView()
		Using f As New MainForm()
			Dim depurar As CheckBox = Campo(Of CheckBox)(f, "checkLog")
			depurar.Checked = True
			' Checking checkLog sets the client area to 1377 by 597; unchecking sets the whole
			' window, borders included, to 285 by 520.
			Assert.Equal(New Size(1377, 597), f.ClientSize)
			Assert.True(f.LogDebug And Campo(Of CheckBox)(f, "checkFullLog").Enabled)
			depurar.Checked = False
			Assert.Equal(New Size(285, 520), f.Size)
			Assert.False(f.LogDebug Or Campo(Of CheckBox)(f, "checkFullLog").Enabled)
		End Using
	End Sub

End Class
