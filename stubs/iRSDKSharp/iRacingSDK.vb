' Stand-in for the iRacing SDK library (iRSDKSharp), which NuGet does not serve, together with the
' sim it talks to. It reads a named memory map that stubs/GameStandIn publishes, in a plain layout
' of its own: UTF-8 text ended by a zero byte, whose first line is "running=1" or "running=0",
' then one "Name=value" line per telemetry variable (invariant culture), then a line "---" and
' the session-info YAML.
Imports System.Globalization
Imports System.IO.MemoryMappedFiles
Imports System.Text

Namespace iRSDKSharp

	Public Class iRacingSDK
		Public Const NombreMapa As String = "Local\IRSDKMemMapFileName"
		Private mapa As MemoryMappedFile

		Public ReadOnly Property IsInitialized As Boolean
			Get
				Return mapa IsNot Nothing
			End Get
		End Property

		Public Function Startup() As Boolean
			Try
				mapa = MemoryMappedFile.OpenExisting(NombreMapa)
			Catch ex As System.IO.FileNotFoundException
				mapa = Nothing
			End Try
			Return IsInitialized
		End Function

		Public Sub Shutdown()
			If mapa IsNot Nothing Then mapa.Dispose()
			mapa = Nothing
		End Sub

		Public Function IsConnected() As Boolean
			Return IsInitialized AndAlso Partes()(0).StartsWith("running=1")
		End Function

		''' <summary>The named telemetry variable as a Double; Nothing when the sim does not publish it.</summary>
		Public Function GetData(name As String) As Object
			Dim lineas As String() = Partes()(0).Split(ChrW(10))
			For Each linea As String In lineas
				Dim partes As String() = linea.Trim().Split("="c)
				If partes.Length = 2 AndAlso partes(0) = name Then Return Double.Parse(partes(1), CultureInfo.InvariantCulture)
			Next
			Return Nothing
		End Function

		Public Function GetSessionInfo() As String
			Dim texto As String() = Partes()
			Return If(texto.Length > 1, texto(1), "")
		End Function

		' The map's text split at the "---" line: telemetry first, session YAML second.
		Private Function Partes() As String()
			Using vista As MemoryMappedViewStream = mapa.CreateViewStream()
				Dim bytes(CInt(vista.Length) - 1) As Byte
				vista.Read(bytes, 0, bytes.Length)
				Dim fin As Integer = Array.IndexOf(bytes, CByte(0))
				If fin < 0 Then fin = bytes.Length
				Return Encoding.UTF8.GetString(bytes, 0, fin).Split(New String() {vbLf & "---" & vbLf}, 2, StringSplitOptions.None)
			End Using
		End Function
	End Class

	Public Class YamlParser
		''' <summary>
		''' Finds a path such as "DriverInfo:DriverCarRedLine:" in the YAML text, each key nested
		''' deeper than the one before it, and returns the last key's value text ("" if absent).
		''' </summary>
		Public Shared Function Parse(yaml As String, path As String) As String
			Dim claves As String() = path.TrimEnd(":"c).Split(":"c)
			Dim nivel As Integer = -1
			Dim k As Integer = 0
			For Each linea As String In yaml.Split(ChrW(10))
				Dim sangria As Integer = linea.Length - linea.TrimStart().Length
				Dim texto As String = linea.Trim()
				If texto = "" Then Continue For
				If sangria <= nivel Then Return ""
				If texto.StartsWith(claves(k) & ":") Then
					If k = claves.Length - 1 Then Return texto.Substring(claves(k).Length + 1).Trim()
					nivel = sangria
					k += 1
				End If
			Next
			Return ""
		End Function
	End Class

End Namespace
