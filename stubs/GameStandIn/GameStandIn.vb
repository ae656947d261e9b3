' Stand-in for the racing games. It publishes one car's values, derived only from its arguments,
' where EvvaNix's reader for the chosen game looks for them, and refreshes them every 100 ms.
' The memory-map games (Assetto Corsa, Project Cars, Project Cars 2, rFactor 2, and iRacing in the
' layout that stubs/iRSDKSharp reads) get their named maps made here, and the program then runs in
' this process from the current folder, because Mono finds a named map only inside the process
' that made it. The UDP games (Live For Speed, Dirt Rally, F1 2012, F1 2013, F1 2016) get datagrams
' on 127.0.0.1 at the port that ports.ini in the current folder names. The tank holds 100 litres,
' so the fuel argument is both litres and percent.
' Usage, from the program's folder:
'   GameStandIn "<game>" <speed km/h> <gear> <rpm> <max rpm> <fuel> <temperature>
Imports System.Globalization
Imports System.IO
Imports System.IO.MemoryMappedFiles
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class GameStandIn
	Implements IDisposable

	Public Const Deposito As Single = 100
	Private ReadOnly Juego As String
	Private ReadOnly Velocidad, Revoluciones, MaxRevoluciones, Combustible, Temperatura As Single
	Private ReadOnly Marcha As Integer
	Private ReadOnly Mapas As New List(Of MemoryMappedFile)
	Private ReadOnly Vistas As New Dictionary(Of String, MemoryMappedViewAccessor)
	Private ReadOnly Emisor As New UdpClient()

	Public Sub New(juego As String, velocidad As Single, marcha As Integer, revoluciones As Single, maxRevoluciones As Single, combustible As Single, temperatura As Single)
		Me.Juego = juego
		Me.Velocidad = velocidad
		Me.Marcha = marcha
		Me.Revoluciones = revoluciones
		Me.MaxRevoluciones = maxRevoluciones
		Me.Combustible = combustible
		Me.Temperatura = temperatura
	End Sub

	Public ReadOnly Property EsUDP As Boolean
		Get
			Return Array.IndexOf({"Live For Speed", "Dirt Rally", "F1 2012", "F1 2013", "F1 2016"}, Juego) >= 0
		End Get
	End Property

	''' <summary>
	''' Writes the values once: into the game's maps, made on the first call, or as one datagram.
	''' </summary>
	Public Sub Publicar()
		Dim metrosSegundo As Single = Velocidad / 3.6F
		Select Case Juego
			Case "Assetto Corsa"
				Dim fisica As MemoryMappedViewAccessor = Mapa("acpmf_physics", 1024)
				fisica.Write(12, Combustible)
				' The gear is sent offset by one: 0 reverse, 1 neutral, 2 first.
				fisica.Write(16, Marcha + 1)
				fisica.Write(20, CInt(Revoluciones))
				fisica.Write(28, Velocidad)
				For rueda As Integer = 0 To 3
					fisica.Write(152 + 4 * rueda, Temperatura)
					fisica.Write(348 + 4 * rueda, Temperatura)
				Next
				Dim estatico As MemoryMappedViewAccessor = Mapa("acpmf_static", 1024)
				estatico.Write(412, CInt(MaxRevoluciones))
				estatico.Write(416, Deposito)
				Mapa("acpmf_graphics", 1024)
			Case "Project Cars", "Project Cars 2"
				Dim m As MemoryMappedViewAccessor = Mapa(If(Juego = "Project Cars", "$pcars$", "$pcars2$"), 8192)
				m.Write(6816, Temperatura)
				m.Write(6824, Temperatura)
				m.Write(6836, Combustible / Deposito)
				m.Write(6840, Deposito)
				m.Write(6844, metrosSegundo)
				m.Write(6848, Revoluciones)
				m.Write(6852, MaxRevoluciones)
				m.Write(6872, Marcha)
				For rueda As Integer = 0 To 3
					m.Write(7068 + 4 * rueda, Temperatura)
					m.Write(7180 + 4 * rueda, Temperatura)
				Next
			Case "rFactor 2"
				' Two vehicles, the player's second, in the scoring map and in the telemetry map.
				Dim puntuacion As MemoryMappedViewAccessor = Mapa("$rFactor2SMMP_ScoringBuffer1$", 4096)
				puntuacion.Write(112, 2)
				puntuacion.Write(752 + 584, CByte(1))
				Dim telemetria As MemoryMappedViewAccessor = Mapa("$rFactor2SMMP_TelemetryBuffer1$", 16 + 2 * 1888)
				Dim v As Integer = 16 + 1888
				' Forward is -z in the local velocity; temperatures of wheels and brakes in Kelvin.
				telemetria.Write(v + 200, CDbl(-metrosSegundo))
				telemetria.Write(v + 352, Marcha)
				telemetria.Write(v + 356, CDbl(Revoluciones))
				telemetria.Write(v + 364, CDbl(Temperatura))
				telemetria.Write(v + 372, CDbl(Temperatura))
				telemetria.Write(v + 524, CDbl(Combustible))
				telemetria.Write(v + 532, CDbl(MaxRevoluciones))
				telemetria.Write(v + 608, CDbl(Deposito))
				For rueda As Integer = 0 To 3
					Dim w As Integer = v + 848 + 260 * rueda
					telemetria.Write(w + 24, Temperatura + 273.15)
					For zona As Integer = 0 To 2
						telemetria.Write(w + 128 + 8 * zona, Temperatura + 273.15)
					Next
				Next
			Case "iRacing"
				EscribirIRacing(True)
			Case "Live For Speed"
				' OutGauge: gear 0 reverse, 1 neutral, 2 first; fuel as a fraction of the tank.
				Dim d(95) As Byte
				d(10) = CByte(Marcha + 1)
				Poner(d, 12, metrosSegundo)
				Poner(d, 16, Revoluciones)
				Poner(d, 24, Temperatura)
				Poner(d, 28, Combustible / Deposito)
				Poner(d, 36, Temperatura)
				Enviar(d, 3)
			Case "Dirt Rally", "F1 2012", "F1 2013", "F1 2016"
				' Floats at 4-byte steps. F1 2016 sends rpm and gear 0 reverse, 1 neutral; the
				' others tenths of the rpm and gear 0 neutral, 10 reverse.
				Dim f2016 As Boolean = Juego = "F1 2016"
				Dim f(63) As Single
				f(7) = metrosSegundo
				f(33) = If(f2016, Marcha + 1, If(Marcha < 0, 10, Marcha))
				f(37) = If(f2016, Revoluciones, Revoluciones / 10)
				f(45) = Combustible
				f(46) = Deposito
				For rueda As Integer = 51 To 54
					f(rueda) = Temperatura
				Next
				f(63) = If(f2016, MaxRevoluciones, MaxRevoluciones / 10)
				Dim d(255) As Byte
				Buffer.BlockCopy(f, 0, d, 0, d.Length)
				Enviar(d, If(f2016, 1, 0))
		End Select
	End Sub

	' The text layout that stubs/iRSDKSharp reads: the running flag, Name=value lines, "---", YAML.
	Private Sub EscribirIRacing(enMarcha As Boolean)
		Dim c As CultureInfo = CultureInfo.InvariantCulture
		Dim texto As String = "running=" & If(enMarcha, "1", "0") & vbLf & _
			"Speed=" & (Velocidad / 3.6F).ToString(c) & vbLf & "Gear=" & Marcha & vbLf & _
			"RPM=" & Revoluciones.ToString(c) & vbLf & "FuelLevel=" & Combustible.ToString(c) & vbLf
		For Each nombre As String In {"OilTemp", "WaterTemp", "LFtempCM", "RFtempCM", "LRtempCM", "RRtempCM"}
			texto &= nombre & "=" & Temperatura.ToString(c) & vbLf
		Next
		texto &= "---" & vbLf & "DriverInfo:" & vbLf & " DriverCarRedLine: " & MaxRevoluciones.ToString("0.000", c) & vbLf
		Dim bytes As Byte() = Encoding.UTF8.GetBytes(texto & ChrW(0))
		Mapa(iRSDKSharp.iRacingSDK.NombreMapa, 4096).WriteArray(0, bytes, 0, bytes.Length)
	End Sub

	Private Function Mapa(nombre As String, tamano As Integer) As MemoryMappedViewAccessor
		If Not Vistas.ContainsKey(nombre) Then
			Dim nuevo As MemoryMappedFile = MemoryMappedFile.CreateOrOpen(nombre, tamano)
			Mapas.Add(nuevo)
			Vistas(nombre) = nuevo.CreateViewAccessor()
		End If
		Return Vistas(nombre)
	End Function

	Private Shared Sub Poner(d As Byte(), posicion As Integer, valor As Single)
		BitConverter.GetBytes(valor).CopyTo(d, posicion)
	End Sub

	' Sends to 127.0.0.1 at the port in ports.ini's field number campo (from 0).
	Private Sub Enviar(d As Byte(), campo As Integer)
		Dim puerto As Integer = CInt(File.ReadAllText("ports.ini").Split(","c)(campo).Trim())
		Emisor.Send(d, d.Length, "127.0.0.1", puerto)
	End Sub

	''' <summary>
	''' The game quits: iRacing's flag says the sim no longer runs, then the maps are released.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Juego = "iRacing" AndAlso Vistas.Count > 0 Then EscribirIRacing(False)
		For Each vista As MemoryMappedViewAccessor In Vistas.Values
			vista.Dispose()
		Next
		For Each m As MemoryMappedFile In Mapas
			m.Dispose()
		Next
		Emisor.Close()
	End Sub

	Public Shared Function Main(args As String()) As Integer
		Dim c As CultureInfo = CultureInfo.InvariantCulture
		Using juego As New GameStandIn(args(0), Single.Parse(args(1), c), Integer.Parse(args(2), c), Single.Parse(args(3), c), Single.Parse(args(4), c), Single.Parse(args(5), c), Single.Parse(args(6), c))
			juego.Publicar()
			Using refresco As New Timer(Sub() juego.Publicar(), Nothing, 100, 100)
				If juego.EsUDP Then
					Console.WriteLine("Sending " & args(0) & " datagrams; Ctrl+C stops.")
					Thread.Sleep(Timeout.Infinite)
				End If
				Dim ajustes As New AppDomainSetup With {.ApplicationBase = Environment.CurrentDirectory}
				Dim dominio As AppDomain = AppDomain.CreateDomain("EvvaNix", Nothing, ajustes)
				Return dominio.ExecuteAssembly(Path.Combine(Environment.CurrentDirectory, "EvvaNix.exe"))
			End Using
		End Using
	End Function

End Class
