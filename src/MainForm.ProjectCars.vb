Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each field is read through its own 4-byte view at a fixed byte offset. Any exception aborts
    ''' the remaining reads, so fields after the failing one keep their values from the previous
    ''' call. The catch handlers then mark the game as disconnected.
    ''' </summary>
    Function ReadMemoryMappedFilePCars(ByVal Mapname As String) As Boolean

        ' Cleared on every call because it is only ever set True below. Without this, one negative
        ' split would mark every later split as negative.
        SplitTimeNeg = False

        ' The Boolean result is True only when every read below completes. Neither Catch path
        ' reaches a Return, so those failures come back as False. The Using blocks dispose the
        ' mapping and any open view before a Catch handler runs.
        Try
            ' The mapping is opened on every call and released at the end of this block, so a game
            ' that is not running yet fails here on each attempt.
            Using mmf As MemoryMappedFiles.MemoryMappedFile = MemoryMappedFiles.MemoryMappedFile.OpenExisting(Mapname)

                ' BitConverter decodes in the machine's byte order, which is little-endian on
                ' Windows. The index read here selects which 100-byte participant record the
                ' position and lap come from.
                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(20, 4)
                    ' A VB upper bound of 3 gives an array of four bytes, which matches the 4-byte
                    ' view. Every buffer declared below follows the same rule.
                    Dim buffer1(3) As Byte
                    ' Position 0 is relative to the start of the view, so this copies bytes 20 to
                    ' 23 of the mapping.
                    mma.ReadArray(0, buffer1, 0, buffer1.Length)
                    ViewedParticipant = BitConverter.ToInt32(buffer1, 0)
                End Using

                ' A negative offset makes CreateViewAccessor throw, which would land in the
                ' general handler and disconnect. Clamping to 0 reads the first record instead.
                If ViewedParticipant < 0 Then
                    ' The index is clamped before either record offset is computed, so the
                    ' position and the lap always come from the same record.
                    ViewedParticipant = 0
                End If

                ' Records are 100 bytes apart. Example: index 3 reads position at 412 and lap at
                ' 416.
                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(112 + ViewedParticipant * 100, 4)
                    Dim buffer1(3) As Byte
                    mma.ReadArray(0, buffer1, 0, buffer1.Length)
                    ' Only the position and the lap follow the selected record. Every other field
                    ' below is read from a fixed offset, whatever the value of ViewedParticipant.
                    RacePosition = BitConverter.ToInt32(buffer1, 0)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(116 + ViewedParticipant * 100, 4)
                    Dim buffer1(3) As Byte
                    mma.ReadArray(0, buffer1, 0, buffer1.Length)
                    ' CurrentLap and LapsInEvent are only stored. This function builds no display
                    ' string from either of them.
                    CurrentLap = BitConverter.ToInt32(buffer1, 0)
                End Using

                ' LapsInEvent lies outside the participant records at a fixed offset, so it does
                ' not move with the index.
                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6572, 4)
                    Dim buffer2(3) As Byte
                    mma.ReadArray(0, buffer2, 0, buffer2.Length)
                    LapsInEvent = BitConverter.ToInt32(buffer2, 0)
                End Using

                ' The timing floats are not read in offset order: 6720 first, then 6736 and the
                ' sectors, then 6712, 6716 and the split group from 6724 to 6732.
                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6720, 4) ' Float
                    Dim buffer3(3) As Byte
                    mma.ReadArray(0, buffer3, 0, buffer3.Length)
                    CurrentTime = BitConverter.ToSingle(buffer3, 0)
                    ' -1 is replaced by 0 so the display shows "00:00.000" for it rather than a
                    ' negative time.
                    If CurrentTime = -1 Then
                        CurrentTime = 0
                    End If
                    ' Only the separated form is built for the current lap time. No digits-only
                    ' variant is produced, unlike the lap and split times further down.
                    Dim ts = TimeSpan.FromSeconds(CurrentTime)
                    ' Only the Minutes component is used, so hours are dropped and values of 3600
                    ' s or more wrap. Example: 83.456 gives "01:23.456".
                    sCurrentTime = ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0") & "." & ts.Milliseconds.ToString().PadLeft(3, "0")
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6736, 4) ' Float
                    Dim buffer12(3) As Byte
                    mma.ReadArray(0, buffer12, 0, buffer12.Length)
                    ' The remaining time uses the same -1 marker as the current time and is zeroed
                    ' the same way before formatting.
                    TimeRemaining = BitConverter.ToSingle(buffer12, 0)
                    If TimeRemaining = -1 Then
                        TimeRemaining = 0
                    End If
                    Dim ts = TimeSpan.FromSeconds(TimeRemaining)
                    ' Only minutes and seconds are shown for the remaining time. Example: 125.7
                    ' gives "02:05".
                    sTimeRemaining = ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0")
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6748, 4) ' Float
                    Dim buffer4(3) As Byte
                    mma.ReadArray(0, buffer4, 0, buffer4.Length)
                    ' The current sector times are three consecutive floats at 6748, 6752 and
                    ' 6756. Each gets the same -1 handling, and only the separated form is built.
                    CurrentS1 = BitConverter.ToSingle(buffer4, 0)
                    If CurrentS1 = -1 Then
                        CurrentS1 = 0
                    End If
                    Dim ts = TimeSpan.FromSeconds(CurrentS1)
                    ' PadLeft takes a Char. VB converts the one-character string "0" to the
                    ' character '0', so this pads exactly like the "0"c used in the handlers file.
                    sCurrentS1 = ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0") & "." & ts.Milliseconds.ToString().PadLeft(3, "0")
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6752, 4) ' Float
                    Dim buffer5(3) As Byte
                    mma.ReadArray(0, buffer5, 0, buffer5.Length)
                    CurrentS2 = BitConverter.ToSingle(buffer5, 0)
                    If CurrentS2 = -1 Then
                        CurrentS2 = 0
                    End If
                    Dim ts = TimeSpan.FromSeconds(CurrentS2)
                    sCurrentS2 = ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0") & "." & ts.Milliseconds.ToString().PadLeft(3, "0")
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6756, 4) ' Float
                    Dim buffer6(3) As Byte
                    mma.ReadArray(0, buffer6, 0, buffer6.Length)
                    CurrentS3 = BitConverter.ToSingle(buffer6, 0)
                    If CurrentS3 = -1 Then
                        CurrentS3 = 0
                    End If
                    Dim ts = TimeSpan.FromSeconds(CurrentS3)
                    sCurrentS3 = ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0") & "." & ts.Milliseconds.ToString().PadLeft(3, "0")
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6760, 4) ' Float
                    Dim buffer7(3) As Byte
                    mma.ReadArray(0, buffer7, 0, buffer7.Length)
                    ' The fastest sectors repeat that layout twelve bytes further on, at 6760,
                    ' 6764 and 6768.
                    FastestS1 = BitConverter.ToSingle(buffer7, 0)
                    If FastestS1 = -1 Then
                        FastestS1 = 0
                    End If
                    Dim ts = TimeSpan.FromSeconds(FastestS1)
                    sFastestS1 = ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0") & "." & ts.Milliseconds.ToString().PadLeft(3, "0")
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6764, 4) ' Float
                    Dim buffer8(3) As Byte
                    mma.ReadArray(0, buffer8, 0, buffer8.Length)
                    FastestS2 = BitConverter.ToSingle(buffer8, 0)
                    If FastestS2 = -1 Then
                        FastestS2 = 0
                    End If
                    Dim ts = TimeSpan.FromSeconds(FastestS2)
                    sFastestS2 = ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0") & "." & ts.Milliseconds.ToString().PadLeft(3, "0")
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6768, 4) ' Float
                    Dim buffer9(3) As Byte
                    mma.ReadArray(0, buffer9, 0, buffer9.Length)
                    FastestS3 = BitConverter.ToSingle(buffer9, 0)
                    If FastestS3 = -1 Then
                        FastestS3 = 0
                    End If
                    Dim ts = TimeSpan.FromSeconds(FastestS3)
                    sFastestS3 = ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0") & "." & ts.Milliseconds.ToString().PadLeft(3, "0")
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6712, 4) ' Float
                    Dim buffer10(3) As Byte
                    mma.ReadArray(0, buffer10, 0, buffer10.Length)
                    BestLapTime = BitConverter.ToSingle(buffer10, 0)
                    ' A best lap of -1 becomes 0 and is formatted as "0000000".
                    ' Timer_ConvertDataTick shows dashes only when sBestLapTime is empty, so it
                    ' keeps these zeros.
                    If BestLapTime = -1 Then
                        BestLapTime = 0
                    End If
                    Dim ts = TimeSpan.FromSeconds(BestLapTime)
                    ' Two forms are built: digits only and with separators. Example: 83.456 gives
                    ' "0123456" and "01:23.456".
                    sBestLapTime = ts.Minutes.ToString().PadLeft(2, "0") & ts.Seconds.ToString().PadLeft(2, "0") & ts.Milliseconds.ToString().PadLeft(3, "0")
                    ' The Comp strings keep the colon and dot for direct display. The digits-only
                    ' strings keep a fixed seven-character width.
                    sBestLapTimeComp = ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0") & "." & ts.Milliseconds.ToString().PadLeft(3, "0")
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6716, 4) ' Float
                    Dim buffer11(3) As Byte
                    mma.ReadArray(0, buffer11, 0, buffer11.Length)
                    ' LastLapTime is read here, before the fuel block at 6836, so the lap-change
                    ' test there compares against this call's value. Example: if the value moves
                    ' from 82.5 to 83.1, the fuel figures update in this same call.
                    ' Timer_iRacingTick instead sees the change one tick later.
                    LastLapTime = BitConverter.ToSingle(buffer11, 0)
                    If LastLapTime = -1 Then
                        LastLapTime = 0
                    End If
                    Dim ts = TimeSpan.FromSeconds(LastLapTime)
                    ' Timer_ConvertDataTick replaces sLastLapTime on each of its ticks, either
                    ' with sLastLapTimeOrig or with dashes. This digits-only string therefore
                    ' lasts only until that tick.
                    sLastLapTime = ts.Minutes.ToString().PadLeft(2, "0") & ts.Seconds.ToString().PadLeft(2, "0") & ts.Milliseconds.ToString().PadLeft(3, "0")
                    sLastLapTimeComp = ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0") & "." & ts.Milliseconds.ToString().PadLeft(3, "0")
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6732, 4) ' Float
                    Dim buffer13(3) As Byte
                    mma.ReadArray(0, buffer13, 0, buffer13.Length)
                    ' After this block SplitTime holds only the magnitude. Timer_ConvertDataTick
                    ' therefore sees zero only for a true zero split, and replaces that with
                    ' "-------".
                    SplitTime = BitConverter.ToSingle(buffer13, 0)
                    ' Unlike the other times, -1 is not mapped to 0 here. A negative split keeps
                    ' its sign only through SplitTimeNeg, and the magnitude is formatted. So -1
                    ' shows as "-001000" and "-00:01.000".
                    If SplitTime < 0 Then
                        SplitTime = Math.Abs(SplitTime)
                        SplitTimeNeg = True
                    End If
                    Dim ts = TimeSpan.FromSeconds(SplitTime)
                    ' A positive example: 12.345 gives "0012345" and "00:12.345".
                    sSplitTime = ts.Minutes.ToString().PadLeft(2, "0") & ts.Seconds.ToString().PadLeft(2, "0") & ts.Milliseconds.ToString().PadLeft(3, "0")
                    sSplitTimeComp = ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0") & "." & ts.Milliseconds.ToString().PadLeft(3, "0")
                    If SplitTimeNeg = True Then
                        ' Minutes are padded to one digit rather than two, so the minus sign takes
                        ' the place of the dropped digit. Example: -1.5 gives "-001500", the same
                        ' 7 characters as "0001500" for +1.5, as long as minutes stay under 10.
                        sSplitTime = "-" & ts.Minutes.ToString().PadLeft(1, "0") & ts.Seconds.ToString().PadLeft(2, "0") & ts.Milliseconds.ToString().PadLeft(3, "0")
                        ' The separated form keeps two minute digits, so a negative split is one
                        ' character longer than a positive one. Example: "-00:01.500" against
                        ' "00:01.500".
                        sSplitTimeComp = "-" & ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0") & "." & ts.Milliseconds.ToString().PadLeft(3, "0")
                    End If
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6724, 4) ' Float
                    Dim buffer14(3) As Byte
                    mma.ReadArray(0, buffer14, 0, buffer14.Length)
                    SplitTimeAhead = BitConverter.ToSingle(buffer14, 0)
                    ' A gap of -1 becomes 0 here. Timer_ConvertDataTick then replaces a zero gap
                    ' with "-------", so this value reaches the display as dashes.
                    If SplitTimeAhead = -1 Then
                        SplitTimeAhead = 0
                    End If
                    Dim ts = TimeSpan.FromSeconds(SplitTimeAhead)
                    sSplitTimeAhead = ts.Minutes.ToString().PadLeft(2, "0") & ts.Seconds.ToString().PadLeft(2, "0") & ts.Milliseconds.ToString().PadLeft(3, "0")
                    sSplitTimeAheadComp = ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0") & "." & ts.Milliseconds.ToString().PadLeft(3, "0")
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6728, 4) ' Float
                    Dim buffer15(3) As Byte
                    mma.ReadArray(0, buffer15, 0, buffer15.Length)
                    ' The behind gap at 6728 sits just after the ahead gap at 6724 and is handled
                    ' the same way.
                    SplitTimeBehind = BitConverter.ToSingle(buffer15, 0)
                    If SplitTimeBehind = -1 Then
                        SplitTimeBehind = 0
                    End If
                    Dim ts = TimeSpan.FromSeconds(SplitTimeBehind)
                    sSplitTimeBehind = ts.Minutes.ToString().PadLeft(2, "0") & ts.Seconds.ToString().PadLeft(2, "0") & ts.Milliseconds.ToString().PadLeft(3, "0")
                    sSplitTimeBehindComp = ts.Minutes.ToString().PadLeft(2, "0") & ":" & ts.Seconds.ToString().PadLeft(2, "0") & "." & ts.Milliseconds.ToString().PadLeft(3, "0")
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6816, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    ' Oil at 6816 and water at 6824 are eight bytes apart. The four bytes between
                    ' them are not read.
                    OilTempCelsius = BitConverter.ToSingle(buffer, 0)
                    ' CInt rounds to the nearest whole number and sends halves to the even
                    ' neighbour, so 88.5 gives 88 and 89.5 gives 90. The same rounding applies to
                    ' every CInt below.
                    OilTempCelsius = CInt(OilTempCelsius)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6824, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    WaterTempCelsius = BitConverter.ToSingle(buffer, 0)
                    ' A water reading that rounds to 0 is shown as "---" by Timer_ConvertDataTick,
                    ' the same as oil.
                    WaterTempCelsius = CInt(WaterTempCelsius)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6836, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    fuellevel = BitConverter.ToSingle(buffer, 0)
                    ' The level is kept twice. fuellevel is scaled by the capacity further down,
                    ' while fuellevelorig stays unscaled for the per-lap arithmetic below.
                    fuellevelorig = fuellevel

                    'Fuel consumption by lap = LastFuelLevel - fuellevelorig
                    'Fuel for Laps = fuellevelorig / (LastFuelLevel -fuellevelorig)

                    If LastLastLapTime <> LastLapTime Then
                        ' Example: the raw level was 0.50 at the previous lap change and is 0.47
                        ' now. FuelLastLap is then 0.03, FuelForLaps is 0.47 / 0.03 ≈ 15.67, and
                        ' with a capacity of 80 FuelLastLap becomes 2.40.
                        FuelLastLap = LastFuelLevel - fuellevelorig
                        LastFuelLevel = fuellevelorig
                        LastLastLapTime = LastLapTime
                        ' Format rounds the ratio to two decimals before it is stored. FuelForLaps
                        ' is a count of laps, not a volume.
                        FuelForLaps = Format(((fuellevelorig) / FuelLastLap), "0.00")
                        ' The capacity used here is the one from the previous call, already
                        ' rounded by CInt, because this call reads the capacity only further down.
                        FuelLastLap = Format(((FuelLastLap) * fuelcapacity), "0.00")
                        ' After refuelling, the level rises, so the difference and both derived
                        ' figures go negative. They are clamped to 0 here.
                        If FuelForLaps < 0 Then FuelForLaps = 0
                        If FuelLastLap < 0 Then FuelLastLap = 0
                    End If

                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6840, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    ' The level is scaled with this unrounded capacity. The per-lap figure above
                    ' uses the rounded value kept from the previous call.
                    fuelcapacity = BitConverter.ToSingle(buffer, 0)
                    ' The level is scaled by the capacity just read, before that capacity is
                    ' rounded on the next line. Example: 0.25 × 80 gives "20.00".
                    fuellevel = Format(((fuellevel) * fuelcapacity), "0.00")
                    ' From here on fuelcapacity is a whole number, which Timer_ConvertDataTick
                    ' turns into sfuelcapacity with ToString.
                    fuelcapacity = CInt(fuelcapacity)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6844, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    velocidad = BitConverter.ToSingle(buffer, 0)
                    ' Multiplying by 3600 / 1000 = 3.6 converts metres per second to kilometres
                    ' per hour. Example: 25 m/s gives 90.
                    velocidad = CInt(velocidad * 3600 / 1000)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6872, 4) ' Int
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    ' The gear is stored as a signed 32-bit integer, so reverse comes through as
                    ' -1.
                    marcha = BitConverter.ToInt32(buffer, 0)
                    ' ToString gives "-1" for reverse and "0" for neutral, which are the exact
                    ' texts the checks below match.
                    sMarcha = marcha.ToString
                    ' Gear 0 is shown as "n" and -1 as "r". Every other value is shown as its
                    ' number.
                    If sMarcha = "0" Then sMarcha = "n"
                    If sMarcha = "-1" Then sMarcha = "r"
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6876, 4) ' Int
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    NumGears = BitConverter.ToInt32(buffer, 0)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6848, 4) ' Float
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    ' Engine speed and its maximum are rounded to whole numbers so
                    ' Timer_ConvertDataTick can pad them to five digits. For example, 7432.6
                    ' becomes "07433".
                    revoluciones = BitConverter.ToSingle(buffer, 0)
                    revoluciones = CInt(revoluciones)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(6852, 4) ' Float
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    maxrevoluciones = BitConverter.ToSingle(buffer, 0)
                    maxrevoluciones = CInt(maxrevoluciones)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7068, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    ' The tyre temperatures are four consecutive floats from 7068 to 7080, in the
                    ' order FL, FR, RL, RR. A reading that rounds to 0, such as 0.4, is shown as
                    ' "---".
                    TyreTempFL = BitConverter.ToSingle(buffer, 0)
                    TyreTempFL = CInt(TyreTempFL)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7072, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    TyreTempFR = BitConverter.ToSingle(buffer, 0)
                    TyreTempFR = CInt(TyreTempFR)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7076, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    TyreTempRL = BitConverter.ToSingle(buffer, 0)
                    TyreTempRL = CInt(TyreTempRL)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7080, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    TyreTempRR = BitConverter.ToSingle(buffer, 0)
                    TyreTempRR = CInt(TyreTempRR)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7180, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    BrakeTempFL = BitConverter.ToSingle(buffer, 0)
                    ' Rounding happens before the range test in Timer_ConvertDataTick, so 999.6
                    ' becomes 1000 and is shown as "---", while 999.4 becomes 999.
                    BrakeTempFL = CInt(BrakeTempFL)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7184, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    BrakeTempFR = BitConverter.ToSingle(buffer, 0)
                    BrakeTempFR = CInt(BrakeTempFR)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7188, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    BrakeTempRL = BitConverter.ToSingle(buffer, 0)
                    BrakeTempRL = CInt(BrakeTempRL)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7192, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    BrakeTempRR = BitConverter.ToSingle(buffer, 0)
                    BrakeTempRR = CInt(BrakeTempRR)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7288, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    ' Ambient and track temperatures are formatted with only two digits and show
                    ' "--" when they round to 0.
                    AmbientTemp = BitConverter.ToSingle(buffer, 0)
                    AmbientTemp = CInt(AmbientTemp)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7292, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    TrackTemp = BitConverter.ToSingle(buffer, 0)
                    TrackTemp = CInt(TrackTemp)
                End Using

                ' Aero damage at 7280 and engine damage at 7284 are read before the lower-offset
                ' suspension, brake and wear groups.
                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7280, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    ' The raw value is scaled by 100 before rounding, so 0.25 gives 25. The
                    ' suspension and brake damage reads below do the same.
                    AeroDamage = BitConverter.ToSingle(buffer, 0) * 100
                    AeroDamage = CInt(AeroDamage)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7284, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    ' An engine damage of 0 is sent as "000", not dashes, so an undamaged engine
                    ' still fills the field.
                    EngineDamage = BitConverter.ToSingle(buffer, 0) * 100
                    EngineDamage = CInt(EngineDamage)
                End Using

                ' Suspension damage occupies 7164 to 7176, brake damage 7148 to 7160 and tyre wear
                ' 7132 to 7144. Each group holds four floats, FL, FR, RL, RR, four bytes apart,
                ' and the groups sit 16 bytes apart.
                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7164, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    SuspDamageFL = BitConverter.ToSingle(buffer, 0) * 100
                    SuspDamageFL = CInt(SuspDamageFL)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7168, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    SuspDamageFR = BitConverter.ToSingle(buffer, 0) * 100
                    SuspDamageFR = CInt(SuspDamageFR)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7172, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    SuspDamageRL = BitConverter.ToSingle(buffer, 0) * 100
                    SuspDamageRL = CInt(SuspDamageRL)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7176, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    SuspDamageRR = BitConverter.ToSingle(buffer, 0) * 100
                    SuspDamageRR = CInt(SuspDamageRR)
                End Using

                ' The brake damage reads use the same scale-then-round steps as the suspension
                ' group above them.
                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7148, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    BrakeDamageFL = BitConverter.ToSingle(buffer, 0) * 100
                    BrakeDamageFL = CInt(BrakeDamageFL)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7152, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    BrakeDamageFR = BitConverter.ToSingle(buffer, 0) * 100
                    BrakeDamageFR = CInt(BrakeDamageFR)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7156, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    BrakeDamageRL = BitConverter.ToSingle(buffer, 0) * 100
                    BrakeDamageRL = CInt(BrakeDamageRL)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7160, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    BrakeDamageRR = BitConverter.ToSingle(buffer, 0) * 100
                    BrakeDamageRR = CInt(BrakeDamageRR)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7132, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    ' Grip is 100 minus the scaled value, so a raw 0.12 gives 88. The rounding
                    ' happens on the next line, after the subtraction.
                    TyreGripFL = 100 - (BitConverter.ToSingle(buffer, 0) * 100)
                    ' A raw 0 gives a grip of 100 and a raw 1 gives 0. Timer_ConvertDataTick shows
                    ' the 0 as "---" rather than "000".
                    TyreGripFL = CInt(TyreGripFL)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7136, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    TyreGripFR = 100 - (BitConverter.ToSingle(buffer, 0) * 100)
                    TyreGripFR = CInt(TyreGripFR)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7140, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    TyreGripRL = 100 - (BitConverter.ToSingle(buffer, 0) * 100)
                    TyreGripRL = CInt(TyreGripRL)
                End Using

                Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(7144, 4) ' Float 2
                    Dim buffer(3) As Byte
                    mma.ReadArray(0, buffer, 0, buffer.Length)
                    TyreGripRR = 100 - (BitConverter.ToSingle(buffer, 0) * 100)
                    TyreGripRR = CInt(TyreGripRR)
                End Using

                ' For debug purposes...
                If LogDebug = True Then

                    ' The box is cleared first so it holds only the latest dump. It dumps 150
                    ' consecutive 4-byte values from offsets 0 to 596, each decoded as Int32
                    ' whatever the field's real type.
                    textBox3.Text = ""

                    For i = 0 To 596 Step 4
                        ' Each iteration opens and disposes its own four-byte view, so every call
                        ' made while LogDebug is on creates 150 views.
                        Using mma As MemoryMappedFiles.MemoryMappedViewAccessor = mmf.CreateViewAccessor(i, 4)
                            Dim buffer2(3) As Byte
                            mma.ReadArray(0, buffer2, 0, buffer2.Length)
                            ' The printed position is the byte offset in the mapping, so an entry
                            ' can be matched against offsets used above, such as 20 or 112.
                            textBox3.AppendText("Pos " & i & ": " & BitConverter.ToInt32(buffer2, 0) & vbCrLf)
                        End Using
                    Next
                End If

            End Using

            ' This is reached only when every read above succeeded, so a single failed read leaves
            ' the status showing disconnected.
            label2.Text = "Connected to game"
            ' The status turns green again on every successful call, which undoes a red state left
            ' by an earlier failed call.
            StatusGame.BackColor = Color.Green
            Return True

        Catch ex As System.IO.FileNotFoundException
            ' VB uses the first Catch whose type matches. This specific handler must stay above
            ' the general one, or its message would never appear.
            textBox2.AppendText("Project Cars: memory mapped file does not exist." + vbCrLf)

            label2.Text = "Disconnected from game"
            StatusGame.BackColor = Color.Red

            ' Both handlers run the same shutdown. All of these timers are stopped, and
            ' Timer_AutoMode is turned back on only when checkAuto is ticked.
            Timer_PCARS.Enabled = False
            ' Both Project Cars timers are stopped, whichever one called, because this one
            ' function reads both the "$pcars$" and "$pcars2$" mappings.
            Timer_PCARS2.Enabled = False
            Timer_ConvertData.Enabled = False
            ' Stopping the serial timers does not close the ports. Closing is left to the connect
            ' buttons' handlers and MainForm_Closing.
            TimerCOM_D1.Enabled = False
            TimerCOM_D2.Enabled = False
            TimerCOM_D2LOW.Enabled = False
            TimerCOM_T1.Enabled = False

            If checkAuto.Checked Then
                Timer_AutoMode.Enabled = True
            End If

            ' The game choice and Start button are reset so the form shows the stopped state.
            listGames.Text = "Select game..."
            ' SystemColors.Control returns the Start button to the default face colour.
            buttonStart.BackColor = SystemColors.Control
            buttonStart.Text = "Start"

        Catch ex As Exception
            ' Any other failure ends up here, for example a view whose offset or size falls
            ' outside the mapping.
            textBox2.AppendText("Project Cars: memory mapped file exception." + vbCrLf)

            label2.Text = "Disconnected from game"
            StatusGame.BackColor = Color.Red

            Timer_PCARS.Enabled = False
            Timer_PCARS2.Enabled = False
            Timer_ConvertData.Enabled = False
            TimerCOM_D1.Enabled = False
            TimerCOM_D2.Enabled = False
            TimerCOM_D2LOW.Enabled = False
            TimerCOM_T1.Enabled = False

            If checkAuto.Checked Then
                Timer_AutoMode.Enabled = True
            End If

            ' After either handler, execution falls off the end of the Function, and its Boolean
            ' result defaults to False.
            listGames.Text = "Select game..."
            buttonStart.BackColor = SystemColors.Control
            buttonStart.Text = "Start"

        End Try

    End Function
End Class
