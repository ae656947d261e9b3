Public Class Config_Port
	Sub Config_Port_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		'enable mainform
		MainForm.enabled=TRUE
	End Sub
	Public Sub new()
		
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
		
		CargarPuertos()
		'write values
		textPuertoCOD1.Text=PuertoCOD1
		textPuertoCOD2.Text=PuertoCOD2
		textPuertoCOD3.Text=PuertoCOD3
		textPuertoLFS.text=PuertoLFS
	End Sub
	Public Sub Button1Click(sender As Object, e As EventArgs)
		'read values from the text boxes
		PuertoCOD1=textPuertoCOD1.Text
		PuertoCOD2=textPuertoCOD2.Text
		PuertoCOD3=textPuertoCOD3.Text

		PuertoLFS=textPuertoLFS.Text
		'save values on file
		FileOpen(1, "ports.ini", OpenMode.Output)
		Write(1,PuertoCOD1)
		Write(1,PuertoCOD2)
		Write(1,PuertoCOD3)
		Write(1,PuertoLFS)
		FileClose(1)
		Close
	End Sub
	
End Class
