Module Module1
    ''' <summary>
    ''' Shared program-wide; Config_Port loads and saves these through ports.ini.
    ''' </summary>
    Public PuertoCOD1 As Integer ' Dirt Rally, F1 2012, F1 2013
    Public PuertoCOD2 As Integer ' F1 2016, F1 2017
    Public PuertoCOD3 As Integer ' F1 2018, F1 2019
    Public PuertoLFS As Integer ' Live for Speed
End Module
