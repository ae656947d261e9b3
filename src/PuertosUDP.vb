Module PuertosUDP
    ''' <summary>
    ''' Shared program-wide; Config_Port loads and saves these through ports.ini.
    ''' </summary>
    Public PuertoCOD1 As Integer ' Dirt Rally, F1 2012, F1 2013
    Public PuertoCOD2 As Integer ' F1 2016, F1 2017
    Public PuertoCOD3 As Integer ' F1 2018, F1 2019
    Public PuertoLFS As Integer ' Live for Speed

    ''' <summary>
    ''' Loads the ports from ports.ini; MainForm's constructor and Config_Port's both call it.
    ''' </summary>
    Public Sub CargarPuertos()
        'open file and read Port values
        FileOpen(1, "ports.ini", OpenMode.Input)
        ' Fields are read in the same order Config_Port's Button1Click writes them; ports.ini must
        ' already exist or FileOpen throws.
        Input(1, PuertoCOD1)
        Input(1, PuertoCOD2)
        Input(1, PuertoCOD3)
        Input(1, PuertoLFS)
        FileClose(1)
    End Sub
End Module
