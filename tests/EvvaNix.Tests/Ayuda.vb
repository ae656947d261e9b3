Imports System.Reflection
Imports System.Threading

' Forms, serial ports, UDP ports and named maps are shared by the whole process.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Ayuda
	Private Const Todos As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

	''' <summary>A designer field, such as a control or a timer, of a form.</summary>
	Function Campo(Of T)(objeto As Object, nombre As String) As T
		Return CType(objeto.GetType().GetField(nombre, Todos).GetValue(objeto), T)
	End Function

	''' <summary>Raises the event as the control would, so the handler wired to it runs.</summary>
	Sub Lanzar(control As Object, metodo As String)
		control.GetType().GetMethod(metodo, Todos, Nothing, {GetType(EventArgs)}, Nothing).Invoke(control, {EventArgs.Empty})
	End Sub

	Sub Disparar(formulario As Object, ParamArray timers As String())
		For Each nombre As String In timers
			Lanzar(Campo(Of System.Windows.Forms.Timer)(formulario, nombre), "OnTick")
		Next
	End Sub

	''' <summary>Whether the form's timer of that name runs.</summary>
	Function Activo(formulario As Object, timer As String) As Boolean
		Return Campo(Of System.Windows.Forms.Timer)(formulario, timer).Enabled
	End Function

	Sub Pulsar(formulario As Object, boton As String)
		Lanzar(Campo(Of Button)(formulario, boton), "OnClick")
	End Sub

	Function Puerto(nombre As String) As Integer
		Return CInt(GetType(MainForm).Assembly.GetType("EvvaNix.PuertosUDP").GetField(nombre).GetValue(Nothing))
	End Function

	''' <summary>Waits up to five seconds for a device to receive a message that starts with inicio.</summary>
	Function Esperar(dispositivo As DeviceStandIn, inicio As String) As String
		For intento As Integer = 1 To 100
			SyncLock dispositivo.Mensajes
				Dim encontrado As String = dispositivo.Mensajes.Find(Function(m) m.StartsWith(inicio))
				If encontrado IsNot Nothing Then Return encontrado
			End SyncLock
			Thread.Sleep(50)
		Next
		Return Nothing
	End Function
End Module
