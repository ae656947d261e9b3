' Reads scoring and car telemetry for the player's car from two rFactor 2 shared-memory mappings
' and stores the results in form fields and controls. ReadMemoryMappedFileRFactor2SC opens the
' scoring map by name and reads the vehicle count. It then finds the player's slot and reads that
' slot's lap, position, sector and lap times, plus two session-wide temperatures.
' ReadMemoryMappedFileRFactor2 addresses its car record through the PlayerSlot field set there, so
' the scoring read must have run for the telemetry read to pick the right car. On any failure both
' readers hand a message to DesconectarRFactor2, which marks the game disconnected and turns off
' the timers.
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices
Imports System.IO.Ports
Imports System.IO
Imports System.IO.Pipes
Imports System.IO.MemoryMappedFiles

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only after every field below has been read and the status is set to connected.
    ''' If opening or reading throws, a catch handler calls DesconectarRFactor2 and the function
    ''' ends without a Return, so it yields False, the Boolean default.
    ''' </summary>
    Public Function ReadMemoryMappedFileRFactor2SC(Mapname As String) As Boolean
        ' One buffer is reused for every field and resized to the field's width before each read.
        Dim bytes() As Byte
        SplitTimeNeg = False
        Try
            ' OpenExisting throws FileNotFoundException when no mapping of that name exists, which
            ' the first catch tells apart from other failures. The mapping is opened afresh on
            ' each call and released at End Using.
            Using MemoryMappedFileRFactor2 As System.IO.MemoryMappedFiles.MemoryMappedFile = System.IO.MemoryMappedFiles.MemoryMappedFile.OpenExisting(Mapname)
                ' Get number of vehicles.
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor(112, 4)
                    ' The vehicle count is the four bytes at offset 112, read as an Int32.
                    ReDim bytes(3)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    NumVehicles = BitConverter.ToInt32(bytes, 0)
                End Using

                ' Get player slot.
                For i As Integer = 0 To NumVehicles - 1
                    ' Vehicle records lie 584 bytes apart, and the player flag is the byte at 752
                    ' + 584 * i; slot 2, for example, is read at 752 + 1168 = 1920. If several
                    ' slots are flagged the last one wins. If none is flagged, or NumVehicles is
                    ' zero or less, PlayerSlot keeps whatever value it held before the call.
                    Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((752 + (584 * i)), 1)
                        ReDim bytes(0)
                        accessor.ReadArray(0, bytes, 0, bytes.Length)
                        ' ToBoolean is True for any nonzero byte, not only 1.
                        IsPlayer = BitConverter.ToBoolean(bytes, 0)
                        If IsPlayer Then PlayerSlot = i
                    End Using
                Next

                ' All the per-player reads that follow use the same 584-byte stride from
                ' PlayerSlot: this field is at 84 for slot 0 and at 668 for slot 1.
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((84 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    TimeRemaining = BitConverter.ToDouble(bytes, 0)
                    ' Only the Minutes, Seconds and Milliseconds components are shown, so whole
                    ' hours drop out. For example, 83.456 s gives "01:23.456", but 3725 s gives
                    ' "02:05.000".
                    Dim span As TimeSpan = TimeSpan.FromSeconds(TimeRemaining)
                    sTimeRemaining = span.Minutes.ToString().PadLeft(2, "0"c) & ":" & _
                      span.Seconds.ToString().PadLeft(2, "0"c) & "." &
                      span.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((92 + (PlayerSlot * 584)), 4)
                    ReDim bytes(3)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    LapsInEvent = BitConverter.ToInt32(bytes, 0)
                End Using
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((656 + (PlayerSlot * 584)), 4)
                    ReDim bytes(3)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    ' ToInt16 uses only the first two of the four bytes read.
                    CurrentLap = BitConverter.ToInt16(bytes, 0)
                End Using
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((755 + (PlayerSlot * 584)), 1)
                    ReDim bytes(3)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    RacePosition = BitConverter.ToInt32(bytes, 0)
                End Using
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((732 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    CurrentS1 = BitConverter.ToDouble(bytes, 0)
                    ' A stored value of -1 is treated as no time and shown as "00:00.000" instead
                    ' of a negative span.
                    If CurrentS1 = -1 Then CurrentS1 = 0
                    Dim span As TimeSpan = TimeSpan.FromSeconds(CurrentS1)
                    sCurrentS1 = span.Minutes.ToString().PadLeft(2, "0"c) & ":" &
                        span.Seconds.ToString().PadLeft(2, "0"c) & "." &
                        span.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((740 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    CurrentS2 = BitConverter.ToDouble(bytes, 0)
                    If CurrentS2 = -1 Then CurrentS2 = 0
                    Dim span As TimeSpan = TimeSpan.FromSeconds(CurrentS2)
                    sCurrentS2 = span.Minutes.ToString().PadLeft(2, "0"c) & ":" &
                        span.Seconds.ToString().PadLeft(2, "0"c) & "." &
                        span.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using

                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((684 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    FastestS1 = BitConverter.ToDouble(bytes, 0)
                    If FastestS1 = -1 Then FastestS1 = 0
                    Dim span As TimeSpan = TimeSpan.FromSeconds(FastestS1)
                        ' Fastest sector times get the same -1 to zero mapping and mm:ss.fff text
                        ' as the current sectors above.
                        sFastestS1 = span.Minutes.ToString().PadLeft(2, "0"c) & ":" &
                        span.Seconds.ToString().PadLeft(2, "0"c) & "." &
                        span.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((692 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    FastestS2 = BitConverter.ToDouble(bytes, 0)
                    If FastestS2 = -1 Then FastestS2 = 0
                    Dim span As TimeSpan = TimeSpan.FromSeconds(FastestS2)
                    sFastestS2 = span.Minutes.ToString().PadLeft(2, "0"c) & ":" &
                        span.Seconds.ToString().PadLeft(2, "0"c) & "." &
                        span.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using

                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((700 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    BestLapTime = BitConverter.ToDouble(bytes, 0)
                    If BestLapTime = -1 Then BestLapTime = 0
                    Dim span As TimeSpan = TimeSpan.FromSeconds(BestLapTime)
                    ' Two forms are kept: the plain digits, such as "0123456" for 83.456 s, and
                    ' the separated form "01:23.456".
                    sBestLapTime = span.Minutes.ToString().PadLeft(2, "0"c) & span.Seconds.ToString().PadLeft(2, "0"c) & span.Milliseconds.ToString().PadLeft(3, "0"c)
                    sBestLapTimeComp = span.Minutes.ToString().PadLeft(2, "0"c) & ":" & _
                        span.Seconds.ToString().PadLeft(2, "0"c) & "." &
                        span.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((724 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    LastLapTime = BitConverter.ToDouble(bytes, 0)
                    If LastLapTime = -1 Then LastLapTime = 0
                    Dim span As TimeSpan = TimeSpan.FromSeconds(LastLapTime)
                    ' Same two forms as the best lap, built from the last lap time.
                    sLastLapTime = span.Minutes.ToString().PadLeft(2, "0"c) & span.Seconds.ToString().PadLeft(2, "0"c) & span.Milliseconds.ToString().PadLeft(3, "0"c)
                    sLastLapTimeComp = span.Minutes.ToString().PadLeft(2, "0"c) & ":" & _
                    span.Seconds.ToString().PadLeft(2, "0"c) & "." &
                    span.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((788 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    SplitTimeBehind = BitConverter.ToDouble(bytes, 0)
                    If SplitTimeBehind = -1 Then SplitTimeBehind = 0
                    ' After the -1 mapping, any other negative gap is made positive, so -2.5 s
                    ' shows as "00:02.500" and the sign is not kept in either string.
                    If SplitTimeBehind < 0 Then
                        SplitTimeBehind = Math.Abs(SplitTimeBehind)
                    End If
                    Dim span As TimeSpan = TimeSpan.FromSeconds(SplitTimeBehind)
                    sSplitTimeBehind = span.Minutes.ToString().PadLeft(2, "0"c) & span.Seconds.ToString().PadLeft(2, "0"c) & span.Milliseconds.ToString().PadLeft(3, "0"c)
                    sSplitTimeBehindComp = span.Minutes.ToString().PadLeft(2, "0"c) & ":" & _
                        span.Seconds.ToString().PadLeft(2, "0"c) & "." &
                        span.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using
                ' The two temperatures are read at fixed offsets 236 and 244, not per slot, so
                ' they are the same whatever the player's slot.
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor(236, 8)
                    ReDim bytes(7)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    AmbientTemp = BitConverter.ToDouble(bytes, 0)
                    ' CInt rounds half to even, so 21.5 becomes 22 and 22.5 also becomes 22.
                    AmbientTemp = CInt(AmbientTemp)
                End Using
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor(244, 8)
                    ReDim bytes(7)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    TrackTemp = BitConverter.ToDouble(bytes, 0)
                    TrackTemp = CInt(TrackTemp)
                End Using

                ' With LogDebug set, textBox3 is cleared and the four bytes at absolute offset 755
                ' are written out as an Int32. This is the same spot RacePosition reads when
                ' PlayerSlot is 0.
                If LogDebug Then
                    textBox3.Text = ""
                    For pos As Integer = 755 To 755
                        Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor(pos, 1)
                            ReDim bytes(3)
                            accessor.ReadArray(0, bytes, 0, bytes.Length)
                            textBox3.AppendText("Pos " & pos & ": " & BitConverter.ToInt32(bytes, 0) & vbNewLine)
                        End Using
                    Next
                End If

                ' The status is only set to connected once every read above has succeeded; an
                ' exception skips straight to a catch.
                label2.Text = "Connected to game"
                StatusGame.BackColor = Color.Green
                Return True
            End Using
        Catch ex As FileNotFoundException
            ' Both catches end the session the same way and differ only in the logged text.
            DesconectarRFactor2("rFactor 2 Scoring: memory mapped file does not exist.")
        Catch ex As Exception
            DesconectarRFactor2("rFactor 2 Scoring: memory mapped file exception.")
        End Try
    End Function

    ''' <summary>
    ''' Reads the telemetry mapping named Mapname, in the shared-memory plugin's layout: vehicle
    ''' records of 1888 bytes from offset 16. The record read is the one in PlayerSlot, which
    ''' ReadMemoryMappedFileRFactor2SC finds. Temperatures come in Kelvin and the speed as a local
    ''' velocity vector in metres per second.
    ''' </summary>
    Public Function ReadMemoryMappedFileRFactor2(Mapname As String) As Boolean
        Dim bytes() As Byte
        ' Slots 0 to 3 hold the tyre temperatures and slots 4 to 7 the brake temperatures, each in
        ' the order FL, FR, RL, RR.
        Dim temperaturas(7) As Single
        Try
            Using MemoryMappedFileRFactor2 As System.IO.MemoryMappedFiles.MemoryMappedFile = System.IO.MemoryMappedFiles.MemoryMappedFile.OpenExisting(Mapname)
                ' Start of the player's record, for example 16 + 1888 = 1904 for slot 1. The
                ' PlayerSlot value comes from the last scoring read.
                Dim vehiculo As Integer = 16 + (PlayerSlot * 1888)
                ' The 24 bytes are three Doubles at 0, 8 and 16. A velocity of (30, 0, 40) m/s has
                ' length 50, which gives 180 km/h after CInt.
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor(vehiculo + 184, 24)
                    ReDim bytes(23)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    ' The speed is the length of the x, y, z velocity, times 3.6 for km/h.
                    velocidad = CInt(Math.Sqrt(BitConverter.ToDouble(bytes, 0) ^ 2 + BitConverter.ToDouble(bytes, 8) ^ 2 + BitConverter.ToDouble(bytes, 16) ^ 2) * 3.6)
                End Using
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor(vehiculo + 352, 4)
                    ReDim bytes(3)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    ' The gear number becomes text, with 0 shown as "n" and -1 as "r"; any other
                    ' value, such as 3, stays as "3".
                    marcha = BitConverter.ToInt32(bytes, 0)
                    sMarcha = marcha.ToString
                    If sMarcha = "0" Then sMarcha = "n"
                    If sMarcha = "-1" Then sMarcha = "r"
                End Using
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor(vehiculo + 356, 24)
                    ReDim bytes(23)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    ' Engine rpm, water and oil temperature (in Celsius here) follow each other.
                    revoluciones = CInt(BitConverter.ToDouble(bytes, 0))
                    ' CInt rounds each Double half to even before it is stored.
                    WaterTempCelsius = CInt(BitConverter.ToDouble(bytes, 8))
                    OilTempCelsius = CInt(BitConverter.ToDouble(bytes, 16))
                End Using
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor(vehiculo + 524, 16)
                    ReDim bytes(15)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    ' One 16-byte view covers two Doubles: the fuel level, kept as text with two
                    ' decimals, then the maximum rpm.
                    fuellevel = Format(BitConverter.ToDouble(bytes, 0), "0.00")
                    maxrevoluciones = CInt(BitConverter.ToDouble(bytes, 8))
                End Using
                Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor(vehiculo + 608, 8)
                    ReDim bytes(7)
                    accessor.ReadArray(0, bytes, 0, bytes.Length)
                    ' The fuel capacity Double is rounded to a whole number.
                    fuelcapacity = CInt(BitConverter.ToDouble(bytes, 0))
                End Using
                ' Four wheel records of 260 bytes from 848, in the order FL, FR, RL, RR: the brake
                ' temperature at 24 and the tread's left, centre and right temperatures at 128.
                For rueda As Integer = 0 To 3
                    ' The brake temperature for rear left (rueda 2) is read at vehiculo + 848 +
                    ' 520 + 24, that is vehiculo + 1392.
                    Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor(vehiculo + 848 + (rueda * 260) + 24, 8)
                        ReDim bytes(7)
                        accessor.ReadArray(0, bytes, 0, bytes.Length)
                        ' Kelvin to Celsius: 573.15 K gives 300.
                        temperaturas(4 + rueda) = CInt(BitConverter.ToDouble(bytes, 0) - 273.15)
                    End Using
                    Using accessor As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor(vehiculo + 848 + (rueda * 260) + 128, 24)
                        ReDim bytes(23)
                        accessor.ReadArray(0, bytes, 0, bytes.Length)
                        ' The three tread readings are averaged before conversion, so 350, 353 and
                        ' 356 K give 353 K, then 79.85, which CInt rounds to 80.
                        temperaturas(rueda) = CInt((BitConverter.ToDouble(bytes, 0) + BitConverter.ToDouble(bytes, 8) + BitConverter.ToDouble(bytes, 16)) / 3 - 273.15)
                    End Using
                Next
                ' The fields are copied only after the loop, so if any wheel read throws, none of
                ' the eight values change on this call.
                TyreTempFL = temperaturas(0)
                TyreTempFR = temperaturas(1)
                TyreTempRL = temperaturas(2)
                TyreTempRR = temperaturas(3)
                BrakeTempFL = temperaturas(4)
                BrakeTempFR = temperaturas(5)
                BrakeTempRL = temperaturas(6)
                BrakeTempRR = temperaturas(7)

                ' As in the scoring read, the connected status is set only after every telemetry
                ' field has been read.
                label2.Text = "Connected to game"
                StatusGame.BackColor = Color.Green
                Return True
            End Using
        Catch ex As FileNotFoundException
            ' The messages name the telemetry map, so the log shows which of the two readers
            ' failed.
            DesconectarRFactor2("rFactor 2 Telemetry: memory mapped file does not exist.")
        Catch ex As Exception
            DesconectarRFactor2("rFactor 2 Telemetry: memory mapped file exception.")
        End Try
    End Function

    ''' <summary>
    ''' The teardown of both rFactor 2 readers' error handlers: the message goes to the log.
    ''' </summary>
    Sub DesconectarRFactor2(mensaje As String)
        ' The message is appended to textBox2 on its own line before the status turns red.
        textBox2.AppendText(mensaje & vbNewLine)
        label2.Text = "Disconnected from game"
        StatusGame.BackColor = Color.Red
        ' All seven timers listed here are disabled, so no handler bound to them runs again until
        ' something re-enables it.
        Timer_rFactor2.Enabled = False
        Timer_rFactor2_SC.Enabled = False
        Timer_ConvertData.Enabled = False
        TimerCOM_D1.Enabled = False
        TimerCOM_D2.Enabled = False
        TimerCOM_D2LOW.Enabled = False
        TimerCOM_T1.Enabled = False
        ' If the auto checkbox is ticked, Timer_AutoMode is started instead.
        If checkAuto.Checked Then Timer_AutoMode.Enabled = True
    End Sub
End Class
