Imports System.Net.Sockets

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Process names of the games that automatic mode looks for, each with its name in listGames.
	''' </summary>
	Private ReadOnly ProcesosJuegos As String(,) = {{"acs", "Assetto Corsa"}, {"drt", "Dirt Rally"}, _
		{"F1_2012", "F1 2012"}, {"F1_2013", "F1 2013"}, {"F1_2016", "F1 2016"}, {"iRacingSim64DX11", "iRacing"}, _
		{"LFS", "Live For Speed"}, {"pCARS64", "Project Cars"}, {"pCARS", "Project Cars"}, _
		{"pCARS2AVX", "Project Cars 2"}, {"pCARS2", "Project Cars 2"}, {"rFactor2", "rFactor 2"}}

	Sub ListGamesSelectedIndexChanged(sender As Object, e As EventArgs)
		buttonStart.Enabled = True
	End Sub

	Sub ButtonStartClick(sender As Object, e As EventArgs)
		If buttonStart.Text = "Start" Then
			IniciarJuego(listGames.Text)
		Else
			DetenerJuego()
		End If
	End Sub

	''' <summary>
	''' Starts the readers of the game named as in listGames, the conversion and the timers of the
	''' devices whose ports are open. The UDP games get a listener on their port from ports.ini;
	''' a port that another program holds takes the readers' teardown.
	''' </summary>
	Sub IniciarJuego(juego As String)
		If ReceptorUDP IsNot Nothing Then ReceptorUDP.Close()
		ReceptorUDP = Nothing
		Try
			Select Case juego
				Case "Assetto Corsa"
					Timer_AC_Phys.Enabled = True
					Timer_AC_Sta.Enabled = True
					Timer_AC_Grap.Enabled = True
				Case "Project Cars"
					Timer_PCARS.Enabled = True
				Case "Project Cars 2"
					Timer_PCARS2.Enabled = True
				Case "rFactor 2"
					Timer_rFactor2.Enabled = True
					Timer_rFactor2_SC.Enabled = True
				Case "iRacing"
					Timer_iRacing.Enabled = True
				Case "Live For Speed"
					ReceptorUDP = New UdpClient(PuertoLFS)
					Timer_LFS.Enabled = True
				Case "Dirt Rally", "F1 2012", "F1 2013"
					ReceptorUDP = New UdpClient(PuertoCOD1)
					Timer_CodemGen.Enabled = True
				Case "F1 2016"
					ReceptorUDP = New UdpClient(PuertoCOD2)
					Timer_F12016.Enabled = True
			End Select
		Catch ex As SocketException
			textBox2.AppendText(juego & ": UDP socket exception." & vbNewLine)
			DetenerJuego()
			Exit Sub
		End Try
		Timer_ConvertData.Enabled = True
		If puerto.IsOpen Then TimerCOM_D1.Enabled = True
		If puerto2.IsOpen Then TimerCOM_T1.Enabled = True
		If puerto3.IsOpen Then
			TimerCOM_D2.Enabled = True
			TimerCOM_D2LOW.Enabled = True
		End If
		buttonStart.BackColor = Color.Green
		buttonStart.Text = "Stop"
	End Sub

	''' <summary>
	''' Stops every game and device timer and the UDP listener, and leaves the form as the
	''' readers' error handlers do.
	''' </summary>
	Sub DetenerJuego()
		Timer_AC_Phys.Enabled = False
		Timer_AC_Sta.Enabled = False
		Timer_AC_Grap.Enabled = False
		Timer_PCARS.Enabled = False
		Timer_PCARS2.Enabled = False
		Timer_rFactor2.Enabled = False
		Timer_rFactor2_SC.Enabled = False
		Timer_iRacing.Enabled = False
		Timer_LFS.Enabled = False
		Timer_CodemGen.Enabled = False
		Timer_F12016.Enabled = False
		Timer_ConvertData.Enabled = False
		TimerCOM_D1.Enabled = False
		TimerCOM_D2.Enabled = False
		TimerCOM_D2LOW.Enabled = False
		TimerCOM_T1.Enabled = False
		If ReceptorUDP IsNot Nothing Then ReceptorUDP.Close()
		ReceptorUDP = Nothing
		label2.Text = "Disconnected from game"
		StatusGame.BackColor = Color.Red
		If checkAuto.Checked Then Timer_AutoMode.Enabled = True
		buttonStart.BackColor = SystemColors.Control
		buttonStart.Text = "Start"
	End Sub

	''' <summary>
	''' Automatic mode: the first game in ProcesosJuegos with a running process is chosen and
	''' started, and the search stops until a reader's error handler turns it back on.
	''' </summary>
	Sub Timer_AutoModeTick(sender As Object, e As EventArgs)
		For i As Integer = 0 To ProcesosJuegos.GetUpperBound(0)
			If Process.GetProcessesByName(ProcesosJuegos(i, 0)).Length > 0 Then
				Timer_AutoMode.Enabled = False
				listGames.Text = ProcesosJuegos(i, 1)
				IniciarJuego(ProcesosJuegos(i, 1))
				Exit Sub
			End If
		Next
	End Sub

	Sub CheckAutoCheckedChanged(sender As Object, e As EventArgs)
		Timer_AutoMode.Enabled = checkAuto.Checked
		listGames.Enabled = Not checkAuto.Checked
	End Sub

	''' <summary>
	''' The debug tool shows the logs and test controls beside the panels at the designed size.
	''' </summary>
	Sub CheckLogCheckedChanged(sender As Object, e As EventArgs)
		LogDebug = checkLog.Checked
		checkFullLog.Enabled = checkLog.Checked
		If checkLog.Checked Then
			Me.ClientSize = New System.Drawing.Size(1377, 597)
		Else
			Me.Size = New System.Drawing.Size(285, 520)
		End If
	End Sub

	Sub CheckFullLogCheckedChanged(sender As Object, e As EventArgs)
		LogApp = checkFullLog.Checked
	End Sub

End Class
