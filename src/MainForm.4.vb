Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices
Imports System.IO.Ports
Imports System.IO
Imports System.IO.Pipes
Imports System.IO.MemoryMappedFiles

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the scoring mapping named Mapname, which holds per-vehicle records 584 bytes apart,
    ''' into the public fields below. It also updates labels and text boxes directly, so it must run
    ''' on the UI thread. Any failure marks the game disconnected and stops the data timers.
    ''' </summary>
    Public Function ReadMemoryMappedFileRFactor2SC(Mapname As String) As Boolean
        Dim bytes() As Byte
        ' Cleared before any read, so a failed read leaves it False.
        SplitTimeNeg = False
        Try
            ' The mapping is reopened on every call. OpenExisting throws FileNotFoundException
            ' when no mapping of that name exists, which the first Catch handles.
            Using MemoryMappedFileRFactor2 As System.IO.MemoryMappedFiles.MemoryMappedFile = System.IO.MemoryMappedFiles.MemoryMappedFile.OpenExisting(Mapname)
                ' Get number of vehicles.
                Using accessor10 As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor(112, 4)
                    ReDim bytes(3)
                    accessor10.ReadArray(0, bytes, 0, bytes.Length)
                    ' If this is zero or negative, the loop below does not run and PlayerSlot
                    ' keeps its previous value.
                    NumVehicles = BitConverter.ToInt32(bytes, 0)
                End Using

                ' Get player slot.
                For i As Integer = 0 To NumVehicles - 1
                    ' The player flag is at 752 + 584 * i. For i = 2 that is 752 + 1168 = 1920. If
                    ' several vehicles are flagged, the last one wins. If none is flagged,
                    ' PlayerSlot is not changed.
                    Using AccessorBufferPlayerSlot2 As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((752 + (584 * i)), 1)
                        ReDim bytes(0)
                        AccessorBufferPlayerSlot2.ReadArray(0, bytes, 0, bytes.Length)
                        ' Any nonzero byte reads as True.
                        IsPlayer = BitConverter.ToBoolean(bytes, 0)
                        If IsPlayer Then PlayerSlot = i
                    End Using
                Next

                ' Player fields sit at a base offset plus PlayerSlot * 584. For slot 3 this is 84
                ' + 1752 = 1836.
                Using accessor13 As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((84 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor13.ReadArray(0, bytes, 0, bytes.Length)
                    TimeRemaining = CDbl(BitConverter.ToDouble(bytes, 0))
                    ' The double is narrowed to Single first. FromSeconds throws on NaN, which
                    ' ends in the generic Catch. Only the Minutes component is shown, so hours are
                    ' dropped: 3725.5 s gives "02:05.500".
                    Dim span8 As TimeSpan = TimeSpan.FromSeconds(TimeRemaining)
                    sTimeRemaining = span8.Minutes.ToString().PadLeft(2, "0"c) & ":" & _
                      span8.Seconds.ToString().PadLeft(2, "0"c) & "." &
                      span8.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using
                Using accessor7 As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((92 + (PlayerSlot * 584)), 4)
                    ReDim bytes(3)
                    accessor7.ReadArray(0, bytes, 0, bytes.Length)
                    LapsInEvent = BitConverter.ToInt32(bytes, 0)
                End Using
                Using accessor5 As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((656 + (PlayerSlot * 584)), 4)
                    ReDim bytes(3)
                    accessor5.ReadArray(0, bytes, 0, bytes.Length)
                    ' Four bytes are read, but only the first two form the lap count.
                    CurrentLap = BitConverter.ToInt16(bytes, 0)
                End Using
                Using accessor2 As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((755 + (PlayerSlot * 584)), 1)
                    ReDim bytes(3)
                    accessor2.ReadArray(0, bytes, 0, bytes.Length)
                    RacePosition = BitConverter.ToInt32(bytes, 0)
                End Using
                Using accessor8 As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((732 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor8.ReadArray(0, bytes, 0, bytes.Length)
                    CurrentS1 = BitConverter.ToDouble(bytes, 0)
                    ' A value of exactly -1 is shown as "00:00.000". The same rule applies to the
                    ' other sector and lap times below.
                    If CurrentS1 = -1 Then CurrentS1 = 0
                    Dim span1 As TimeSpan = TimeSpan.FromSeconds(CurrentS1)
                    sCurrentS1 = span1.Minutes.ToString().PadLeft(2, "0"c) & ":" &
                        span1.Seconds.ToString().PadLeft(2, "0"c) & "." &
                        span1.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using
                Using accessor8b As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((740 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor8b.ReadArray(0, bytes, 0, bytes.Length)
                    CurrentS2 = BitConverter.ToDouble(bytes, 0)
                    If CurrentS2 = -1 Then CurrentS2 = 0
                    Dim span1 As TimeSpan = TimeSpan.FromSeconds(CurrentS2)
                    sCurrentS2 = span1.Minutes.ToString().PadLeft(2, "0"c) & ":" &
                        span1.Seconds.ToString().PadLeft(2, "0"c) & "." &
                        span1.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using

                Using accessor9 As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((684 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor9.ReadArray(0, bytes, 0, bytes.Length)
                    FastestS1 = BitConverter.ToDouble(bytes, 0)
                    If FastestS1 = -1 Then FastestS1 = 0
                    Dim span3 As TimeSpan = TimeSpan.FromSeconds(FastestS1)
                        sFastestS1 = span3.Minutes.ToString().PadLeft(2, "0"c) & ":" &
                        span3.Seconds.ToString().PadLeft(2, "0"c) & "." &
                        span3.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using
                Using accessor9b As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((692 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor9b.ReadArray(0, bytes, 0, bytes.Length)
                    FastestS2 = BitConverter.ToDouble(bytes, 0)
                    If FastestS2 = -1 Then FastestS2 = 0
                    Dim span3 As TimeSpan = TimeSpan.FromSeconds(FastestS2)
                    sFastestS2 = span3.Minutes.ToString().PadLeft(2, "0"c) & ":" &
                        span3.Seconds.ToString().PadLeft(2, "0"c) & "." &
                        span3.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using

                Using accessor3 As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((700 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor3.ReadArray(0, bytes, 0, bytes.Length)
                    BestLapTime = BitConverter.ToDouble(bytes, 0)
                    If BestLapTime = -1 Then BestLapTime = 0
                    Dim span1 As TimeSpan = TimeSpan.FromSeconds(BestLapTime)
                    ' This form has no separators: 83.456 s gives "0123456". The Comp form gives
                    ' "01:23.456".
                    sBestLapTime = span1.Minutes.ToString().PadLeft(2, "0"c) & span1.Seconds.ToString().PadLeft(2, "0"c) & span1.Milliseconds.ToString().PadLeft(3, "0"c)
                    sBestLapTimeComp = span1.Minutes.ToString().PadLeft(2, "0"c) & ":" & _
                        span1.Seconds.ToString().PadLeft(2, "0"c) & "." &
                        span1.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using
                Using accessor4 As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((724 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor4.ReadArray(0, bytes, 0, bytes.Length)
                    LastLapTime = BitConverter.ToDouble(bytes, 0)
                    If LastLapTime = -1 Then LastLapTime = 0
                    Dim span2 As TimeSpan = TimeSpan.FromSeconds(LastLapTime)
                    sLastLapTime = span2.Minutes.ToString().PadLeft(2, "0"c) & span2.Seconds.ToString().PadLeft(2, "0"c) & span2.Milliseconds.ToString().PadLeft(3, "0"c)
                    sLastLapTimeComp = span2.Minutes.ToString().PadLeft(2, "0"c) & ":" & _
                    span2.Seconds.ToString().PadLeft(2, "0"c) & "." &
                    span2.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using
                Using accessor12 As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor((788 + (PlayerSlot * 584)), 8)
                    ReDim bytes(7)
                    accessor12.ReadArray(0, bytes, 0, bytes.Length)
                    SplitTimeBehind = BitConverter.ToDouble(bytes, 0)
                    ' First -1 becomes 0, then any other negative value is made positive. So the
                    ' gap is never negative, and -1.25 shows as "00:01.250". The sign is not kept
                    ' anywhere.
                    If SplitTimeBehind = -1 Then SplitTimeBehind = 0
                    If SplitTimeBehind < 0 Then
                        SplitTimeBehind = Math.Abs(SplitTimeBehind)
                    End If
                    Dim span6 As TimeSpan = TimeSpan.FromSeconds(SplitTimeBehind)
                    sSplitTimeBehind = span6.Minutes.ToString().PadLeft(2, "0"c) & span6.Seconds.ToString().PadLeft(2, "0"c) & span6.Milliseconds.ToString().PadLeft(3, "0"c)
                    sSplitTimeBehindComp = span6.Minutes.ToString().PadLeft(2, "0"c) & ":" & _
                        span6.Seconds.ToString().PadLeft(2, "0"c) & "." &
                        span6.Milliseconds.ToString().PadLeft(3, "0"c)
                End Using
                ' The temperatures are at fixed offsets outside the vehicle records.
                Using accessor11 As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor(236, 8)
                    ReDim bytes(7)
                    accessor11.ReadArray(0, bytes, 0, bytes.Length)
                    AmbientTemp = BitConverter.ToDouble(bytes, 0)
                    ' CInt rounds half to even, so 22.5 becomes 22 and 23.5 becomes 24. The result
                    ' is stored back as Single.
                    AmbientTemp = CInt(AmbientTemp)
                End Using
                Using accessor12 As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor(244, 8)
                    ReDim bytes(7)
                    accessor12.ReadArray(0, bytes, 0, bytes.Length)
                    TrackTemp = BitConverter.ToDouble(bytes, 0)
                    TrackTemp = CInt(TrackTemp)
                End Using

                If LogDebug Then
                    ' The box is cleared on each call, so it only ever shows the latest dump.
                    textBox3.Text = ""
                    ' This loop covers one absolute offset, 755. That is the race-position byte of
                    ' vehicle slot 0, not of PlayerSlot.
                    For pos As Integer = 755 To 755
                        Using accessor13 As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MemoryMappedFileRFactor2.CreateViewAccessor(pos, 1)
                            ReDim bytes(3)
                            accessor13.ReadArray(0, bytes, 0, bytes.Length)
                            Orientation2X = CStr(BitConverter.ToInt32(bytes, 0))
                            textBox3.AppendText("Pos " & pos & ": " & Orientation2X & vbNewLine)
                        End Using
                    Next
                End If

                ' This is reached only after every read above succeeded.
                label2.Text = "Connected to game"
                StatusGame.BackColor = Color.Green
            End Using
        Catch ex As FileNotFoundException
            ' This Catch must stay above the generic one, or the missing-mapping case would get
            ' the generic message. Both branches do the same teardown.
            textBox2.AppendText("rFactor 2 Scoring: memory mapped file does not exist." & vbNewLine)
            label2.Text = "Disconnected from game"
            StatusGame.BackColor = Color.Red
            ' All data and COM timers are stopped, so no further reads happen until something
            ' enables them again.
            Timer_rFactor2.Enabled = False
            Timer_rFactor2_SC.Enabled = False
            Timer_ConvertData.Enabled = False
            TimerCOM_D1.Enabled = False
            TimerCOM_D2.Enabled = False
            TimerCOM_D2LOW.Enabled = False
            TimerCOM_T1.Enabled = False
            ' The auto-mode timer is enabled only when checkAuto is ticked. Otherwise, after a
            ' failure, every timer shown here stays stopped.
            If checkAuto.Checked Then Timer_AutoMode.Enabled = True
        Catch ex As Exception
            ' Any other failure counts as a disconnect, for example a bad read offset or a NaN
            ' time.
            textBox2.AppendText("rFactor 2 Scoring: memory mapped file exception." & vbNewLine)
            label2.Text = "Disconnected from game"
            StatusGame.BackColor = Color.Red
            Timer_rFactor2.Enabled = False
            Timer_rFactor2_SC.Enabled = False
            Timer_ConvertData.Enabled = False
            TimerCOM_D1.Enabled = False
            TimerCOM_D2.Enabled = False
            TimerCOM_D2LOW.Enabled = False
            TimerCOM_T1.Enabled = False
            If checkAuto.Checked Then Timer_AutoMode.Enabled = True
        End Try
    End Function
End Class
