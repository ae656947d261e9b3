' Stand-in for the serial hardware: the wheel dashboards D1, D3 and D4, the display D2, the
' tachometer T1 and the iFP LED controller. It opens a pseudo-terminal, makes a symlink at <path>
' to it (COM3 in the program's folder for MainForm's probe, or a name such as /dev/ttyUSB9 for
' Config_iFP's probe), answers as the device of that kind and prints every message it receives,
' one a line, until Ctrl+C stops it. The program needs stubs/serialshim.so in LD_PRELOAD to open it.
' Usage: DeviceStandIn <path> <D1|D3|D4|T1|D2|iFP>
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

Public Class DeviceStandIn
	Implements IDisposable

	<DllImport("libc", SetLastError:=True)> Private Shared Function posix_openpt(flags As Integer) As Integer
	End Function
	<DllImport("libc")> Private Shared Function grantpt(fd As Integer) As Integer
	End Function
	<DllImport("libc")> Private Shared Function unlockpt(fd As Integer) As Integer
	End Function
	<DllImport("libc")> Private Shared Function ptsname(fd As Integer) As IntPtr
	End Function
	<DllImport("libc", SetLastError:=True)> Private Shared Function open(ruta As String, flags As Integer) As Integer
	End Function
	<DllImport("libc")> Private Shared Function close(fd As Integer) As Integer
	End Function
	<DllImport("libc")> Private Shared Function read(fd As Integer, datos As Byte(), n As IntPtr) As IntPtr
	End Function
	<DllImport("libc")> Private Shared Function write(fd As Integer, datos As Byte(), n As IntPtr) As IntPtr
	End Function
	<DllImport("libc")> Private Shared Function poll(fds As Integer(), n As UInteger, espera As Integer) As Integer
	End Function
	<DllImport("libc")> Private Shared Function tcgetattr(fd As Integer, termios As Byte()) As Integer
	End Function
	<DllImport("libc")> Private Shared Sub cfmakeraw(termios As Byte())
	End Sub
	<DllImport("libc")> Private Shared Function tcsetattr(fd As Integer, cuando As Integer, termios As Byte()) As Integer
	End Function
	<DllImport("libc")> Private Shared Function symlink(destino As String, ruta As String) As Integer
	End Function
	<DllImport("libc")> Private Shared Function unlink(ruta As String) As Integer
	End Function

	Private Const O_RDWR As Integer = 2
	Private Const O_NOCTTY As Integer = &H100
	Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

	Public ReadOnly Ruta As String
	Public ReadOnly Tipo As String
	''' <summary>Every message received, in order.</summary>
	Public ReadOnly Mensajes As New List(Of String)
	''' <summary>The iFP's stored presets: "AMRR" (from SAMRR) and the like, nine digits each.</summary>
	Public ReadOnly Presets As New Dictionary(Of String, String)
	Private ReadOnly maestro, esclavo As Integer
	Private ReadOnly hilo As Thread
	Private activo As Boolean = True

	Public Sub New(ruta As String, tipo As String)
		Me.Ruta = ruta
		Me.Tipo = tipo
		maestro = posix_openpt(O_RDWR Or O_NOCTTY)
		If maestro < 0 OrElse grantpt(maestro) <> 0 OrElse unlockpt(maestro) <> 0 Then Throw New InvalidOperationException("No pseudo-terminal")
		Dim nombre As String = Marshal.PtrToStringAnsi(ptsname(maestro))
		' The stand-in keeps the other end open in raw mode, so the terminal lives while the
		' program opens and closes it.
		esclavo = open(nombre, O_RDWR Or O_NOCTTY)
		Dim termios(255) As Byte
		tcgetattr(esclavo, termios)
		cfmakeraw(termios)
		tcsetattr(esclavo, 0, termios)
		unlink(ruta)
		If symlink(nombre, ruta) <> 0 Then Throw New InvalidOperationException("Cannot link " & ruta)
		hilo = New Thread(AddressOf Escuchar) With {.IsBackground = True}
		hilo.Start()
	End Sub

	Private Sub Escuchar()
		Dim datos(4095) As Byte
		Dim pendiente As String = ""
		' One pollfd: the descriptor, then the events POLLIN (1) and the answer in the high half.
		Dim fds(1) As Integer
		While activo
			fds(0) = maestro
			fds(1) = 1
			If poll(fds, 1, 50) > 0 Then
				Dim n As Integer = CInt(read(maestro, datos, New IntPtr(datos.Length)))
				If n > 0 Then pendiente = Atender(pendiente & Latin1.GetString(datos, 0, n))
			End If
		End While
	End Sub

	' Splits the text received into messages, answers each one and returns what is left over.
	' The D2 ends its messages with ÿÿÿ, the others with a line end; MainForm's probe sends "iID"
	' with none, so a text that ends in it is a message too.
	Private Function Atender(texto As String) As String
		Dim separador As String = If(Tipo = "D2", "ÿÿÿ", vbLf)
		If Tipo <> "D2" AndAlso texto.EndsWith("iID") Then texto &= vbLf
		Dim fin As Integer = texto.IndexOf(separador)
		While fin >= 0
			Dim mensaje As String = texto.Substring(0, fin).TrimEnd(ChrW(13))
			texto = texto.Substring(fin + separador.Length)
			SyncLock Mensajes
				Mensajes.Add(mensaje)
			End SyncLock
			Console.WriteLine(mensaje)
			Dim respuesta As Byte() = Latin1.GetBytes(Responder(mensaje))
			write(maestro, respuesta, New IntPtr(respuesta.Length))
			fin = texto.IndexOf(separador)
		End While
		Return texto
	End Function

	Private Function Responder(mensaje As String) As String
		Select Case Tipo
			Case "D1", "D3", "D4"
				If mensaje.EndsWith("iID") Then Return "TALVENOR-" & Tipo & "-Racing" & vbCrLf
			Case "T1"
				If mensaje.EndsWith("iID") Then Return "TALVENOR-T-Racing" & vbCrLf
			Case "D2"
				If mensaje.EndsWith("get device.txt") Then Return "pTOMY-D2ÿÿÿ"
			Case "iFP"
				If mensaje = "iID" Then Return "BELBEDOR-iFP" & vbCrLf
				' Save: S, the colour and side (four letters), nine digits. Load: L and the four.
				If mensaje.Length = 14 AndAlso mensaje.StartsWith("S") Then Presets(mensaje.Substring(1, 4)) = mensaje.Substring(5)
				If mensaje.Length = 5 AndAlso mensaje.StartsWith("L") Then
					Dim rgb As String = "000000000"
					If Presets.ContainsKey(mensaje.Substring(1)) Then rgb = Presets(mensaje.Substring(1))
					Return "R" & rgb.Substring(0, 3) & "G" & rgb.Substring(3, 3) & "B" & rgb.Substring(6, 3) & vbCrLf
				End If
		End Select
		Return ""
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		activo = False
		hilo.Join()
		unlink(Ruta)
		close(esclavo)
		close(maestro)
	End Sub

	Public Shared Sub Main(args As String())
		Console.OutputEncoding = New UTF8Encoding(False)
		Using dispositivo As New DeviceStandIn(args(0), args(1))
			Dim parar As New ManualResetEvent(False)
			AddHandler Console.CancelKeyPress, Sub(s, e)
				e.Cancel = True
				parar.Set()
			End Sub
			Console.WriteLine(args(1) & " stand-in at " & args(0) & "; Ctrl+C stops.")
			parar.WaitOne()
		End Using
	End Sub

End Class
